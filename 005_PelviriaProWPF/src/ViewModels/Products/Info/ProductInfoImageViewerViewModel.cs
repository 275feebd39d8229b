/*
 * Shows one product info image. The constructor decodes the given bytes into a RadBitmap and
 * publishes it through Image, whose setter raises a change notification only when a different
 * bitmap is set.
 */
using System.IO;
using System.Windows.Media.Imaging;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
using Telerik.Windows.Media.Imaging;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info
{
    public class ProductInfoImageViewerViewModel : ViewModelBase
    {
        private RadBitmap _image;

        public ProductInfoImageViewerViewModel()
        {
        }

        public ProductInfoImageViewerViewModel(byte[] imageBytes, IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            BuildAttachmentImage(imageBytes);
        }

        public RadBitmap Image
        {
            get => _image;
            set
            {
                if (Equals(value, _image)) return;
                _image = value;
                OnPropertyChanged(nameof(Image));
            }
        }

        public void BuildAttachmentImage(byte[] imageBytes)
        {
            // OnLoad makes the decoder read all pixels at once, so the frame stays usable after
            // the stream is disposed at the end of the using block. Only the first frame is kept.
            using (var stream = new MemoryStream(imageBytes))
            {
                var decoder = BitmapDecoder.Create(stream, BitmapCreateOptions.PreservePixelFormat,
                    BitmapCacheOption.OnLoad);
                var image = decoder.Frames[0];

                Image = new RadBitmap(image);
            }
        }
    }
}
