/*
 * Resolves rows linked between a master data view and a slave data view. Both views are fetched by
 * name from the data view manager on every call, so nothing about the rows is held between calls.
 * Slave rows for one master key come from one of two places: for MasterBunch links, a LinkQuery
 * predicate that is compiled once per name and query and kept in a static cache shared by all
 * instances; for other links, the description's key pairs. When no slave view name is set, the
 * master view also serves as the slave source, and single-row lookups fall back to the view's
 * default row.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Dynamic;
using System.Linq.Expressions;
using Minetec.Common.Services;
using Minetec.SmartDataset;

namespace Minetec.DataLinks
{
	internal class DataLink : IDataLink
	{
		#region Field
		IDataLinkDescription _DataLinkDescription = null;
		/// <summary>
		/// Keyed by Name + "-" + LinkQuery, e.g. "Orders" and "S.Key == M.Key" give "Orders-S.Key
		/// == M.Key", so two links share a compiled predicate only when both name and query match.
		/// </summary>
		static Dictionary<string, DelegateItem> _DelegaterCach = new Dictionary<string,DelegateItem>();
		static object _DelegateCachLock = new object();

		/// <summary>
		/// Holds the runtime types built from the master and slave columns and the predicate
		/// compiled over them, taking (S, M) and returning bool.
		/// </summary>
		class DelegateItem
		{
			#region Method
			public Type TypeM { set; get; }
			public Type TypeS { set; get; }
			public Delegate Ec { set; get; }
			#endregion
		}
		#endregion

		#region Construction
		public DataLink(IDataLinkDescription dataLinkDescription)
		{
			_DataLinkDescription = dataLinkDescription;
		}
		#endregion

		#region Method
		#region Master
		public string Name
		{
			get { return _DataLinkDescription.Name; }
		}

		public string MasterViewName
		{
			get { return _DataLinkDescription.MasterViewName; }
		}

		public string SlaveViewName
		{
			get { return _DataLinkDescription.SlaveViewName; }
		}

		/// <summary>
		/// Resolves the view through the service manager each time, so every call returns the
		/// view's current rows.
		/// </summary>
		public IEnumerable<ISmartDataset> GetMasterRows()
		{
			return ServicesManager.Services.GetService<IDataViewManager>().GetDataView(MasterViewName).Rows;
		}

		public IEnumerable<ISmartDataset> GetMasterRows(string FieldName, string filterValue)
		{
			return GetMasterRows().Where(smartDataset => smartDataset[FieldName].ToString == filterValue);
		}

		/// <summary>
		/// Returns the first row whose "Key" matches, or the master view's default row when none
		/// does.
		/// </summary>
		public ISmartDataset GetMasterRow(string masterKey)
		{
			var rows = GetMasterRows().Where(smartDataset => smartDataset["Key"].ToString == masterKey);
			if (rows.Any())
				return rows.First();
			return MasterDefault;
		}
		#endregion

		#region Slave
		public IEnumerable<ISmartDataset> GetSlaveRows()
		{
			// An empty slave view name makes the link point back into the master view.
			if (string.IsNullOrEmpty(SlaveViewName))
				return GetMasterRows();
			return ServicesManager.Services.GetService<IDataViewManager>().GetDataView(SlaveViewName).Rows;
		}

		public IEnumerable<ISmartDataset> GetUsingSlaveRows()
		{
			// Gathers the distinct slave keys across all pairs, whatever their master, and keeps
			// the slave rows whose "Key" is among them.
			var columns = _DataLinkDescription.DataLinkPairs.Select(dataLinkPair=>dataLinkPair.SlaveKey).Distinct();
			var rows = GetSlaveRows().Where(smartDataset => columns.Contains(smartDataset["Key"].ToString));
			return rows;
		}

		public ISmartDataset GetSlaveRow(string slaveKey)
		{
			var rows = GetSlaveRows().Where(smartDataset => smartDataset["Key"].ToString == slaveKey);
			if (rows.Any())
				return rows.First();
			// When no slave view is set, the rows came from the master view, and SlaveDefault
			// would be null, so the master default is returned instead.
			if (string.IsNullOrEmpty(SlaveViewName))
				return MasterDefault;
			return SlaveDefault;
		}
		#endregion

		#region 根据母行获取子行
		/// <summary>
		/// Chooses the slave rows linked to one master key, by the compiled LinkQuery for
		/// MasterBunch links or by the key pairs otherwise.
		/// </summary>
		public IEnumerable<ISmartDataset> GetSlaveRows(string masterKey)
		{
			IEnumerable<ISmartDataset> enumerable;
			var delegateCachKey = _DataLinkDescription.Name + "-" + _DataLinkDescription.LinkQuery;
			if (_DataLinkDescription.LinkType == DataLinkType.MasterBunch)
			{
				// An empty query links every slave row to every master.
				if (_DataLinkDescription.LinkQuery == "")
					return GetSlaveRows();
				DelegateItem delegateItem;
                //存储字典中查询DelegateItem
				lock (_DelegateCachLock)
				if (_DelegaterCach.ContainsKey(delegateCachKey))
					delegateItem = _DelegaterCach[delegateCachKey];
				else
				{
					object objectLock;
					System.Threading.Monitor.Enter(objectLock=_DelegateCachLock);
					try
					{
						if (!_DelegaterCach.ContainsKey(delegateCachKey))
						{
							// On a cache miss, builds types from both column sets and parses
							// LinkQuery as a lambda with parameters S (slave) then M (master),
							// returning bool.
							delegateItem = new DelegateItem { TypeM = DynamicHelper.GetDynamicType(MasterColumns), TypeS = DynamicHelper.GetDynamicType(SlaveColumns) };
							var sParam = Expression.Parameter(delegateItem.TypeS, "S");
							var mParam = Expression.Parameter(delegateItem.TypeM, "M");
							var expression = System.Linq.Dynamic.DynamicExpression.ParseLambda(new[] { sParam, mParam }, typeof(bool), _DataLinkDescription.LinkQuery);
							delegateItem.Ec = expression.Compile();
							_DelegaterCach[delegateCachKey] = delegateItem;
						}
						else
							delegateItem = _DelegaterCach[delegateCachKey];
					}
					finally
					{
						System.Threading.Monitor.Exit(objectLock);
					}
				}
				// The master row is converted once; an unknown master key is evaluated against the
				// master default row.
				var objectM = DynamicHelper.CreateInstance(delegateItem.TypeM, GetMasterRow(masterKey));
				var newRows = GetSlaveRows()
					.Select(row => DynamicHelper.CreateInstance(delegateItem.TypeS, row))
					.Where(o => (Boolean)delegateItem.Ec.DynamicInvoke(o, objectM));
				// Joins back on "Key" so callers get the original datasets rather than the dynamic
				// copies; the result stays deferred until enumerated.
				var rows = GetSlaveRows()
					.Join(newRows, smartDataset => smartDataset["Key"].ToString, slave => delegateItem.TypeS.GetProperty("Key").GetValue(slave, null).ToString(), (smartDataset, slave) => smartDataset);
				enumerable = rows;
			}
			else
			{
				// Slave keys paired with this master key in the description.
				var slaveKeys = _DataLinkDescription.DataLinkPairs.GetSlaveKeys(masterKey);
				enumerable = GetSlaveRows().Where(smartDataset => slaveKeys.Contains(smartDataset["Key"].ToString));
			}
			return enumerable;
		}
		#endregion

		public ISmartDataset GetSlaveRow(string masterKey, string slaveKey)
		{
			var rows = GetSlaveRows(masterKey).Where(smartDataset => smartDataset["Key"].ToString == slaveKey);
			if (rows.Any())
				return rows.First();
			// Null when no slave view is set, because SlaveDefault returns null then.
			return SlaveDefault;
		}

		public void Clear()
		{
		}

		public Boolean MasterContainColumn(String columnName)
		{
			return ServicesManager.Services.GetService<IDataViewManager>().GetDataView(MasterViewName).ColumnContains(columnName);

		}

		/// <summary>
		/// Returns false without a slave view, even though GetSlaveRows then reads the master view.
		/// </summary>
		public Boolean SlaveContainColumn(String columnName)
		{
			if (String.IsNullOrEmpty(SlaveViewName))
				return false;
			return ServicesManager.Services.GetService<IDataViewManager>().GetDataView(SlaveViewName).ColumnContains(columnName);
		}

		#endregion

		#region Property
		public IEnumerable<ISmartDataType> MasterColumns
		{
			get { return ServicesManager.Services.GetService<IDataViewManager>().GetDataView(MasterViewName).Columns; }
		}

		public IEnumerable<ISmartDataType> SlaveColumns
		{
			get { return ServicesManager.Services.GetService<IDataViewManager>().GetDataView(SlaveViewName).Columns; }
		}

		public ISmartDataset MasterDefault
		{
			get { return ServicesManager.Services.GetService<IDataViewManager>().GetDataView(MasterViewName).Default; }
		}

		public ISmartDataset SlaveDefault
		{
			get
			{
				if (String.IsNullOrEmpty(SlaveViewName))
					return null;
				return ServicesManager.Services.GetService<IDataViewManager>().GetDataView(SlaveViewName).Default;
			}
		}

		public ISmartSchema MasterSchema
		{
			get { return ServicesManager.Services.GetService<IDataViewManager>().GetDataView(MasterViewName).Schema; }
		}

		public ISmartSchema SlaveSchema
		{
			get { return ServicesManager.Services.GetService<IDataViewManager>().GetDataView(SlaveViewName).Schema; }
		}
		#endregion
	}
}
