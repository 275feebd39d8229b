/*
 * Network helpers that find free TCP or UDP ports by checking the system's active listeners, list
 * local unicast addresses with their IPv4 masks, and derive private, non-APIPA and broadcast
 * addresses from that list. IPAddressesAndMasks is the shared source for LocalIpAddresses,
 * FirstNonApipaIpAddressAndSubnetMask and LocalBroadcastAddresses. No state is kept between calls.
 * OpenFirewallPort adds an inbound TCP allow rule by running netsh.
 */
#region

using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;
using Pelviria.Networking;
using static Pelviria.Networking.Exceptions;
using Pelviria.Processes;
using ExtensionMethods = Pelviria.Networking.ExtensionMethods;

#endregion

namespace Pelviria
{
    public static class Network
    {
        public enum PortTypes
        {
            TCP = 0x1,
            UDP = 0x2
        }

        public class IpAddressAndSubnetMask
        {
            public IPAddress IpAddress { get; set; }
            public IPAddress SubNetmask { get; set; }
        }

        /// <summary>
        /// Tries DesiredPort first, then each higher port, returning the first one PortIsAvailable
        /// accepts; NoFreePortsException is thrown when the loop ends without a match.
        /// </summary>
        public static int GetNextFreePort(int DesiredPort, PortTypes PortType)
        {
            try
            {
                for (var Port = DesiredPort; Port < 65535; Port++)
                    if (PortIsAvailable(Port, PortType))
                        return Port;

                throw new NoFreePortsException();
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// A port counts as free when no active listener of the chosen protocol uses it on any
        /// local address; only listeners are checked.
        /// </summary>
        public static bool PortIsAvailable(int Port, PortTypes PortType)
        {
            var properties = IPGlobalProperties.GetIPGlobalProperties();
            IPEndPoint[] endpoints;

            switch (PortType)
            {
                case PortTypes.TCP:
                    endpoints = properties.GetActiveTcpListeners();
                    break;

                case PortTypes.UDP:
                    endpoints = properties.GetActiveUdpListeners();
                    break;

                // Values other than TCP or UDP are checked against TCP listeners.
                default:
                    endpoints = properties.GetActiveTcpListeners();
                    break;
            }

            // For example, with a TCP listener on 8080, the count is 1 and the result is false.
            return endpoints.Where(endpoint => endpoint.Port == Port).Count() == 0;
        }

        /// <summary>
        /// Collects every unicast address on every interface, skipping those whose IPv4 mask reads
        /// 0.0.0.0.
        /// </summary>
        public static List<IpAddressAndSubnetMask> IPAddressesAndMasks()
        {
            try
            {
                var output = new List<IpAddressAndSubnetMask>();
                var interfaces = NetworkInterface.GetAllNetworkInterfaces();
                foreach (var networkInterface in interfaces)
                {
                    var ipProperties = networkInterface.GetIPProperties();
                    foreach (var address in ipProperties.UnicastAddresses)
                        if (address.IPv4Mask.ToString() != "0.0.0.0")
                            output.Add(new IpAddressAndSubnetMask
                            {
                                IpAddress = address.Address,
                                SubNetmask = address.IPv4Mask
                            });
                }
                return output;
            }
            catch (Exception)
            {
                throw;
            }
        }

        public static List<IPAddress> LocalIpAddresses()
        {
            // Keeps only addresses that pass the IsPrivate check from Pelviria.Networking.
            return IPAddressesAndMasks().Where(x => x.IpAddress.IsPrivate()).Select(x => x.IpAddress).ToList();
        }

        /// <summary>
        /// Returns null when there are no addresses or every address is APIPA.
        /// </summary>
        public static IpAddressAndSubnetMask FirstNonApipaIpAddressAndSubnetMask()
        {
            return
                IPAddressesAndMasks().FirstOrDefault(
                    ipAddressAndSubnetMask => !ipAddressAndSubnetMask.IpAddress.IsAPIPAIPAddress());
        }

        /// <summary>
        /// Produces one broadcast address per entry from IPAddressesAndMasks, in the same order; an
        /// entry with a null address or mask yields null.
        /// </summary>
        public static List<IPAddress> LocalBroadcastAddresses()
        {
            try
            {
                var output = new List<IPAddress>();
                var ipaddresses = IPAddressesAndMasks();
                foreach (var item in ipaddresses)
                    output.Add(BroadcastIP(item));

                return output;
            }
            catch (Exception)
            {
                throw;
            }
        }

        public static IPAddress BroadcastIP(IpAddressAndSubnetMask ipAddressAndSubnetMask)
        {
            var subnetMask = ipAddressAndSubnetMask.SubNetmask;
            var ipAddress = ipAddressAndSubnetMask.IpAddress;

            if (subnetMask == null || ipAddress == null) return null;

            var broadcastIpAddressBytes = new byte[4];
            var
                broadcastMaskBytes = new byte[4];

            for (var i = 0; i < 4; i++)
            {
                // Applying ~ to a byte yields an int, so the cast keeps the low eight bits of the
                // inverted mask.
                broadcastMaskBytes[i] = (byte) ~subnetMask.GetAddressBytes().ElementAt(i);
                broadcastIpAddressBytes[i] = (byte) (ipAddress.GetAddressBytes().ElementAt(i) | broadcastMaskBytes[i]);
            }
            return new IPAddress(broadcastIpAddressBytes);
        }

        public static void OpenFirewallPort(int port)
        {
            var processExecutor = new ProcessExecutor(null);

            // The port fills both the rule name and localport.
            var commandLine = string.Format(
                @"advfirewall firewall add rule name=""Pelviria allow TCP Port {0} IN"" dir=in action=allow protocol=""TCP"" localport={1} enable=yes profile=any",
                port, port);
            // The continuation discards the result, so the method returns before netsh finishes
            // and its outcome is not observed.
            processExecutor.ExecuteCommandLineAsync("netsh", commandLine).ContinueWith(result => { });
        }
    }
}
