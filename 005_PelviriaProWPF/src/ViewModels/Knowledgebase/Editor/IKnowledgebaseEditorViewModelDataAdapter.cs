/*
 * Declares no members and extends no interface; T is contravariant.
 */
namespace Pelviria.Pro.WPF.ViewModels.Knowledgebase.Editor
{
    public interface IKnowledgebaseEditorViewModelDataAdapter<in T>
    {
    }
}
