/*
 * Writes data view descriptions under a DataViews XML root and reads them back. Each description
 * becomes a DataView element whose attributes come from ConfigurationHelper.AddAttributes. When
 * the schema string isn't empty, a SmartSchemaXml child holds it as element text, and reading
 * takes that element's text value back into the description.
 */
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Xml.Linq;
using System.Xml.XPath;
using Minetec.SmartDataset;
using Minetec.Common;


namespace Minetec.DataLinks
{
    internal class DataViewSerializer : SerializerBase<IEnumerable<IDataViewDescription>>, ISerializer<IEnumerable<IDataViewDescription>>
    {
        private XElement CreateElement(IDataViewDescription description)
        {
            XElement xDataView = ConfigurationHelper.AddAttributes<IDataViewDescription>(new XElement("DataView"), description);
            // An empty schema string writes no child element. On reading, a missing child leaves
            // the property as CreateInstance set it.
            if (description.SmartSchemaXml != "")
            {
                XElement xSmartSchemaXml = new XElement("SmartSchemaXml");
                // Assigning Value stores the schema as escaped text rather than nested elements,
                // which is why CreateIntance below reads Value and not FirstNode markup.
                xSmartSchemaXml.Value = description.SmartSchemaXml;
                xDataView.Add(xSmartSchemaXml);
            }
            return xDataView;
        }

        public override void Serialize(Stream stream, IEnumerable<IDataViewDescription> item)
        {
            // Descriptions are turned into elements while the root is built, so the whole set is
            // in memory before it is handed to SaveFormating.
            XElement root = new XElement("DataViews", item.Select(description => CreateElement(description)));
            base.SaveFormating(stream, root);
        }

		private IDataViewDescription CreateIntance(XElement dataView)
		{
			IDataViewDescription dataViewDescription = ConfigurationHelper.CreateInstance<IDataViewDescription, DataViewDescription>(dataView);
			XElement xSmartSchemaXml = dataView.XPathSelectElement("./SmartSchemaXml");
			if (xSmartSchemaXml != null && xSmartSchemaXml.FirstNode != null)
				dataViewDescription.SmartSchemaXml = xSmartSchemaXml.Value.ToString();
			return dataViewDescription;
		}

        public override IEnumerable<IDataViewDescription> Deserialize(Stream stream)
        {
            TextReader textReader = new StreamReader(stream);
            XElement xml = XElement.Load(textReader);
            return (from dataView in xml.XPathSelectElements("//DataView")
                    where ConfigurationHelper.AsAttributeNames<IDataViewDescription>(dataView)
                    select CreateIntance(dataView));
        }

        
    }

}
