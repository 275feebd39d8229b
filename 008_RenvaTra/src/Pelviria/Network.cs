/*
 * Local networking helpers. GetNextFreePort scans upward through PortIsAvailable for a port with
 * no active TCP or UDP listener. IPAddressesAndMasks lists the addresses and masks of interfaces
 * that are up and not loopback. LocalBroadcastAddresses passes each of those through BroadcastIP,
 * and FirstNonApipaIpAddressAndSubnetMask picks the first non-169.254 one. OpenFirewallPort adds
 * an inbound TCP rule through netsh without waiting for it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;
using Pelviria.Installation;
using Pelviria.Networking;

namespace Pelviria
{
    public static class Network
    {
        public enum PortTypes
        {
            TCP = 1,
            UDP = 2,
        }

        /// <summary>
        /// Tries DesiredPort, then DesiredPort+1, and so on while the port is below 65535, so 65535
        /// itself is never tried. For example, with 8080 taken and 8081 free it returns 8081. If
        /// the scan runs out it throws NoFreePortsException, and the catch rethrows unchanged.
        /// </summary>
        public static int GetNextFreePort(int DesiredPort, PortTypes PortType)
        {
            try
            {
                for (var currentPort = DesiredPort; currentPort < 65535; currentPort++)
                    if (PortIsAvailable(currentPort, PortType))
                        return currentPort;
                throw new Exceptions.NoFreePortsException();
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Checks listening sockets only, as a snapshot taken at call time. Any other PortType
        /// value falls back to TCP.
        /// </summary>
        public static bool PortIsAvailable(int Port, PortTypes PortType)
        {
            try
            {
                var properties = IPGlobalProperties.GetIPGlobalProperties();
                IPEndPoint[] endPoints;

                switch (PortType)
                {
                    case PortTypes.TCP: endPoints = properties.GetActiveTcpListeners(); break;
                    case PortTypes.UDP: endPoints = properties.GetActiveUdpListeners(); break;
                    default: endPoints = properties.GetActiveTcpListeners(); break;
                }

                // default(int) is 0, so the port counts as free when no listener uses it.
                return endPoints.Where(endpoint => endpoint.Port == Port).Count() == default(int);
            }
            catch (Exception)
            {
                throw;
            }
        }

        public static List<IpAddressAndSubnetMask> IPAddressesAndMasks()
        {
            try
            {
                var ipAddresses = new List<IpAddressAndSubnetMask>();

                foreach (var networkInterface in NetworkInterface.GetAllNetworkInterfaces())
                {
                    if ((networkInterface.NetworkInterfaceType == NetworkInterfaceType.Loopback) || (networkInterface.OperationalStatus != OperationalStatus.Up))
                        continue;

                    foreach (var information in networkInterface.GetIPProperties().UnicastAddresses)
                    {
                        if (information.IPv4Mask.ToString() != "0.0.0.0")
                            ipAddresses.Add(new IpAddressAndSubnetMask
                            
                            {
                                IpAddress = information.Address,
                                SubNetmask = information.IPv4Mask
                            });
                    }
                }

                return ipAddresses;
            }
            catch (Exception)
            {
                throw;
            }
        }

        public static IpAddressAndSubnetMask FirstNonApipaIpAddressAndSubnetMask()
        {
            // Returns null when there are no addresses or every one is in 169.254.x.x.
            return IPAddressesAndMasks().FirstOrDefault(ipAddressAndSubnetMask => ipAddressAndSubnetMask.IpAddress.IsAPIPAIPAddress() == false);
        }

        public static List<IPAddress> LocalBroadcastAddresses()
        {
            try
            {
                var ipAddresses = new List<IPAddress>();
                foreach (var ipAddressAndSubnetMask in Network.IPAddressesAndMasks())
                    ipAddresses.Add(BroadcastIP(ipAddressAndSubnetMask));
                return ipAddresses;
            }
            catch (Exception)
            {
                throw;
            }
        }

        public static IPAddress BroadcastIP(IpAddressAndSubnetMask ipAddressAndSubnetMask)
        {
            var subNetmask = ipAddressAndSubnetMask.SubNetmask;
            var ipAddress = ipAddressAndSubnetMask.IpAddress;

            if (subNetmask == null || ipAddress == null)
                return null;

            var invertedSubnetArray = new byte[4];
            var broadcastIPArray = new byte[4];

            for (var position = 0; position < 4; position++)
            {
                invertedSubnetArray[position] = (byte) ~subNetmask.GetAddressBytes().ElementAt(position);
                broadcastIPArray[position] = (byte) (ipAddress.GetAddressBytes().ElementAt(position) | invertedSubnetArray[position]);
            }

            return new IPAddress(broadcastIPArray);
        }

        public static void OpenFirewallPort(int port)
        {
            var executor = new ProcessExecutor();

            // The rule allows inbound TCP on every firewall profile, and its name includes the
            // port number.
            var arguments = $"advfirewall firewall add rule name=\"Pelviria allow TCP Port {port} IN\" dir=in action=allow protocol=\"TCP\" localport={port} enable=yes profile=any";

            // The empty continuation discards the outcome, and the method returns without waiting
            // for netsh.
            executor.Execute("netsh", arguments, false).ContinueWith(result => { });
        }

        public class IpAddressAndSubnetMask
        {
            public IPAddress IpAddress { get; set; }
            public IPAddress SubNetmask { get; set; }
        }
    }
}
