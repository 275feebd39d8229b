namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    using System.Data.Common;
    using System.Data.Entity;
    using System.Globalization;
    using System.Linq;
    using System.ServiceModel;
    using System.ServiceModel.Web;
    using IXTETOR;

    /// <summary>
    /// The server's own operations the client calls: connection (discovery, move/copy confirmation, sign-in and
    /// subscription cache), e-commerce queues, SQL, licence, user columns, versions and history.
    /// </summary>
    public partial class RenvaTraService
    {
        // ---- connections ----

        /// <summary>This server's details, as the discovery listener sends them, for the address the client reached it on.</summary>
        [WebGet]
        public string Connection_Discover(string ServerIPAddress)
        {
            var connection = new IXTETOR.Connections.SerialisableConnection
            {
                GUID = Configuration.GUID,
                LocalIP = ServerIPAddress,
                LocalPort = RenvaTra.Connections.LocalServerPort,
                PublicIP = Configuration.PublicIP,
                PublicPort = Configuration.PublicIPPort,
                CompanyName = Configuration.CompanyName,
                CompanyDescription = Configuration.CompanyDescription,
                OriginalServerName = Configuration.ServerName,
                CurrentServerName = Environment.MachineName,
                Hidden = Configuration.Hidden,
                AuthorisedLocal = Configuration.AuthorisedLocal,
                AuthorisedCloud = Configuration.AuthorisedCloud,
                DateFirstRun = Convert.ToDateTime(Configuration.DateFirstRun, CultureInfo.InvariantCulture),
                Status = Configuration.Status,
                OriginalRootPath = Configuration.RootPath,
                CurrentRootPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('\\')
            };
            return IXTETOR.Connections.SerialiseConnection(connection);
        }

        /// <summary>The moved database is this server's own: it takes this machine and folder as its place again and is re-authorised.</summary>
        [WebGet]
        public string Connection_ConfirmRestore(bool AuthoriseLocal, bool AuthoriseCloud)
        {
            ConfirmServerPlace(AuthoriseLocal, AuthoriseCloud);
            return null;
        }

        /// <summary>The moved database is a copy: it becomes a server of its own (new GUID, name and description) at this place.</summary>
        [WebGet]
        public string Connection_ConfirmCopy(string CompanyName, string Description, bool AuthoriseLocal, bool AuthoriseCloud)
        {
            Configuration.GUID = Guid.NewGuid().ToString();
            Program.Guid = Configuration.GUID;
            RenvaTraConnector.SetCredentials("system", Configuration.SystemUserPassword, IXTETOR.Licensing.GetServerGuidMiddleCharacters(Configuration.GUID));
            Configuration.CompanyName = CompanyName;
            Configuration.CompanyDescription = Description;
            ConfirmServerPlace(AuthoriseLocal, AuthoriseCloud);
            return null;
        }

        private static void ConfirmServerPlace(bool authoriseLocal, bool authoriseCloud)
        {
            Configuration.ServerName = Environment.MachineName;
            Configuration.RootPath = Program.ServicePath;
            Configuration.AuthorisedLocal = authoriseLocal;
            Configuration.AuthorisedCloud = authoriseCloud;
            Configuration.Hidden = false;
            Configuration.DoILSLicenseCheck();
            Configuration.Status = IXTETOR.Server.Statuses.Healthy;
        }

        [WebGet]
        public string Connection_UpdatePublicRouterPort(int PublicPort)
        {
            Configuration.PublicIPPort = PublicPort;
            return null;
        }

        /// <summary>Whether the user name and password pass the server's own sign-in check.</summary>
        [WebGet]
        public bool Connection_TimeoutFlag(string connectionName, string connectionType)
        {
            try
            {
                new Security.UserAuthentication().Validate(connectionName, connectionType);
                return true;
            }
            catch (FaultException)
            {
                return false;
            }
        }

        /// <summary>The Pelviria user signed in by the given Pelviria Cloud address: its name and stored password hash (XML of null for none).</summary>
        [WebGet]
        public string Connection_GetConnectionId(string connectionName, string connectionType)
        {
            CheckPrivateKey(connectionType);
            var user = CurrentDataSource.Users.FirstOrDefault(u => u.PelviriaCloudEmailAddress == connectionName && u.Active == true);
            return Helpers.Serialise(user == null ? null : new IXTETOR.Security.UserCredentials { Username = user.UserName, HashedPassword = user.Password }, typeof(IXTETOR.Security.UserCredentials));
        }

        /// <summary>The subscription expiry date cached for the website user (DateTime.MinValue when none is cached), in the invariant culture's sortable form.</summary>
        [WebGet]
        public string Connection_GetLastConnectionDate(string connectionName, string connectionType)
        {
            CheckPrivateKey(connectionType);
            return Program.SubscriptionCache.GetExpiryDate(connectionName).ToString("s", CultureInfo.InvariantCulture);
        }

        /// <summary>Caches the website user's subscription expiry date (its cached password hash is kept).</summary>
        [WebGet]
        public bool Connection_UpdateLastConnectionDate(string connectionName, string connectionType, DateTime dateConnected)
        {
            CheckPrivateKey(connectionType);
            Program.SubscriptionCache.AddSubscription(connectionName, dateConnected, Program.SubscriptionCache.GetHashedPassword(connectionName));
            return true;
        }

        private static void CheckPrivateKey(string pk)
        {
            if (pk != Configuration.WebGetPrivateKey)
                throw new UnauthorizedAccessException("Invalid key.");
        }

        // ---- e-commerce queues ----

        /// <summary>The queue engine reads the queues afresh on each pass, so a changed queue needs no more than being saved.</summary>
        [WebGet]
        public decimal ECommerce_NotifyQueueChanged(int QueueId)
        {
            Log.WriteLine($"ECommerce queue {QueueId} changed.");
            return 0;
        }

        /// <summary>Deletes the queue with its pending items and its entity name links.</summary>
        [WebGet]
        public decimal ECommerce_DeleteQueue(int QueueId)
        {
            var queue = CurrentDataSource.EcommerceQueues.Include(q => q.EcommerceEntityNames).Include(q => q.EcommerceQueueItems).FirstOrDefault(q => q.Id == QueueId);
            if (queue == null)
                return 0;
            queue.EcommerceEntityNames.Clear();
            CurrentDataSource.EcommerceQueueItems.RemoveRange(queue.EcommerceQueueItems.ToList());
            CurrentDataSource.EcommerceQueues.Remove(queue);
            CurrentDataSource.SaveChanges();
            return 0;
        }

        // ---- SQL ----

        /// <summary>Runs the SQL command the client sends Base64 encoded.</summary>
        [WebGet]
        public string Execute_Sql(string cmd)
        {
            CurrentDataSource.Database.ExecuteSqlCommand(SqlOf(cmd));
            return null;
        }

        /// <summary>Runs the SQL query the client sends Base64 encoded and gives its first value as text.</summary>
        [WebGet]
        public string Execute_SqlQuery(string cmd)
        {
            DbConnection connection = CurrentDataSource.Database.Connection;
            connection.Open();
            try
            {
                using (var command = connection.CreateCommand())
                {
                    command.CommandText = SqlOf(cmd);
                    object value = command.ExecuteScalar();
                    return value == null || value is DBNull ? null : Convert.ToString(value, CultureInfo.InvariantCulture);
                }
            }
            finally
            {
                connection.Close();
            }
        }

        /// <summary>The SQL from its Base64 form; the client sends it unescaped, so a '+' of it arrives as a space.</summary>
        internal static string SqlOf(string cmd) => Helpers.Base64Decode(cmd.Replace(' ', '+'));

        // ---- licence, users, versions, history ----

        /// <summary>Where this server's users stand for feedback: licensed users, or users of the on-premises trial.</summary>
        [WebGet]
        public int License_GetFeedbackSource()
        {
            return (int)(RenvaTra.Licensing.InfralutionLicensing.IsLicenseActivated() ? Pelviria.Shared.Feedback.Sources.FullUser : Pelviria.Shared.Feedback.Sources.OnPremTrial);
        }

        /// <summary>
        /// Gives the user a column setting for every list view column it lacks (and resets those it has when ForceReset),
        /// visible and in the columns' order.
        /// </summary>
        [WebGet]
        public string User_DefaultColumnPermissions(int UserId, bool ForceReset)
        {
            var existing = CurrentDataSource.ListViewUsersColumns.Where(c => c.UserId == UserId).ToList();
            foreach (var view in CurrentDataSource.ListViewColumns.ToList().GroupBy(c => c.ListViewId))
            {
                int index = 0;
                foreach (var column in view.OrderBy(c => c.ListViewColumnId))
                {
                    var setting = existing.FirstOrDefault(e => e.ColumnId == column.ListViewColumnId);
                    if (setting == null)
                        CurrentDataSource.ListViewUsersColumns.Add(setting = new ListViewUsersColumn { UserId = UserId, ColumnId = column.ListViewColumnId });
                    else if (!ForceReset)
                    {
                        index++;
                        continue;
                    }
                    setting.ColumnVisible = true;
                    setting.ColumnOrder = (index * 10) + 1;
                    setting.ColumnWidth = 100;
                    index++;
                }
            }
            CurrentDataSource.SaveChanges();
            return null;
        }

        [WebGet]
        public string VersionControl_GetCompatibleVersion(string serverVersion)
        {
            var resourceSet = Properties.Resources.ResourceManager.GetResourceSet(CultureInfo.CurrentUICulture, true, true);
            return IXTETOR.VersionControl.GetCompatibleVersion(serverVersion, resourceSet);
        }

        /// <summary>The history log, newest first, with user and event type names.</summary>
        [WebGet]
        public string History_List()
        {
            var rows = (from h in CurrentDataSource.Histories
                        join u in CurrentDataSource.Users on h.UserId equals (int?)u.UserId into users
                        from u in users.DefaultIfEmpty()
                        join t in CurrentDataSource.HistoryEventTypesLookups on h.EventTypeId equals t.HistoryEventTypeId into types
                        from t in types.DefaultIfEmpty()
                        orderby h.DateTime descending
                        select new { h.DateTime, UserName = u.UserName, EventType = t.HistoryEventType, h.OrderNo, h.CustomerId, h.StockId, h.Description }).ToList();
            var list = rows.Select(r => new IXTETOR.History.HistoryListViewData
            {
                DateTime = r.DateTime,
                UserName = r.UserName,
                EventType = r.EventType,
                OrderNo = r.OrderNo?.ToString(),
                CustomerNo = r.CustomerId?.ToString(),
                StockId = r.StockId?.ToString(),
                Description = r.Description
            }).ToList();
            return Helpers.Serialise(list, typeof(List<IXTETOR.History.HistoryListViewData>));
        }
    }
}
