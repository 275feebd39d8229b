/*
 * Empty class implementing the editor data adapter interface for KnowledgebaseEditorViewModel.
 */
namespace Pelviria.Pro.WPF.ViewModels.Knowledgebase.Editor
{
    public class KnowledgebaseEditorViewModelDataAdapter: IKnowledgebaseEditorViewModelDataAdapter<KnowledgebaseEditorViewModel>
    {
    }
}
