// Stand-in for Telerik UI for WPF (Telerik.Windows.Documents.dll): page orientation of a document section or export.
namespace Telerik.Windows.Documents.Model
{
    public enum PageOrientation
    {
        Portrait,
        Landscape,
        Rotate180,
        Rotate270
    }
}
