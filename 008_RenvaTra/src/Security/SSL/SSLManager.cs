/*
 * Makes sure an SSL certificate is bound to the given address and port, creating, storing and
 * binding a new one only when netsh lists no binding for them.
 */
using System.Net;

namespace RenvaTra.Security.SSL
{
    public static class SSLManager
    {
        public static void InitialiseSSL(IPAddress ipAddress, int port)
        {
            Log.WriteLine("SSL Manager - initialising SSL...");
            if (!Certificates.Exists(ipAddress, port))
            {
                Log.WriteLine("...SSL certificate not bound to " + ipAddress + ":" + port);
                Log.WriteLine("...Creating new SSL certificate -= PLEASE WAIT =-");
                // The certificate's common name is the text of the IP address.
                var cert = Certificates.GenerateCert(ipAddress.ToString());
                Log.WriteLine("...SSL certificate created OK");

                Certificates.SaveCertToStore(cert);
                Log.WriteLine("...SSL certificate added to certificate store OK");

                // The binding is registered under the application GUID from the configuration.
                Certificates.BindToPort(cert, ipAddress, port, Configuration.GUID);
                Log.WriteLine("...SSL certificate bound to " + ipAddress + ":" + port);
            }
            Log.WriteLine("SSL Manager - SSL Initialised OK...");
        }
    }
}
