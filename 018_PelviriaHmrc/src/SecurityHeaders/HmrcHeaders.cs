/*
 * Builds the Gov-Client and Gov-Vendor fraud-prevention header values that HmrcVatApi copies onto
 * each HMRC request. GetHeaders assembles fourteen entries in one dictionary. It takes screens,
 * window size, local IPs, user agent, device id and license hash from the caller's
 * IHmrcSecurityData, and reads the user name, time zone offset, clock, assembly version and
 * network adapters from the running machine. Most helpers catch any exception, trace it and yield
 * an empty string, so one unavailable value leaves that header empty instead of failing the
 * request. The public IP, public port and multi-factor properties return empty strings and are not
 * put in the dictionary.
 */
namespace Pelviria.Hmrc.SecurityHeaders
{
    using Environment;
    using Pelviria.Shared;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Linq;
    using System.Net.NetworkInformation;
    using System.Reflection;

    /// <summary>
    ///     Class to populate HMRC fraud prevention HTTP headers.
    /// </summary>
    public class HmrcHeaders : IHmrcHeaders
    {
        /// <summary>
        ///     Gets Dictionary of HMRC fraud prevention http headers.
        /// </summary>
        /// <param name="hmrcSecurityData">IHmrcSecurityData.</param>
        /// <param name="testScenario">
        ///     Value to set in header Gov-Test-Scenario.  If null or empty then the header will be
        ///     ignored.
        /// </param>
        /// <returns></returns>
        public Dictionary<string, string> GetHeaders(IHmrcSecurityData hmrcSecurityData, string testScenario = null)
        {
            // hmrcSecurityData must not be null, because ClientDeviceId here and ClientLicenseHash
            // in VendorLicenseIds are read outside any try, so a null argument throws instead of
            // giving empty values. Every key is always present, and Gov-Test-Scenario holds an
            // empty string when no scenario is given.
            return new Dictionary<string, string>
                       {
                           { "Gov-Client-Connection-Method", ClientConnectionMethod.PercentEncode() },
                           { "Gov-Client-Device-ID", hmrcSecurityData.ClientDeviceId.PercentEncode() },
                           { "Gov-Client-User-IDs", ClientUserIds() },
                           { "Gov-Client-Timezone", ClientTimezone() },
                           { "Gov-Client-Local-IPs", GetClientLocalIps(hmrcSecurityData) },
                           { "Gov-Client-Local-IPs-Timestamp", GetClientLocalIpsTimestamp() },
                           { "Gov-Client-Screens", GetClientScreens(hmrcSecurityData) },
                           { "Gov-Client-Window-Size", GetClientWindowSize(hmrcSecurityData) },
                           { "Gov-Client-User-Agent", ClientUserAgent(hmrcSecurityData) },
                           { "Gov-Vendor-Version", VendorVersion() },
                           { "Gov-Vendor-License-IDs", VendorLicenseIds(hmrcSecurityData) },
                           { "Gov-Vendor-Product-Name", "Pelviria%20Pro" },
                           { "Gov-Client-MAC-Addresses", ClientMacAddresses() },
                           { "Gov-Test-Scenario", testScenario?.PercentEncode() ?? string.Empty }
                       };
        }


        /// <summary>
        ///     Gets local IPs timestamp. (Gov-Client-Local-IPs-Timestamp)
        /// </summary>
        /// <returns></returns>
        public string GetClientLocalIpsTimestamp()
        {
            // Taken in UTC with milliseconds and a literal Z at the moment GetHeaders runs.
            return DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss.fffZ");
        }


        /// <summary>
        ///     Gets client connection method. (Gov-Client-Connection-Method)
        /// </summary>
        public string ClientConnectionMethod
        {
            // Fixed to DESKTOP_APP_DIRECT, which GetHeaders percent-encodes before use.
            get { return "DESKTOP_APP_DIRECT"; }
        }


        /// <summary>
        ///     Gets client publie ip address. (Gov-Client-Public-IP)
        /// </summary>
        public string ClientPublicIp
        {
            // Only do if we have to.
            get { return string.Empty; }
        }


        /// <summary>
        ///     Gets client publie ip port. (Gov-Client-Public-Port)
        /// </summary>
        public string ClientPublicPort
        {
            // Only do if we have to.
            get { return string.Empty; }
        }


        /// <summary>
        ///     Gets client user id's. (Gov-Client-User-IDs)
        /// </summary>
        /// <returns></returns>
        public string ClientUserIds()
        {
            try
            {
                // Only the operating-system account name is sent, as os= followed by the encoded
                // name.
                return "os=" + System.Environment.UserName.PercentEncode();
            }
            catch (Exception exception)
            {
                Trace.TraceError("HmrcHeaders.ClientUserIds() - EXCEPTION:" + exception.Message);
                return string.Empty;
            }
        }


        /// <summary>
        ///     Gets client time zone (Gov-Client-Timezone)
        /// </summary>
        /// <returns></returns>
        public string ClientTimezone()
        {
            try
            {
                // Hours and minutes are taken separately so the sign is decided once and both
                // parts print as unsigned two-digit numbers.
                var hours = DateTimeOffset.Now.Offset.Hours;
                var minutes = DateTimeOffset.Now.Offset.Minutes;

                // An offset of +05:30 gives UTC+05:30, -03:30 has hours -3 and minutes -30 and
                // gives UTC-03:30, and zero gives UTC+00:00.
                return string.Format("UTC{0}{1:00}:{2:00}", hours >= 0 && minutes >= 0 ? "+" : "-", Math.Abs(hours), Math.Abs(minutes));
            }
            catch (Exception exception)
            {
                Trace.TraceError("HmrcHeaders.ClientTimezone() - EXCEPTION:" + exception.Message);
                return string.Empty;
            }
        }


        /// <summary>
        ///     Gets client local ip addresses. (Gov-Client-Local-IPs)
        /// </summary>
        /// <param name="hmrcSecurityData">IHmrcSecurityData.</param>
        /// <returns></returns>
        public string GetClientLocalIps(IHmrcSecurityData hmrcSecurityData)
        {
            try
            {
                var header = string.Empty;

                // Addresses are joined with commas in list order. An empty list gives an empty
                // string, and a null list throws inside the try, which also gives an empty string.
                foreach (var ipAddress in hmrcSecurityData.LocalIpAddresses)
                {
                    header += ipAddress.ToString().PercentEncode();

                    // No comma follows the entry equal to the list's last item, so two addresses
                    // give a,b with no trailing comma.
                    if (!ipAddress.Equals(hmrcSecurityData.LocalIpAddresses.LastOrDefault()))
                    {
                        header += ",";
                    }
                }

                return header;
            }
            catch (Exception exception)
            {
                Trace.TraceError("HmrcHeaders.GetClientLocalIps() - EXCEPTION:" + exception.Message);
                return string.Empty;
            }
        }


        /// <summary>
        ///     Gets client screens. (Gov-Client-Screens)
        /// </summary>
        /// <param name="hmrcSecurityData">IHmrcSecurityData.</param>
        /// <returns></returns>
        public string GetClientScreens(IHmrcSecurityData hmrcSecurityData)
        {
            try
            {
                var header = string.Empty;

                foreach (var screen in hmrcSecurityData.Screens)
                {
                    // One screen of 1920 by 1080 at colour depth 24 and scaling factor 1 gives
                    // width=1920&height=1080&colour-depth=24&scaling-factor=1, with further
                    // screens after commas; the numbers are not percent-encoded.
                    header += $"width={screen.Width}" + $"&height={screen.Height}" +
                              $"&colour-depth={screen.ColourDepth}" + $"&scaling-factor={screen.ScreenScalingFactor}";

                    if (!screen.Equals(hmrcSecurityData.Screens.LastOrDefault()))
                    {
                        header += ",";
                    }
                }

                return header;
            }
            catch (Exception exception)
            {
                Trace.TraceError("HmrcHeaders.GetClientScreens() - EXCEPTION:" + exception.Message);
                return string.Empty;
            }
        }


        /// <summary>
        ///     Gets client window size. (Gov-Client-Window-Size)
        /// </summary>
        /// <param name="hmrcSecurityData">IHmrcSecurityData.</param>
        /// <returns></returns>
        public string GetClientWindowSize(IHmrcSecurityData hmrcSecurityData)
        {
            try
            {
                // Size is a value type, so an unset window size prints as width=0&height=0, and
                // only a null argument passed directly reaches the catch.
                return $"width={hmrcSecurityData.ClientWindowSize.Width}" +
                       $"&height={hmrcSecurityData.ClientWindowSize.Height}";
            }
            catch (Exception exception)
            {
                Trace.TraceError("HmrcHeaders.GetClientWindowSize() - EXCEPTION:" + exception.Message);
                return string.Empty;
            }
        }


        /// <summary>
        ///     Gets client user agent. (Gov-Client-User-Agent)
        /// </summary>
        /// <param name="hmrcSecurityData">IHmrcSecurityData.</param>
        /// <returns></returns>
        public string ClientUserAgent(IHmrcSecurityData hmrcSecurityData)
        {
            try
            {
                // The OS family is always sent as Windows, and OsFamily on the user agent is not
                // read. A null UserAgent throws inside the try, so the whole header becomes empty.
                return "os-family=Windows" + "&os-version=" + hmrcSecurityData.UserAgent.OsVersion.PercentEncode() +
                       "&device-manufacturer=" + hmrcSecurityData.UserAgent.DeviceManufacturer.PercentEncode()
                       + "&device-model=" + hmrcSecurityData.UserAgent.DeviceModel.PercentEncode();
            }
            catch (Exception exception)
            {
                Trace.TraceError("HmrcHeaders.ClientUserAgent() - EXCEPTION:" + exception.Message);
                return string.Empty;
            }
        }


        /// <summary>
        ///     Gets client multi factor. (Gov-Client-Multi-Factor)
        /// </summary>
        public string ClientMultiFactor
        {
            // Only do if we have to.
            get { return string.Empty; }
        }


        /// <summary>
        ///     Gets vendor version. (Gov-Vendor-Version)
        /// </summary>
        /// <returns></returns>
        public string VendorVersion()
        {
            try
            {
                var assemblyVersion = Assembly.GetExecutingAssembly().GetName().Version;
                return $"PelviriaPro={assemblyVersion.Major}.{assemblyVersion.Minor}";
            }
            catch (Exception exception)
            {
                Trace.TraceError("HmrcHeaders.VendorVersion() - EXCEPTION:" + exception.Message);
                return string.Empty;
            }
        }


        /// <summary>
        ///     Gets vendor license ids. (Gov-Vendor-License-IDs)
        /// </summary>
        /// <param name="hmrcSecurityData">IHmrcSecurityData.</param>
        /// <returns></returns>
        public string VendorLicenseIds(IHmrcSecurityData hmrcSecurityData)
        {
            // A null or empty hash gives an empty value. Otherwise the hash is appended as given,
            // without percent-encoding, after the already encoded product name.
            if (hmrcSecurityData.ClientLicenseHash != null && hmrcSecurityData.ClientLicenseHash != string.Empty)
            {
                return "Pelviria%20Pro=" + hmrcSecurityData.ClientLicenseHash;
            }

            return string.Empty;
        }


        /// <summary>
        ///     Gets client MAC addresses. (Gov-Client-MAC-Addresses)
        /// </summary>
        /// <returns></returns>
        public string ClientMacAddresses()
        {
            try
            {
                // Adapters come from GetMacAddresses in the order the system lists them.
                var macAddresses = GetMacAddresses().ToList();
                var header = string.Empty;

                foreach (var macAddress in macAddresses)
                {
                    // PhysicalAddress prints as hexadecimal digits with no separators, and an
                    // adapter without a hardware address prints as an empty string.
                    header += macAddress.ToString().PercentEncode();

                    // As with the IP list, the comma is left off after the entry equal to the last
                    // one.
                    if (!macAddress.Equals(macAddresses.LastOrDefault()))
                    {
                        header += ",";
                    }
                }

                return header;
            }
            catch (Exception exception)
            {
                Trace.TraceError("HmrcHeaders.ClientMacAddresses() - EXCEPTION:" + exception.Message);
                return string.Empty;
            }
        }


        /// <summary>
        ///     Gets List PhysicalAddress
        /// </summary>
        /// <returns></returns>
        public List<PhysicalAddress> GetMacAddresses()
        {
            var macAddresses = new List<PhysicalAddress>();
            // Nothing here catches exceptions, since ClientMacAddresses wraps this call in its own
            // try.
            var nics = NetworkInterface.GetAllNetworkInterfaces();

            foreach (var n in nics)
            {
                // Only adapters whose status is Up and that are not loopback are kept; down,
                // dormant or unknown adapters add nothing.
                if (n.NetworkInterfaceType != NetworkInterfaceType.Loopback && n.OperationalStatus == OperationalStatus.Up)
                {
                    macAddresses.Add(n.GetPhysicalAddress());
                }
            }

            return macAddresses;
        }
    }
}
