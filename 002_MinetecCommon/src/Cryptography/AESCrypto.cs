using System;
using System.Diagnostics;
using System.Text;
using System.Security.Cryptography;
using System.Security.Cryptography.Xml;
using Minetec.Common.Properties;

namespace Minetec.Common.Cryptography
{
    /// <summary>
    /// Classe de cryptographie AES
    /// </summary>
    [System.Runtime.InteropServices.Guid("314b58b1-c2ef-46d6-907f-a1120ca36b3f")]
    public class AESCrypto
    {
        /// <summary>
        /// Return an internal IV measure
        /// </summary>
        /// <returns></returns>
        [DebuggerNonUserCode]
        [DebuggerStepThrough]
        [DebuggerHidden]
        static byte[] GetIV()
        {
            return System.Convert.FromBase64String("5CCf2HoAvmj/n36uvHkklw==");
        }

        /// <summary>
        /// Encrypt a string using AES encryption. The string is encoded
        /// in Unicode (UTF-16) before being encrypted.
        /// </summary>
        /// <param name="stringToEncrypt"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        /// <exception cref="System.Security.Cryptography.CryptographicException">Key must be 128,192 or 256-bit in length, otherwise, you will receive an exception</exception>
        [DebuggerNonUserCode]
        [DebuggerStepThrough]
        [DebuggerHidden]
        public static byte[] EncryptString(string stringToEncrypt, byte[] key)
        {
            RijndaelManaged rijndaelManaged = new RijndaelManaged();

            rijndaelManaged.KeySize = 256;
            rijndaelManaged.GenerateIV();
            rijndaelManaged.Key = key;
            // Check key using aes intern or xml specific func if correct continue
            if (!rijndaelManaged.ValidKeySize(256))
            {
                throw new TodoException(Errors.InvalidKeyValue,"","");
            }

            // Now encrypt data
            return new EncryptedXml().EncryptData(
                // Convert string to bytes using unicode base encoding function of .Net
                Encoding.Unicode.GetBytes(stringToEncrypt), rijndaelManaged);
        }

        /// <summary>
        /// Decrypt data and return a string. Following the opposite end of
        /// AESEncrypt
        /// </summary>
        /// <param name="encryptedData"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        [DebuggerNonUserCode]
        [DebuggerStepThrough]
        [DebuggerHidden]
        public static string DecryptString(byte[] encryptedData, byte[] key)
        {
            RijndaelManaged Aes = new RijndaelManaged();
            Aes.KeySize = key.Length* 8;
            Aes.IV = GetIV();
            Aes.Key = key;
            // Check key using aes intern or xml specific func if correct continue
            if (!Aes.ValidKeySize(Aes.KeySize))
            {
                throw new TodoException(Errors.InvalidKeyValue,"","");
            }

            EncryptedData encData = new EncryptedData();
            //Set the algorithm identifier   
            if (Aes.KeySize == 128)
                encData.Type = EncryptedXml.XmlEncAES128Url;
            else if (Aes.KeySize == 192)
                encData.Type = EncryptedXml.XmlEncAES192Url;
            else
                encData.Type = EncryptedXml.XmlEncAES256Url;
            encData.EncryptionMethod = new EncryptionMethod(encData.Type);
            encData.CipherData = new CipherData(encryptedData);
            byte[] tmp = new EncryptedXml().DecryptData(encData, Aes);
            return Encoding.Unicode.GetString(tmp);
        }
    }

    public static class AESCryptoExtension
    {
        /// <summary>
        /// Encrypt a string using AES encryption
        /// </summary>
        /// <returns>Array of encryted data.</returns>
        public static byte[] AESEncrypt(this string stringToEncrypt, byte[] key)
        {
            return AESCrypto.EncryptString(stringToEncrypt, key);
        }

        /// <summary>
        /// Decrypt a Array of byte
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        public static string AESDecrypt(this byte[] encryptedData,byte[] key)
        {
            return  AESCrypto.DecryptString(encryptedData,key);
        }
    }


}
