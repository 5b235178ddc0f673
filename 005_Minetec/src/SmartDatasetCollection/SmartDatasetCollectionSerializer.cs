/*
 * Converts smart dataset collection descriptions to and from XML. Serialize writes each
 * description as a SmartDatasetCollection element holding its name, its smart schema serialized to
 * text inside a CDATA block, and its provider settings with the translated columns. Deserialize
 * reads that same layout back into new SmartDatasetCollectionDescription objects. A null schema is
 * stored as empty text, and empty text is read back as a null schema, so the two schema helpers
 * keep the round trip consistent.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Minetec.Common;
using System.IO;
using System.Xml.Linq;
using System.Xml.XPath;
using Minetec.SmartDataset;

namespace Minetec.SmartDatasetCollection
{
    class SmartDatasetCollectionSerializer : SerializerBase<IEnumerable<ISmartDatasetCollectionDescription>>, ISerializer<IEnumerable<ISmartDatasetCollectionDescription>>
    {
        public override void Serialize(Stream stream, IEnumerable<ISmartDatasetCollectionDescription> items)
        {

            // Builds the whole tree in one expression; translated columns whose field name is an
            // empty string are left out of the file, matching the skip in Deserialize.
            XElement root = new XElement("SmartDatasetCollections",
                from item in items
                select new XElement("SmartDatasetCollection",
                    new XAttribute("Name", item.Name),
                    new XElement("SmartSchema",                        
                        new XAttribute( "SmartSchemaName", item.SmartSchemaName ),
                        new XCData(SmartSchemaSerializerToString(item.SmartSchema))),
                    new XElement("SmartDatasetCollectionProvider",
                        new XAttribute("ImplementationType", item.SmartProviderDescription.ImplementationType),
                        new XAttribute("DataKeyName", item.SmartProviderDescription.DataKeyName),
                        new XAttribute("DataAccessName", item.SmartProviderDescription.DataAccessName),
                        new XAttribute("TableName", item.SmartProviderDescription.TableName),
                        new XElement("TranslatedColumms", from translatedColumm in item.SmartProviderDescription.TranslatedColumns
                                                          where translatedColumm.Value != "" select
                                                  new XElement("TranslatedColumm", 
                                                        new XAttribute("Name", translatedColumm.Key),
                                                        new XAttribute("FieldName", translatedColumm.Value))))));
            SaveFormating(stream, root);
        }

        private string SmartSchemaSerializerToString(ISmartSchema smartSchema)
        {
            // A null schema becomes empty CDATA, which SmartSchemaDeSerializerFromString maps back
            // to null.
            if (smartSchema == null) return "";
            return SmartSchemaXmlSerializer.SerializeToString(smartSchema);
        }
        private ISmartSchema SmartSchemaDeSerializerFromString(string smartSchemaContent)
        {
            if (smartSchemaContent == "") return null;
            ISmartSchema smartSchema = SmartSchemaXmlSerializer.DeserializeFromString(smartSchemaContent);
            return smartSchema;
        }

        public override IEnumerable<ISmartDatasetCollectionDescription> Deserialize(Stream stream)
        {
            TextReader tr = new StreamReader(stream);
            XElement root = XElement.Load(tr);

            List<ISmartDatasetCollectionDescription> descriptions = new List<ISmartDatasetCollectionDescription>();
            // Matches SmartDatasetCollection elements at any depth, not just direct children of
            // the root; the descriptions are built here eagerly into a list rather than on
            // enumeration.
            foreach (XElement element in root.XPathSelectElements("//SmartDatasetCollection"))
            {
                // Name, SmartSchema and its SmartSchemaName attribute are required: if one is
                // missing, Attribute or XPathSelectElement returns null and the .Value access
                // throws. The element's Value gives the CDATA text written by Serialize.
                ISmartDatasetCollectionDescription description = new SmartDatasetCollectionDescription(
                    element.Attribute("Name").Value,
                    element.XPathSelectElement("./SmartSchema").Attribute("SmartSchemaName").Value,
                    SmartSchemaDeSerializerFromString(element.XPathSelectElement("./SmartSchema").Value)
                    );
                
                XElement SmartDatasetCollectionProvider = element.XPathSelectElement("./SmartDatasetCollectionProvider");
                // The provider element and its four attributes are likewise required.
                description.SmartProviderDescription.ImplementationType = SmartDatasetCollectionProvider.Attribute("ImplementationType").Value;
                description.SmartProviderDescription.DataKeyName = SmartDatasetCollectionProvider.Attribute("DataKeyName").Value;
                description.SmartProviderDescription.DataAccessName = SmartDatasetCollectionProvider.Attribute("DataAccessName").Value;
                description.SmartProviderDescription.TableName = SmartDatasetCollectionProvider.Attribute("TableName").Value;

                XElement translatedColumms = SmartDatasetCollectionProvider.XPathSelectElement("./TranslatedColumms");
                // Translated columns are replaced only when the TranslatedColumms element exists;
                // otherwise whatever the new description starts with is kept.
                if (translatedColumms != null)
                {
                    description.SmartProviderDescription.TranslatedColumns.Clear();
                    foreach (XElement translatedColumm in translatedColumms.XPathSelectElements("./TranslatedColumm"))
                    {
                        // Entries with an empty FieldName are skipped; a Name that appears twice
                        // is assigned twice through the indexer, so the later FieldName is the one
                        // set last.
                        if (translatedColumm.Attribute("FieldName").Value != "")
                        description.SmartProviderDescription.TranslatedColumns[translatedColumm.Attribute("Name").Value] = translatedColumm.Attribute("FieldName").Value;
                    
                    }
                }

                descriptions.Add(description);                
            }

            return descriptions;
        }
    }
}
