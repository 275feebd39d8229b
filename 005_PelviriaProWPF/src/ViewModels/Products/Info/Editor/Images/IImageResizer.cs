/*
 * Declares a contract that turns a Telerik RadBitmap into a byte array.
 */
using Telerik.Windows.Media.Imaging;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor.Images
{
    public interface IImageResizer
    {
        byte[] ResizeImage(RadBitmap radBitmap);
    }
}
