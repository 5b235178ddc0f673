using System.Security.Cryptography;

namespace Minetec.Common.Cryptography
{
    /// <summary>Empreinte MD5 à clé secrète (HMAC-MD5), utilisée pour signer les documents XML.</summary>
    public static class SecretMD5
    {
        public static byte[] ComputeHash(byte[] data, byte[] secretKey)
        {
            using (var hmac = new HMACMD5(secretKey))
                return hmac.ComputeHash(data);
        }
    }
}
