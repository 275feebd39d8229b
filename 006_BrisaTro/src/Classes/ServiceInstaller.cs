/*
 * Recreates the Pelviria server Windows service for a given executable. It stops and deletes any
 * existing service under the company name and description, creates it again pointing at
 * ServicePath, and starts it only when asked. Progress messages go through the UpdateStatus
 * callback, which must not be null because every step invokes it.
 */
using Pelviria.Installation;
using System;
using System.Threading.Tasks;


namespace BrisaTro.Classes
{
    public class ServiceInstaller
    {
        public Action<string> UpdateStatus;

        public string ServicePath { get; set; }
        public string CompanyName { get; set; }
        public string CompanyDescription { get; set; }
        /// <summary>
        /// ServerInstaller passes false for a V3 upgrade. The service then stays stopped until
        /// RestoreV3Database has put the restored database in place and starts it itself.
        /// </summary>
        private bool StartService { get; set; }

        public ServiceInstaller(string companyName, string companyDescription, string servicePath, 
            Action<string> updateStatus, bool startService)
        {
            this.StartService = startService;
            this.ServicePath = servicePath;
            this.CompanyName = companyName;
            this.CompanyDescription = companyDescription;
            this.UpdateStatus = updateStatus;
        }

        public async Task InstallService()
        {
            var serviceManager = new ServerService(this.CompanyName, this.CompanyDescription);

            this.UpdateStatus("Stopping Pelviria Server Service");
            await serviceManager.StopServer();

            this.UpdateStatus("Deleting Existing Pelviria Server Service");
            await serviceManager.DeleteService();

            this.UpdateStatus("Creating Pelviria Server Service");
            await serviceManager.CreateService(this.ServicePath);

            if (this.StartService)
            {
                this.UpdateStatus("Starting Pelviria Server Service - please wait...");
                await serviceManager.StartServer();
            }
        }
    }
}
