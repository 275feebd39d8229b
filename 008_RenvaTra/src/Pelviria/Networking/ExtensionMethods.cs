/*
 * Classful IPv4 helpers driven by the first octet from ReturnFirtsOctet. NetworkClass maps that
 * octet to class A, B or C. GetSubNetMask maps it to the class's default mask, which
 * NetworkAddress ANDs with the address, so any configured subnet is ignored. IsAPIPAIPAddress
 * tests the dotted text for 169.254.
 */
using System.Net;
using System.Text.RegularExpressions;

namespace Pelviria.Networking
{
    public static class ExtensionMethods
    {
        public enum NetworkClasses
        {
            ClassUnknown = 0,
            ClassA = 1,
            ClassB = 2,
            ClassC = 3
        }

        public static IPAddress NetworkAddress(this IPAddress ipAddress)
        {
            var subNetMask = GetSubNetMask(ipAddress);
            var addressBytes = ipAddress.GetAddressBytes();
            var maskBytes = subNetMask.GetAddressBytes();
            var broadcastBytes = new byte[addressBytes.Length];

            for (var i = 0; i < broadcastBytes.Length; i++)
                broadcastBytes[i] = (byte)(addressBytes[i] & maskBytes[i]);

            return new IPAddress(broadcastBytes);
        }

        public static bool IsAPIPAIPAddress(this IPAddress ipAddress)
        {
            // Matches only dotted 169.254.x.y, where x and y are 0 to 255.
            return Regex.IsMatch(ipAddress.ToString(), @"^(169)\.(254)\.([01]?\d\d?|2[0-4]\d|25[0-5])\.([01]?\d\d?|2[0-4]\d|25[0-5])$");
        }

        private static IPAddress GetSubNetMask(IPAddress ipAddress)
        {
            var firstOctet = ReturnFirtsOctet(ipAddress);

            // This range takes in 0 and 127 as well, so both give the class A mask.
            if (firstOctet <= 127)
                return IPAddress.Parse("255.0.0.0");

            if (firstOctet >= 128 && firstOctet <= 191)
                return IPAddress.Parse("255.255.0.0");

            if (firstOctet >= 192 && firstOctet <= 223)
                return IPAddress.Parse("255.255.255.0");

            return IPAddress.Parse("0.0.0.0");
        }

        public static NetworkClasses NetworkClass(this IPAddress ipAddress)
        {
            var firstOctet = ReturnFirtsOctet(ipAddress);

            if (firstOctet <= 127)
                return NetworkClasses.ClassA;

            if (firstOctet >= 128 && firstOctet <= 191)
                return NetworkClasses.ClassB;

            if (firstOctet >= 192 && firstOctet <= 223)
                return NetworkClasses.ClassC;

            return NetworkClasses.ClassUnknown;
        }

        public static int ReturnFirtsOctet(IPAddress ipAddress)
        {
            return ipAddress.GetAddressBytes()[0];
        }
    }
}
