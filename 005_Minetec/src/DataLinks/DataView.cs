/*
 * Exposes one configured data view as a schema, row datasets, column metadata and a blank default
 * row. The schema comes from XML stored in the description or from the ISmartDatasetAdapter
 * service, with a fixed fallback layout. Rows are then fetched through the same adapter using that
 * schema. Both are cached lazily under a lock on the description object, and Update drops both
 * caches.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

using Minetec.Common;
using Minetec.Common.Services;
using Minetec.DataAccess;
using Minetec.SmartDataset;




namespace Minetec.DataLinks
{
    internal class DataView : IDataView
    {
		private IDataViewDescription _DataViewDescription = null;
		private ISmartSchema _Schema = null;
		private ISmartDataset _InternalSmartDataset = null;
		private bool _TrimEnabled = false;

		public DataView(IDataViewDescription dataViewDescription)
		{
			_DataViewDescription = dataViewDescription;
		}

        public string Name { get { return _DataViewDescription.Name; } }

		public ISmartSchema Schema
		{
			get
			{
				// Double-checked locking: the outer test skips the lock once the schema is built,
				// and the inner test stops a second waiting thread from building it again.
				if (_Schema == null)
				{
					lock (_DataViewDescription)
					{
						if (_Schema == null)
						{
							// Any non-empty SmartSchemaXml is parsed as the schema; only an empty
							// string falls through to the adapter.
							if (_DataViewDescription.SmartSchemaXml != "")
							{
								_Schema = SmartSchemaXmlSerializer.Deserialize(new MemoryStream(System.Text.Encoding.Default.GetBytes(_DataViewDescription.SmartSchemaXml)));
							}
							else
							{
                                _Schema = ServicesManager.Services.GetService<ISmartDatasetAdapter>().GetSchema(_DataViewDescription.DataAccessName, _DataViewDescription.Query, "DataView", "Rows", "Row");
								// Fallback when the adapter returns no schema: a DataView root
								// whose Rows type holds a list of Row, where Row has four string
								// fields, Key, Value, Text and ShortText.
								if (_Schema == null)
								{
                                    _Schema = SmartSchemaFactory.CreateInstance("DataView");
                                    ISmartDataComplexType rows = _Schema.Add("Rows");
                                    rows.Add("Row", SDType.List);
                                    ISmartDataComplexType row = _Schema.Add("Row");
                                    row.Add("Key", SDType.String);
                                    row.Add("Value", SDType.String);
                                    row.Add("Text", SDType.String);
                                    row.Add("ShortText", SDType.String);

								}
							}
						}
					}
				}
				return _Schema;
			}
		}

		private ISmartDataset InternalSmartDataset
		{
			get
			{
				// With TypeCache None the cached dataset is ignored and rebuilt on every read, so
				// each Rows or ColumnContains call queries the data source again.
				if (_InternalSmartDataset == null || _DataViewDescription.TypeCache == DataViewTypeCache.None)
				{
					lock (_DataViewDescription)
					{
						if (_InternalSmartDataset == null || _DataViewDescription.TypeCache == DataViewTypeCache.None)
						{
							// Schema takes the same lock inside this one; Monitor locks are
							// re-entrant, so the nesting does not deadlock.
							ISmartDataComplexType header = Schema.GetHeader();
							if (header.Any())
							{
                                _InternalSmartDataset = ServicesManager.Services.GetService<ISmartDatasetAdapter>().GetSmartDataset(_DataViewDescription.DataAccessName, _DataViewDescription.Query, header.Name, (Schema[(header.Name)]).First().Name , Schema, _DataViewDescription.TrimEnabled);
							}
							else
							{
                                _InternalSmartDataset = ServicesManager.Services.GetService<ISmartDatasetAdapter>().GetSmartDataset(_DataViewDescription.DataAccessName, _DataViewDescription.Query, _DataViewDescription.TrimEnabled);
							}
						}
					}
				}
				return _InternalSmartDataset;
			}
		}


		public System.Collections.Generic.IEnumerable<ISmartDataType> Columns
		{
			get
			{
				ISmartDataComplexType header = Schema.GetHeader();
				if (header.Any())
				{
					// Columns are the members of the type named after the header's first member.
					// The result is null, not an empty sequence, when the header has none.
					return Schema[(header.First().Name)];
				}
				return null;
			}
		}

		public System.Collections.Generic.IEnumerable<ISmartDataset> Rows
		{
			get
			{
				return InternalSmartDataset.Childs;
			}
		}

		public bool ColumnContains(string columnName)
		{
			ISmartDataComplexType header = Schema.GetHeader();
			if (header.Any())
			{
				// Reads the loaded dataset's schema, so calling this forces the dataset to be
				// fetched.
				return InternalSmartDataset.Schema[(header.First().Name)].Contains(columnName);
			}
			return false;
		}

		public ISmartDataset Default
		{
			get
			{
				ISmartDataComplexType header = Schema.GetHeader();
				if (header.Any())
					return SmartDatasetFactory.CreateInstance(header.First().Name, Schema);
				return SmartDatasetFactory.CreateInstance("Row", Schema);
			}
		}

		public void Update()
		{
			lock (_DataViewDescription)
			{
				_Schema = null;
				_InternalSmartDataset = null;
			}
		}

		public bool TrimEnabled
		{
			// This flag is only stored here; the dataset fetches above pass the description's
			// TrimEnabled instead.
			get	{	return _TrimEnabled;	}	
			set	{	_TrimEnabled = value;	}	
		}

	}
}
