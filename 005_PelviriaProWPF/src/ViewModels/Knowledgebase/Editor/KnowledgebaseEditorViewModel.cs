/*
 * Keeps an injected knowledgebase editor data adapter in a read-only field, which the constructor
 * sets once; the class holds no other state.
 */
namespace Pelviria.Pro.WPF.ViewModels.Knowledgebase.Editor
{
    public class KnowledgebaseEditorViewModel
    {
        private readonly IKnowledgebaseEditorViewModelDataAdapter<KnowledgebaseEditorViewModel> _viewModelDataAdapter;

        public KnowledgebaseEditorViewModel(
            IKnowledgebaseEditorViewModelDataAdapter<KnowledgebaseEditorViewModel> viewModelDataAdapter)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
        }
    }
}
