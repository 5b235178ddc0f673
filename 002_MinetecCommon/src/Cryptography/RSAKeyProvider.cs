/*
 * Creates, reads, writes and deletes RSA key pairs in three formats: CSP binary blobs,
 * RSAParameters structures and XML strings. Each method builds its own RSACryptoServiceProvider.
 * The Create methods use one with no container, so the new key is stored nowhere. The other
 * methods bind it through CspParameters to a named container in the machine key store. Key pairs
 * come back in RSAKey<T>, with PrivateKey holding the full key and PublicKey the public part only.
 * Set and Get calls with the same container name pair up: what one stores, the other reads back.
 */
using System;
using System.Diagnostics;
using System.Security.Cryptography;

namespace Minetec.Common.Cryptography
{
    public static class RSAKeyProvider
    {
        #region Binary keys
        /// <summary>
        /// Generate a new pair of encryption/decryption binary RSA key
        /// </summary>
        /// <returns></returns>
        [DebuggerStepThrough]
        [DebuggerHidden]
        public static RSAKey<byte[]> CreateTemporaryBinaryKey()
        {
            // A provider built without CspParameters gets a newly generated key.
            // ExportCspBlob(true) includes the private parts; false exports only the public ones.
            System.Security.Cryptography.RSACryptoServiceProvider RSA = new RSACryptoServiceProvider();
            return new RSAKey<byte[]>() { PrivateKey = RSA.ExportCspBlob(true), PublicKey = RSA.ExportCspBlob(false) };
        }

        /// <summary>
        /// Delete the container that holds a private/public RSA binary key
        /// </summary> 
        /// <param name="containerName"></param>
        /// <returns></returns>
        [DebuggerStepThrough]
        [DebuggerHidden]
        public static void DeleteKey(string containerName)
        {
            // The machine key store is shared by all users of the machine rather than held in the
            // current user's profile, so access depends on the process's rights to that store.
            RSACryptoServiceProvider RSA
                = new RSACryptoServiceProvider(new CspParameters()
                {
                    KeyContainerName = containerName,
                    Flags = CspProviderFlags.UseMachineKeyStore
                });
            // Turning persistence off before Clear makes the provider delete the key from the
            // container instead of only releasing it.
            RSA.PersistKeyInCsp = false;
            RSA.Clear();
        }

        /// <summary>
        /// Return the pair of keys from the requested container in binary format
        /// </summary>
        /// <param name="containerName"></param>
        /// <returns></returns>
        [DebuggerStepThrough]
        [DebuggerHidden]
        public static RSAKey<byte[]> GetBinaryKey(string containerName)
        {
            // If the named container does not exist yet, the provider creates it with a new key
            // pair, so this returns a fresh key rather than failing.
            RSACryptoServiceProvider RSA
                = new RSACryptoServiceProvider(new CspParameters()
                {
                    KeyContainerName = containerName,
                    Flags = CspProviderFlags.UseMachineKeyStore
                });

            return new RSAKey<byte[]>() { PrivateKey = RSA.ExportCspBlob(true), PublicKey = RSA.ExportCspBlob(false) };
        }

        /// <summary>
        /// Set a specific RSA key in a given container
        /// </summary>
        /// <param name="containerName"></param>
        /// <param name="key"></param>
        [DebuggerStepThrough]
        [DebuggerHidden]
        public static void SetBinaryKey(string containerName, byte[] key)
        {
            CspParameters containerParameters = new CspParameters();
            containerParameters.KeyContainerName = containerName;
            containerParameters.Flags = CspProviderFlags.UseMachineKeyStore;
            RSACryptoServiceProvider RSA = new RSACryptoServiceProvider(containerParameters);
            // A provider bound to a named container persists its key by default, so the imported
            // blob replaces the key the container held.
            RSA.ImportCspBlob(key);
        }

        #endregion

        #region Structure helper
        /// <summary>
        /// DebuggerStepThrough and DebuggerHidden, set on every method of the class, keep the
        /// debugger from stepping into or showing these methods.
        /// </summary>
        [DebuggerStepThrough]
        [DebuggerHidden]
        public static RSAKey<RSAParameters> CreateTemporaryKey()
        {
            RSACryptoServiceProvider RSA = new RSACryptoServiceProvider();
            // ExportParameters(true) fills private fields such as D, P and Q; the public copy
            // carries only Modulus and Exponent.
            return new RSAKey<RSAParameters>() { PrivateKey = RSA.ExportParameters(true), PublicKey = RSA.ExportParameters(false) };
        }

        [DebuggerStepThrough]
        [DebuggerHidden]
        public static RSAKey<RSAParameters> GetKey(string containerName)
        {
            // As in GetBinaryKey, an unknown container name gets a newly generated key.
            RSACryptoServiceProvider RSA 
                = new RSACryptoServiceProvider(new CspParameters()
                {
                    KeyContainerName = containerName,
                    Flags = CspProviderFlags.UseMachineKeyStore
                });
            return new RSAKey<RSAParameters>() { PrivateKey = RSA.ExportParameters(true), PublicKey = RSA.ExportParameters(false) };
        }

        [DebuggerStepThrough]
        [DebuggerHidden]
        public static void SetKey(string containerName, RSAParameters key)
        {
            CspParameters containerParameters = new CspParameters();
            containerParameters.KeyContainerName = containerName;
            containerParameters.Flags = CspProviderFlags.UseMachineKeyStore;
            RSACryptoServiceProvider RSA = new RSACryptoServiceProvider(containerParameters);
            // As in SetBinaryKey, the imported parameters are persisted and replace the
            // container's key.
            RSA.ImportParameters(key);
        }

        #endregion

        #region XML keys

        /// <summary>
        /// Generate a new pair of encryption/decryption XML RSA key
        /// </summary>
        /// <returns></returns>
        [DebuggerStepThrough]
        [DebuggerHidden]
        public static RSAKey<string> CreateTemporaryXmlKey()
        {
            System.Security.Cryptography.RSACryptoServiceProvider RSA = new RSACryptoServiceProvider();
            // As with the other formats, true includes the private elements and false only the
            // public ones.
            return new RSAKey<string>() { PrivateKey = RSA.ToXmlString(true), PublicKey = RSA.ToXmlString(false) };
        }

        /// <summary>
        /// Return the pair of keys from the requested container in XML format
        /// </summary>
        /// <param name="containerName"></param>
        /// <returns></returns>
        [DebuggerStepThrough]
        [DebuggerHidden]
        public static RSAKey<string> GetXmlKey(string containerName)
        {
            RSACryptoServiceProvider RSA
                = new RSACryptoServiceProvider(new CspParameters()
                {
                    KeyContainerName = containerName,
                    Flags = CspProviderFlags.UseMachineKeyStore
                });

            return new RSAKey<string>() { PrivateKey = RSA.ToXmlString(true), PublicKey = RSA.ToXmlString(false) };
        }

        /// <summary>
        /// Set a specific RSA key in a given container
        /// </summary>
        /// <param name="containerName"></param>
        /// <param name="key"></param>
        [DebuggerStepThrough]
        [DebuggerHidden]
        public static void SetXmlKey(string containerName, string key)
        {
            CspParameters containerParameters = new CspParameters();
            containerParameters.KeyContainerName = containerName;
            containerParameters.Flags = CspProviderFlags.UseMachineKeyStore;
            RSACryptoServiceProvider RSA = new RSACryptoServiceProvider(containerParameters);
            // FromXmlString loads the key into the container-bound provider, so it is persisted
            // there as in SetBinaryKey.
            RSA.FromXmlString(key);
        }

        #endregion
    }
}
