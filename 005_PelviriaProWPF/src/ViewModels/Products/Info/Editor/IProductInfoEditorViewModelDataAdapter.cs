/*
 * Declares two contracts for the product info editor. The first is a data adapter that loads raw
 * images and wrapped HTML into the editor view model. The second is an HTML builder whose four
 * members each take an HTML string and return a transformed string.
 */
using System.Collections.Generic;
using static IXTETOR.Products.Info.Images;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor
{
    public interface IProductInfoEditorViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        void LoadDataFromModel(List<RawImage> rawImages, HtmlWrapper rawHtml, ProductInfoEditorViewModel viewModel);
    }
}

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor
{
    public interface IProductInfoHtmlBuilder
    {
        string CleanHtml(string html);
        string StripStyle(string html);
        string StripClassTags(string html);
        string StripSpanTags(string html);
    }
}
