/*
 * Represents one server connection as a bindable, change-tracking object that moves between a
 * numbered per-user registry subkey, a discovery response and the server itself. Property setters
 * raise PropertyChanged and record the changed names, and the authorisation and status setters
 * recompute IsActive, Hidden and StatusDescription. A connection is built empty or loaded from its
 * subkey. It is refreshed through a context from AdHocContext, which needs User set and picks the
 * local or public endpoint by a TCP ping. It is written back with SaveToRegistry, or with
 * SaveToServer, which sends only recorded changes until AcceptChanges clears the record.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Globalization;
using System.Net;
using System.Net.Sockets;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows;
using Microsoft.Win32;
using IXTETOR;
using IXTETOR.db;

namespace Pelviria.Pro.WPF
{
    //This is the object that shows which Pelviria Application Servers (EAS) a client instance can connect with.
    public class Connection : INotifyPropertyChanged
    {

        #region Notification Helpers
        /// <summary>
        /// Turns a property lambda into the name string used both as the registry value name and as
        /// the key checked in ChangedProperties; it is null until Initialise runs, so every
        /// constructor calls Initialise before touching the registry.
        /// </summary>
        private propName<object> PropName;

        //Notification Helper
        public event PropertyChangedEventHandler PropertyChanged;

        //Notification Helper
        private void NotifyPropertyChanged([CallerMemberName] string propertyName = "")
        {
            // Changes are only recorded while at least one handler is attached, so values set
            // before anyone subscribes, such as those loaded by the registry constructor, leave
            // HasChanges false and ChangedProperties empty.
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
                // Setting HasChanges re-enters this method once for the HasChanges name itself,
                // and that inner pass stops because the value no longer differs; example: the
                // first change to CompanyName leaves ChangedProperties holding HasChanges and then
                // CompanyName.
                HasChanges = true;
                if (!ChangedProperties.Contains(propertyName))
                {
                    ChangedProperties.Add(propertyName);
                }
            }
        }

        /// <summary>
        /// Name of this connection's numbered subkey under the connection registry root; it stays
        /// null for a new connection until CreateRegistryKey assigns one, which SaveToRegistry does
        /// on demand.
        /// </summary>
        public string RegistryKeyName { get; set; }

        //Notification Helper
        public bool PropertyHasChanged(string PropertyName)
        {
            // SaveToServer depends on this lookup, so the name passed in must match the
            // CallerMemberName that NotifyPropertyChanged recorded.
            return ChangedProperties.Contains(PropertyName);
        }

        //Notification Helper
        public void AcceptChanges()
        {
            // Writes the field rather than the property, so clearing the flag is not itself
            // recorded as a change; the notification is raised by hand below instead.
            hasChanges = false;

            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs("HasChanges"));
            }

            // After this, SaveToServer sends nothing until new changes are recorded.
            ChangedProperties.Clear();
        }
        #endregion

        //Notification Helper
        private bool hasChanges;
        //Notification Helper
        public bool HasChanges
        {
            get { return hasChanges; }
            set
            {
                if (value != hasChanges)
                {
                    hasChanges = value;
                    NotifyPropertyChanged();
                }
            }
        }

        //Notification Helper
        private List<string> ChangedProperties = new List<string>();

        private string statusDescription;

        public string StatusDescription
        {
            get { return statusDescription; }
            set
            {
                if (value != statusDescription)
                {
                    statusDescription = value; NotifyPropertyChanged();
                }
            }
        }

        private string _GUID;

        public string GUID
        {
            get { return _GUID; }
            set
            {
                if (value != this._GUID)
                {
                    this._GUID = value; NotifyPropertyChanged();
                }
            }
        }

        private string companyName;

        public string CompanyName
        {
            get { return companyName; }
            set
            {
                if (value != companyName)
                {
                    companyName = value; NotifyPropertyChanged();
                }
            }
        }

        private string companyDescription;

        public string CompanyDescription
        {
            get { return companyDescription; }
            set
            {
                if (value != companyDescription)
                {
                    companyDescription = value; NotifyPropertyChanged();
                }
            }
        }

        private IPAddress localIP;

        public IPAddress LocalIP
        {
            get { return localIP; }
            set
            {
                // IPAddress.Equals cannot be called on a null value, so a null assignment is
                // handled separately and only notifies when an address was set before.
                if (value == null)
                {
                    if (localIP != null)
                    {
                        localIP = value; NotifyPropertyChanged(); return;
                    }
                }
                else
                {
                    // Addresses are compared by value, so assigning an equal but distinct
                    // IPAddress instance raises no notification.
                    if (!value.Equals(localIP))
                    {
                        localIP = value; NotifyPropertyChanged();
                    }
                }
            }
        }

        private int? localPort;

        public int? LocalPort
        {
            // A stored port of 0 reads back as null, while the setter compares against the raw
            // field; example: SaveToRegistry writes 0 for a null port, LoadFromRegistry sets 0,
            // and this getter then returns null.
            get { return localPort == 0 ? null : localPort; }
            set
            {
                if (value != localPort)
                {
                    localPort = value; NotifyPropertyChanged();
                }
            }
        }

        private IPAddress publicIP;

        public IPAddress PublicIP
        {
            get { return publicIP; }
            set
            {
                // Same null handling as LocalIP; a null PublicIP means no public endpoint, which
                // PingRemote reports as unreachable and SaveToRegistry does not write.
                if (value == null)
                {
                    if (publicIP != null)
                    {
                        publicIP = value; NotifyPropertyChanged(); return;
                    }
                }
                else
                {
                    if (!value.Equals(publicIP))
                    {
                        publicIP = value; NotifyPropertyChanged();
                    }
                }
            }
        }

        private int? publicPort;

        public int? PublicPort
        {
            // Same 0-to-null mapping as LocalPort.
            get { return publicPort == 0 ? null : publicPort; }
            set
            {
                if (value != publicPort)
                {
                    publicPort = value; NotifyPropertyChanged();
                }
            }
        }

        private DateTime dateFirstRun;

        public DateTime DateFirstRun
        {
            get { return dateFirstRun; }
            set
            {
                if (value != dateFirstRun)
                {
                    dateFirstRun = value; NotifyPropertyChanged();
                }
            }
        }

        private bool defaultConnection;

        public bool DefaultConnection
        {
            get { return defaultConnection; }
            set
            {
                if (value != defaultConnection)
                {
                    defaultConnection = value; NotifyPropertyChanged();
                }
            }
        }

        private bool hidden;

        public bool Hidden
        {
            get { return hidden; }
            set
            {
                if (value != hidden)
                {
                    hidden = value;
                    // Hiding affects IsActive, so IsActive is recomputed from the new field before
                    // this change is announced.
                    IsActive = IsActiveConnection();
                    NotifyPropertyChanged();
                }
            }
        }

        private bool authorisedLocal;

        public bool AuthorisedLocal
        {
            get { return authorisedLocal; }
            set
            {
                if (value != authorisedLocal)
                {
                    // Order matters: IsActive is first computed with the old Hidden value, then
                    // UpdateHidden may change Hidden, whose setter computes IsActive again;
                    // example: with Hidden true, setting AuthorisedLocal true first gives IsActive
                    // false, then Hidden becomes false and IsActive becomes true.
                    authorisedLocal = value;
                    IsActive = IsActiveConnection();
                    UpdateStatusDescription();
                    UpdateHidden();
                    NotifyPropertyChanged();
                }
            }
        }

        private bool authorisedCloud;

        public bool AuthorisedCloud
        {
            get { return authorisedCloud; }
            set
            {
                if (value != authorisedCloud)
                {
                    // Follows the same steps as AuthorisedLocal, so either flag alone is enough to
                    // unhide the connection and make it active.
                    authorisedCloud = value;
                    IsActive = IsActiveConnection();
                    UpdateStatusDescription();
                    UpdateHidden();
                    NotifyPropertyChanged();
                }
            }
        }

        private Server.Statuses status;

        public Server.Statuses Status
        {
            get { return status; }
            set
            {
                if (value != status)
                {
                    status = value;
                    // The description depends on both the status and the authorisation flags, so
                    // it is rebuilt here and in each authorisation setter.
                    UpdateStatusDescription();
                    NotifyPropertyChanged();
                }
            }
        }

        public void Initialise()
        {
            // Must run before any PropName call; both constructors call it first.
            PropName = Helpers.PropName<object>;
        }

        /// <summary>
        /// Credentials for server access; AdHocContext throws while this is null, so it must be set
        /// before any refresh, test, save-to-server or permission call.
        /// </summary>
        public Security.Authentication User { get; set; }

        private void UpdateStatusDescription()
        {
            // Only the Online text depends on authorisation; the deactivated statuses have fixed
            // text, and any other status leaves the existing description unchanged.
            switch (status)
            {
                case Server.Statuses.Online:
                    // The combined case is checked first, so the single-flag branches below only
                    // run when exactly one flag is set.
                    if (AuthorisedLocal && AuthorisedCloud)
                    {
                        StatusDescription = "STATUS: Online for both local and remote Pelviria client connections.";
                        break;
                    }
                    if (AuthorisedLocal)
                    {
                        StatusDescription = "STATUS: Online for local Pelviria client connections.";

                        break;
                    }
                    if (AuthorisedCloud)
                    {
                        StatusDescription = "STATUS: Online for remote Pelviria client connections.";

                        break;
                    }

                    StatusDescription = "STATUS: Not authorised for local or remote Pelviria client connections.";

                    break;

                case Server.Statuses.Deactivated_MoveDetected:
                    StatusDescription = "STATUS: Pelviria Server deactivated because a server move has been detected. You will need to edit this connection before it can be made active again.";

                    break;

                case Server.Statuses.Deactivated_LicensingProblem:
                    StatusDescription = "STATUS: Pelviria Server deactivated because of a licensing problem.";

                    break;

                case Server.Statuses.Deactivated_Other:
                    StatusDescription = "STATUS: Pelviria Server deactivated due to an unknown error.";

                    break;

                default:
                    break;
            }
        }

        /// <summary>
        /// The original and current root paths, together with the two server name pairs and GUID,
        /// are the values Equals compares.
        /// </summary>
        private string originalRootPath;

        public string OriginalRootPath
        {
            get { return originalRootPath; }
            set
            {
                if (value != originalRootPath)
                {
                    originalRootPath = value; NotifyPropertyChanged();
                }
            }
        }

        private string currentRootPath;

        public string CurrentRootPath
        {
            get { return currentRootPath; }
            set
            {
                if (value != currentRootPath)
                {
                    currentRootPath = value; NotifyPropertyChanged();
                }
            }
        }

        private string originalServerName;

        public string OriginalServerName
        {
            get { return originalServerName; }
            set
            {
                if (value != originalServerName)
                {
                    originalServerName = value; NotifyPropertyChanged();
                }
            }
        }

        private string currentServerName;

        public string CurrentServerName
        {
            get { return currentServerName; }
            set
            {
                if (value != currentServerName)
                {
                    currentServerName = value; NotifyPropertyChanged();
                }
            }
        }

        //Private Helper
        private bool IsActiveConnection()
        {
            // Active means authorised for at least one kind of client and not hidden; example:
            // AuthorisedCloud true with Hidden false gives true.
            return (this.AuthorisedLocal || this.AuthorisedCloud) && !this.Hidden;
        }

        private bool isActive;

        public bool IsActive
        {
            get { return isActive; }
            set
            {
                if (value != isActive)
                {
                    isActive = value; NotifyPropertyChanged();
                }
            }
        }

        //Private Helper
        private void UpdateHidden()
        {
            // Hidden ends up as the opposite of having any authorisation, so whenever an
            // authorisation flag changes, any Hidden value set earlier is overwritten.
            if (!AuthorisedLocal && !AuthorisedCloud)
            {
                this.Hidden = true;
            }

            if (AuthorisedLocal || AuthorisedCloud)
            {
                this.Hidden = false;
            }
        }

        //Construction for a connection that doesn't exist in the registry yet
        public Connection()
        {
            // No registry key is assigned yet; RegistryKeyName stays null until the first save.
            Initialise();
        }

        //Construction for a connection that exists in the cached registry
        public Connection(string ConnectionRegistryKeyName)
        {
            Initialise();

            this.RegistryKeyName = ConnectionRegistryKeyName;

            // Runs inside the constructor, before any handler can subscribe, so the loaded values
            // are not recorded as changes.
            LoadFromRegistry();
        }

        //Compares whether an instance of Pelviria.Pro.WPF.Connection has the same values for the properties that uniquely identify the RenvaTra wihout taking
        //other conditional properties like IsActive, HasChanges etc into consideration.
        public bool Equals(Connection Conn)
        {
            // An overload taking Connection only; object.Equals and GetHashCode are not
            // overridden, so collections using default equality still compare connections by
            // reference.
            return this.GUID == Conn.GUID
                && this.OriginalRootPath == Conn.OriginalRootPath
                && this.CurrentRootPath == Conn.CurrentRootPath
                && this.OriginalServerName == Conn.OriginalServerName
                && this.CurrentServerName == Conn.CurrentServerName;
        }

        //Saves connection to the registry.  If this connection doesn't exist in the registry yet it should be created first.
        public void SaveToRegistry()
        {
            // A new connection gets the next numbered subkey here, so the first save both creates
            // the key and fills it.
            if (string.IsNullOrEmpty(this.RegistryKeyName))
            {
                CreateRegistryKey();
            }

            RegistryKey Key = ConnectionRegistry.OpenConnectionRegistry();

            if (Key != null)
            {
                // Opened for writing; if the subkey is missing, nothing is written.
                RegistryKey ConnKey = Key.OpenSubKey(this.RegistryKeyName, RegistryKeyPermissionCheck.ReadWriteSubTree);
                if (ConnKey != null)
                {
                    // Null strings are stored as empty strings, so LoadFromRegistry reads them
                    // back as empty rather than null.
                    ConnKey.SetValue(PropName(() => GUID), this.GUID ?? string.Empty);
                    ConnKey.SetValue(PropName(() => CompanyName), this.CompanyName ?? string.Empty);
                    ConnKey.SetValue(PropName(() => CompanyDescription), this.CompanyDescription ?? string.Empty);

                    ConnKey.SetValue(PropName(() => OriginalServerName), this.OriginalServerName ?? string.Empty);
                    ConnKey.SetValue(PropName(() => CurrentServerName), this.CurrentServerName ?? string.Empty);

                    ConnKey.SetValue(PropName(() => LocalIP), this.LocalIP.ToString());
                    // A null port is stored as 0, which the getter turns back into null after
                    // loading.
                    ConnKey.SetValue(PropName(() => LocalPort), this.LocalPort ?? 0);
                    // Without a public address neither public value is written, so public values
                    // saved earlier in this subkey stay as they were.
                    if (PublicIP != null)
                    {
                        ConnKey.SetValue(PropName(() => PublicIP), this.PublicIP.ToString());
                        ConnKey.SetValue(PropName(() => PublicPort), this.PublicPort ?? 0); 
                    }

                    // Written with the invariant culture to match the invariant-culture
                    // Convert.ToDateTime in LoadFromRegistry, so the value parses under any
                    // machine locale.
                    ConnKey.SetValue(PropName(() => DateFirstRun), this.DateFirstRun.ToString(CultureInfo.InvariantCulture));
                    ConnKey.SetValue(PropName(() => DefaultConnection), this.DefaultConnection);
                    ConnKey.SetValue(PropName(() => Hidden), this.Hidden);
                    ConnKey.SetValue(PropName(() => AuthorisedLocal), this.AuthorisedLocal);
                    ConnKey.SetValue(PropName(() => AuthorisedCloud), this.AuthorisedCloud);
                    // Stored as the enum's integer value and cast back on load.
                    ConnKey.SetValue(PropName(() => Status), (int)this.Status);
                    ConnKey.SetValue(PropName(() => OriginalRootPath), this.OriginalRootPath ?? string.Empty);
                    ConnKey.SetValue(PropName(() => CurrentRootPath), this.CurrentRootPath ?? string.Empty);

                    Key.Close();
                }
            }
        }

        //Load a registry entry into this object
        private void LoadFromRegistry()
        {
            RegistryKey Key = ConnectionRegistry.OpenConnectionRegistry();
            if (Key != null)
            {
                RegistryKey ConnKey = Key.OpenSubKey(RegistryKeyName);
                if (ConnKey != null)
                {
                    // Each pass reads the same fixed value names, so the result does not depend on
                    // which names exist, and a subkey with no values leaves every property at its
                    // default.
                    string[] ValueNames = ConnKey.GetValueNames();
                    foreach (string ValueName in ValueNames)
                    {
                        // Each assignment goes through the property setter, so IsActive, Hidden
                        // and StatusDescription are recalculated as the values arrive.
                        GUID = Convert.ToString(ConnKey.GetValue(PropName(() => GUID)));
                        CompanyName = Convert.ToString(ConnKey.GetValue(PropName(() => CompanyName)));
                        CompanyDescription = Convert.ToString(ConnKey.GetValue(PropName(() => CompanyDescription)));

                        OriginalServerName = Convert.ToString(ConnKey.GetValue(PropName(() => OriginalServerName)));
                        CurrentServerName = Convert.ToString(ConnKey.GetValue(PropName(() => CurrentServerName)));

                        // A missing or unparsable LocalIP value makes IPAddress.Parse throw, and
                        // the exception propagates out of the constructor.
                        LocalIP = IPAddress.Parse(Convert.ToString(ConnKey.GetValue(PropName(() => LocalIP))));
                        LocalPort = Convert.ToInt32(ConnKey.GetValue(PropName(() => LocalPort)));
                        var PublicIPString = (Convert.ToString(ConnKey.GetValue(PropName(() => PublicIP))));
                        // An empty or missing PublicIP value becomes null instead of being parsed.
                        PublicIP = string.IsNullOrEmpty(PublicIPString) ? null : IPAddress.Parse(Convert.ToString(ConnKey.GetValue(PropName(() => PublicIP))));
                        // A missing port value converts to 0, which reads back as null.
                        PublicPort = Convert.ToInt32(ConnKey.GetValue(PropName(() => PublicPort)));

                        DateFirstRun = Convert.ToDateTime(ConnKey.GetValue(PropName(() => DateFirstRun)), CultureInfo.InvariantCulture);
                        DefaultConnection = Convert.ToBoolean(ConnKey.GetValue(PropName(() => DefaultConnection)));
                        // Hidden is assigned before the authorisation flags, so if a flag then
                        // changes, UpdateHidden overwrites it; example: stored Hidden true with
                        // AuthorisedLocal true ends with Hidden false.
                        Hidden = Convert.ToBoolean(ConnKey.GetValue(PropName(() => Hidden)));
                        AuthorisedLocal = Convert.ToBoolean(ConnKey.GetValue(PropName(() => AuthorisedLocal)));
                        AuthorisedCloud = Convert.ToBoolean(ConnKey.GetValue(PropName(() => AuthorisedCloud)));
                        OriginalRootPath = Convert.ToString(ConnKey.GetValue(PropName(() => OriginalRootPath)));
                        CurrentRootPath = Convert.ToString(ConnKey.GetValue(PropName(() => CurrentRootPath)));
                        // Status is set last, so its description is built with both authorisation
                        // flags already loaded.
                        Status = (Server.Statuses)Convert.ToInt32(ConnKey.GetValue(PropName(() => Status)));
                    }
                }
            }
        }

        //Load data from the discovery response into this object
        public void ParseDiscoveryResponse(IXTETOR.Connections.SerialisableConnection ConnData)
        {
            // Copies through the setters, so each differing value is announced and, with a handler
            // attached, recorded in ChangedProperties; as in LoadFromRegistry, Hidden comes before
            // the authorisation flags and can be overwritten by UpdateHidden.
            this.GUID = ConnData.GUID;

            // IPAddress.Parse throws if the response's LocalIP is null or malformed, while the
            // public address below is parsed only when present.
            this.LocalIP = IPAddress.Parse(ConnData.LocalIP);
            this.LocalPort = ConnData.LocalPort;

            this.CompanyName = ConnData.CompanyName;
            this.CompanyDescription = ConnData.CompanyDescription;

            this.OriginalServerName = ConnData.OriginalServerName;
            this.CurrentServerName = ConnData.CurrentServerName;

            this.Hidden = ConnData.Hidden;
            this.AuthorisedLocal = ConnData.AuthorisedLocal;
            this.AuthorisedCloud = ConnData.AuthorisedCloud;
            this.DateFirstRun = ConnData.DateFirstRun;
            this.Status = ConnData.Status;

            this.OriginalRootPath = ConnData.OriginalRootPath;
            this.CurrentRootPath = ConnData.CurrentRootPath;

            this.PublicIP = ConnData.PublicIP == null ? null : IPAddress.Parse(ConnData.PublicIP);
            this.PublicPort = ConnData.PublicPort;
        }

        //Creates a registry key and sets the "RegistryKeyName" property on this object
        public void CreateRegistryKey()
        {
            RegistryKey Key = ConnectionRegistry.OpenConnectionRegistry();

            if (Key != null)
            {
                // The next number is one past the highest numeric subkey name; example: subkeys 1,
                // 2 and 5 give 6, and no subkeys give 1.
                string NextEmptyRegKey = ConnectionRegistry.NextRegistryKeyNumber();

                // Only the empty subkey is created here; SaveToRegistry writes its values.
                Key.CreateSubKey(NextEmptyRegKey, RegistryKeyPermissionCheck.ReadWriteSubTree);

                this.RegistryKeyName = NextEmptyRegKey;
            }
        }

        //Connects to the RenvaTra and refreshes connection data
        //Returns true if a connection is made and data refreshed or false if no connection could be made
        public async Task<bool> RefreshConnectionData()
        {
            IXTETOR.Connections.SerialisableConnection ConnData;

            try
            {
                // AdHocContext runs a synchronous local ping first, so this can block the caller
                // for up to two seconds before discovery starts; its exception for a missing User
                // is not caught here.
                ConnData = await IXTETOR.Connections.DiscoverServerConnectionData(this.AdHocContext());
            }
            catch (IXTETOR.Exceptions.IXTETORConnectivityException)
            {
                //Could not connect - default to false
                return false;
            }

            // A null response is treated the same as a failed connection.
            if (ConnData != null)
            {
                ParseDiscoveryResponse(ConnData);

                return true;
            }

            return false;
        }

        //Simply refreshes the conneciton data form onje that has already been passed in to this object
        //Returns true if a connection is made and data refreshed or false if no connection could be made
        public bool RefreshConnectionData(IXTETOR.Connections.SerialisableConnection ConnData)
        {
            // No network access; this only applies the data it is given.
            if (ConnData != null)
            {
                ParseDiscoveryResponse(ConnData);

                return true;
            }

            return false;
        }

        //Creates an AdHoc PelviriaEntities context based on the connection data in this object
        public PelviriaEntities AdHocContext()
        {
            // Checked before any ping, so a missing User fails straight away with an exception
            // instead of a connection attempt.
            if (this.User == null)
                throw new System.Exception("User must be instantiated before using connection methods that access IXTETOR!");
            else
            {
                // The local endpoint is used whenever a TCP connect to it succeeds within two
                // seconds; otherwise the public IP and port are used, and a null port is passed as
                // 0.
                bool useLocal = this.PingLocal();
                return RenvaTraConnector.AdHocContextWithTracking(useLocal ? this.LocalIP : this.PublicIP, useLocal ? (this.LocalPort ?? 0) : (this.PublicPort ?? 0), this.User.PelviriaUsername, this.User.PelviriaHashedPassword, Licensing.GetServerGuidMiddleCharacters(this.GUID));
            }
        }

        //Connects to the RenvaTra and refreshes connection data
        //Returns true if a connection is made and data refreshed or false if no connection could be made
        public async Task<bool> TestConnectionData()
        {
            IXTETOR.Connections.SerialisableConnection ConnData = null;

            try
            {
                // Same discovery call as RefreshConnectionData, but the response is only checked
                // for null and is never applied to this object.
                ConnData = await IXTETOR.Connections.DiscoverServerConnectionData(AdHocContext());
            }
            catch (IXTETOR.Exceptions.IXTETORConnectivityException)
            {
                //Could not connect
            }
            return ConnData != null;
        }

        //Saves edits made to a connection in the local registry to the server
        public void SaveToServer()
        {
            // One context is opened up front and reused for every update below; opening it needs
            // User and performs the local ping.
            PelviriaEntities Ctx = this.AdHocContext();

            // Only properties recorded since the last AcceptChanges are sent, and the record is
            // not cleared here, so a second call sends them again unless AcceptChanges runs in
            // between.
            if (PropertyHasChanged(PropName(() => CompanyName)))
            {
                IXTETOR.Config.Server.UpdateCompanyName(CompanyName, Ctx);
            }

            if (PropertyHasChanged(PropName(() => CompanyDescription)))
            {
                IXTETOR.Config.Server.UpdateCompanyDescription(CompanyDescription, Ctx);
            }

            if (PropertyHasChanged(PropName(() => AuthorisedLocal)))
            {
                IXTETOR.Config.Server.UpdateAuthorisedLocal(AuthorisedLocal, Ctx);
            }

            if (PropertyHasChanged(PropName(() => AuthorisedCloud)))
            {
                IXTETOR.Config.Server.UpdateAuthorisedCloud(AuthorisedCloud, Ctx);
            }

            if (PropertyHasChanged(PropName(() => Hidden)))
            {
                IXTETOR.Config.Server.UpdateHidden(Hidden, Ctx);
            }

            if (PropertyHasChanged(PropName(() => PublicIP)))
            {
                // A cleared PublicIP is sent as null.
                IXTETOR.Config.Server.UpdatePublicIP(this.PublicIP?.ToString(), Ctx);
            }

            if (PropertyHasChanged(PropName(() => PublicPort)))
            {
                // A cleared port is sent as 0.
                IXTETOR.Config.Server.UpdatePublicPort(PublicPort ?? 0, Ctx);
            }

            // Only the discovery registration is guarded; an exception from any update above
            // propagates to the caller.
            try
            {
                // The discovery server is re-registered only when a value it holds has changed:
                // the public address, the public port or cloud authorisation.
                if (PropertyHasChanged(PropName(() => PublicIP)) || PropertyHasChanged(PropName(() => PublicPort)) || PropertyHasChanged(PropName(() => AuthorisedCloud)))
                {
                    CloudDiscoveryServerProxy.RegisterServer(this.GUID, this.PublicIP?.ToString(), this.PublicPort ?? 0, this.CompanyName, this.CompanyDescription);
                }
            }
            catch (Exception)
            {
                MessageBox.Show("Could not update Public IP address and Port with Pelviria Discovery Server." + Environment.NewLine + Environment.NewLine +
                    "This is not a permanent failure, the server IP and Port data will be automatically synced with the Pelviria Discovery Server the next time the Pelviria Server updates its registration. This may take up to an hour to occur.",
                    "Could not update Discovery Server", MessageBoxButton.OK, MessageBoxImage.Warning);
            }
        } 
        public bool UserHasPermissionEditServer()
        {
            // Needs User set, and opening the context here performs the local ping before the
            // permission is checked.
            return IXTETOR.Users.Permissions.IsGrantedUnCached(User.PelviriaUserId, "ALLOW_SECURITY_EDIT_SERVER", this.AdHocContext());
        }

        //Makes a socket connection to the local IP and Port to see if we can connect (to determine online status of EAS)
        public bool PingLocal()
        {
            // IPv4 TCP socket used only to attempt a connect; no data is sent.
            Socket TestSocket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);

            try
            {
                // Waits at most 2000 ms for the connect; a timeout returns false, and a wait that
                // completes with a refused connection is caught by the Connected check below. A
                // null port is tried as 0.
                if (!TestSocket.BeginConnect(this.localIP, this.localPort ?? 0, null, null).AsyncWaitHandle.WaitOne(2000, true))
                {
                    //Fail!
                    TestSocket.Close();
                    return false;
                }
                else
                {
                    if (!TestSocket.Connected)
                    {
                        TestSocket.Close();
                        return false;
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception, including one from a null LocalIP, is traced with both endpoint
                // values and reported as unreachable.
                Trace.TraceError(string.Format("Pelviria.Pro.WPF.Connection.PingLocal() - localIp:{0}, localPort:{1}  Exception: {2}", this.localIP?.ToString() ?? "null", this.localPort?.ToString() ?? "null", IXTETOR.Exceptions.ToString(ex)));
                return false;
            }

            try
            { 
                // Errors while closing after a successful connect are ignored, because the result
                // is already known.
                TestSocket.Close();
            }
            catch (Exception)
            {
            }

            return true;
        }

        //Makes a socket connection to the remote IP and Port to see if we can connect (to determine online status of EAS)
        public bool PingRemote()
        {
            // Without a public address there is nothing to try, so false is returned without
            // opening a socket.
            if (this.publicIP == null)
            {
                return false;
            }

            Socket TestSocket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);

            try
            {
                if (!TestSocket.BeginConnect(this.publicIP, this.publicPort ?? 0, null, null).AsyncWaitHandle.WaitOne(2000, true))
                {
                    //Fail!
                    TestSocket.Close();
                    return false;
                }
                else
                {
                    if (!TestSocket.Connected)
                    {
                        TestSocket.Close();
                        return false;
                    }
                }
            }
            catch (Exception)
            {
                // Unlike PingLocal, exceptions here are not traced.
                return false;
            }

            try
            {
                TestSocket.Close();
            }
            catch (Exception)
            {
            }

            return true;
        }

        public bool TestLocalAndRemoteConnectivity()
        {
            // Short-circuits: the public endpoint is only tried when the local one fails, so in
            // the worst case this waits about four seconds.
            return PingLocal() || PingRemote();
        }
    }
}
