/*
 * Reads an XML stream of DbQuery elements and turns each one into a DbQueryDescription, after a
 * pass that replaces any null attribute value with an empty string.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using Minetec.Common;
using System.IO;
using System.Xml.XPath;

namespace Minetec.DataLinks
{
    public class DbQueryConfigurationLoader : ConfigurationLoaderBase<IEnumerable<IDbQueryDescription>>, IConfigurationLoader<IEnumerable<IDbQueryDescription>>
    {
        public override IEnumerable<IDbQueryDescription> LoadStream(Stream stream)
        {
            TextReader tr = new StreamReader(stream);
            XElement root = XElement.Load(tr);

            // The XML is parsed at once, but this query is deferred: the filter, the null-clearing
            // pass and CreateInstance run only when the caller enumerates the result, and run
            // again on each enumeration.
            var queries = from dbQuery in root.XPathSelectElements("//DbQuery")
                          where dbQuery.AsAttributeNames<IDbQueryDescription>() select
                          test(dbQuery).CreateInstance<IDbQueryDescription, DbQueryDescription>();
            return queries;
        }

        private XElement test(object myXElement)
        {
            XElement element = (XElement)myXElement;
            // Any exception while clearing values is swallowed, and the element is still returned.
            try
            {
                foreach (XAttribute attribute in element.Attributes())
                {
                    if (attribute.Value == null)
                        attribute.Value = "";
                }
            }
            catch (Exception)
            {
            }
            return element;
        }
    }
}
