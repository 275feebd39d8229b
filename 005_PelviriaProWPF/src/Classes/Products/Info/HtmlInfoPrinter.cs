/*
 * Shows a print preview of product info by wrapping the given HTML description in a fixed page
 * template. Each image is written as a JPEG under a Pelviria folder in the temp directory and
 * linked with img tags. A hidden WinForms browser parented to the main form loads the page, and
 * the preview dialog opens once that document has loaded.
 */
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using static IXTETOR.Products.Info.Images;

namespace Pelviria.Pro.WPF.Classes.Products.Info
{
    public class HtmlInfoPrinter : IHtmlInfoPrinter
    {
        public void PrintPreview(string html, List<RawImage> images)
        {
            var webBrowser = new System.Windows.Forms.WebBrowser {Visible = false, Parent = IXTETOR.Environmentals.MainForm, DocumentText = GetHtml(html, images) };
            webBrowser.DocumentCompleted += WebBrowserOnDocumentCompleted;
        }

        /// <summary>
        /// Runs when the browser reports the page as loaded, so the preview holds the inserted
        /// description and images.
        /// </summary>
        private void WebBrowserOnDocumentCompleted(object sender, WebBrowserDocumentCompletedEventArgs e)
        {
            ((System.Windows.Forms.WebBrowser)sender).ShowPrintPreviewDialog();
        }

        private string GetHtml(string originalHtml, List<RawImage> images)
        {
            string HTML_TO_INSERT = "<!DOCTYPE html PUBLIC \"-//W3C//DTD XHTML 1.1//EN\" \"http://www.w3.org/TR/xhtml11/DTD/xhtml11.dtd\"><html xmlns=\"http://www.w3.org/1999/xhtml\" ><head><meta http-equiv=\"Pragma\" content=\"no-cache\"><meta http-equiv=\"expires\" content=\"-1\"><title>Product Info</title></head><body><!--DESCRIPTION--><BR /><!--IMAGE--></body></html>";
            var baseTempImageFolder = Path.GetTempPath();

            //Make sure Pelviria folder exists in temp folder, if not I will create it
            Directory.CreateDirectory(Path.GetTempPath() + @"\Pelviria\");

            // A null or empty image list leaves the image placeholder comment in the page.
            if (images?.Count > 0)
            {
                var imagePathSrcTag = string.Empty;
                var i = 1;
                foreach (var image in images)
                {
                    var bitmap = new Bitmap(new MemoryStream(image.Bytes));
                    // An unnamed image gets its 1-based position as its name, so the second one
                    // becomes "2.jpg"; this name is also written back onto the caller's image.
                    if (image.Name == null)
                        image.Name = i.ToString();
                    bitmap.Save(baseTempImageFolder + @"Pelviria\" + image.Name + ".jpg");
                    imagePathSrcTag += "<img src=\"" + baseTempImageFolder + @"\Pelviria\" + image.Name + ".jpg\" />";
                    i++;
                }
                HTML_TO_INSERT = HTML_TO_INSERT.Replace("<!--IMAGE-->", imagePathSrcTag);
            }

            // The description goes in as raw HTML, so any markup in it renders as is.
            HTML_TO_INSERT = HTML_TO_INSERT.Replace("<!--DESCRIPTION-->", originalHtml);

            return HTML_TO_INSERT;
        }
    }
}
