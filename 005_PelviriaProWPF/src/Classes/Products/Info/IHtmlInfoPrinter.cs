/*
 * Shows a print preview of an HTML string together with a list of RawImage objects.
 */
using System.Collections.Generic;
using static IXTETOR.Products.Info.Images;

namespace Pelviria.Pro.WPF.Classes.Products.Info
{
    public interface IHtmlInfoPrinter
    {
        void PrintPreview(string html, List<RawImage> images);
    }
}
