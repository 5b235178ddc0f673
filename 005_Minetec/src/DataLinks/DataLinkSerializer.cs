/*
 * Converts data link descriptions to and from an XML document whose root is DataLinks. Each
 * DataLink element carries the description's attributes through ConfigurationHelper, and its
 * children carry the key pairs.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using System.Xml.XPath;
using Minetec.Common;

namespace Minetec.DataLinks
{
    /// <summary>
    /// DataLink elements: the description's attributes, and one DataLinkPair child
    /// (Name, MasterKey, SlaveKey) per stored key pair.
    /// </summary>
    internal class DataLinkSerializer : SerializerBase<IEnumerable<IDataLinkDescription>>, ISerializer<IEnumerable<IDataLinkDescription>>
    {
        /// <summary>
        /// Fills the description's properties from the element's attributes, then appends one pair
        /// per DataLinkPair child in document order. A missing Name becomes "", while a missing
        /// MasterKey or SlaveKey stays null.
        /// </summary>
        public static IDataLinkDescription CreateDataLink(XElement xDataLink)
        {
            IDataLinkDescription description = ConfigurationHelper.CreateInstance<IDataLinkDescription, DataLinkDescription>(xDataLink);
            foreach (XElement xPair in xDataLink.Elements("DataLinkPair"))
                description.DataLinkPairs.Add(new DataLinkPair { Name = (string)xPair.Attribute("Name") ?? "", MasterKey = (string)xPair.Attribute("MasterKey"), SlaveKey = (string)xPair.Attribute("SlaveKey") });
            return description;
        }

        public override void Serialize(Stream stream, IEnumerable<IDataLinkDescription> item)
        {
            // A null pair Name is written as "". MasterKey and SlaveKey must be non-null, because
            // XAttribute throws ArgumentNullException for a null value.
            SaveFormating(stream, new XElement("DataLinks", item.Select(description => ConfigurationHelper.AddAttributes(
                new XElement("DataLink", description.DataLinkPairs.Select(pair => new XElement("DataLinkPair",
                    new XAttribute("Name", pair.Name ?? ""), new XAttribute("MasterKey", pair.MasterKey), new XAttribute("SlaveKey", pair.SlaveKey)))),
                description))));
        }

        public override IEnumerable<IDataLinkDescription> Deserialize(Stream stream)
        {
            XElement xml = XElement.Load(new StreamReader(stream));
            // "//DataLink" matches at any depth, and elements that fail the attribute check are
            // dropped. ToList reads everything immediately, so the stream can be closed once this
            // returns.
            return (from xDataLink in xml.XPathSelectElements("//DataLink")
                    where ConfigurationHelper.AsAttributeNames<IDataLinkDescription>(xDataLink)
                    select CreateDataLink(xDataLink)).ToList();
        }
    }
}
