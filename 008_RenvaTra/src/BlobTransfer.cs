namespace RenvaTra
{
    /// <summary>A large value the client uploads as an entity and names by its id in a service operation.</summary>
    public partial class BlobTransfer
    {
        public int BlobId { get; set; }
        public string Blob { get; set; }
    }
}
