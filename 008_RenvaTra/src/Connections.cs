using System.Net;

namespace RenvaTra
{
    public static class Connections
    {
        public static IPAddress LocalIPAddress { get; set; }
        /// <summary>
        /// The preferred port is a compile-time constant; the port actually in use is held in
        /// LocalServerPort, which may differ.
        /// </summary>
        public const int SERVER_PREFERRED_PORT = 1234;
        public static int LocalServerPort { get; set; }
    }
}
