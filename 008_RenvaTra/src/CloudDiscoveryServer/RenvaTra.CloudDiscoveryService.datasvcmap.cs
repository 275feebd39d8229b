using System.Runtime.CompilerServices;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Data.Services.Client;
using System.Data.Services.Common;

namespace RenvaTra.CloudDiscoveryServer
{
    [EntitySetAttribute("Servers")]
    [DataServiceKeyAttribute("GUID")]
    public class Server : INotifyPropertyChanged
    {
        /// <summary>
        /// Create a new Server object.
        /// </summary>
        /// <param name="gUID">Initial value of the GUID property.</param>
        /// <param name="port">Initial value of the Port property.</param>
        /// <param name="lastRegistered">Initial value of the LastRegistered property.</param>
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public static Server CreateServer(string gUID, int port, System.DateTime lastRegistered)
        {
            Server server = new Server();
            server.GUID = gUID;
            server.Port = port;
            server.LastRegistered = lastRegistered;
            return server;
        }

        #region Primitive Properties
    
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public string GUID
        {
            get
            {
                return this._GUID;
            }
            set
            {
                this._GUID = value;
                this.OnPropertyChanged("GUID");
            }
        }
        private string _GUID;
    
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public string CompanyName
        {
            get
            {
                return this._CompanyName;
            }
            set
            {
                this._CompanyName = value;
                this.OnPropertyChanged("CompanyName");
            }
        }
        private string _CompanyName;
    
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public string CompanyDescription
        {
            get
            {
                return this._CompanyDescription;
            }
            set
            {
                this._CompanyDescription = value;
                this.OnPropertyChanged("CompanyDescription");
            }
        }
        private string _CompanyDescription;
    
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public string PublicIPAddress
        {
            get
            {
                return this._PublicIPAddress;
            }
            set
            {
                this._PublicIPAddress = value;
                this.OnPropertyChanged("PublicIPAddress");
            }
        }
        private string _PublicIPAddress;
    
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public int Port
        {
            get
            {
                return this._Port;
            }
            set
            {
                this._Port = value;
                this.OnPropertyChanged("Port");
            }
        }
        private int _Port;
    
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public System.DateTime LastRegistered
        {
            get
            {
                return this._LastRegistered;
            }
            set
            {
                this._LastRegistered = value;
                this.OnPropertyChanged("LastRegistered");
            }
        }
        private System.DateTime _LastRegistered;

        #endregion

        #region Complex Properties

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceCollection<User> Users
        {
            get
            {
                return this._Users;
            }
            set
            {
                this._Users = value;
                this.OnPropertyChanged("Users");
            }
        }
        private DataServiceCollection<User> _Users = new DataServiceCollection<User>(null, TrackingMode.None);
        #endregion
    
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
    
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        protected virtual void OnPropertyChanged(string property)
        {
            if ((this.PropertyChanged != null))
            {
                this.PropertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(property));
            }
        }
    }
    
    [EntitySetAttribute("Users")]
    [DataServiceKeyAttribute("UserId")]
    public class User : INotifyPropertyChanged
    {
        /// <summary>
        /// Create a new User object.
        /// </summary>
        /// <param name="userId">Initial value of the UserId property.</param>
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public static User CreateUser(int userId)
        {
            User user = new User();
            user.UserId = userId;
            return user;
        }

        #region Primitive Properties
    
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public int UserId
        {
            get
            {
                return this._UserId;
            }
            set
            {
                this._UserId = value;
                this.OnPropertyChanged("UserId");
            }
        }
        private int _UserId;
    
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public string EmailAddress
        {
            get
            {
                return this._EmailAddress;
            }
            set
            {
                this._EmailAddress = value;
                this.OnPropertyChanged("EmailAddress");
            }
        }
        private string _EmailAddress;

        #endregion

        #region Complex Properties

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceCollection<Server> Servers
        {
            get
            {
                return this._Servers;
            }
            set
            {
                this._Servers = value;
                this.OnPropertyChanged("Servers");
            }
        }
        private DataServiceCollection<Server> _Servers = new DataServiceCollection<Server>(null, TrackingMode.None);
        #endregion
    
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
    
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        protected virtual void OnPropertyChanged(string property)
        {
            if ((this.PropertyChanged != null))
            {
                this.PropertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(property));
            }
        }
    }
    
}
