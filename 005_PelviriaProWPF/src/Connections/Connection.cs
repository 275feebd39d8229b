/*
 * Holds one server connection as observable state. Its values come either from a numbered registry
 * subkey under the user's connection key or from a discovery reply, and SaveToRegistry writes them
 * back. Setters raise PropertyChanged and record the property name, and SaveToServer later pushes
 * only the recorded names to the server and the discovery service until AcceptChanges clears them.
 * The authorisation and Hidden setters recompute IsActive, Hidden and StatusDescription together,
 * so the order of assignments matters. Reachability is tested with short TCP connects, and
 * GetContext uses the local endpoint when it answers and the public one otherwise.
 */
#pragma warning disable CS0618 // Type or member is obsolete
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows;
using IXTETOR;
using IXTETOR.db;
using Microsoft.Win32;
using static IXTETOR.Connections;
using static IXTETOR.Exceptions;
using Statuses = IXTETOR.Server.Statuses;

namespace Pelviria.Pro.WPF.Connections
{
  public class Connection: INotifyPropertyChanged
  {
    /// <summary>
    /// Starts empty with no RegistryKeyName, so SaveToRegistry allocates a new numbered subkey on
    /// the first save.
    /// </summary>
    public Connection() { }

    /// <summary>
    /// Loads every field from the named subkey at once; if that subkey does not exist, the object
    /// keeps its defaults and only the name is set.
    /// </summary>
    public Connection(string connectionRegistryKeyName)
    {
      RegistryKeyName = connectionRegistryKeyName;
      LoadFromRegistry();
    }

    public event PropertyChangedEventHandler PropertyChanged;

    /// <summary>
    /// Change tracking happens only while at least one handler is attached: with no PropertyChanged
    /// subscriber, neither HasChanges nor the changed-name list is touched, so SaveToServer would
    /// then push nothing. Each name is recorded once.
    /// </summary>
    private void NotifyPropertyChanged([CallerMemberName] string propertyName = "")
    {
      if (PropertyChanged != null)
      {
        PropertyChanged(this, new PropertyChangedEventArgs(propertyName));

        HasChanges = true;

        if (!_changedProperties.Contains(propertyName))
        {
          _changedProperties.Add(propertyName);
        }
      }
    }

    public string RegistryKeyName { get; set; }

    private bool _hasChanges;
    /// <summary>
    /// Names of the properties changed since the last AcceptChanges; PropertyHasChanged reads this
    /// list, and so SaveToServer does too.
    /// </summary>
    private readonly List<string> _changedProperties = new List<string>();

    public bool PropertyHasChanged(string propertyName)
    {
      return _changedProperties.Contains(propertyName);
    }

    /// <summary>
    /// Writes the backing field rather than going through the HasChanges setter, because the setter
    /// routes through NotifyPropertyChanged, which would mark the object as changed again.
    /// </summary>
    public void AcceptChanges()
    {
      _hasChanges = false;
      if (PropertyChanged != null)
        PropertyChanged(this, new PropertyChangedEventArgs("HasChanges"));
      _changedProperties.Clear();
    }

    public bool HasChanges
    {
      get { return _hasChanges; }
      set
      {
        if (value == _hasChanges)
          return;

        _hasChanges = value;
        NotifyPropertyChanged();
      }
    }
    
    private string _statusDescription;
    public string StatusDescription
    {
      get { return _statusDescription; }
      set
      {
        if (value == _statusDescription)
          return;
        _statusDescription = value;
        NotifyPropertyChanged();
      }
    }

    private string _guid;
    public string Guid
    {
      get { return _guid; }
      set
      {
        if (value == _guid)
          return;
        _guid = value;
        NotifyPropertyChanged();
      }
    }

    private string _companyName;
    public string CompanyName
    {
      get { return _companyName; }
      set
      {
        if (value == _companyName)
          return;
        _companyName = value;
        NotifyPropertyChanged();
      }
    }

    private string _companyDescription;
    public string CompanyDescription
    {
      get { return _companyDescription; }
      set
      {
        if (value == _companyDescription)
          return;
        _companyDescription = value;
        NotifyPropertyChanged();
      }
    }

    private IPAddress _localIp;
    public IPAddress LocalIp
    {
      get => _localIp;
      // Null is handled before Equals because calling Equals on a null value would throw.
      // IPAddress.Equals compares address values, so assigning an equal but distinct instance
      // raises no notification.
      set
      {
        if (value == null && _localIp == null)
          return;

        if (value == null)
        {
          _localIp = null;
          NotifyPropertyChanged();
          return;
        }

        if (value.Equals(_localIp))
          return;

        _localIp = value;
        NotifyPropertyChanged();
      }
    }

    private int? _localPort;
    public int? LocalPort
    {
      // Zero reads back as null. This matches SaveToRegistry, which stores a missing port as 0,
      // and Convert.ToInt32, which turns a missing registry value into 0. The setter compares
      // against the raw field, so assigning null over a stored 0 still counts as a change.
      get => _localPort == 0 ? null : _localPort;
      set
      {
        if (value == _localPort)
          return;

        _localPort = value;
        NotifyPropertyChanged();
      }
    }

    private IPAddress _publicIp;
    public IPAddress PublicIp
    {
      get => _publicIp;
      set
      {
        if (value == null && _publicIp == null)
          return;

        if (value == null)
        {
          _publicIp = null;
          NotifyPropertyChanged();
          return;
        }

        if (value.Equals(_publicIp))
          return;
        _publicIp = value;

        NotifyPropertyChanged();
      }
    }

    private int? _publicPort;
    public int? PublicPort
    {
      // Uses the same zero-as-null rule as LocalPort.
      get => _publicPort == 0 ? null : _publicPort;
      set
      {
        if (value == _publicPort)
          return;

        _publicPort = value;
        NotifyPropertyChanged();
      }
    }

    private DateTime _dateFirstRun;
    public DateTime DateFirstRun
    {
      get
      {
        return _dateFirstRun;
      }
      set
      {
        if (value == _dateFirstRun)
          return;
        _dateFirstRun = value;
        NotifyPropertyChanged();
      }
    }

    private bool _defaultConnection;
    public bool DefaultConnection
    {
      get { return _defaultConnection; }
      set
      {
        if (value == _defaultConnection)
          return;

        _defaultConnection = value;
        NotifyPropertyChanged();
      }
    }

    private bool _authorisedLocal;
    public bool AuthorisedLocal
    {
      get { return _authorisedLocal; }
      // IsActive is computed with the current Hidden first; UpdateHidden may then flip Hidden,
      // whose setter computes IsActive again. Example: with local true, cloud false and hidden
      // false, setting this to false gives IsActive false, and then Hidden becomes true.
      set
      {
        if (value == _authorisedLocal)
          return;
        
        _authorisedLocal = value;
        IsActive = IsActiveConnection();
        UpdateStatusDescription();
        UpdateHidden();
        NotifyPropertyChanged();
      }
    }
    
    private Statuses _status;

    public Statuses Status
    {
      get { return _status; }
      set
      {
        if (value == _status)
          return;

        _status = value;
        UpdateStatusDescription();
        NotifyPropertyChanged();
      }
    }

    private string _originalRootPath;

    public string OriginalRootPath
    {
      get { return _originalRootPath; }
      set
      {
        if (value == _originalRootPath)
          return;

        _originalRootPath = value;
        NotifyPropertyChanged();
      }
    }

    private string _style;

    public string Style
    {
      get { return _style; }
      set
      {
        if (value == _style)
          return;

        _style = value;
        NotifyPropertyChanged();
      }
    }

    private string _currentRootPath;

    public string CurrentRootPath
    {
      get { return _currentRootPath; }
      set
      {
        if (value == _currentRootPath)
          return;

        _currentRootPath = value;
        NotifyPropertyChanged();
      }
    }

    private string _originalServerName;

    public string OriginalServerName
    {
      get { return _originalServerName; }
      set
      {
        if (value == _originalServerName)
          return;

        _originalServerName = value;
        NotifyPropertyChanged();
      }
    }

    private string _currentServerName;

    public string CurrentServerName
    {
      get { return _currentServerName; }
      set
      {
        if (value == _currentServerName)
          return;

        _currentServerName = value;
        NotifyPropertyChanged();
      }
    }

    private bool IsActiveConnection()
    {
      // Active means authorised for at least one route and not hidden; for example, cloud-only
      // with Hidden false is active.
      return (AuthorisedLocal || AuthorisedCloud) && Hidden == false;
    }

    private bool _isActive;
    public bool IsActive
    {
      get { return _isActive; }
      set
      {
        if (value == _isActive)
          return;

        _isActive = value;
        NotifyPropertyChanged();
      }
    }

    private bool _hidden;
    public bool Hidden
    {
      get { return _hidden; }
      set
      {
        if (value == _hidden)
          return;

        _hidden = value;

        IsActive = IsActiveConnection();

        NotifyPropertyChanged();
      }
    }

    private bool _authorisedCloud;
    public bool AuthorisedCloud
    {
      get { return _authorisedCloud; }
      // Runs the same cascade as AuthorisedLocal: IsActive, the status text and Hidden are
      // refreshed before this property's own notification.
      set
      {
        if (value == _authorisedCloud)
          return;

        _authorisedCloud = value;

        IsActive = IsActiveConnection();
        UpdateStatusDescription();
        UpdateHidden();

        NotifyPropertyChanged();
      }
    }

    /// <summary>
    /// The two tests are complementary, so Hidden always ends up as the negation of "either flag is
    /// authorised". This overwrites any value that was set directly or loaded earlier.
    /// </summary>
    private void UpdateHidden()
    {
      if (AuthorisedLocal == false && AuthorisedCloud == false)
      {
        Hidden = true;
      }

      if (AuthorisedLocal || AuthorisedCloud)
      {
        Hidden = false;
      }
    }

    /// <summary>
    /// The Healthy branch also depends on the authorisation flags and CurrentServerName, which is
    /// why both the Status setter and the authorisation setters call this. A status not listed here
    /// leaves the previous text in place.
    /// </summary>
    private void UpdateStatusDescription()
    {
      switch (_status)
      {
        case Statuses.Healthy:
          if (AuthorisedLocal && AuthorisedCloud)
            StatusDescription = $"STATUS: Online for both local and remote Pelviria client connections on server: {CurrentServerName}";
          else if (AuthorisedLocal)
            StatusDescription = $"STATUS: Online for local Pelviria client connections on server: {CurrentServerName}";
          else if (AuthorisedCloud)
            StatusDescription = $"STATUS: Online for remote Pelviria client connections on server: {CurrentServerName}";
          else
            StatusDescription = $"STATUS: Not authorised for local or remote Pelviria client connections on server: {CurrentServerName}";
          break;
        case Statuses.DatabaseMoved:
          StatusDescription = "STATUS: Pelviria Server deactivated because a server move has been detected. You will need to edit this connection before it can be made active again.";
          break;
        case Statuses.LicenseInvalid:
          StatusDescription = "STATUS: Pelviria Server deactivated because of a licensing problem.";
          break;
        case Statuses.Unknown:
          StatusDescription = "STATUS: Pelviria Server deactivated due to an unknown error.";
          break;
      }
    }

    /// <summary>
    /// Identity uses Guid plus the original and current server name and root path, the same five
    /// fields that Connections.FindConnection matches against discovery replies. This overload does
    /// not override object.Equals.
    /// </summary>
    public bool Equals(Connection conn)
    {
      return Guid == conn.Guid
          && OriginalRootPath == conn.OriginalRootPath
          && CurrentRootPath == conn.CurrentRootPath
          && OriginalServerName == conn.OriginalServerName
          && CurrentServerName == conn.CurrentServerName;

    }

    /// <summary>
    /// Allocates a new numbered subkey first when the object has none, then writes each field as a
    /// named value.
    /// </summary>
    public void SaveToRegistry()
    {
      if (String.IsNullOrEmpty(RegistryKeyName))
        CreateRegistryKey();

      var RegKey = ConnectionRegistry.OpenConnectionRegistry();
      if (RegKey == null)
        return;

      var ConnKey = RegKey.OpenSubKey(RegistryKeyName, RegistryKeyPermissionCheck.ReadWriteSubTree);

      ConnKey?.SetValue("Guid", Guid ?? string.Empty);
      ConnKey?.SetValue("CompanyName", CompanyName ?? string.Empty);
      ConnKey?.SetValue("CompanyDescription", CompanyDescription ?? string.Empty);
      ConnKey?.SetValue("OriginalServerName", OriginalServerName ?? string.Empty);
      ConnKey?.SetValue("CurrentServerName", CurrentServerName ?? string.Empty);
      ConnKey?.SetValue("LocalIp", LocalIp.ToString());
      ConnKey?.SetValue("LocalPort", LocalPort ?? 0);

      // PublicIp and PublicPort are written only when a public address is set; a missing PublicIp
      // value loads back as null.
      if (PublicIp != null)
      {
        ConnKey?.SetValue("PublicIp", PublicIp.ToString());
        ConnKey?.SetValue("PublicPort", PublicPort ?? 0);
      }
      
      // DateFirstRun is stored as an invariant-culture string and parsed back with the same
      // culture, so the value does not depend on regional settings.
      ConnKey?.SetValue("DateFirstRun", DateFirstRun.ToString(CultureInfo.InvariantCulture));
      // Booleans go through the string conversion of RegistryKey.SetValue and are read back with
      // Convert.ToBoolean.
      ConnKey?.SetValue("DefaultConnection", DefaultConnection);
      ConnKey?.SetValue("Hidden", Hidden);
      ConnKey?.SetValue("AuthorisedLocal", AuthorisedLocal);
      ConnKey?.SetValue("AuthorisedCloud", AuthorisedCloud);
      // Status is stored as its integer value and cast back to the enum on load.
      ConnKey?.SetValue("Status", (int)Status);
      ConnKey?.SetValue("OriginalRootPath", OriginalRootPath ?? string.Empty);
      ConnKey?.SetValue("CurrentRootPath", CurrentRootPath ?? string.Empty);
      ConnKey?.SetValue("Style", Style);

      RegKey.Close();
    }

    /// <summary>
    /// The assignment order drives the setter cascades. Hidden is set before the authorisation
    /// flags, so when either flag loads as true, UpdateHidden overwrites the stored Hidden with
    /// false; when both load as false, their setters return early and the stored Hidden stays.
    /// Status comes after CurrentServerName, so its description names the loaded server.
    /// </summary>
    private void LoadFromRegistry()
    {
      var RegKey = ConnectionRegistry.OpenConnectionRegistry();
      var ConnectionKey = RegKey?.OpenSubKey(RegistryKeyName);
      if (ConnectionKey != null)
      {
        Guid = ConnectionKey.GetValue("Guid").ToString();
        CompanyName = ConnectionKey.GetValue("CompanyName").ToString();
        CompanyDescription = ConnectionKey.GetValue("CompanyDescription").ToString();
        OriginalServerName = ConnectionKey.GetValue("OriginalServerName").ToString();
        CurrentServerName = ConnectionKey.GetValue("CurrentServerName").ToString();
        LocalIp = IPAddress.Parse(ConnectionKey.GetValue("LocalIp").ToString());
        LocalPort = Convert.ToInt32(ConnectionKey.GetValue("LocalPort"));
        
        var publicIpStr = ConnectionKey.GetValue("PublicIp")?.ToString();
        // A missing or empty PublicIp value gives null. A missing PublicPort converts to 0, which
        // the getter reports as null.
        PublicIp = String.IsNullOrEmpty(publicIpStr) ? null : IPAddress.Parse(ConnectionKey.GetValue("PublicIp").ToString());
        
        PublicPort = Convert.ToInt32(ConnectionKey.GetValue("PublicPort"));
        DateFirstRun = Convert.ToDateTime(ConnectionKey.GetValue("DateFirstRun"), CultureInfo.InvariantCulture);
        DefaultConnection = Convert.ToBoolean(ConnectionKey.GetValue("DefaultConnection"));
        Hidden = Convert.ToBoolean(ConnectionKey.GetValue("Hidden"));
        AuthorisedLocal = Convert.ToBoolean(ConnectionKey.GetValue("AuthorisedLocal"));
        AuthorisedCloud = Convert.ToBoolean(ConnectionKey.GetValue("AuthorisedCloud"));
        OriginalRootPath = ConnectionKey.GetValue("OriginalRootPath").ToString();
        CurrentRootPath = ConnectionKey.GetValue("CurrentRootPath").ToString();
        Status = (Statuses)Convert.ToInt32(ConnectionKey.GetValue("Status"));
        // Style falls back to Default when the value is absent.
        Style = ConnectionKey.GetValue("Style") == null ? "Default" : ConnectionKey.GetValue("Style").ToString();
      }
    }

    /// <summary>
    /// Copies a discovery reply field by field, in the same order as LoadFromRegistry, so the
    /// Hidden, authorisation and Status cascades behave the same way. Style is reset to Default,
    /// and nothing is written to the registry here.
    /// </summary>
    public void ParseDiscoveryResponse(SerialisableConnection connData)
    {
      Guid = connData.GUID;
      LocalIp = IPAddress.Parse(connData.LocalIP);
      LocalPort = connData.LocalPort;
      CompanyName = connData.CompanyName;
      CompanyDescription = connData.CompanyDescription;
      OriginalServerName = connData.OriginalServerName;
      CurrentServerName = connData.CurrentServerName;
      Hidden = connData.Hidden;
      AuthorisedLocal = connData.AuthorisedLocal;
      AuthorisedCloud = connData.AuthorisedCloud;
      DateFirstRun = connData.DateFirstRun;
      Status = connData.Status;
      OriginalRootPath = connData.OriginalRootPath;
      CurrentRootPath = connData.CurrentRootPath;
      PublicIp = connData.PublicIP == null ? null : IPAddress.Parse(connData.PublicIP);
      PublicPort = connData.PublicPort;
      Style = "Default";
    }

    /// <summary>
    /// Creates the next numbered subkey and adopts its name; if the root key cannot be opened,
    /// nothing is created and RegistryKeyName is left as it was.
    /// </summary>
    public void CreateRegistryKey()
    {
      var RegKey = ConnectionRegistry.OpenConnectionRegistry();
      if (RegKey == null)
        return;

      var NextRegistryKeyName = ConnectionRegistry.NextRegistryKeyNumber();
      RegKey.CreateSubKey(NextRegistryKeyName, RegistryKeyPermissionCheck.ReadWriteSubTree);
      RegistryKeyName = NextRegistryKeyName;
    }

    /// <summary>
    /// Only the connectivity exception becomes false; any other exception from discovery
    /// propagates. True means the reply was applied to this object.
    /// </summary>
    public async Task<bool> RefreshConnectionData(PelviriaEntities ctx)
    {
      try
      {
        var connData = await DiscoverServerConnectionData(ctx);
        
        if (connData != null)
        {
          ParseDiscoveryResponse(connData);
          return true;
        }
      }
      catch (IXTETORConnectivityException)
      {
        return false;
      }

      return false;
    }

    /// <summary>
    /// Used by Connections.AddConnectionToCollections to apply data already received without a
    /// server call; null returns false and changes nothing.
    /// </summary>
    public bool RefreshConnectionData(SerialisableConnection connData)
    {
      if (connData != null)
      {
        ParseDiscoveryResponse(connData);
        return true;
      }

      return false;
    }

    /// <summary>
    /// Makes the same discovery call as RefreshConnectionData but leaves this object unchanged;
    /// true means the server answered with data.
    /// </summary>
    public async Task<bool> TestConnectionData(PelviriaEntities ctx)
    {
      SerialisableConnection connData = null;

      try
      {
        connData = await DiscoverServerConnectionData(ctx);
      }
      catch (IXTETORConnectivityException)
      {
      }

      return connData != null;
    }

    /// <summary>
    /// Sends to the server only the properties recorded since the last AcceptChanges, so a
    /// PropertyChanged subscriber must have been attached while the edits were made. It does not
    /// clear that record itself.
    /// </summary>
    public void SaveToServer(PelviriaEntities ctx)
    {
      if(PropertyHasChanged("CompanyName"))
      {
        IXTETOR.Config.Server.UpdateCompanyName(CompanyName, ctx);
      }

      if (PropertyHasChanged("CompanyDescription"))
      {
        IXTETOR.Config.Server.UpdateCompanyDescription(CompanyDescription, ctx);
      }

      if (PropertyHasChanged("AuthorisedLocal"))
      {
        IXTETOR.Config.Server.UpdateAuthorisedLocal(AuthorisedLocal, ctx);
      }

      if (PropertyHasChanged("AuthorisedCloud"))
      {
        IXTETOR.Config.Server.UpdateAuthorisedCloud(AuthorisedCloud, ctx);
      }

      if (PropertyHasChanged("Hidden"))
      {
        IXTETOR.Config.Server.UpdateHidden(Hidden, ctx);
      }

      if (PropertyHasChanged("PublicIp"))
      {
        IXTETOR.Config.Server.UpdatePublicIP(PublicIp?.ToString(), ctx);
      }

      if (PropertyHasChanged("PublicPort"))
      {
        IXTETOR.Config.Server.UpdatePublicPort(PublicPort.GetValueOrDefault(), ctx);
      }

      try
      {
        // The discovery service is re-registered when the public endpoint or cloud authorisation
        // has changed. A failure here shows a warning instead of throwing, since, as the message
        // says, the server's own later registration will sync the data.
        if (PropertyHasChanged("PublicIp") || PropertyHasChanged("PublicPort") || PropertyHasChanged("AuthorisedCloud"))
        {
          CloudDiscoveryServerProxy.RegisterServer(Guid, PublicIp?.ToString(), PublicPort.GetValueOrDefault(),
            CompanyName, CompanyDescription);
        }
      }
      catch (Exception)
      {
        MessageBox.Show("Could not update Public IP address and Port with Pelviria Discovery Server." + System.Environment.NewLine + System.Environment.NewLine +
                        "This is not a permanent failure, the server IP and Port data will be automatically synced with the Pelviria Discovery Server the next time the Pelviria Server updates its registration. This may take up to an hour to occur."
          , "Could not update Discovery Server", MessageBoxButton.OK, MessageBoxImage.Warning);
      }
    }

    /// <summary>
    /// Returns true only when a TCP connection to the local endpoint completes within 200 ms; a
    /// null port is tried as 0.
    /// </summary>
    public bool PingLocal()
    {
      //This method allows us to specify a connection timeout - we do not want to wait the default operating system level timeout for connections
      var sock = new System.Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Stream, System.Net.Sockets.ProtocolType.Tcp);
      
      try
      {
        var result = sock.BeginConnect(_localIp, _localPort.GetValueOrDefault(), null, null);
        // WaitOne returns false when the connect has not finished in time. A connect that finishes
        // but is refused still signals the handle with Connected false, hence the second check.
        if (!result.AsyncWaitHandle.WaitOne(200, true))
        {
          sock.Close();
          return false;
        }

        if (!sock.Connected)
        {
          sock.Close();
          return false;
        }

      }
      catch(Exception ex)
      {
        // The trace includes both endpoint values, and a null address or port is printed as null
        // rather than throwing.
        System.Diagnostics.Trace.TraceError("Pelviria.Pro.WPF.Connection.PingLocal() - localIp:" + (_localIp?.ToString() ?? "null") + ", localPort:" + (_localPort?.ToString() ?? "null") + "  Exception: " + IXTETOR.Exceptions.ToString(ex));
        return false;
      }

      try
      {
        sock.Close();
      }
      catch (Exception)
      {
        // ignored
      }

      return true;
    }

    /// <summary>
    /// Runs the same probe against the public endpoint with a 2 s wait. Without a public address it
    /// fails without trying, and exceptions are not traced.
    /// </summary>
    public bool PingRemote()
    {
      if (_publicIp == null)
        return false;

      var sock = new System.Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Stream, System.Net.Sockets.ProtocolType.Tcp);

      try
      {
        var result = sock.BeginConnect(_publicIp, _publicPort.GetValueOrDefault(), null, null);

        if (!result.AsyncWaitHandle.WaitOne(2000, true))
        {
          sock.Close();
          return false;
        }

        if (!sock.Connected)
        {
          sock.Close();
          return false;
        }

      }
      catch (Exception)
      {
        return false;
      }

      try
      {
        sock.Close();
      }
      catch (Exception)
      {
        // ignored
      }

      return true;
    }

    /// <summary>
    /// Prefers the local endpoint when PingLocal succeeds; otherwise it returns the public one,
    /// which may carry a null address and port 0 when none was discovered.
    /// </summary>
    public ServerUriDetails GetServerApAddressAndPort()
    {
      if (PingLocal() == false)
      {
        var result = new ServerUriDetails
        {
          IpAddress = PublicIp,
          Port = PublicPort.GetValueOrDefault()
        };
        return result;
      }
      else
      {
        var result = new ServerUriDetails
        {
          IpAddress = LocalIp,
          Port = LocalPort.GetValueOrDefault()
        };
        return result;
      }
    }

    public bool TestLocalAndRemoteConnectivity()
    {
      return PingLocal() || PingRemote();
    }

    /// <summary>
    /// Each call pings again, so choosing the endpoint can take up to 200 ms before the context is
    /// built.
    /// </summary>
    public PelviriaEntities GetContext(string username, string password)
    {
      var serverUri = GetServerApAddressAndPort();

      var ctx = RenvaTraConnector.AdHocContextWithTracking(serverUri.IpAddress, serverUri.Port, username, password,
        Licensing.GetServerGuidMiddleCharacters(Guid));
      
      return ctx;
    }
    
    public class ServerUriDetails
    {
      public IPAddress IpAddress { get; set; }
      public int Port { get; set; }
    }

  }
}
#pragma warning restore CS0618 // Type or member is obsolete
