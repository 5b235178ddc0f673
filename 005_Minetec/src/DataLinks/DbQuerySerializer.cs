/*
 * Writes a sequence of query descriptions as one "DbQueries" element with a "DbQuery" child per
 * description, carrying the description's values as attributes. Reading loads the whole stream,
 * then selects every "DbQuery" element at any depth whose attributes fit the IDbQueryDescription
 * names. Each match becomes a DbQueryDescription.
 */
using System.IO;
using System.Linq;
using Minetec.Common;
using System.Xml.Linq;
using System.Xml.XPath;

namespace Minetec.DataLinks
{
    class DbQuerySerializer : SerializerBase<System.Collections.Generic.IEnumerable<IDbQueryDescription>>, ISerializer<System.Collections.Generic.IEnumerable<IDbQueryDescription>>
    {
        public override void Serialize(Stream stream, System.Collections.Generic.IEnumerable<IDbQueryDescription> item)
        {
            var dbQueries = new XElement("DbQueries");
            var dbQuerieElements = from description in item select new XElement("DbQuery").AddAttributes(description);
            dbQueries.Add(dbQuerieElements);
            SaveFormating(stream, dbQueries);
        }

        public override System.Collections.Generic.IEnumerable<IDbQueryDescription> Deserialize(Stream stream)
        {
            var reader = new StreamReader(stream);
            var documentRoot = XElement.Load(reader);
            // The query is deferred, so instances are created only when the result is enumerated;
            // the document is already fully loaded by then.
            var dbQueries = from dbQuery in documentRoot.XPathSelectElements("//DbQuery") where dbQuery.AsAttributeNames<IDbQueryDescription>() select dbQuery.CreateInstance<IDbQueryDescription,DbQueryDescription>();
            return dbQueries;
        }
    }
}
