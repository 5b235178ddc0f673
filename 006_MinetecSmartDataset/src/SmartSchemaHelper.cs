using System;
using System.Security.Cryptography;
using System.Text;

namespace Minetec.SmartDataset
{
    public static class SmartSchemaHelper
    {
        /// <summary>Signature of a schema: base64 of the MD5 of its XML form (with rules).</summary>
        public static string GetSmartSchemaSign64(ISmartSchema schema)
        {
            return Sign64(SmartSchemaXmlSerializer.SerializeToString(schema));
        }

        internal static string Sign64(string text)
        {
            using (MD5 md5 = MD5.Create())
                return Convert.ToBase64String(md5.ComputeHash(Encoding.UTF8.GetBytes(text)));
        }
    }
}
