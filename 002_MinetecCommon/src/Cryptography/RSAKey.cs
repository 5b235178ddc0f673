using System.Security.Cryptography;

namespace Minetec.Common.Cryptography
{
    /// <summary>
    /// Implement a RSA key object
    /// </summary>
    /// <typeparam name="T"></typeparam>
    public class RSAKey<T>
    {
        internal RSAKey()
        { }

        /// <summary>
        /// The public Key
        /// </summary>
        public T PublicKey
        {
            get;
            internal set;
        }

        /// <summary>
        /// The private Key
        /// </summary>
        public T PrivateKey
        {
            get;
            internal set;
        }
    }
}
