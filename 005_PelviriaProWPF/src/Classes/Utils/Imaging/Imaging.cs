using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Media.Imaging;
using static IXTETOR.Products.Info;
using static IXTETOR.Products.Info.Images;
using Telerik.Windows.Media.Imaging;
using Pelviria.Pro.WPF.Classes.Utils;

namespace Pelviria.Pro.WPF.Classes.Utils.Imaging
{
    /// <summary>
    /// This class includes helpers to be used when manipulating images of various types
    /// </summary>
    public class Imaging : IImaging
    {
        /// <summary>
        /// Returns the next sort order number that should be used when adding a new image
        /// </summary>
        /// <returns></returns>
        public int GetNextSortOrder(List<int> sortOrders)
        {
            // An empty list gives 0 from LastOrDefault, so the first image gets sort order 10.
            int largestSortOrderValue = sortOrders
                .OrderBy(x => x)
                .LastOrDefault();

            //Enough of a gap to allow users in the middle to insert an image between current sort orders
            return largestSortOrderValue + 10;
        }

        /// <summary>
        /// Returns a string for a new image name based on the default (IXTETOR.Products.Info.Images.GetImageNameFromSequenceNumber())
        /// </summary>
        /// <returns></returns>
        public string GetNextImageName(List<string> imageNames)
        {
            // Names are ordered by their sequence number, so for example "10" sorts after "9" and the
            // largest name is the highest number.
            string largestImageName = imageNames
                .OrderBy(x => IXTETOR.Products.Info.Images.GetImageSequenceNumberFromName(x))
                .LastOrDefault();

            int imageNumber = IXTETOR.Products.Info.Images.GetImageSequenceNumberFromName(largestImageName);

            return IXTETOR.Products.Info.Images.GetImageNameFromSequenceNumber(largestImageName, imageNumber + 1);
        }

        /// <summary>
        /// Makes sure all image names are 
        /// </summary>
        /// <param name="images"></param>
        /// <param name="sku"></param>
        public void FixUpImageNames(ObservableCollection<RawImage> images, int sku)
        {
            foreach (RawImage image in images)
            {
                // Matches names made of one digit followed only by non-digits; for SKU 123 the
                // name "2" becomes "1232".
                string regexPattern = @"^\d{1}\D*$";
                if (Regex.IsMatch(image.Name, regexPattern))
                {
                    image.Name = sku.ToString() + image.Name.Substring(image.Name.Length -1);
                }
            }
        }

        /// <summary>
        /// Creates a rad bitmap from a byte array
        /// </summary>
        /// <param name="imageBytes"></param>
        /// <returns></returns>
        public RadBitmap GetRadBitmapFromBytes(byte[] imageBytes)
        {
            BitmapSource bitmapSource;
            using (var memoryStream = new MemoryStream(imageBytes))
            {
                // OnLoad decodes every pixel before the stream is disposed at the end of the using
                // block; only the first frame is kept.
                BitmapDecoder imageDecoder = BitmapDecoder.Create(memoryStream, BitmapCreateOptions.PreservePixelFormat, BitmapCacheOption.OnLoad);
                bitmapSource = imageDecoder.Frames[0];
            }

            return new RadBitmap(bitmapSource);
        }

        /// <summary>
        /// Converts a RadBitmap to a byte array
        /// </summary>
        /// <param name="radBitmap"></param>
        /// <returns></returns>
        public byte[] RadBitmapToByteArray(RadBitmap radBitmap)
        {
            var stream = new MemoryStream();
            var jpegFormatProvider = new Telerik.Windows.Media.Imaging.FormatProviders.JpegFormatProvider();
            jpegFormatProvider.Export(radBitmap, stream);
            // ToArray copies the whole buffer no matter where the position is, so the Seek does
            // not change the result.
            stream.Seek(0, SeekOrigin.Begin);

            return stream.ToArray();
        }

        /// <summary>
        /// Converts a System Image to a byte array
        /// </summary>
        /// <param name="bitmap">The system image to be converted</param>
        /// <returns>The bytes array representataion of the system image</returns>
        public byte[] BitmapToByteArray(System.Drawing.Bitmap bitmap)
        {
            using (var stream = new MemoryStream())
            {
                bitmap.Save(stream, ImageFormat.Jpeg);

                return stream.ToArray();
            }
        }

        /// <summary>
        /// Converts a byte array to a Bitmap
        /// </summary>
        /// <param name="imageBytes"></param>
        /// <returns></returns>
        public System.Drawing.Bitmap ByteArrayToBitmap(byte[] imageBytes)
        {
            // GDI+ needs the stream to stay open for the life of the Bitmap, so it is not disposed
            // here.
            return new System.Drawing.Bitmap(new MemoryStream(imageBytes));
        }

        /// <summary>
        /// Converts a Telerik RadBitmap to a System.Drawing.Image (Bitmap to be precise)
        /// </summary>
        /// <param name="radBitmap"></param>
        /// <returns></returns>
        public System.Drawing.Bitmap RadBitmapToBitmap(RadBitmap radBitmap)
        {
            // Goes through JPEG bytes, so the result is lossy and has no alpha channel.
            var bitmapAsBytes = RadBitmapToByteArray(radBitmap);
            return ByteArrayToBitmap(bitmapAsBytes);
        }
        
        /// <summary>
        /// Makes an image square. It does this by adding its height or width to the smaller one and then adds the borderPadding, then resizes it to squareSize
        /// </summary>
        /// <param name="radBitmap"></param>
        /// <param name="borderPadding"></param>
        /// <param name="backgroundColour"></param>
        /// <param name="squareSize"></param>
        /// <returns></returns>
        public byte[] MakeSquare(RadBitmap radBitmap, int borderPadding, int backgroundColour, int squareSize)
        {
            Bitmap bitmap = RadBitmapToBitmap(radBitmap);
            Bitmap bmp;
            // Example: a 400x300 image with padding 20 becomes a 420x420 canvas with the image
            // centred at offset (10, 60).
            if (bitmap.Width > bitmap.Height)
            {
                bmp = new Bitmap(bitmap.Width + borderPadding, bitmap.Width + borderPadding);
            }
            else if (bitmap.Height > bitmap.Width)
            {
                bmp = new Bitmap(bitmap.Height + borderPadding, bitmap.Height + borderPadding);
            }
            else
            {
                bmp = new Bitmap(bitmap.Width + borderPadding, bitmap.Height + borderPadding);
            }

            var gr = Graphics.FromImage(bmp);
            // The colour is a Win32 COLORREF value, which ColorTranslator.FromWin32 reads as BGR.
            Brush brush = new SolidBrush(ColorTranslator.FromWin32(backgroundColour));
            gr.FillRectangle(brush, 0, 0, bmp.Width, bmp.Height);

            gr.DrawImage(bitmap, (bmp.Width - bitmap.Width) / 2, (bmp.Height - bitmap.Height) / 2, bitmap.Width, bitmap.Height);

            // The padded square is scaled to squareSize on both sides, so the padding shrinks or
            // grows with it.
            return BitmapToByteArray(Resize(bmp, squareSize, squareSize));
        }

        /// <summary>
        /// Resizes an image to a given width and height
        /// </summary>
        /// <param name="radBitmap"></param>
        /// <param name="width"></param>
        /// <param name="height"></param>
        /// <returns></returns>
        public byte[] Resize(RadBitmap radBitmap, bool resizeWidth, int width, bool resizeHeight, int height)
        {
            Bitmap image = RadBitmapToBitmap(radBitmap);
            int newWidth; 
            int newHeight;
            float ratio;

            // Width takes priority when both flags are set; the other side is scaled to keep the
            // aspect ratio.
            if (resizeWidth)
            {
                newWidth = width;
                ratio = (float)width / image.Width;
                // Example: 800x600 resized to width 400 gives ratio 0.5 and height 300; the cast
                // truncates any fraction.
                newHeight = (int)(image.Height * ratio);
            }
            else if (resizeHeight)
            {
                newHeight = height;
                ratio = (float)newHeight / image.Height;
                newWidth = (int)(image.Width * ratio);
            }
            else
            {
                //Should never happen
                throw new Exception("Must specify whether to resize by width or by height.");
            }

            return BitmapToByteArray(Resize(image, newWidth, newHeight));
        }

        /// <summary>
        /// Resizes a System.Drawing.Image to a given width and height
        /// </summary>
        /// <param name="image"></param>
        /// <param name="width"></param>
        /// <param name="height"></param>
        /// <returns>The new resized image</returns>
        public Bitmap Resize(System.Drawing.Image image, int width, int height)
        {
            var rectangle = new Rectangle(0, 0, width, height);
            var bitmap = new Bitmap(width, height);

            bitmap.SetResolution(image.HorizontalResolution, image.VerticalResolution);

            using (var graphics = Graphics.FromImage(bitmap))
            {
                // SourceCopy overwrites destination pixels directly instead of blending them with
                // the blank bitmap.
                graphics.CompositingMode = System.Drawing.Drawing2D.CompositingMode.SourceCopy;
                graphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality;
                graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
                graphics.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality;

                using (var wrapMode = new ImageAttributes())
                {
                    // TileFlipXY mirrors pixels at the source edges, which keeps bicubic sampling
                    // from bringing in a dark border.
                    wrapMode.SetWrapMode(System.Drawing.Drawing2D.WrapMode.TileFlipXY);
                    graphics.DrawImage(image, rectangle, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, wrapMode);
                }
            }

            return bitmap;
        }
    }
}
