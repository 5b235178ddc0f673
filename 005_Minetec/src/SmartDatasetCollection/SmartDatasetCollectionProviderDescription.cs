/*
 * Describes how a collection provider is built: its type name, key name, data access name, table
 * name, schema and column translations. Every property setter calls OnChange, which first drops
 * translated columns whose keys are not member names in the schema's header and then raises
 * Changed. Clone copies the settings into a new description that has its own translation
 * dictionary.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Minetec.SmartDataset;
using Minetec.Common;

namespace Minetec.SmartDatasetCollection
{
	internal class SmartDatasetCollectionProviderDescription: ISmartDatasetCollectionProviderDescription
	{
		private string _ImplementationType = "Minetec.SmartDatasetCollection.SmartDatasetCollectionProviderMemory";
		private string _DataKeyName = "";
		private string _DataAccessName = "";
		private string _TableName = "";
		private ISmartSchema _Schema = null;
		private Dictionary<string, string> _TranslatedColumns = new Dictionary<string, string>();


		public SmartDatasetCollectionProviderDescription()
		{
			_Schema = null;
		}


		public string ImplementationType
		{
			get { return _ImplementationType; }
			set
			{
				_ImplementationType = value;
				OnChange();
			}
		}

		public string DataKeyName
		{
			get { return _DataKeyName; }
			set
			{
				_DataKeyName = value;
				OnChange();
			}
		}


		public string DataAccessName
		{
			get { return _DataAccessName; }
			set
			{
				_DataAccessName = value;
				OnChange();
			}
		}

		public string TableName
		{
			get { return _TableName; }
			set
			{
				_TableName = value;
				OnChange();
			}
		}

		public ISmartSchema SmartSchema
		{
			get { return _Schema; }
			set
			{
				_Schema = value;
				OnChange();
			}
		}

		public Dictionary<string, string> TranslatedColumns
		{
			get { return _TranslatedColumns; }
			set
			{
				_TranslatedColumns = value;
				OnChange();
			}
		}

		public ISmartDatasetCollectionProviderDescription Clone()
		{

			// The initializer writes private fields directly, so no OnChange runs for them. The
			// schema object is shared with the original, not copied.
			ISmartDatasetCollectionProviderDescription smartDatasetCollectionProviderDescription = new SmartDatasetCollectionProviderDescription
			{
				_DataKeyName = _DataKeyName,
				_DataAccessName = _DataAccessName,
				_ImplementationType = _ImplementationType,
				_TableName = _TableName,
				_Schema = SmartSchema
			};
			smartDatasetCollectionProviderDescription.TranslatedColumns = new Dictionary<string, string>();
			foreach (KeyValuePair<string, string> keyValuePair in _TranslatedColumns)
			{
				// Entries go straight into the dictionary and bypass the setter, so they are
				// copied with no pruning and no Changed event.
				smartDatasetCollectionProviderDescription.TranslatedColumns[keyValuePair.Key] = keyValuePair.Value;
			}
			return smartDatasetCollectionProviderDescription;
		}

		private void CheckTranslatedColumns()
		{
			// Nothing is pruned while the schema or the dictionary is null.
			if (_Schema != null && _TranslatedColumns != null)
			{
				Dictionary<string, ISmartDataType> d = _Schema.GetHeader().ToDictionary(x => x.Name);
				// Walks indexes from last to first and removes by key, which avoids changing the
				// dictionary while a foreach enumerates it. For example, header members Id and
				// Name with translations for Name and Code leave only Name.
				for (int i = _TranslatedColumns.Count - 1; i >= 0; i--)
				{
					KeyValuePair<string, string> keyValuePair = _TranslatedColumns.ElementAt(i);
					if (!d.ContainsKey(keyValuePair.Key))
						_TranslatedColumns.Remove(keyValuePair.Key);
				}
			}

		}

		public event EventHandler Changed;

		private void OnChange()
		{
			CheckTranslatedColumns();
			if (Changed != null)
				Changed(this, EventArgs.Empty);
		}




	}
}
