using System;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Linq;
using System.Net.NetworkInformation;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Globalization;
using System.Threading;
using System.Data.Services.Client;


namespace Pelviria.Networking
{
    class NetworkListener
    {
        private Thread ListenerThread = null;
        private const int LISTENER_PORT = 5432;
        private Socket ListenerSocket = null;

        /// <summary>
        /// This is the port advertised to clients for the main connection. It is separate from the
        /// UDP discovery port.
        /// </summary>
        public int RenvaTraPort { get; set; }

        public NetworkListener(int RenvaTraPort)
        {
            RenvaTra.Log.WriteLine("Network Listener starting up.");
            try
            {
                this.RenvaTraPort = RenvaTraPort;
                // Listening runs on a separate thread because ReceiveFrom blocks indefinitely.
                ListenerThread = new Thread(new ThreadStart(ListenForClientRequests));
                ListenerThread.Start();
            }
            catch (Exception ex)
            {
                RenvaTra.Log.WriteLine("Networking.NetworkListener.NetworkListener() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex));
                throw;
            }
        }

        // Stops the listener thread and closes its socket when the app is closing.
        public void Terminate()
        {
            // Terminate assumes the constructor completed. If ListenerThread were null, this call
            // would throw.
            ListenerThread.Abort();
            ListenerSocket.Close();
        }

        /// <summary>
        /// This runs in its own thread of execution, and allows us to respond to discovery requests from Pelviria client
        /// applications.
        /// </summary>
        public void ListenForClientRequests()
        {
            // ListenerSocket is kept in a field so that Terminate can close it from another thread
            // and unblock the pending ReceiveFrom.
            using (ListenerSocket = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp))
            {
                try
                {
                    // try and use the preferred start port, but if it is not available then keep trying until we find one
                    // that should be available
                    int port = 0;
                    IPEndPoint localEndPoint = null;
                    // Makes up to 256 attempts, one second apart, to obtain a free UDP port
                    // starting from LISTENER_PORT. If every attempt fails, the endpoint stays null
                    // and Bind throws, which the outer handler logs.
                    for (int index = 0; index < 256; index++)
                    {
                        try
                        {
                            port = Network.GetNextFreePort(LISTENER_PORT, Network.PortTypes.UDP);
                            localEndPoint = new IPEndPoint(IPAddress.Any, port);
                            break;
                        }
                        catch (Exception) { Thread.Sleep(1000); }
                    }
                    RenvaTra.Log.WriteLine("RenvaTra discovery services available on " + String.Format("UDP {0}:{1}", IPAddress.Any.ToString(), port.ToString()));

                    ListenerSocket.Bind(localEndPoint);
                    // ReceiveFrom overwrites this with each sender's endpoint, so after every
                    // receive it holds the client that sent the request.
                    EndPoint temporaryEndPoint = (EndPoint)localEndPoint;

                    while (true)
                    {
                        // create a RX buffer for holding received data from a client, and record the client's network addresses
                        byte[] buffer = new byte[1024];
                        RenvaTra.Log.WriteLine("Listening for Pelviria client discovery requests.");
                        int numberOfBytesReceived = ListenerSocket.ReceiveFrom(buffer, ref temporaryEndPoint);
                        // The payload is decoded as ASCII. Any non-ASCII bytes become '?', so the
                        // marker check below needs plain ASCII text.
                        string receivedData = Encoding.ASCII.GetString(buffer, 0, numberOfBytesReceived);
                        IPAddress clientIPAddress = IPAddress.Parse(temporaryEndPoint.ToString().Split(':')[0]);

                        // Is this a discovery request from an Pelviria client application?
                        if (receivedData.Contains("PelviriaClientDiscoveryRequest"))
                        {
                            // The request is expected to carry the client's reply port after the
                            // first '|', e.g. "PelviriaClientDiscoveryRequest|50000" gives 50000.
                            // A request without a '|' or without a valid port is ignored.
                            string[] requestParts = receivedData.Split('|');
                            int clientPort;
                            if (requestParts.Length > 1 && int.TryParse(requestParts[1], out clientPort))
                            {
                                RenvaTra.Log.WriteLine(String.Format("Pelviria client discovery request received from {0}, sending response.", clientIPAddress.ToString()));
                                SendDiscoveryResponseBroadcast(clientIPAddress, clientPort);
                            }
                        }
                    } // while
                }
                catch (ThreadAbortException) { RenvaTra.Log.WriteLine("Network Listener thread terminating...");}
                catch (Exception ex) { RenvaTra.Log.WriteLine("Networking.NetworkListener.ListenForClientRequests() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex)); }
                finally { if (ListenerSocket != null) ListenerSocket.Close(); }
            } // using
        } // ListenForClientDiscoveryRequests

        /// <summary>
        /// Respond to a client's discovery request.
        /// </summary>
        private void SendDiscoveryResponseBroadcast(IPAddress ClientIPAddress, int ClientPort)
        {
            // Create a socket to use for UDP communications, then seed it with the data we want to send
            using (Socket ServerSocket = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp))
            {
                if (ServerSocket != null)
                {
                    try
                    {
                        // find this server's IP address that is on the client's network
                        Network.IpAddressAndSubnetMask serverIpAddressAndSubnetMask = IPAddressOnClientSubnet(ClientIPAddress);

                        // Stamp this server's details into the connection
                        EndPoint ClientEndPoint = new IPEndPoint(Network.BroadcastIP(serverIpAddressAndSubnetMask), ClientPort);
                        IXTETOR.Connections.SerialisableConnection Connection = new IXTETOR.Connections.SerialisableConnection
                        {
                            GUID = RenvaTra.Configuration.GUID,
                            LocalIP = serverIpAddressAndSubnetMask.IpAddress.ToString(),
                            LocalPort = RenvaTraPort,
                            CompanyName = RenvaTra.Configuration.CompanyName,
                            CompanyDescription = RenvaTra.Configuration.CompanyDescription,
                            OriginalServerName = RenvaTra.Configuration.ServerName,
                            CurrentServerName = System.Environment.MachineName,
                            Hidden = RenvaTra.Configuration.Hidden,
                            AuthorisedLocal = RenvaTra.Configuration.AuthorisedLocal,
                            AuthorisedCloud = RenvaTra.Configuration.AuthorisedCloud,
                            DateFirstRun = Convert.ToDateTime(RenvaTra.Configuration.DateFirstRun, CultureInfo.InvariantCulture),
                            Status = RenvaTra.Configuration.Status,
                            OriginalRootPath = RenvaTra.Configuration.RootPath,
                            CurrentRootPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('\\')
                        };
                        byte[] sendBytes = Encoding.ASCII.GetBytes(IXTETOR.Connections.SerialiseConnection(Connection));

                        // Sending to a broadcast address requires the Broadcast option to be set
                        // on the socket first.
                        ServerSocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.Broadcast, 1);
                        RenvaTra.Log.WriteLine("Sending discovery response");
                        ServerSocket.SendTo(sendBytes, ClientEndPoint);
                    }
                    catch (Exceptions.IPAddressNotFoundException)
                    {
                        RenvaTra.Log.WriteLine("SendDiscoveryResponseBroadcast() - Could not find server IP on same subnet as client. Response not sent");
                        return;
                    }
                    catch (Exception ex) { RenvaTra.Log.WriteLine("Networking.NetworkListener.SendDiscoveryResponseBroadcast() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex)); }
                    finally { ServerSocket.Close(); }
                }
            } // using
        } // SendDiscoveryResponseBroadcast

        /// <summary>
        /// Returns the IP address from this server's IP address set that is on the same sub-net as the passed client IP address.
        /// There is an assumption made here that the server will have an IP address on the same sub-net as the client
        /// which is the case if it is running on the same sub-net it is/was discovered on.
        /// </summary>
        /// <returns>IP address on the client's sub-net</returns>
        public static Network.IpAddressAndSubnetMask IPAddressOnClientSubnet(IPAddress ClientIPAddress)
        {
            try
            {
                // FirstOrDefault yields null when no server address shares the client's network
                // address, so callers get null rather than an exception for that case.
                return Network.IPAddressesAndMasks().Where(ServerIPAddress => ClientIPAddress.NetworkAddress().Equals(ServerIPAddress.IpAddress.NetworkAddress())).FirstOrDefault();
            }
            catch (Exception ex) { RenvaTra.Log.WriteLine("Networking.NetworkListener.IPAddressOnClientSubnet() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex)); throw; }
        } // IPAddressOnClientSubnet
    } // class NetworkListener
} // namespace Pelviria.Networking
