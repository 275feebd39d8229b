/*
 * Boolean precondition checks, either standalone or evaluated against a supplied view model.
 */
namespace Pelviria.WPF.Framework.Validation
{
    public interface IGuard
    {
        bool AllConditionsMet();
    }

    public interface IGuard<in T>
    {
        bool AllConditionsMet(T viewmodel);
    }
    
}
