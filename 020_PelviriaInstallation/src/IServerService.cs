/*
 * Declares control of one Windows service: asynchronous start, stop, create and delete, queries
 * for its status and start mode, and naming it from a company name and description.
 */
using System.ServiceProcess;
using System.Threading.Tasks;

namespace Pelviria.Installation
{
    public interface IServerService
    {
        Task StopServer();
        Task StartServer();
        string ServiceStatus();
        ServiceStartMode ServiceStartType();
        Task CreateService(string servicePath, ServiceStartMode startMode = ServiceStartMode.Automatic);
        Task DeleteService();
        void SetServiceName(string companyName, string companyDescription);

    }
}
