/*
 * Keeps per-user subscription entries (name, expiry, optional hashed password) in the "InstanceId"
 * registry value under HKLM, stored as AES-encrypted XML. The constructor loads the list and
 * Dispose writes the whole list back. Changes made with AddSubscription therefore last only if the
 * instance is disposed. Lookups compare user names exactly.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using static IXTETOR.Security;
using Microsoft.Win32;

namespace RenvaTra.Licensing
{
    public class SubscriptionCache : IDisposable
    {
        // Placeholder: supply the real 32-byte key.
        private readonly byte[] AesKey = new byte[32];

        // Placeholder: supply the real 16-byte vector.
        private readonly byte[] AesVector = new byte[16];

        /// <summary>
        /// A missing key is created. Decryption or XML errors escape from the constructor.
        /// </summary>
        public SubscriptionCache()
        {
            this.SubscriptionCacheItems = new List<SubscriptionCacheItem>();

            // The key is opened read-only, which is enough for GetValue.
            var renvaTraKeys = Registry.LocalMachine.OpenSubKey("Software\\Pelviria\\V4.x\\");
            if (renvaTraKeys == null)
                renvaTraKeys = Registry.LocalMachine.CreateSubKey("Software\\Pelviria\\V4.x\\");

            var registryValueString = (string)renvaTraKeys.GetValue("InstanceId");

            // With no stored value the cache starts empty.
            if (registryValueString == null)
                return;

            var xmlSubscriptionList = new SimpleAES(this.AesKey, this.AesVector).DecryptString(registryValueString);

            var subscriptionCacheItemser = new XmlSerializer(typeof(List<SubscriptionCacheItem>));

            var subscriptionCacheItemreader = new StringReader(xmlSubscriptionList);

            var subscriptionCacheItems = (List<SubscriptionCacheItem>)subscriptionCacheItemser.Deserialize(subscriptionCacheItemreader);

            this.SubscriptionCacheItems.Clear();
            this.SubscriptionCacheItems.AddRange(subscriptionCacheItems);
        }

        public List<SubscriptionCacheItem> SubscriptionCacheItems { get; set; }

        /// <summary>
        /// The whole list is serialized, encrypted and written over the old value. The key is
        /// opened writable (true) because SetValue needs write access. Writing under HKLM needs
        /// rights to do so.
        /// </summary>
        public void Dispose()
        {
            var serializer = new XmlSerializer(typeof(List<SubscriptionCacheItem>));
            var stringWriter = new StringWriter();

            serializer.Serialize(stringWriter, this.SubscriptionCacheItems);

            var subscriptionCacheItems = stringWriter.ToString();
            var encryptedSubscriptionCacheItems = new SimpleAES(this.AesKey, this.AesVector).EncryptToString(subscriptionCacheItems);

            var renvaTraKeys = Registry.LocalMachine.OpenSubKey("Software\\Pelviria\\V4.x\\", true);
            if (renvaTraKeys == null)
                renvaTraKeys = Registry.LocalMachine.CreateSubKey("Software\\Pelviria\\V4.x\\");

            renvaTraKeys.SetValue("InstanceId", encryptedSubscriptionCacheItems, RegistryValueKind.String);
        }

        /// <summary>
        /// This is an upsert. The first entry with the same name is removed and a new one is
        /// appended, so an updated user moves to the end of the list.
        /// </summary>
        public void AddSubscription(string userName, DateTime expiryDate, string hashedPassword = null)
        {
            var matching = this.SubscriptionCacheItems.Where(sci => sci.UserName == userName).FirstOrDefault();

            if (matching != null)
                this.SubscriptionCacheItems.Remove(matching);

            var newSubscription = new SubscriptionCacheItem
            {
                UserName = userName,
                ExpiryDate = expiryDate,
                HashedPassword = hashedPassword
            };

            this.SubscriptionCacheItems.Add(newSubscription);
        }

        /// <summary>
        /// An unknown user gets DateTime.MinValue, which is earlier than any real expiry.
        /// </summary>
        public DateTime GetExpiryDate(string userName)
        {
            var matching = this.SubscriptionCacheItems.Where(sci => sci.UserName == userName).FirstOrDefault();

            if (matching != null)
                return matching.ExpiryDate;

            return DateTime.MinValue;
        }

        public string GetHashedPassword(string userName)
        {
            var matching = this.SubscriptionCacheItems.Where(sci => sci.UserName == userName).FirstOrDefault();

            // Returns null for an unknown user and also for an entry stored without a password.
            return matching?.HashedPassword;
        }

        public bool UsernameExists(string userName)
        {
            return this.SubscriptionCacheItems.Where(sci => sci.UserName == userName).Any();
        }

        /// <summary>
        /// XmlSerializer needs this type to be public, with a default constructor and settable
        /// properties.
        /// </summary>
        public class SubscriptionCacheItem
        {
            public string UserName { get; set; }
            public DateTime ExpiryDate { get; set; }
            public string HashedPassword { get; set; }
        }
    }
}
