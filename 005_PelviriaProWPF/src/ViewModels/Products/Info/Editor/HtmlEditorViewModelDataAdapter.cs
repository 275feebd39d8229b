/*
 * Ties the HTML editor to the inline-styles configuration flag. The same flag turns font editing
 * on at load and, at save, decides whether the text is kept as typed or passed through the HTML
 * builder's cleaning. The result is written into the view model's OriginalHtml wrapper.
 */
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor
{
    public class HtmlEditorViewModelDataAdapter : IHtmlEditorViewModelDataAdapter<HtmlEditorViewModel>
    {
        public void LoadDataFromModel(HtmlEditorViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);
        // No lookup lists to load.
        public void LoadLookupData(HtmlEditorViewModel viewModel)
        {
        }
        public void LoadRecordData(HtmlEditorViewModel viewModel) => LoadDataFromModel(viewModel);

        private readonly IProductInfoHtmlBuilder _htmlBuilder;
        private readonly IConfigDynamic _configDynamic;

        public HtmlEditorViewModelDataAdapter(IProductInfoHtmlBuilder htmlBuilder, IConfigDynamic configDynamic)
        {
            _htmlBuilder = htmlBuilder;
            _configDynamic = configDynamic;
        }

        public void LoadDataFromModel(HtmlEditorViewModel viewModel)
        {
            viewModel.EnableFontEditing = _configDynamic.ProductInfoHtmlUseInlineStyles;
        }

        public void SaveDataToModel(HtmlEditorViewModel viewModel)
        {
            // With inline styles kept, the raw text is stored unchanged, so any font styling
            // survives. Otherwise the builder strips styling before the text is stored.
            if (_configDynamic.ProductInfoHtmlUseInlineStyles)
            {
                viewModel.OriginalHtml.Html = viewModel.RawHtml;
                return;
            }

            viewModel.OriginalHtml.Html = _htmlBuilder.CleanHtml(viewModel.RawHtml);
        }
    }
}
