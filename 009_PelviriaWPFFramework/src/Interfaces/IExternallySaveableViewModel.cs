/*
 * Declares one parameterless Save that a caller can invoke on a view model.
 */
namespace Pelviria.WPF.Framework.Interfaces
{
    public interface IExternallySaveableViewModel
    {
        void Save();
    }
}
