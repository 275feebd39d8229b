/*
 * Extension methods on IPAddress that classify an address by matching its text form or by looking
 * at its first octet. Private and APIPA checks use regular expressions on the dotted string.
 * Network class and the network address follow the old classful scheme, where the first octet
 * alone chooses the mask. NetworkAddress and NetworkClass share the same octet ranges through
 * GetSubNetMask and ReturnFirtsOctet.
 */
using System.Net;
using System.Text.RegularExpressions;

namespace Pelviria.Networking
{
    public static class ExtensionMethods
    {
        public enum NetworkClasses
        {
            ClassUnknown,
            ClassA,
            ClassB,
            ClassC
        }

        public static bool IsPrivate(this IPAddress ipAddress)
        {
            string classAPrivate = @"10\..*";
            string classBPrivate = @"172\.([1][6-9]|[2][0-9]|[3][0-1])\..*";
            string classCPrivate = @"192\.168\..*";
            string classAPAIPrivate = @"169\.254\..*";
            string loopback = @"127\..*";
            Regex privateIpAddressRegex = new Regex("^((" + classAPrivate + ")|(" + classBPrivate + ")|(" + classCPrivate + ")|(" + classAPAIPrivate + ")|(" + loopback + "))$");
            return privateIpAddressRegex.IsMatch(ipAddress.ToString());
        }

        public static IPAddress NetworkAddress(this IPAddress ipAddress)
        {
            var subNetMask = GetSubNetMask(ipAddress);

            var ipAdressBytes = ipAddress.GetAddressBytes();
            var subnetMaskBytes = subNetMask.GetAddressBytes();

            byte[] resultBytes = new byte[ipAdressBytes.Length];

            for (int i = 0; i < resultBytes.Length; i++)
            {
                resultBytes[i] = (byte)(ipAdressBytes[i] & subnetMaskBytes[i]);
            }

            return new IPAddress(resultBytes);
        }

        public static bool IsAPIPAIPAddress(this IPAddress ipAddress)
        {
            // Unlike IsPrivate, each of the last two octets must be a number from 0 to 255.
            string classAPAIPrivate = @"^(169)\.(254)\.([01]?\d\d?|2[0-4]\d|25[0-5])\.([01]?\d\d?|2[0-4]\d|25[0-5])$";

            return Regex.IsMatch(ipAddress.ToString(), classAPAIPrivate);
        }

        static IPAddress GetSubNetMask(IPAddress ipAddress)
        {
            var firstOctet = ReturnFirtsOctet(ipAddress);

            if (firstOctet <= 127)
            {
                return IPAddress.Parse("255.0.0.0");
            }
            else if (firstOctet >= 128 && firstOctet <= 191)
            {
                return IPAddress.Parse("255.255.0.0");
            }
            else if (firstOctet >= 192 && firstOctet <= 223)
            {
                return IPAddress.Parse("255.255.255.0");
            }
            else
            {
                // For a first octet of 224 or more the mask is all zeros, so NetworkAddress
                // returns 0.0.0.0.
                return IPAddress.Parse("0.0.0.0");
            }
        }

        /// <summary>
        /// Uses the same first octet ranges as GetSubNetMask; 224 and above is ClassUnknown.
        /// </summary>
        public static NetworkClasses NetworkClass(this IPAddress ipAddress)
        {
            var firstOctet = ReturnFirtsOctet(ipAddress);

            if (firstOctet <= 127)
            {
                return NetworkClasses.ClassA;
            }
            else if (firstOctet >= 128 && firstOctet <= 191)
            {
                return NetworkClasses.ClassB;
            }
            else if (firstOctet >= 192 && firstOctet <= 223)
            {
                return NetworkClasses.ClassC;
            }
            else
            {
                return NetworkClasses.ClassUnknown;
            }
        }

        public static int ReturnFirtsOctet(IPAddress ipAddress)
        {
            byte[] ipBytes = ipAddress.GetAddressBytes();

            // The first byte of the address as an int from 0 to 255.
            return ipBytes[0];
        }
    }
}
