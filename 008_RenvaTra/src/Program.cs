/*
 * Starts and stops the server process, either as a Windows service or as a console app. Main sets
 * the service and database paths, then runs Start and Stop, either through the service host or
 * around a wait for Enter. Start checks the configuration, picks a TCP port and sets up SSL and
 * caches. It then opens an HTTPS OData host with Basic authentication and creates the queue,
 * scheduler, license, pipe and email components. The static fields carry those components from
 * Start to Stop, which shuts down the ones it holds after checking each for null.
 */
namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    using System.Data.Services;
    using System.IO;
    using System.Security.Cryptography.X509Certificates;
    using System.ServiceModel;
    using System.ServiceModel.Description;
    using System.ServiceModel.Security;
    using System.ServiceProcess;
    using System.Threading.Tasks;
    using Pelviria;
    using Pelviria.Networking;
    using RenvaTra.Licensing;
    using RenvaTra.Security.SSL;
    using RenvaTra.WindowsService;
    using IXTETOR;
    using Exceptions = IXTETOR.Exceptions;
    
    internal class Program
    {
        /// <summary>
        /// Unknown is 0, so it is also the value of an unset field of this type, and
        /// ILSLicenseStatus starts there.
        /// </summary>
        public enum LicenseStatuses
        {
            Unknown = 0,
            Valid = 1,
            TrialExpired = 2,
            Duplicate = 3,
        }

        public const string ServiceName = "RenvaTraService";
        public static bool IsService;
        public static LicenseStatuses ILSLicenseStatus = LicenseStatuses.Unknown;
        public static string ServicePath;
        public static string DatabasePath;
        public static string LogPath;
        public static WindowsService.WindowsService service;
        public static DataServiceHost host;
        public static SubscriptionCache SubscriptionCache;
        static NetworkListener Listener;
        public static Queues.QueueEngine QueueManager;
        public static ServerLicenseMonitor LicenseMonitor;
        public static CloudDiscoveryServerRegistrar CloudDiscoveryServerRegistrar;
        public static string Guid;
        static TaskScheduler.TaskScheduler Scheduler;
        public static string AbsoluteDataDirectory;
        static IPC.PipeServer PipeServer;
        static Email EmailServer;



        public static void Main(string[] args)
        {
            // Runs before anything is logged, because the first log lines report LogPath and
            // DatabasePath.
            InitialisePaths();

            Log.WriteLine("");
            Log.WriteLine("**********************");
            Log.WriteLine("RENVATRA STARTING");
            Log.WriteLine("Log path set to: " + LogPath);
            Log.WriteLine("Loading database at: " + DatabasePath);

            // UserInteractive is false when no desktop session is attached, as under the service
            // control manager, so that case runs as a service.
            if (!Environment.UserInteractive)
            {
                /* no console, run as service */
                IsService = true;
                // Start and Stop are handed to the service wrapper as callbacks. ServiceBase.Run
                // blocks until the service stops, and then Main returns.
                service = new WindowsService.WindowsService(ServiceName, Start, Stop);

                Log.WriteLine("Launching as Windows Service...");
                ServiceBase.Run(service);
                return;
            }
            else
            {
                /* console present, run as application */
                IsService = false;
                Console.ForegroundColor = ConsoleColor.Green;
                Log.WriteLine("Launching as Windows Console App...");
                // In console mode Start runs on this thread. If it returns early at the port
                // check, the prompt and Stop still follow.
                Start(args);
                Console.WriteLine("Press [Enter] key to exit...");
                Console.ReadLine(); // hold server here until user hits [Enter]
                Stop();
            }
        }

        static void Start(string[] args)
        {
            try
            {
                Configuration.CheckConfiguration();
                RenvaTra.Licensing.InfralutionLicensing.InitialiseTrialPeriodMonitor();

                // A configured port of 443 or 0 means a port must be chosen, and the found port is
                // saved back to the configuration and opened in the firewall. Any other value is
                // used only if it is free.
                if (Configuration.LocalPreferredIPPort == 443 || Configuration.LocalPreferredIPPort == 0)
                {
                    /* find a free port */
                    Connections.LocalServerPort = Network.GetNextFreePort(1234, Network.PortTypes.TCP);
                    Configuration.LocalPreferredIPPort = Connections.LocalServerPort;
                    Network.OpenFirewallPort(Connections.LocalServerPort);
                }
                else
                {
                    if (Network.PortIsAvailable(Configuration.LocalPreferredIPPort, Network.PortTypes.TCP) == false)
                    {
                        Log.WriteLine($"This RenvaTra uses port {Configuration.LocalPreferredIPPort} however " +
                            $"this port is in use by another application. RenvaTra cannot accept requests.");
                        // Returning here skips every later step, so the listener, host and caches
                        // stay unset; Stop copes through its null checks.
                        return;
                    }

                    Connections.LocalServerPort = Configuration.LocalPreferredIPPort;
                }

                /* setup server addresses */
                Connections.LocalIPAddress = System.Net.IPAddress.Any;
                SSLManager.InitialiseSSL(Connections.LocalIPAddress, Connections.LocalServerPort);
                Listener = new NetworkListener(Connections.LocalServerPort);
                Uri[] baseAddresses = new Uri[] { new Uri($"https://{Connections.LocalIPAddress.ToString()}:{Connections.LocalServerPort.ToString()}") };

                if (Configuration.AuthorisedCloud)
                {
                    Log.WriteLine($"Server is authorised to accept remote connections, launching CloudDiscoveryServerRegistrar...");
                    CloudDiscoveryServerRegistrar = new CloudDiscoveryServerRegistrar();                    
                }

                /* allocate caches */
                Log.WriteLine("Setting up caches...");
                SubscriptionCache = new SubscriptionCache();
                ServerSubscription.InitialiseServerSubscription(Configuration.GUID);

                /* open wcf/odata service */
                Log.WriteLine("Bringing up OData host...");
                host = new DataServiceHost(typeof(RenvaTraService), baseAddresses);
                ServiceMetadataBehavior serviceMetadata = host.Description.Behaviors.Find<ServiceMetadataBehavior>();
                // A metadata behaviour is added only if none exists, with both HTTP and HTTPS GET
                // turned off. An existing one is left as it is.
                if (serviceMetadata == null)
                {
                    serviceMetadata = new ServiceMetadataBehavior();
                    serviceMetadata.HttpGetEnabled = false;
                    serviceMetadata.HttpsGetEnabled = false;
                    host.Description.Behaviors.Add(serviceMetadata);
                }
                // With Custom mode, user names and passwords are checked by
                // Security.UserAuthentication instead of Windows accounts.
                host.Credentials.UserNameAuthentication.UserNamePasswordValidationMode = UserNamePasswordValidationMode.Custom;
                host.Credentials.UserNameAuthentication.CustomUserNamePasswordValidator = new Security.UserAuthentication();

                WebHttpBinding binding = new WebHttpBinding();
                // 41943040 bytes is 40 × 1024 × 1024, so requests up to 40 MiB are accepted.
                binding.MaxReceivedMessageSize = 41943040;
                // Transport security with Basic credentials means HTTPS carries the user name and
                // password that the custom validator checks.
                binding.Security.Mode = WebHttpSecurityMode.Transport;
                binding.Security.Transport.ClientCredentialType = HttpClientCredentialType.Basic;

                string endPointUri = $"https://{Connections.LocalIPAddress.ToString()}:{Connections.LocalServerPort.ToString()}";
                // The object initializer runs after the constructor, so Contract ends up as
                // IRequestHandler, the OData request contract, replacing the RenvaTraService
                // contract passed in.
                ServiceEndpoint endPoint = new ServiceEndpoint(ContractDescription.GetContract(typeof(RenvaTraService)))
                {
                    Name = "default",
                    Address = new EndpointAddress(new Uri(endPointUri)),
                    Contract = ContractDescription.GetContract(typeof(IRequestHandler)),
                    Binding = binding
                };

                host.AddServiceEndpoint(endPoint);
                // Open comes after the endpoint and credentials are set, because a WCF host's
                // description cannot be changed once it is open.
                host.Open();

                Log.WriteLine("RenvaTra Odata available on " + endPointUri);
                RenvaTraConnector.SetURI(System.Net.IPAddress.Parse("127.0.0.1"), Connections.LocalServerPort);

                Log.WriteLine("Initialising ECommerce Queue Manager...");
                QueueManager = new RenvaTra.Queues.QueueEngine();
                Log.WriteLine("ECommerce Queue Manager started");

                Log.WriteLine("Initialising Task Scheduler...");
                Scheduler = new TaskScheduler.TaskScheduler();
                Log.WriteLine("Task Scheduler started");

                LicenseMonitor = new ServerLicenseMonitor();

                /* open pipes */
                PipeServer = new IPC.PipeServer();
                EmailServer = new Email();
            }
            catch (Exception e)
            {
                // The error is logged and rethrown, so the service wrapper or Main still sees the
                // failure.
                Log.WriteLine("Start() ERROR - " + Exceptions.ToString(e));
                throw;
            }
        }

        /// <summary>
        /// Each component is checked for null, since Start may have ended early or failed before
        /// creating it. The listener goes first and the license monitor last.
        /// </summary>
        static void Stop()
        {
            Log.WriteLine("RenvaTra shutting down...");

            Log.WriteLine("Terminating listener.");
            Listener?.Terminate();

            if (CloudDiscoveryServerRegistrar != null)
            {
                Log.WriteLine("Terminating Cloud Discovery Server Registrar.");
                CloudDiscoveryServerRegistrar.Dispose();
            }

            if (SubscriptionCache != null)
            {
                Log.WriteLine("Cleaning up caches.");
                SubscriptionCache.Dispose();
            }

            if (Scheduler != null)
            {
                Log.WriteLine("Terminating task scheduler.");
                Scheduler.Dispose();
            }

            LicenseMonitor?.Dispose();
            
            Log.WriteLine("RenvaTra shutdown complete.");
        }

        private static void InitialisePaths()
        {
            // Trimming a trailing backslash keeps it from being doubled. A base directory of
            // D:\Svc\bin\ gives ServicePath D:\Svc\bin and LogPath D:\Svc\bin\Logs.
            ServicePath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('\\');
            LogPath = ServicePath + @"\Logs";

            InitialiseDatabasePath();
        }

        private static void InitialiseDatabasePath()
        {
            string dbFolder = @"..\";

            // GetFullPath resolves the ..\ step, so D:\Svc\bin becomes D:\Svc\, the parent folder
            // of the service.
            DatabasePath = Path.GetFullPath(Path.Combine(ServicePath, dbFolder));
            // Setting DataDirectory lets connection strings that use |DataDirectory| resolve to
            // this folder.
            AppDomain.CurrentDomain.SetData("DataDirectory", DatabasePath);
        }
    }
}
