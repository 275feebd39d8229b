/*
 * Exception types for networking: no free port found and no IP address found.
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
