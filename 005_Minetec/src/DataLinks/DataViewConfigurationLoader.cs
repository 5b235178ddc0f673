/*
 * Loads data view descriptions from an XML stream. Each DataView element at any depth that
 * ConfigurationHelper.AsAttributeNames accepts is built by ConfigurationHelper.CreateInstance and
 * then given the content of its SmartSchemaXml child.
 */
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Xml.XPath;
using System.Xml.Linq;
using Minetec.SmartDataset;
using Minetec.Common;

namespace Minetec.DataLinks
{
    internal class DataViewConfigurationLoader: ConfigurationLoaderBase<IEnumerable<IDataViewDescription>>, IConfigurationLoader<IEnumerable<IDataViewDescription>>
    {

        private IDataViewDescription CreateIntance(XElement dataView)
        {
            IDataViewDescription dataViewDescription = ConfigurationHelper.CreateInstance<IDataViewDescription, DataViewDescription>(dataView);
            XElement xSmartSchemaXml = dataView.XPathSelectElement("./SmartSchemaXml");
            // Only the first child node is kept, as its XML text, so an element nested inside
            // SmartSchemaXml is captured as markup. A missing or empty element leaves
            // SmartSchemaXml as CreateInstance set it.
            if (xSmartSchemaXml != null && xSmartSchemaXml.FirstNode != null)
                dataViewDescription.SmartSchemaXml = xSmartSchemaXml.FirstNode.ToString();
            return dataViewDescription;
        }

        public override IEnumerable<IDataViewDescription> LoadStream(Stream stream)
        {
            TextReader textReader = new StreamReader(stream);
            XElement xml = XElement.Load(textReader);
            return (from dataView in xml.XPathSelectElements("//DataView")
                    where ConfigurationHelper.AsAttributeNames<IDataViewDescription>(dataView)
                    select CreateIntance(dataView));

        }

    }
}
