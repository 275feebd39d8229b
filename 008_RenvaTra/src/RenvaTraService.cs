namespace RenvaTra
{
    using System.Collections.Generic;
    using System.Data.Services;
    using System.ServiceModel.Web;

    /// <summary>
    /// The OData service the clients talk to: the entity sets of PelviriaEntities and the service operations
    /// below, served by Program's DataServiceHost to users that Security.UserAuthentication admits.
    /// </summary>
    public partial class RenvaTraService : DataService<PelviriaEntities>
    {
        public static void InitializeService(DataServiceConfiguration config)
        {
            config.SetEntitySetAccessRule("*", EntitySetRights.All);
            config.SetServiceOperationAccessRule("*", ServiceOperationRights.All);
            config.UseVerboseErrors = true; // the client maps the server's errors by their type names (IXTETOR.Exceptions)
        }

        /// <summary>While the trial has expired or the licence is used on another server, every request is refused with the error the client logs out on.</summary>
        protected override void OnStartProcessingRequest(ProcessRequestArgs args)
        {
            if (Program.ILSLicenseStatus == Program.LicenseStatuses.TrialExpired)
                throw new IXTETOR.Exceptions.IXTETORServerLicenceExpiredOrInvalidException("The Pelviria Server licence has expired or is invalid.");
            if (Program.ILSLicenseStatus == Program.LicenseStatuses.Duplicate)
                throw new IXTETOR.Exceptions.IXTETORServerLicenceDuplicateException("The Pelviria Server licence has been used on another server.");
        }

        [WebGet]
        public string VersionControl_ServerAssemblyVersion()
        {
            return Version_Control.VersionControl.ServerAssemblyVersionString();
        }

        [WebGet]
        public string Backup_Now()
        {
            return Database.Backup();
        }

        [WebGet]
        public string Backup_Path()
        {
            return Database.BackupPath();
        }

        [WebGet]
        public string Backup_ServerName()
        {
            return Database.ServerName();
        }

        [WebGet]
        public void Security_RegisterClient(string userName, string machineName)
        {
            Licensing.UserLicenseManager.AddClientRegistration(userName, machineName);
        }

        [WebGet]
        public bool Security_IsClientRegistered(string userName, string machineName)
        {
            return Licensing.UserLicenseManager.IsUserRegisteredOnMachine(userName, machineName);
        }

        [WebGet]
        public decimal ECommerce_RePublishAllProducts()
        {
            ECommerce.ECommerceProductPublisher.PublishAllProducts();
            return 0;
        }

        [WebGet]
        public decimal ECommerce_RePublishProduct(int SKU)
        {
            ECommerce.ECommerceProductPublisher.PublishProduct(SKU);
            return 0;
        }
    }
}
