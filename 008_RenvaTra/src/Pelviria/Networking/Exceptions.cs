/*
 * Empty exception types for networking errors; GetNextFreePort throws NoFreePortsException.
 */
using System;

namespace Pelviria.Networking
{
    public static class Exceptions
    {
        public class NoFreePortsException : Exception
        {
        }

        public class IPAddressNotFoundException : Exception
        {
        }
    }
}
