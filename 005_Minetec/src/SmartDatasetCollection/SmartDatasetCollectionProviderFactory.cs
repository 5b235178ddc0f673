/*
 * Creates collection providers and blank provider descriptions. It builds either an in-memory
 * provider from a schema and key name, or a table provider that also takes a data access name,
 * table name and column translations, all passed through unchanged.
 */
using System.Collections.Generic;
using Minetec.SmartDataset;

namespace Minetec.SmartDatasetCollection
{
	internal class SmartDatasetCollectionProviderFactory: ISmartDatasetCollectionProviderFactory
	{
		public ISmartDatasetCollectionProvider CreateInstanceOfProviderMemory(ISmartSchema smartSchema, string DataKeyName)
		{
			return new SmartDatasetCollectionProviderMemory(smartSchema, DataKeyName);
		}

		public ISmartDatasetCollectionProvider CreateInstanceOfProviderTable(ISmartSchema smartSchema, string DataKeyName, string dataAccessName, string tableName, Dictionary<string, string> translatedColumns)
		{
			return new SmartDatasetCollectionProviderTable(smartSchema, DataKeyName, dataAccessName, tableName, translatedColumns);
		}



		public ISmartDatasetCollectionProviderDescription CreateDescription()
		{
			return new SmartDatasetCollectionProviderDescription();
		}

	}
}
