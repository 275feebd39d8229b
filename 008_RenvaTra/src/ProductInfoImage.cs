namespace RenvaTra
{
    /// <summary>A named image of a product's web information; the image itself lies on disk under its name.</summary>
    public partial class ProductInfoImage
    {
        public int ProductInfoImageId { get; set; }
        public int ProductInfoId { get; set; }
        public string ImageName { get; set; }
        public System.Nullable<int> SortOrder { get; set; }
    }
}
