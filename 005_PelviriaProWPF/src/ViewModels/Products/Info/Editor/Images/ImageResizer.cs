/*
 * Encodes an editor bitmap to bytes for storage, resizing it first if configuration asks for that.
 * With resizing off, the bitmap is encoded unchanged. With resizing on, the make-square setting
 * chooses between padding to a square of the configured size, border and background colour, or
 * resizing with the configured width and height settings. All three paths go through the imaging
 * service.
 */
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.Classes.Utils.Imaging;
using Telerik.Windows.Media.Imaging;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor.Images
{
    public class ImageResizer : IImageResizer
    {
        private readonly IImaging _imaging;
        private readonly IConfigDynamic _configDynamic;

        public ImageResizer(IImaging imaging, IConfigDynamic configDynamic)
        {
            _imaging = imaging;
            _configDynamic = configDynamic;
        }

        public byte[] ResizeImage(RadBitmap radBitmap)
        {
            if (_configDynamic.ProductInfoResizeImages)
            {
                if (_configDynamic.ProductInfoImageResizeMakeSquare)
                {
                   return _imaging.MakeSquare(radBitmap, _configDynamic.ProductInfoImageResizeBorderPadding, _configDynamic.ProductInfoImageResizeBGColour, _configDynamic.ProductInfoImageResizeSquareSize);
                }

                return _imaging.Resize(radBitmap, _configDynamic.ProductInfoImageResizeWidth, _configDynamic.ProductInfoImageResizeWidthSize, _configDynamic.ProductInfoImageResizeHeight, _configDynamic.ProductInfoImageResizeHeightSize);

            }
            
            return _imaging.RadBitmapToByteArray(radBitmap);
        }
    }
}
