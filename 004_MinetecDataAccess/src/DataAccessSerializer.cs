/*
 * Writes data access descriptions to a stream as XML, encrypted by default, and reads them back.
 * Deserialize accepts either encrypted or plain text. It decrypts only when the text does not
 * already look like plain XML, then builds one description for each DataAccess element whose
 * attribute names match the description type.
 */
#region

using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using System.Xml.XPath;
using Minetec.Common;
using Minetec.Common.Cryptography;

#endregion

namespace Minetec.DataAccess
{
    internal class DataAccessSerializer : SerializerBase<IEnumerable<IDataAccessDescription>>,
                                          ISerializer<IEnumerable<IDataAccessDescription>>
    {
        public override void Serialize(Stream stream, IEnumerable<IDataAccessDescription> items)
        {
            Serialize(stream, items, true);
        }

          public override void Serialize(Stream stream, IEnumerable<IDataAccessDescription> items, bool withScrypt)
        {
            // Each description becomes one DataAccess child whose attributes hold its values, all
            // under a single DataAccesss root.
            var root = new XElement("DataAccesss", items.Select(description => new XElement("DataAccess").AddAttributes(description)));

            if (withScrypt) SaveFormatingWithCrypt(stream, root);
            else SaveFormating(stream, root);
        }

       

         public override IEnumerable<IDataAccessDescription> Deserialize(Stream stream)
        {

            TextReader reader = new StreamReader(stream);
            string value = reader.ReadToEnd();
            string decryptedValue = Decrypte(value);

            TextReader textReader = new StringReader(decryptedValue);
            var root = XElement.Load(textReader);

            // The // path finds DataAccess elements at any depth, and ToList runs the query at
            // once so the caller gets a finished list.
            var returnList = 
                root.XPathSelectElements("//DataAccess").Where(dataAccess => dataAccess.AsAttributeNames<IDataAccessDescription>()).Select(
                    dataAccess => dataAccess.CreateInstance<IDataAccessDescription, DataAccessDescription>()).ToList();
            return returnList;
            }

        private string Decrypte(string value)
        {
            try
            {
                // ServerName found after the first character means plain XML, so text such as
                // "<DataAccesss><DataAccess ServerName=..." is returned unchanged. If decryption
                // throws, the original text is also returned and left for XElement.Load to parse.
                if (value.IndexOf("ServerName") > 0)
                    return value;
                else
                {
                    string decrypted = value.DecryptValue();
                    return decrypted;
                }
            }
            catch
            {
                return value;
            }
        }
    }
}
