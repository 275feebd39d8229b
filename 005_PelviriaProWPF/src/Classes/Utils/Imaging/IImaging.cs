/*
 * Collects image helpers that convert between Telerik RadBitmap, System.Drawing Bitmap and byte
 * arrays. They also make images square with padding and a background colour, resize them, and pick
 * the next sort order and image name from existing lists. The two Resize overloads differ: one
 * takes a RadBitmap with separate width and height switches and returns bytes, the other takes a
 * System.Drawing Image and returns a Bitmap. FixUpImageNames takes the ObservableCollection itself
 * plus a sku, not a copy of the names.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using static IXTETOR.Products.Info.Images;
using Telerik.Windows.Media.Imaging;

namespace Pelviria.Pro.WPF.Classes.Utils.Imaging
{
    public interface IImaging
    {
        int GetNextSortOrder(List<int> sortOrders);
        string GetNextImageName(List<string> imageNames);
        RadBitmap GetRadBitmapFromBytes(byte[] imageBytes);
        byte[] RadBitmapToByteArray(RadBitmap radBitmap);
        byte[] MakeSquare(RadBitmap radBitmap, int borderPadding, int backgroundColour, int squareSize);
        byte[] Resize(RadBitmap radBitmap, bool resizeWidth, int width, bool resizeHeight, int height);
        Bitmap RadBitmapToBitmap(RadBitmap radBitmap);
        byte[] BitmapToByteArray(Bitmap bitmap);
        Bitmap ByteArrayToBitmap(byte[] imageBytes);
        Bitmap Resize(Image image, int width, int height);
        void FixUpImageNames(ObservableCollection<RawImage> images, int sku);
    }
}
