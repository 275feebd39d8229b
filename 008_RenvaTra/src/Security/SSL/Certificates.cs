/*
 * Creates a self-signed RSA certificate for a given name, installs it in the local machine's
 * personal store and binds it to an IP address and port through netsh's HTTP SSL configuration.
 * GenerateCert packs the certificate and key from GenerateCertificate into an in-memory PKCS#12
 * and loads that as an X509Certificate2. SaveCertToStore then adds it to the store, and BindToPort
 * registers its thumbprint with netsh, so the certificate is stored before it is bound. Exists
 * reads netsh's listing to tell whether the address and port already have a binding. Under Mono,
 * key generation and key storage take extra steps.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography.X509Certificates;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Generators;
using Org.BouncyCastle.Crypto.Prng;
using Org.BouncyCastle.Math;
using Org.BouncyCastle.Pkcs;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.X509;
using X509Certificate = Org.BouncyCastle.X509.X509Certificate;

namespace RenvaTra.Security.SSL
{
    public static class Certificates
    {
        public static X509Certificate2 GenerateCert(string subjectName)
        {
            AsymmetricCipherKeyPair keyPair;
            // The key pair comes back through the out parameter because the PKCS#12 entry needs
            // the private key alongside the certificate.
            X509Certificate certificate = GenerateCertificate(subjectName, out keyPair);           

            Pkcs12Store store = new Pkcs12Store();
            // The subject DN, here "CN=" plus the given name, serves as the alias for both the
            // certificate entry and the key entry, which links the key to its certificate.
            string friendlyName = certificate.SubjectDN.ToString();    // Name of the cert
            X509CertificateEntry certificateEntry = new X509CertificateEntry(certificate);
            store.SetCertificateEntry(friendlyName, certificateEntry);
            store.SetKeyEntry(friendlyName, new AsymmetricKeyEntry(keyPair.Private), new[] { certificateEntry });

            MemoryStream stream = new MemoryStream();
            // The PKCS#12 is encrypted with a fixed password, and the next step reads it back with
            // that same password.
            store.Save(stream, "password".ToCharArray(), new SecureRandom(new CryptoApiRandomGenerator()));

            // Exportable lets SaveCertToStore export the certificate with its private key again,
            // and PersistKeySet keeps the key after this object is released.
            X509Certificate2 x509 = new X509Certificate2(stream.ToArray(), "password", X509KeyStorageFlags.Exportable | X509KeyStorageFlags.PersistKeySet);
            return x509;
        }

        private static X509Certificate GenerateCertificate(string subjectName, out AsymmetricCipherKeyPair kp)
        {
            RsaKeyPairGenerator keyPairGenerator = new RsaKeyPairGenerator();
            // This makes a 2048-bit RSA key, seeded from the platform's cryptographic random
            // generator.
            keyPairGenerator.Init(new KeyGenerationParameters(new SecureRandom(new CryptoApiRandomGenerator()), 2048));
            kp = keyPairGenerator.GenerateKeyPair();
            // Mono writes a key value shorter than its full length with a leading zero, which its TLS and its PFX reader
            // refuse, so under Mono a key with such a value is made again.
            while (Type.GetType("Mono.Runtime") != null && !FullLength((Org.BouncyCastle.Crypto.Parameters.RsaPrivateCrtKeyParameters)kp.Private))
                kp = keyPairGenerator.GenerateKeyPair();

            X509V3CertificateGenerator gen = new X509V3CertificateGenerator();
            X509Name name = new X509Name("CN=" + subjectName);

            // The serial is a random 120-bit probable prime, so it is positive and differs between
            // runs.
            BigInteger serialNumber = BigInteger.ProbablePrime(120, new SecureRandom(new CryptoApiRandomGenerator()));
            gen.SetSerialNumber(serialNumber);

            gen.SetSubjectDN(name);         // Who is the cert issued to? (who I am giving this to)
            gen.SetIssuerDN(name);        // Who issued this cert? (who made this)

            gen.SetNotAfter(DateTime.Now.AddYears(100));
            // The start date is set a week before now, so a peer whose clock runs up to seven days
            // behind still accepts the certificate.
            gen.SetNotBefore(DateTime.Now.Subtract(new TimeSpan(7, 0, 0, 0)));

            gen.SetSignatureAlgorithm("SHA256withRSA");
            gen.SetPublicKey(kp.Public);

            // The authority key identifier refers to the certificate itself: its own public key,
            // its own name and its own serial.
            gen.AddExtension(X509Extensions.AuthorityKeyIdentifier.Id, false, new AuthorityKeyIdentifier(
                                                                                  SubjectPublicKeyInfoFactory.CreateSubjectPublicKeyInfo(kp.Public),
                                                                                  new GeneralNames(new GeneralName(name)),
                                                                                  serialNumber));

            // Marking it for any extended key usage leaves it usable as a TLS server certificate.
            gen.AddExtension(X509Extensions.ExtendedKeyUsage.Id, false, new ExtendedKeyUsage(new[] { KeyPurposeID.AnyExtendedKeyUsage }));

            return gen.Generate(kp.Private);
        }

        /// <summary>Whether the private exponent fills the modulus's bytes, and P, Q and the CRT values half of them.</summary>
        private static bool FullLength(Org.BouncyCastle.Crypto.Parameters.RsaPrivateCrtKeyParameters key)
        {
            // For a 2048-bit modulus, half is 1024 - 8 = 1016. The exponent must then exceed 2040
            // bits, and P, Q, DP, DQ and QInv must each exceed 1016 bits, so each one fills all of
            // its bytes.
            int half = key.Modulus.BitLength / 2 - 8;
            return key.Exponent.BitLength > key.Modulus.BitLength - 8
                   && new[] { key.P, key.Q, key.DP, key.DQ, key.QInv }.All(value => value.BitLength > half);
        }

        /// <summary>
        /// Writes the certificate and its private key to a PKCS#12 file under one alias.
        /// File.Create replaces any existing file at the path.
        /// </summary>
        public static void SaveToFile(X509Certificate newCert, AsymmetricCipherKeyPair kp, String FilePath, String CertAlias, String Password)
        {
            Pkcs12Store store = new Pkcs12Store();
            X509CertificateEntry certificateEntry = new X509CertificateEntry(newCert);
            store.SetCertificateEntry(CertAlias, certificateEntry);
            store.SetKeyEntry(CertAlias, new AsymmetricKeyEntry(kp.Private), new[] { certificateEntry });
            using (FileStream fs = File.Create(FilePath))
                store.Save(fs, Password.ToCharArray(), new SecureRandom(new CryptoApiRandomGenerator()));
        }

        public static void SaveCertToStore(X509Certificate2 cert)
        {
            X509Store store = new X509Store(StoreName.My, StoreLocation.LocalMachine);
            store.Open(OpenFlags.ReadWrite);
            // When cert is null, the store is only opened and closed, and nothing is added.
            if (cert != null)
            {
                // An empty password, not none: a PFX exported without a password has no MAC, and Mono cannot read it back.
                cert = new X509Certificate2(cert.Export(X509ContentType.Pfx, ""),
                            "", X509KeyStorageFlags.MachineKeySet | X509KeyStorageFlags.PersistKeySet);
                if (Type.GetType("Mono.Runtime") == null)
                    cert.FriendlyName = "RenvaTra Encryption Certificate";
                else
                {
                    // Mono's store keeps neither a friendly name nor the private key: the key goes to the machine key
                    // container named by the thumbprint, where netsh finds it.
                    var key = new System.Security.Cryptography.RSACryptoServiceProvider(new System.Security.Cryptography.CspParameters
                        { KeyContainerName = cert.Thumbprint, Flags = System.Security.Cryptography.CspProviderFlags.UseMachineKeyStore });
                    key.ImportParameters(((System.Security.Cryptography.RSA)cert.PrivateKey).ExportParameters(true));
                    key.PersistKeyInCsp = true;
                }
                // The certificate is added only after its key has been set up, on either runtime.
                store.Add(cert);
            }
            store.Close();
        }

        public static void BindToPort(X509Certificate2 cert, IPAddress ipAddress, int port, string AppId)
        {
            Process process = new Process();
            process.StartInfo.FileName = "netsh.exe";
            process.StartInfo.Arguments = "http add sslcert ipport=" + ipAddress + ":" + port + " certhash=" + cert.Thumbprint + " appid={" + AppId + "}";
            process.StartInfo.UseShellExecute = false;
            process.StartInfo.RedirectStandardOutput = true;
            process.StartInfo.CreateNoWindow = false;
            process.Start();
            string output = process.StandardOutput.ReadToEnd();
            process.WaitForExit();
            // A nonzero exit code from netsh becomes an exception whose message is netsh's own
            // output.
            if (process.ExitCode != 0)
                throw new InvalidOperationException(output);
        }

        public static bool Exists(IPAddress ipAddress, int port)
        {
            Process process = new Process()
            {
                StartInfo =
                {
                    FileName = "netsh.exe",
                    Arguments = "http show sslcert",
                    UseShellExecute = false,
                    RedirectStandardOutput = true
                }
            };

            process.Start();
            string output = process.StandardOutput.ReadToEnd();
            return output.Contains(ipAddress + ":" + port + "\r") || output.Contains(ipAddress + ":" + port + " \r");
        }
    }
}
