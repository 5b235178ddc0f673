/*
 * Writes an item into a given node of an XML document and reads it back.
 */
using System.Xml;

namespace Minetec.SmartDataset
{
    internal interface IXmlDocumentSerializer<T>
    {
        void Serialize(XmlDocument xmlDocument, XmlNode xmlNode, T item);
        T Deserialize(XmlDocument xmlDocument, XmlNode xmlNode);
    }
}
