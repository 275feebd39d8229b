namespace Pelviria.ClientSetup.Classes
{
    /// <summary>
    /// Where Windows keeps programs; ClientPathBuilder builds the default client folder on it.
    /// </summary>
    public interface IInstallerRegistry
    {
        string DefaultInstallationPath();
    }
}
