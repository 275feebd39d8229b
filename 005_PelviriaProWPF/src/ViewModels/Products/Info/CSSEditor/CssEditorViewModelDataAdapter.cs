/*
 * Maps the CSS editor's Text to and from the ProductInfoLocalCss setting of the injected dynamic
 * configuration, copying the string unchanged in each direction. Only the plain load and save are
 * supported; the cancellable load, lookup load and record load throw NotSupportedException.
 */
using System.Threading;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.CSSEditor
{
    public class CssEditorViewModelDataAdapter : ICssEditorViewModelDataAdapter<CssEditorViewModel>
    {
        private readonly IConfigDynamic _configDynamic;

        public CssEditorViewModelDataAdapter(IConfigDynamic configDynamic)
        {
            _configDynamic = configDynamic;
        }

        public void LoadDataFromModel(CssEditorViewModel viewModel)
        {
            // Whatever string the configuration returns becomes the editor text as is, with no
            // trimming or defaulting.
            viewModel.Text = _configDynamic.ProductInfoLocalCss;
        }

        public void LoadDataFromModel(CssEditorViewModel viewModel, CancellationToken cancellationToken)
        {
            throw new System.NotSupportedException();
        }

        public void SaveDataToModel(CssEditorViewModel viewModel)
        {
            _configDynamic.ProductInfoLocalCss = viewModel.Text; 
        }

        public void LoadLookupData(CssEditorViewModel viewModel)
        {
            throw new System.NotSupportedException();
        }

        public void LoadRecordData(CssEditorViewModel viewModel)
        {
            throw new System.NotSupportedException();
        }
    }
}
