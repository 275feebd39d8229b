namespace Pelviria.ClientSetup.Classes
{
    public interface IClientPathBuilder
    {
        /// <summary>
        /// Default client install folder, ending with a backslash.
        /// </summary>
        string DefaultPath { get; }
    }
}
