/*
 * Keeps the observable list of saved server connections and finds new ones on the network.
 * Construction loads every registry subkey into the list, sorts it and captures the creating
 * thread's SynchronizationContext. DiscoverAsync starts a listener thread on a free UDP port,
 * broadcasts requests naming that port across a configured port range, then leaves the listener
 * running for 15 seconds before aborting it. The listener merges each reply into the list and the
 * registry, adding new entries through the captured context. The thread and the context are
 * static, so every instance shares them.
 */
#pragma warning disable CS0618 // Type or member is obsolete
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using Microsoft.Win32;
using static IXTETOR.Connections;

namespace Pelviria.Pro.WPF.Connections
{
  public class Connections :ObservableCollection<Connection>, IDisposable
  {
    private static Thread ListenerThread;
    private Socket ListenerSocket;
    /// <summary>
    /// Starting point passed to Network.GetNextFreePort when choosing the reply port.
    /// </summary>
    private const int CLIENT_LISTENER_PORT = 4321;
    private static SynchronizationContext SyncContext { get; set; }
    private const int LISTENER_THREAD_TIMEOUT_MILLISECONDS = 15000;

    public static int ClientListenerPort { get; set; }

    public static IPAddress ServerIP { get; set; }
    
    public static int ServerPort { get; set; }

    public Connections()
    {
      LoadConnectionsFromRegistry();
      SyncContext = SynchronizationContext.Current;
    }
    
    public void Dispose()
    {
      TerminateListenerThread();
    }

    /// <summary>
    /// Only a default that is also active counts; otherwise the result is null.
    /// </summary>
    public Connection DefaultConnection()
    {
      return this.Where(c => c.DefaultConnection && c.IsActive).FirstOrDefault();
    }

    /// <summary>
    /// Every listed connection is saved, so the cleared flags and the new one persist; Conn itself
    /// is saved only when it is in this list.
    /// </summary>
    public void SetDefaultConnection(Connection Conn)
    {
      Conn.DefaultConnection = true;

      foreach (var c in this)
      {
        if (c != Conn)
          c.DefaultConnection = false;

        c.SaveToRegistry();
      }
    }

    public async Task DiscoverAsync(IProgress<int> progress, CancellationTokenSource cts)
    {
      // A listener left over from an earlier sweep is stopped first, so the new listener starts
      // alone.
      if (ListenerThread != null)
        TerminateListenerThread();

      ClientListenerPort = Network.GetNextFreePort(CLIENT_LISTENER_PORT, Network.PortTypes.UDP);

      ListenerThread = new Thread(ServerResponseListener);
      ListenerThread.Start();

      // Every interface's broadcast address is asked on each port of the servers' discovery range
      var discoveryStartPort = Properties.Settings.Default.ClientDiscoveryStartIPPort;
      var discoveryEndPort = Properties.Settings.Default.ClientDiscoveryEndIPPort;
      var currentDiscoveryPort = discoveryStartPort;

      await Task.Run(() =>
      {
        var addresses = Network.LocalBroadcastAddresses();

        while (currentDiscoveryPort < discoveryEndPort)
        {
          foreach (var address in addresses)
          {
            // After cancellation, this break skips the sends for each remaining port, but the
            // outer loop still advances and reports progress up to 100.
            if (cts.Token.IsCancellationRequested)
              break;

            var scanSocket = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
            // The request carries the listener port so that servers know where to send their
            // reply.
            var request = Encoding.ASCII.GetBytes("PelviriaClientDiscoveryRequest" + "|" + ClientListenerPort);
            scanSocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.Broadcast, 1);
            scanSocket.SendTo(request, new IPEndPoint(address, currentDiscoveryPort));
            scanSocket.Close();
            Thread.Sleep(10);
          }

          currentDiscoveryPort++;
          // Progress is the fraction of ports done, and ports run up to but not including the end
          // value. For example, a range from 5000 to 5010 reports 10 after the first port and 100
          // after the last.
          progress?.Report((int)Math.Round((decimal)(currentDiscoveryPort - discoveryStartPort) / (discoveryEndPort - discoveryStartPort) * 100));
        }
      }, cts.Token);

      // The listener keeps receiving for 15 s after the last broadcast and is then aborted.
      StartKillListenerThreadTimer();
    }

    public Uri FirstActiveConnectionUri()
    {
      // Among active connections, the one with the earliest DateFirstRun wins.
      var conn = this
                 .Where(c => c.IsActive)
                 .OrderBy(c => c.DateFirstRun)
                 .FirstOrDefault();

      return conn == null ? null : GetUri(conn);
    }

    public Connection FirstActiveConnection()
    {
      return this
             .Where(c => c.IsActive)
             .OrderBy(c => c.DateFirstRun)
             .FirstOrDefault();
    }

    public Uri GetUri(Connection Conn)
    {
      // Local is used whenever local access is authorised, without checking reachability.
      return !Conn.AuthorisedLocal ? PublicUri(Conn) : LocalUri(Conn);
    }

    public Uri LocalUri(Connection Conn)
    {
      return new Uri("https://" + Conn.LocalIp + ":" + Conn.LocalPort);
    }

    public Uri PublicUri(Connection Conn)
    {
      return new Uri("https://" + Conn.PublicIp + ":" + Conn.PublicPort);
    }

    public int ActiveConnectionsCount()
    {
      return this.Where(c => c.IsActive).Count();
    }

    private void StartKillListenerThreadTimer()
    {
      Task.Run(async () =>
      {
        await Task.Delay(LISTENER_THREAD_TIMEOUT_MILLISECONDS);
        TerminateListenerThread();
      });
    }

    private void LoadConnectionsFromRegistry()
    {
      var RegKey = ConnectionRegistry.OpenConnectionRegistry();
      if (RegKey != null)
      {
        foreach (var key in RegKey.GetSubKeyNames())
        {
          var conn = new Connection(key);
          AddConnectionToCollections(conn);          
        }
      }

      this.Sort();
    }

    /// <summary>
    /// Moves each item into its sorted slot one at a time, so observers get move notifications
    /// instead of a reset; for example, [B, A] becomes [A, B] by moving A from index 1 to 0.
    /// </summary>
    public void Sort()
    {
      var sortedItems = this.OrderBy(x => x.CompanyName)
                              .ThenBy(x => x.CompanyDescription).ToList();
      for (var i = 0; i < sortedItems.Count(); i++)
      {
        Move(IndexOf(sortedItems[i]), i);
      }
    }
    
    private void AddConnectionToCollections(Connection Conn)
    {
      Add(Conn);
    }
    
    /// <summary>
    /// Matches on Guid alone, unlike the five-field FindConnection. A new connection is saved to
    /// the registry before it is added, while an existing one is refreshed in memory only.
    /// </summary>
    public void AddConnectionToCollections(SerialisableConnection serialisableConn)
    {
      var connectionToUpdate = this.FirstOrDefault(x => x.Guid == serialisableConn.GUID);

      if (connectionToUpdate == null)
      {
        connectionToUpdate = new Connection();
        connectionToUpdate.RefreshConnectionData(serialisableConn);
        connectionToUpdate.SaveToRegistry();
        Add(connectionToUpdate);
      }
      else
      {
        connectionToUpdate.RefreshConnectionData(serialisableConn);
      }
    }
    
    /// <summary>
    /// Send blocks the listener thread until the UI thread has added the item; with no captured
    /// context, the connection is saved but never listed.
    /// </summary>
    private void AddConnectionToCollectionsThreadSafe(Connection Conn)
    {
      if (SyncContext != null)
        SyncContext.Send(x => Add(Conn), null);
    }

    private Connection FindConnection(SerialisableConnection ConnData)
    {
      return this.Where(Conns =>
          Conns.Guid == ConnData.GUID &&
          Conns.OriginalServerName == ConnData.OriginalServerName &&
          Conns.OriginalRootPath == ConnData.OriginalRootPath &&
          Conns.CurrentServerName == ConnData.CurrentServerName &&
          Conns.CurrentRootPath == ConnData.CurrentRootPath)
        .FirstOrDefault();
    }

    #region Server Response Receiver

    /// <summary>
    /// Closing the socket also ends a ReceiveFrom that is blocked waiting for data.
    /// </summary>
    public void TerminateListenerThread()
    {
      if(ListenerThread != null)
        ListenerThread.Abort();

      if(ListenerSocket != null)
        ListenerSocket.Close();
    }
    
    private void ServerResponseListener()
    {
      // Each reply is one datagram of at most 4096 bytes, decoded as ASCII; only text containing
      // SerialisableConnection is handled, and other packets are ignored.
      using (ListenerSocket = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp))
      {
        try
        {
          EndPoint endPoint = new IPEndPoint(IPAddress.Any, ClientListenerPort);

          ListenerSocket.Bind(endPoint);

          while (true)
          {
            var receiveData = new byte[4096];
            var receivedDataLength = ListenerSocket.ReceiveFrom(receiveData, ref endPoint);
            var receivedResponse = Encoding.ASCII.GetString(receiveData, 0, receivedDataLength);

            if (receivedResponse.Contains("SerialisableConnection"))
            {
              var conn = DeserialiseConnection(receivedResponse);
              var existingConnection = FindConnection(conn);

              // A reply matching all five identity fields refreshes and re-saves the existing
              // entry; anything else becomes a new saved entry.
              if (existingConnection == null)
              {
                existingConnection = new Connection();
                existingConnection.ParseDiscoveryResponse(conn);
                existingConnection.SaveToRegistry();
                AddConnectionToCollectionsThreadSafe(existingConnection);
              }
              else
              {
                existingConnection.ParseDiscoveryResponse(conn);
                existingConnection.SaveToRegistry();
              }

            }
          }
        }
        catch (ThreadAbortException)
        {
          // An abort from TerminateListenerThread lands here; the finally block still closes the
          // socket.
          return;
        }
        catch (SocketException e)
        {
          // A socket error, including one raised when the socket is closed mid-receive, is written
          // to the console and ends the listener.
          Console.WriteLine("Socket exception: " + e.Message);
        }
        catch (Exception e)
        {
          MessageBox.Show(e.ToString());
        }
        finally
        {
          ListenerSocket.Close();
        }        
      }
    }

    /// <summary>
    /// Removes the registry subkey when the connection has one, then the list entry; a connection
    /// that was never saved is still removed from the list.
    /// </summary>
    public void Delete(Connection Conn)
    {
      var RegKey = ConnectionRegistry.OpenConnectionRegistry();

      if (RegKey != null && Conn.RegistryKeyName != null)
        RegKey.DeleteSubKey(Conn.RegistryKeyName);

      if (Contains(Conn))
        Remove(Conn);
    }
    
    #endregion
  }
}
#pragma warning restore CS0618 // Type or member is obsolete
