/*
 * Adapts the shared data-access base to ODBC by passing OdbcDataAdapter as the adapter type to the
 * base class's generic dataset and adapter methods, and by supplying OdbcCommandBuilder instances
 * for adapters. It also turns one schema row describing a column into an IColumnInfos.
 * CreateColumnInfo copies the row's catalog, type, size and nullability fields, then calls
 * GetDataType. GetDataType searches the inherited DataTypesInfoWithKeyByName collection, using the
 * native type id and the ADO-style column flag bits, to find the closest provider type.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.Odbc;
using System.Linq;
using Minetec.Common;

namespace Minetec.DataAccess
{
    /// <summary>
    /// Base class for ODBC Database access
    /// </summary>
    /// <remarks>
    /// Used by :
    /// <blockquote>
    /// System.Data.Odbc.OdbcConnection
    /// System.Data.Odbc.OdbcDataAdapter
    /// System.Data.Odbc.OdbcCommandBuilder
    /// </blockquote>
    /// </remarks>    
    internal abstract class DataAccessODBCBase : DataAccessBase
    {
        #region Constants

        // ADO FieldAttributeEnum 
        private const int adFldMayDefer = 0X00000002;
        private const int adFldUpdatable = 0X00000004;
        private const int adFldUnknownUpdatable = 0X00000008;
        /// <summary>
        /// Bit values tested against the COLUMN_FLAGS integer; a flag is set when masking with it
        /// returns the flag itself, e.g. 0x90 has both adFldFixed and adFldLong.
        /// </summary>
        private const int adFldFixed = 0X00000010;
        private const int adFldIsNullable = 0X00000020;
        private const int adFldMayBeNull = 0X00000040;
        private const int adFldLong = 0X00000080;
        private const int adFldRowID = 0X00000100;
        private const int adFldRowVersion = 0X00000200;
        private const int adFldCacheDeferred = 0X00001000;
        private const int adFldIsChapter = 0X00002000;
        private const int adFldNegativeScale = 0X00004000;
        private const int adFldKeyColumn = 0X00008000;
        private const int adFldIsRowURL = 0X00010000;
        private const int adFldIsDefaultStream = 0X00020000;
        private const int adFldIsCollection = 0X00040000;
        private const int adFldUnspecified = -1;

        #endregion

        #region Constructors


        /// <summary>
        /// Initializes a new instance of the <see cref="DataAccessODBCBase"/> class.
        /// </summary>
        /// <param name="dataAccessDescription">The data access description.</param>
        public DataAccessODBCBase(IDataAccessDescription dataAccessDescription)
            : base(dataAccessDescription)
        {
        }

        #endregion
        #region Methods

        #region DataSet Methods

        /// <summary>
        /// Gests the dataset.
        /// </summary>
        /// <param name="query">The query.</param>
        /// <param name="readOnly">if set to <c>true</c> [read only].</param>
        /// <returns></returns>
        public override DataSet GetDataset(string query, bool readOnly)
        {
            // Read-only and parameterised loading are both delegated to the generic base
            // overloads, with only the ODBC adapter type fixed here.
            return this.GetDataset<OdbcDataAdapter>(query, readOnly);
        }

        /// <summary>
        /// Gests the dataset.
        /// </summary>
        /// <param name="query">The query.</param>
        /// <param name="parameters">The parameters.</param>
        /// <returns></returns>
        public override DataSet GetDataset(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            return this.GetDataset<OdbcDataAdapter>(query, parameters);
        }

        /// <summary>
        /// Gets the data set data adapter.
        /// </summary>
        /// <param name="query">The query.</param>
        /// <param name="parameters">The parameters.</param>
        /// <returns></returns>
        public override IDataSetDbDataAdapter GetDataSetDataAdapter(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            var ddda = this.GetDataSetDataAdapter<OdbcDataAdapter>(query, parameters);                        
            // Constructing an OdbcCommandBuilder on the adapter ties the builder to it, so the
            // adapter can generate insert, update and delete commands from its select command.
            OdbcCommandBuilder odbcCommandBuilder = new OdbcCommandBuilder((OdbcDataAdapter)ddda.DbDataAdapter);
            return ddda;
        }
        public override DbCommandBuilder GetCommandBuilder(IDbDataAdapter dbDataAdapter) 
        {
            // The cast throws InvalidCastException if the adapter is not an OdbcDataAdapter.
            return new OdbcCommandBuilder((OdbcDataAdapter)dbDataAdapter);
        }
        #endregion

        /// <summary>
        /// Gets the type of the data.
        /// </summary>
        /// <param name="TypeId">The type id.</param>
        /// <param name="ColumnSize">Size of the column.</param>
        /// <param name="ColumnFlag">The column flag.</param>
        /// <returns></returns>
        public override IDataType GetDataType(string TypeId, long ColumnSize, int ColumnFlag)
        {
            // Flags are reduced to booleans so they can be compared with the matching properties
            // of each candidate type.
            var columInfo = new { Type = TypeId, IsFixedLength = (ColumnFlag & adFldFixed) == adFldFixed, IsLong = (ColumnFlag & adFldLong) == adFldLong, IsKey = (ColumnFlag & adFldKeyColumn) == adFldKeyColumn };
            // Matching is by string, so TypeId must equal the ToString form of a catalogue entry's
            // NativeDataType.
            var types = from kvp in DataTypesInfoWithKeyByName where kvp.Value.NativeDataType.ToString() == columInfo.Type select kvp.Value;
            if (types.Any())
            {
                // With a single candidate no disambiguation is needed and it is returned directly.
                if (types.Count() > 1)
                {
                    // Candidates must agree on the long and fixed-length flags and be at least as
                    // wide as the requested size.
                    var matchSize = from dt in types where dt.IsLong == columInfo.IsLong && dt.IsFixedLength == columInfo.IsFixedLength && dt.ColumnSize >= ColumnSize select dt;                    
                    var types2 = matchSize.OrderBy(dt => dt.ColumnSize);                    
                    if (types2.Any())
                    {
                        
                        // For example, candidates of width 255 and 8000 with ColumnSize 100 give
                        // 255, the smallest that fits; with ColumnSize 0 (size unknown) the
                        // widest, 8000, is chosen.
                        if (ColumnSize > 0)
                            return types2.First();
                        else return types2.Last();
                    }
                }
                // Reached when only one type matches or no candidate passes the size and flag
                // filter; the first match by native type is used as a fallback.
                return types.First();
            }
            else return null;
        }
        
        /// <summary>
        /// Creates the column info.
        /// </summary>
        /// <param name="tableInfos">The table infos.</param>
        /// <param name="rowSchema">The row schema.</param>
        /// <returns></returns>
        public override IColumnInfos CreateColumnInfo(ITableInfos tableInfos, DataRow rowSchema)
        {

            // The column name is read before the null check and passed to the ColumnInfos
            // constructor together with the row.
            var cname = DataAccessHelper.TryGetValueStringData(rowSchema, "COLUMN_NAME");
            IColumnInfos cI = new ColumnInfos(tableInfos, cname, rowSchema);
            // A null row gives a ColumnInfos whose type, size and nullability fields are left
            // unset.
            if (rowSchema != null)
            {
                // The DataRow indexer throws ArgumentException if any of these schema columns is
                // absent; only COLUMN_DEFAULT, IS_NULLABLE and COLUMN_FLAGS are read through the
                // TryGetValue helpers.
                cI.Type = rowSchema["DATA_TYPE"].ToString();
                cI.Catalog = rowSchema["TABLE_CATALOG"].ToString();
                cI.Schema = rowSchema["TABLE_SCHEMA"].ToString();
                cI.TableName = rowSchema["TABLE_NAME"].ToString();
                // Numeric fields go through ValInteger on their string form, so DBNull values are
                // converted from an empty string.
                cI.Length = (long)FunctionHelper.ValInteger(rowSchema["CHARACTER_MAXIMUM_LENGTH"].ToString());
                cI.Precision = FunctionHelper.ValInteger(rowSchema["NUMERIC_PRECISION"].ToString());
                cI.Scale = FunctionHelper.ValInteger(rowSchema["NUMERIC_SCALE"].ToString());
                cI.TypeDBName = cI.Type;
                cI.DefaultValue = DataAccessHelper.TryGetValueStringData(rowSchema, "COLUMN_DEFAULT");


                object NullableColumn = DataAccessHelper.TryGetValueData(rowSchema, "IS_NULLABLE");
                // Drivers report IS_NULLABLE as a bool, an int (non-zero means nullable) or a
                // string ("YES" or "OUI"); other types, null and DBNull leave Nullable unchanged.
                if (NullableColumn != null && NullableColumn != DBNull.Value)
                {
                    if (NullableColumn.GetType() == false.GetType())
                        cI.Nullable = (bool)NullableColumn;
                    else if (NullableColumn.GetType() == 1.GetType()) // Integer
                        cI.Nullable = !(int.Parse(NullableColumn.ToString()) == 0);
                    else if (NullableColumn.GetType() == "".GetType()) //String
                        cI.Nullable = NullableColumn.ToString() == "YES" || NullableColumn.ToString() == "OUI";
                };


                // TypeDBName is set back to the raw type id before the lookup, so it keeps that id
                // whenever no catalogue entry matches.
                cI.TypeDBName = cI.Type;
                // The flags give GetDataType the fixed-length and long bits needed to choose
                // between types that share one native id.
                int ColumnFlag = DataAccessHelper.TryGetValueIntegerData(rowSchema, "COLUMN_FLAGS");
                cI.DataTypeInfo = this.GetDataType(cI.TypeDBName, cI.Length, ColumnFlag);
                if (cI.DataTypeInfo != null)
                    cI.TypeDBName = cI.DataTypeInfo.TypeName; // ex: NUMERIC -> money
            }
            // The column info is returned even when no data type was resolved, in which case
            // DataTypeInfo is null.
            return cI;
        }
        #endregion
    }
}
