// Stand-in for netsh.exe, the Windows network shell, which Mono does not have. It does the work RenvaTra asks of it:
// - "http add sslcert ipport=IP:PORT certhash=THUMBPRINT appid={GUID}" takes the certificate of that thumbprint from the
//   LocalMachine\My store, with its private key (Mono keeps it in the machine key container named by the thumbprint),
//   and makes it the one Mono's HttpListener serves on PORT (Mono reads
//   <ApplicationData>/.mono/httplistener/PORT.cer and PORT.pvk), and records the binding;
// - "http show sslcert" lists the recorded bindings whose certificate is in place, in netsh's layout;
// - "advfirewall firewall ..." is accepted (there is no Windows firewall here).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;

namespace Netsh
{
    internal static class Program
    {
        private static string ListenerFolder => Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), ".mono", "httplistener");

        private static string BindingsFile => Path.Combine(ListenerFolder, "sslcert.bindings");

        private static int Main(string[] args)
        {
            Console.Out.NewLine = "\r\n";
            string command = string.Join(" ", args.Take(3)).ToLowerInvariant();
            var options = args.Where(a => a.Contains("=")).ToDictionary(a => a.Substring(0, a.IndexOf('=')).ToLowerInvariant(), a => a.Substring(a.IndexOf('=') + 1));
            try
            {
                if (command == "http add sslcert")
                    return AddSslCert(options["ipport"], options["certhash"], options.TryGetValue("appid", out var appId) ? appId : "");
                if (command == "http show sslcert")
                    return ShowSslCert();
                if (args.Length > 0 && args[0].ToLowerInvariant() == "advfirewall")
                {
                    Console.WriteLine("Ok.");
                    return 0;
                }
                Console.WriteLine("The following command was not found: " + string.Join(" ", args) + ".");
                return 1;
            }
            catch (Exception e)
            {
                try
                {
                    Console.WriteLine("SSL Certificate add failed, Error: " + e.Message);
                }
                catch (IOException)
                {
                    // the caller no longer reads the output
                }
                return 1;
            }
        }

        private static int AddSslCert(string ipPort, string thumbprint, string appId)
        {
            X509Certificate2 cert;
            var store = new X509Store(StoreName.My, StoreLocation.LocalMachine);
            store.Open(OpenFlags.ReadOnly);
            try
            {
                cert = store.Certificates.Find(X509FindType.FindByThumbprint, thumbprint, false).OfType<X509Certificate2>().FirstOrDefault();
            }
            finally
            {
                store.Close();
            }
            RSA key = cert == null ? null : cert.HasPrivateKey ? (RSA)cert.PrivateKey : MachineKey(thumbprint);
            if (key == null)
            {
                Console.WriteLine("SSL Certificate add failed, Error: 1312 A specified logon session does not exist. It may already have been terminated.");
                return 1;
            }

            string port = ipPort.Substring(ipPort.LastIndexOf(':') + 1);
            Directory.CreateDirectory(ListenerFolder);
            File.WriteAllBytes(Path.Combine(ListenerFolder, port + ".cer"), cert.RawData);
            File.WriteAllBytes(Path.Combine(ListenerFolder, port + ".pvk"), Pvk(key));

            var bindings = Bindings().Where(b => b[0] != ipPort).ToList();
            bindings.Add(new[] { ipPort, thumbprint, appId });
            File.WriteAllLines(BindingsFile, bindings.Select(b => string.Join(" ", b)));
            Console.WriteLine();
            Console.WriteLine("SSL Certificate successfully added");
            return 0;
        }

        private static int ShowSslCert()
        {
            Console.WriteLine();
            Console.WriteLine("SSL Certificate bindings:");
            Console.WriteLine("-------------------------");
            Console.WriteLine();
            foreach (var b in Bindings())
            {
                string port = b[0].Substring(b[0].LastIndexOf(':') + 1);
                if (!File.Exists(Path.Combine(ListenerFolder, port + ".cer")) || !File.Exists(Path.Combine(ListenerFolder, port + ".pvk")))
                    continue;
                Console.WriteLine("    IP:port                      : " + b[0]);
                Console.WriteLine("    Certificate Hash             : " + b[1].ToLowerInvariant());
                Console.WriteLine("    Application ID               : " + b[2]);
                Console.WriteLine("    Certificate Store Name       : My");
                Console.WriteLine();
            }
            return 0;
        }

        /// <summary>The private key Mono keeps apart from its store: the machine key container named by the thumbprint.</summary>
        private static RSA MachineKey(string thumbprint)
        {
            try
            {
                var key = new RSACryptoServiceProvider(new CspParameters { KeyContainerName = thumbprint, Flags = CspProviderFlags.UseMachineKeyStore | CspProviderFlags.UseExistingKey });
                return key.PublicOnly ? null : key;
            }
            catch (CryptographicException)
            {
                return null;
            }
        }

        private static List<string[]> Bindings() =>
            File.Exists(BindingsFile)
                ? File.ReadAllLines(BindingsFile).Select(l => l.Split(' ')).Where(b => b.Length == 3).ToList()
                : new List<string[]>();

        /// <summary>The private key as a PVK file: its header (magic, reserved, key type, not encrypted, no salt, length), then the key blob.</summary>
        private static byte[] Pvk(RSA key)
        {
            var csp = new RSACryptoServiceProvider();
            csp.ImportParameters(key.ExportParameters(true));
            byte[] blob = csp.ExportCspBlob(true);
            var stream = new MemoryStream();
            var writer = new BinaryWriter(stream);
            foreach (uint field in new uint[] { 0xb0b5f11e, 0, 1, 0, 0, (uint)blob.Length })
                writer.Write(field);
            writer.Write(blob);
            return stream.ToArray();
        }
    }
}
