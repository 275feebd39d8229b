/*
 * Wraps server-side service operations for login checks, credential lookup and per-machine client
 * registration, and adds a small AES helper that turns strings into cipher text and back. Each
 * service method takes an optional context and opens a tracking one through RenvaTraConnector when
 * none is given. It then builds a relative URI with single-quoted arguments, runs it with Execute
 * and keeps at most one result. Failures are rethrown through Exceptions.TranslatedException.
 * SimpleAES builds its transforms once from the caller's key and vector and writes cipher bytes as
 * three decimal digits each.
 */
using IXTETOR.db;
using System;
using System.IO;
using System.Web;
using System.Linq;
using System.Data.Services.Common;
using System.Data.Services.Client;
using System.Windows.Forms;
using System.Security.Cryptography;
using System.Text;

namespace IXTETOR
{
    public static class Security
    {
        /// <summary>
        /// Doubles each single quote so a value can sit inside a quoted URI literal: O'Neil becomes
        /// O''Neil. Null passes through as null.
        /// </summary>
        private static string EscapeQuotes(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Quotes are doubled before percent-escaping, so separators such as spaces and ampersands
        /// cannot split the query. Null becomes an empty string, since EscapeDataString rejects
        /// null.
        /// </summary>
        private static string QueryValue(string value)
        {
            return Uri.EscapeDataString(EscapeQuotes(value) ?? string.Empty);
        }

        /// <summary>
        /// Sends the username as connectionName and the password as connectionType to
        /// Connection_TimeoutFlag. It returns the single boolean result, or false when there is
        /// none; more than one value makes SingleOrDefault throw. The password is form-encoded with
        /// HttpUtility.UrlEncode instead of QueryValue, so a space arrives as + rather than %20.
        /// </summary>
        public static bool Authenticate(string username, string password, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                return
                (from i in
                  ctx.Execute<bool>
                  (new Uri("Connection_TimeoutFlag?connectionName='" + QueryValue(username) + "'&connectionType='" 
                  + HttpUtility.UrlEncode(EscapeQuotes(password)) + "'", UriKind.Relative))
                  select i).AsEnumerable().SingleOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public class UserCredentials
        {
            public string Username { get; set; }
            public string HashedPassword { get; set; }
        }

        /// <summary>
        /// Sends the website user name as connectionName and pk as connectionType to
        /// Connection_GetConnectionId. Both go through QueryValue.
        /// </summary>
        public static UserCredentials GetPelviriaUserCredentials(string pelviriaWebsiteUserName, string pk, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                string p =
                (from i in
                    ctx.Execute<string>
                      (new Uri("Connection_GetConnectionId?connectionName='" + QueryValue(pelviriaWebsiteUserName) + "'&connectionType='" + QueryValue(pk) + "'", UriKind.Relative))
                    select i).AsEnumerable().SingleOrDefault();

                // The single string result is deserialised into UserCredentials. When the
                // operation returns nothing, p is null and that null goes to Deserialise as is.
                return (UserCredentials)Helpers.Deserialise(p, typeof(UserCredentials));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Records userName against machineName through Security_RegisterClient. The caller gets no
        /// result, so a failure shows only as a translated exception.
        /// </summary>
        public static void RegisterClientUserToMachine(string userName, string machineName, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                string p =
                (from i in
                 ctx.Execute<string>
                  (new Uri("Security_RegisterClient?userName='" + QueryValue(userName) + "'&machineName='" + QueryValue(machineName) + "'", UriKind.Relative))
                 select i).AsEnumerable().SingleOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Gives the boolean from Security_IsClientRegistered, or false when the operation returns
        /// no value.
        /// </summary>
        public static bool IsUserRegisteredOnMachine(string userName, string machineName, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                bool p =
                (from i in
                    ctx.Execute<bool>
                      (new Uri("Security_IsClientRegistered?userName='" + QueryValue(userName) + "'&machineName='" + QueryValue(machineName) + "'", UriKind.Relative))
                    select i).AsEnumerable().SingleOrDefault();
                return p;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }






        /// <summary>
        /// Uses RijndaelManaged defaults: a 128-bit block, CBC mode and PKCS7 padding. Decrypting
        /// needs the same key and vector that were used to encrypt.
        /// </summary>
        public class SimpleAES
        {
            private byte[] Key;
            private byte[] Vector;

            private ICryptoTransform EncryptorTransform, DecryptorTransform;
            private UTF8Encoding UTFEncoder;

            
            /// <summary>
            /// The key must be 16, 24 or 32 bytes and the vector 16 bytes, or CreateEncryptor
            /// throws.
            /// </summary>
            public SimpleAES(byte[] key, byte[] vector)
            {
                // This constructor generates new RijndaelManaged 
                // encryptor and decryptor instances.
                //using encryption key and vector parameters specified by the caller.
                Key = key; 
                Vector = vector;

                //Instances of the encryptor and decryptor are valid for one encryption session only.
                RijndaelManaged RijndaelCipher = new RijndaelManaged();
                EncryptorTransform = RijndaelCipher.CreateEncryptor(Key, Vector);
                DecryptorTransform = RijndaelCipher.CreateDecryptor(Key, Vector);

                // Create our encoder for converting strings to UTF encoded byte arrays.
                UTFEncoder = new UTF8Encoding();
            }


            //Utilities
            // Generate a new encryption key.
            public static byte[] GenerateEncryptionKey()
            {
                // RijndaelManaged defaults to a 256-bit key, so this returns 32 random bytes.
                RijndaelManaged RijndaelCipher = new RijndaelManaged();
                RijndaelCipher.GenerateKey();
                return RijndaelCipher.Key;
            }

            /// <summary>
            /// Returns 16 random bytes, one block, for use as the vector.
            /// </summary>
            public static byte[] GenerateEncryptionVector()
            {
                RijndaelManaged RijndaelCipher = new RijndaelManaged();
                RijndaelCipher.GenerateIV();
                return RijndaelCipher.IV;
            }

            // convert bytes to string
            public string ByteArrToString(byte[] byteArr)
            {
                // Each byte becomes exactly three digits with leading zeros, so bytes 7, 42 and
                // 200 give 007042200. That fixed width is what lets StrToByteArray split the text
                // again. An empty array gives an empty string.
                byte val; 
                string tempStr = "";
                for (int i = 0; i <= byteArr.GetUpperBound(0); i++)
                {
                    val = byteArr[i];
                    if (val < (byte)10)
                        tempStr += "00" + val.ToString();
                    else if (val < (byte)100)
                        tempStr += "0" + val.ToString();
                    else
                        tempStr += val.ToString();
                }
                return tempStr;
            }
            
            // convert string to byte array
            public byte[] StrToByteArray(string str)
            {
                // Reads the text in three-digit groups: 007042200 yields 7, 42 and 200. Empty text
                // is rejected. A length that is not a multiple of three makes Substring throw, and
                // a group above 255 makes byte.Parse throw.
                if (str.Length == 0)
                    throw new Exception("Invalid string value in StrToByteArray");
                
                byte val;
                byte[] byteArr = new byte[str.Length / 3];
                int i = 0;
                int j = 0;
                do
                {
                    val = byte.Parse(str.Substring(i, 3));
                    byteArr[j++] = val;
                    i += 3;
                }
                while (i < str.Length);
                return byteArr;
            }


            // Encryption
            public string EncryptToString(string TextValue)
            {
                // Each cipher byte becomes three characters. DecryptString reverses this.
                return ByteArrToString(Encrypt(TextValue));
            }

            /// <summary>
            /// The UTF-8 plaintext is padded to whole 16-byte blocks, so 5 input bytes give 16
            /// cipher bytes and exactly 16 give 32.
            /// </summary>
            public byte[] Encrypt(string TextValue)
            {
                // Convert the plaintext string to a byte array.
                byte[] PlainText = UTFEncoder.GetBytes(TextValue);

                // Create the stream.
                MemoryStream ms = new System.IO.MemoryStream();
                // Create the encoder to write to the stream.
                CryptoStream encStream = new CryptoStream(ms, EncryptorTransform, System.Security.Cryptography.CryptoStreamMode.Write);

                // Use the crypto stream to write the byte array to the stream.
                encStream.Write(PlainText, 0, PlainText.Length);
                // FlushFinalBlock writes the padded last block; without it ms would lack that
                // block and ms.Length would be short.
                encStream.FlushFinalBlock();

                // Convert the encrypted stream to a byte array.
                ms.Position = 0;
                byte[] CipherBytes = new byte[ms.Length];
                ms.Read(CipherBytes, 0, CipherBytes.Length);
                
                // Close both streams.
                encStream.Close();
                ms.Close();

                // Return the encrypted byte array.
                return CipherBytes;
            }


            // Decryption 
            public string DecryptString(string EncryptedString)
            {
                return Decrypt(StrToByteArray(EncryptedString));
            }
            
            /// <summary>
            /// Cipher input that is not whole blocks, or whose padding does not check out, makes
            /// FlushFinalBlock throw a CryptographicException.
            /// </summary>
            public string Decrypt(byte[] EncryptedValue)
            {
                // Create the stream.
                MemoryStream ms = new System.IO.MemoryStream();

                // Create the encoder to write to the stream.
                CryptoStream decStream = new CryptoStream(ms, DecryptorTransform, System.Security.Cryptography.CryptoStreamMode.Write);
                // Use the crypto stream to write the byte array to the stream.
                decStream.Write(EncryptedValue, 0, EncryptedValue.Length);
                decStream.FlushFinalBlock();

                // Convert the plaintext stream to a byte array.
                ms.Position = 0;
                byte[] PlainText = new byte[ms.Length];
                ms.Read(PlainText, 0, PlainText.Length);

                // Close the memory stream.
                ms.Close();

                // Convert the plaintext value to a string.
                return UTFEncoder.GetString(PlainText);
            }
        }



    }
}
