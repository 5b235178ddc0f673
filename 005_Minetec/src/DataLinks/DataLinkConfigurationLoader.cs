/*
 * Reads an XML stream and turns each DataLink element, at any depth, that
 * ConfigurationHelper.AsAttributeNames accepts into a link description built by
 * DataLinkSerializer.CreateDataLink.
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
	internal class DataLinkConfigurationLoader : ConfigurationLoaderBase<System.Collections.Generic.IEnumerable<IDataLinkDescription>>, IConfigurationLoader<System.Collections.Generic.IEnumerable<IDataLinkDescription>>
	{
        public override System.Collections.Generic.IEnumerable<IDataLinkDescription> LoadStream(Stream stream)
		{
			using (TextReader textReader = new StreamReader(stream))
			{
				XElement xml = XElement.Load(textReader);
				// The document is fully loaded before the reader is disposed. The query itself is
				// deferred, so each enumeration of the result builds new description objects.
				return (from xDataLink in xml.XPathSelectElements("//DataLink")
						where ConfigurationHelper.AsAttributeNames<IDataLinkDescription>(xDataLink)
						select DataLinkSerializer.CreateDataLink(xDataLink));
			}
		}
    }
}
