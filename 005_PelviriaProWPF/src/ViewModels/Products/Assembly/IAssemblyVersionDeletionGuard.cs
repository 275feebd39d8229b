namespace Pelviria.Pro.WPF.ViewModels.Products.Assembly
{
    public interface IAssemblyVersionDeletionGuard
    {
        bool AllConditionsMet(ProductAssemblyEditorViewModel viewmodel);
    }
}
