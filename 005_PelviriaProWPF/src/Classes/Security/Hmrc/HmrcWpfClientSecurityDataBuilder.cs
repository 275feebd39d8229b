/*
 * Builds HMRC client security data for the WPF client from the injected environment, the network
 * helper and the running OS. Each call gathers fresh values: device id, main window size, local IP
 * addresses and screens. It also adds a user agent with the fixed family "Windows", the OS version
 * string, and the machine make and model, plus a fixed license hash text.
 */
using Pelviria.Environment;
using Pelviria.Hmrc;
using Pelviria.Hmrc.SecurityHeaders;

namespace Pelviria.Pro.WPF.Classes.Security.Hmrc
{
    public class HmrcWpfClientSecurityDataBuilder : IHmrcClientSecurityDataBuilder
    {
        private readonly IEnvironment _environment;

        public HmrcWpfClientSecurityDataBuilder(IEnvironment environment)
        {
            _environment = environment;
        }
        
        public HmrcSecurityData GetHmrcSecurityData()
        {
            return new HmrcSecurityData
            {
                ClientDeviceId = _environment.GetClientGuid(),
                ClientWindowSize = _environment.GetMainWindowSize(),
                LocalIpAddresses = Network.LocalIpAddresses(),
                Screens = _environment.GetClientScreens(),
                UserAgent = new UserAgent
                {
                    OsFamily = "Windows",
                    OsVersion = System.Environment.OSVersion.VersionString,
                    DeviceManufacturer = _environment.ComputerMake(),
                    DeviceModel = _environment.ComputerModel()
                },
                ClientLicenseHash = "not-applicable"
            };
        }
    }
}
