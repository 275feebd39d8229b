/*
 * Source of the machine's manufacturer and model strings, returned as text.
 */
namespace Pelviria.Environment
{
    public interface IWmi
    {
        string GetComputerMake();
        string GetComputerModel();
    }
}
