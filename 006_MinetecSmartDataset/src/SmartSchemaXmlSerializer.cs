/*
 * Converts a schema to a standalone XML document and back. Writing builds a document with a UTF-8
 * declaration and one root xsd:schema element, lets SmartSchemaXmlDocumentSerializer2 fill it with
 * the rules included, and then saves it to a stream, a file or a string. Reading loads XML from
 * any of those sources and passes the first schema element it finds to the same serializer.
 */
using System.IO;
using System.Text;
using System.Xml;

namespace Minetec.SmartDataset
{
    /// <summary>A schema alone, as an xsd:schema document with its SmartSchema annotations (.xsch).</summary>
    public static class SmartSchemaXmlSerializer
    {
        public static void Serialize(Stream stream, ISmartSchema schema)
        {
            ToDocument(schema).Save(stream);
        }

        /// <summary>Reads the first xsd:schema of the document (alone or inside a .xsds).</summary>
        public static ISmartSchema Deserialize(Stream stream)
        {
            var xmlDocument = new XmlDocument();
            xmlDocument.Load(stream);
            return FromDocument(xmlDocument);
        }

        public static void Save(string fileName, ISmartSchema schema)
        {
            ToDocument(schema).Save(fileName);
        }

        public static ISmartSchema Load(string fileName)
        {
            var xmlDocument = new XmlDocument();
            xmlDocument.Load(fileName);
            return FromDocument(xmlDocument);
        }

        public static string SerializeToString(ISmartSchema schema)
        {
            return ToDocument(schema).OuterXml;
        }

        public static ISmartSchema DeserializeFromString(string content)
        {
            var xmlDocument = new XmlDocument();
            xmlDocument.LoadXml(content);
            return FromDocument(xmlDocument);
        }

        static XmlDocument ToDocument(ISmartSchema schema)
        {
            var xmlDocument = new XmlDocument();
            xmlDocument.AppendChild(xmlDocument.CreateXmlDeclaration("1.0", "UTF-8", null));
            // The root is created in the W3C XML Schema namespace with the xsd prefix, so the
            // namespace-qualified search in FromDocument finds it again.
            XmlNode schemaNode = xmlDocument.CreateElement("xsd", "schema", "http://www.w3.org/2001/XMLSchema");
            xmlDocument.AppendChild(schemaNode);
            SmartSchemaXmlDocumentSerializer2.Serialize(xmlDocument, schemaNode, schema, true);
            return xmlDocument;
        }

        static ISmartSchema FromDocument(XmlDocument xmlDocument)
        {
            // GetElementsByTagName searches the whole document in document order, so the schema
            // embedded under Document in a .xsds file is found as well.
            XmlNodeList nodes = xmlDocument.GetElementsByTagName("schema", "http://www.w3.org/2001/XMLSchema");
            return SmartSchemaXmlDocumentSerializer2.Deserialize(xmlDocument, nodes.Count == 0 ? null : nodes[0]);
        }
    }
}
