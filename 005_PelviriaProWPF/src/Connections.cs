/*
 * Keeps the client's server connections as an observable collection, loaded from registry subkeys
 * and extended by UDP broadcast discovery. DiscoverAsync picks a free UDP port and runs
 * ServerResponseListener on its own thread bound to that port. It then sends requests carrying
 * that port to each local broadcast address over a configured port range. Replies are matched with
 * FindConnection and saved to the registry, and new entries are added through the
 * SynchronizationContext the constructor captured. The listener stops 15 seconds after a scan,
 * when a new scan starts, or on Dispose. Other methods pick the default or earliest active
 * connection and build its https URI.
 */
using IXTETOR;
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Configuration;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;

namespace Pelviria.Pro.WPF
{
    public class Connections : ObservableCollection<Connection>, IDisposable
    {
        propName<object> PropName;
        /// <summary>
        /// Static, so one listener thread is shared by all instances; DiscoverAsync and
        /// TerminateListenerThread read it to stop an earlier listener.
        /// </summary>
        static Thread ListenerThread = null;
        /// <summary>
        /// Assigned by the listener thread when it opens its socket, and closed from
        /// TerminateListenerThread on another thread.
        /// </summary>
        Socket ListenerSocket = null;
        const int CLIENT_LISTENER_PORT = 4321;
        /// <summary>
        /// How long the listener stays alive after the last request is sent, so that late replies
        /// still get processed.
        /// </summary>
        const int LISTENER_THREAD_TIMEOUT_MILLISECONDS = 15000;
        /// <summary>
        /// Used by the listener thread to add connections on the thread that constructed the
        /// collection.
        /// </summary>
        static SynchronizationContext SyncContext { get; set; }
        /// <summary>
        /// Set by DiscoverAsync before the listener thread starts; the listener binds to it and
        /// every request names it as the reply port.
        /// </summary>
        public static int ClientListenerPort { get; set; }
        public static IPAddress ServerIP { get; set; }
        public static int ServerPort { get; set; }

        public Connections() : base()
        {
            PropName = IXTETOR.Helpers.PropName<object>;
            LoadConnectionsFromRegistry();
            // The context is static, so the most recently constructed instance decides which
            // thread later discovery additions run on.
            SyncContext = SynchronizationContext.Current;
        }

        public void Dispose()
        {
            TerminateListenerThread();
        }

        public Connection DefaultConnection()
        {
            // Returns null when no connection is marked default or when the default one is
            // inactive.
            return this.Where(c => c.DefaultConnection && c.IsActive).FirstOrDefault();
        }

        /// <summary>
        /// Marks Conn as the only default and writes every connection in the collection back to the
        /// registry, Conn included when it belongs to the collection.
        /// </summary>
        public void SetDefaultConnection(Connection Conn)
        {
            Conn.DefaultConnection = true;
            foreach (Connection c in this)
            {
                if (c != Conn)
                {
                    c.DefaultConnection = false;
                }
                c.SaveToRegistry();
            }
        }

        /// <summary>
        /// The returned task completes once all requests are sent, but the listener keeps handling
        /// replies for LISTENER_THREAD_TIMEOUT_MILLISECONDS afterwards, so new connections can
        /// appear later.
        /// </summary>
        public async Task DiscoverAsync(IProgress<int> progress, CancellationTokenSource cts)
        {
            if (ListenerThread != null)
            {
                // A listener left from an earlier scan is stopped first, so the new one can start
                // on a freshly chosen port.
                TerminateListenerThread();
            }

            // The port must be chosen before the thread starts, because ServerResponseListener
            // reads ClientListenerPort when it binds.
            ClientListenerPort = Network.GetNextFreePort(CLIENT_LISTENER_PORT, Network.PortTypes.UDP);

            ListenerThread = new System.Threading.Thread(ServerResponseListener);
            ListenerThread.Start();

            // Send UDP broadcast request to every interface on all IP addresses on a selcted range of ports
            int DiscoveryStartPort = Convert.ToUInt16(ConfigurationManager.AppSettings["ClientDiscoveryStartIPPort"]);
            // Both settings must parse as numbers from 0 to 65535, or Convert.ToUInt16 throws
            // before any request is sent.
            int DiscoveryEndPort = Convert.ToUInt16(ConfigurationManager.AppSettings["ClientDiscoveryEndIPPort"]);

            int CurrentDiscoveryPort = DiscoveryStartPort;
            // The loop stops at the end port without sending to it; for a range of 5000 to 5010,
            // ports 5000 through 5009 get requests.
            int NumberOfPortsToScan = DiscoveryEndPort - DiscoveryStartPort;

            await Task.Run(() =>
            {
                List<IPAddress> IPAddressList = Network.LocalBroadcastAddresses();

                while (CurrentDiscoveryPort < DiscoveryEndPort)
                {
                    foreach (IPAddress Address in IPAddressList)
                    {
                        if (cts.Token.IsCancellationRequested)
                        {
                            break;
                        }

                        Socket sScan = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
                        IPEndPoint ep = new IPEndPoint(Address, CurrentDiscoveryPort);

                        // The request is a fixed text, a pipe and the listener port, for example
                        // ending in "|4321", which tells each server where to reply.
                        string strInfo = "PelviriaClientDiscoveryRequest" + "|" + ClientListenerPort.ToString();
                        Byte[] bufferRqServerDiscovery = Encoding.ASCII.GetBytes(strInfo);
                        // Broadcast must be enabled on the socket, or sending to a broadcast
                        // address fails.
                        sScan.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.Broadcast, 1);
                        sScan.SendTo(bufferRqServerDiscovery, ep);
                        sScan.Close();
                        // Each send pauses 10 ms, so 100 ports over 2 broadcast addresses take at
                        // least 2 seconds.
                        Thread.Sleep(10);
                    }

                    CurrentDiscoveryPort++;
                    if (progress != null)
                    {
                        // Gives the share of ports done: with ports 5000 to 5010, the first port
                        // yields (5001 − 5000) / 10 × 100 = 10, and the last yields 100.
                        int ProgressPercentage = (int)Math.Round((decimal)(CurrentDiscoveryPort - DiscoveryStartPort) / NumberOfPortsToScan * 100);
                        progress.Report(ProgressPercentage);
                    }
                }

            }, cts.Token);

            // The listener is left running after the scan, so replies that arrive within the
            // timeout still get processed.
            StartKillListenerThreadTimer();
        }

        public Uri FirstActiveConnectionUri()
        {
            // Picks the earliest DateFirstRun among active connections; returns null when none are
            // active.
            Connection Conn = this.Where(c => c.IsActive).OrderBy(c => c.DateFirstRun).FirstOrDefault();
            if (Conn == null)
            {
                return null;
            }
            return GetUri(Conn);
        }

        public Connection FirstActiveConnection()
        {
            return this.Where(c => c.IsActive).OrderBy(c => c.DateFirstRun).FirstOrDefault();
        }

        /// <summary>
        /// AuthorisedLocal decides the endpoint: the local address and port when it is set,
        /// otherwise the public ones.
        /// </summary>
        public Uri GetUri(Connection Conn)
        {
            if (Conn.AuthorisedLocal)
            {
                return LocalUri(Conn);
            }
            else
            {
                return PublicUri(Conn);
            }
        }

        public Uri LocalUri(Connection Conn)
        {
            return new Uri("https://" + Conn.LocalIP.ToString() + ":" + Conn.LocalPort.ToString());
        }

        public Uri PublicUri(Connection Conn)
        {
            return new Uri("https://" + Conn.PublicIP.ToString() + ":" + Conn.PublicPort.ToString());
        }

        public int ActiveConnectionsCount()
        {
            return this.Where(c => c.IsActive).Count();
        }

        void StartKillListenerThreadTimer()
        {
            // Nothing awaits this task, so DiscoverAsync returns while the delay is still running.
            Task.Run(async () =>
            {
                await Task.Delay(LISTENER_THREAD_TIMEOUT_MILLISECONDS); // Allow timeout for discovery responses
                TerminateListenerThread();
            });
        }

        private void LoadConnectionsFromRegistry()
        {
            RegistryKey Reg = ConnectionRegistry.OpenConnectionRegistry();
            if (Reg != null)
            {
                foreach (string RegistryKeyName in Reg.GetSubKeyNames())
                {
                    // Each subkey name is passed to a new Connection, so there is one connection
                    // per subkey.
                    Connection Conn = new Connection(RegistryKeyName);
                    AddConnectionToCollections(Conn);
                }
            }

            this.Sort();
        }

        public void Sort()
        {
            List<Connection> SortedList = this.OrderBy(x => x.CompanyName).ThenBy(x => x.CompanyDescription).ToList();
            for (int i = 0; i < SortedList.Count(); i++)
            {
                // Moves items in place rather than clearing and re-adding them, so bound views get
                // move notifications; for example, [B, A] becomes [A, B] by moving A from index 1
                // to 0, after which B is already at index 1.
                this.Move(IndexOf(SortedList[i]), i);
            }
        }

        private void AddConnectionToCollections(Connection Conn)
        {
            this.Add(Conn);
        }

        public void AddConnectionToCollections(IXTETOR.Connections.SerialisableConnection serialisableConn)
        {
            // Matches on GUID alone and runs on the caller's thread; an existing entry is
            // refreshed but not saved here, while a new one is saved before being added.
            Connection c = (from Connection x in this
                            where x.GUID == serialisableConn.GUID
                            select x).FirstOrDefault();

            if (c == null)
            {
                c = new Connection();
                c.RefreshConnectionData(serialisableConn);
                c.SaveToRegistry();
                this.Add(c);
            }
            else
            {
                c.RefreshConnectionData(serialisableConn);
            }
        }

        private void AddConnectionToCollectionsThreadSafe(Connection Conn)
        {
            if (SyncContext != null)
            {
                // Send blocks the listener thread until the add has run on the captured context's
                // thread, because WPF-bound collections must change there. Without a captured
                // context, the connection is saved but not added.
                SyncContext.Send(x => this.Add(Conn), null);
            }
        }

        private Connection FindConnection(IXTETOR.Connections.SerialisableConnection ConnData)
        {
            // A reply matches only if the GUID and the original and current server names and root
            // paths are all equal; any difference makes the listener create a new entry.
            return (from Connection Conns in this
                    where Conns.GUID == ConnData.GUID &&
                        Conns.OriginalServerName == ConnData.OriginalServerName &&
                        Conns.OriginalRootPath == ConnData.OriginalRootPath &&
                        Conns.CurrentServerName == ConnData.CurrentServerName &&
                        Conns.CurrentRootPath == ConnData.CurrentRootPath
                    select Conns).FirstOrDefault();
        }

        public void TerminateListenerThread()
        {
            if (ListenerThread != null)
            {
                // Abort raises ThreadAbortException inside ServerResponseListener, which that
                // method treats as a normal end.
                ListenerThread.Abort();
            }

            if (ListenerSocket != null)
            {
                // Closing the socket also makes a blocked ReceiveFrom fail with a SocketException.
                ListenerSocket.Close();
            }
        }

        private void ServerResponseListener()
        {
            // Storing the socket in the field lets TerminateListenerThread close it from another
            // thread.
            using (ListenerSocket = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp))
            {
                try
                {
                    IPEndPoint ListenerEP = new IPEndPoint(IPAddress.Any, ClientListenerPort);
                    ListenerSocket.Bind(ListenerEP);
                    // ReceiveFrom overwrites Sender with each reply's source; the initial value
                    // only supplies the address family.
                    EndPoint Sender = (EndPoint)ListenerEP;

                    while (true)
                    {
                        // Wait for a server response
                        byte[] Packet = new byte[4096];
                        // Blocks until a datagram arrives; one reply has to fit in 4096 bytes.
                        int BytesReceived = ListenerSocket.ReceiveFrom(Packet, ref Sender);
                        string ReceivedString = Encoding.ASCII.GetString(Packet, 0, BytesReceived);

                        // Datagrams without this marker are ignored, including stray traffic on
                        // the port.
                        if (ReceivedString.Contains("SerialisableConnection"))
                        {
                            // ConnectionData was sent, update local information
                            IXTETOR.Connections.SerialisableConnection ConnData = IXTETOR.Connections.DeserialiseConnection(ReceivedString);
                            Connection Conn = FindConnection(ConnData);

                            if (Conn == null)
                            {
                                Conn = new Connection();
                                Conn.ParseDiscoveryResponse(ConnData);
                                Conn.SaveToRegistry();
                                AddConnectionToCollectionsThreadSafe(Conn); // Needed thread safe adding to WPF observable collection
                            }
                            else
                            {
                                // A known connection is refreshed from the reply and saved again.
                                Conn.ParseDiscoveryResponse(ConnData);
                                Conn.SaveToRegistry();
                            }
                        }
                    }
                }
                catch (ThreadAbortException)
                {
                    // UDP listener thread ending
                }
                catch (SocketException Ex)
                {
                    // A socket closed by TerminateListenerThread lands here too; the error is
                    // logged and the listener ends.
                    Console.WriteLine("Socket exception: " + Ex.Message.ToString());
                }
                catch (Exception Ex)
                {
                    // Any other error is shown to the user and also ends the listener.
                    MessageBox.Show(Ex.ToString());
                }
                finally
                {
                    // Close socket
                    ListenerSocket.Close();
                }
            }
        }

        public void Delete(Connection Conn)
        {
            RegistryKey Reg = ConnectionRegistry.OpenConnectionRegistry();
            if (Reg != null && Conn.RegistryKeyName != null)
            {
                // The registry entry is removed before the collection item; a connection with no
                // key name is only removed from the collection.
                Reg.DeleteSubKey(Conn.RegistryKeyName);
            }

            if ((this).Contains(Conn))
            {
                (this).Remove(Conn);
            }
        }
    }
}
