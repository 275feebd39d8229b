/*
 * Declares an internal class that has no members or behaviour.
 */
namespace RenvaTra
{
    internal class ServiceOperations
    {
    }
}
