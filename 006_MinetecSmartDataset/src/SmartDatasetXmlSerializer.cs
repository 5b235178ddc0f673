using System.IO;
using System.Xml;

namespace Minetec.SmartDataset
{
    /// <summary>
    /// A dataset as a .xsds document: &lt;Document SchemaPathName SchemaSignature&gt;, the embedded
    /// xsd:schema, then &lt;Data&gt; holding the nodes.
    /// </summary>
    public static class SmartDatasetXmlSerializer
    {
        public static void Serialize(Stream stream, ISmartDataset smartDataset)
        {
            ToDocument(smartDataset, true).Save(stream);
        }

        public static ISmartDataset Deserialize(Stream stream)
        {
            return Deserialize(stream, null);
        }

        /// <summary>With a schema, the data are read on it; else on the embedded (or named) one.</summary>
        public static ISmartDataset Deserialize(Stream stream, ISmartSchema schema)
        {
            var xmlDocument = new XmlDocument();
            xmlDocument.Load(stream);
            return SmartDatasetXmlDocumentSerializer.Deserialize(xmlDocument, null, schema);
        }

        public static void Save(string fileName, ISmartDataset smartDataset)
        {
            ToDocument(smartDataset, true).Save(fileName);
        }

        public static ISmartDataset Load(string fileName)
        {
            return Load(fileName, null);
        }

        public static ISmartDataset Load(string fileName, ISmartSchema schema)
        {
            using (var stream = File.OpenRead(fileName))
                return Deserialize(stream, schema);
        }

        /// <summary>The document as text; withSchema false leaves the schema out (its signature stays).</summary>
        public static string SerializeToString(this ISmartDataset smartDataset, bool withSchema = true)
        {
            return ToDocument(smartDataset, withSchema).OuterXml;
        }

        public static ISmartDataset DeserializeFromString(string content)
        {
            return DeserializeFromString(content, null);
        }

        public static ISmartDataset DeserializeFromString(string content, ISmartSchema schema)
        {
            var xmlDocument = new XmlDocument();
            xmlDocument.LoadXml(content);
            return SmartDatasetXmlDocumentSerializer.Deserialize(xmlDocument, null, schema);
        }

        /// <summary>Signature of the data (base64 MD5 of the document without schema).</summary>
        public static string GetSmartDatasetSign64(this ISmartDataset smartDataset)
        {
            return SmartSchemaHelper.Sign64(smartDataset.SerializeToString(false));
        }

        static XmlDocument ToDocument(ISmartDataset smartDataset, bool withSchema)
        {
            var xmlDocument = new XmlDocument();
            xmlDocument.LoadXml("<?xml version=\"1.0\" encoding=\"UTF-8\"?><Document></Document>");
            if (withSchema && smartDataset.Schema != null)
                SmartSchemaXmlDocumentSerializer2.Serialize(xmlDocument, null, smartDataset.Schema, true);
            SmartDatasetXmlDocumentSerializer.Serialize(xmlDocument, null, smartDataset, "", false);
            return xmlDocument;
        }
    }
}
