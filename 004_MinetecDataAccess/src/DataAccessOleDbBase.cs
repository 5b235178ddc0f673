/*
 * Implements the OLE DB side of the data-access layer. Queries run through an OleDbDataAdapter on
 * the shared connection, or inside the open transaction when there is one. ADO native type ids and
 * column flag bits are matched to registered data types. Schema reads (tables, indexes,
 * procedures, views) go through OleDbConnection.GetSchema. Every schema and DataSet method calls
 * Connect() first so that _Connection is open. Derived classes supply only the provider-specific
 * connection string and may narrow schema queries.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.OleDb;
using System.Linq;

namespace Minetec.DataAccess
{
    internal abstract class DataAccessOleDbBase : DataAccessBase, IDataAccess, IDataAccessAdmin
    {
        // Define constants only used in a OLEDB DB environment and found in ADOX.cat

        #region Constants


        // from ADO/ADOX
        #region Column Flag Constants...
        //--- from ADOX ---
        private const int adFldCacheDeferred = 0x1000;
        /// <summary>
        /// Each constant is a single-bit mask tested against the ColumnFlag bit field with &amp;,
        /// except adFldUnspecified, which is -1; GetDataType reads adFldFixed, adFldLong and
        /// adFldKeyColumn.
        /// </summary>
        private const int adFldFixed = 0x10;
        private const int adFldIsChapter = 0x2000;
        private const int adFldIsCollection = 0x40000;
        private const int adFldKeyColumn = 0x8000;
        private const int adFldIsDefaultStream = 0x20000;
        private const int adFldIsNullable = 0x20;
        private const int adFldIsRowURL = 0x10000;
        private const int adFldLong = 0x80;
        private const int adFldMayBeNull = 0x40;
        private const int adFldMayDefer = 0x2;
        private const int adFldNegativeScale = 0x4000;
        private const int adFldRowID = 0x100;
        private const int adFldRowVersion = 0x200;
        private const int adFldUnknownUpdatable = 0x8;
        private const int adFldUnspecified = -1;
        private const int adFldUpdatable = 0x4;
        #endregion

        #endregion
        public DataAccessOleDbBase( IDataAccessDescription dataAccessDescription ):base(dataAccessDescription ){}

        #region abstract methods implementation
        #region DataSet retreiver implementation
        /// <summary>
        /// Returns the filled DataSet together with the adapter that produced it, so the caller can
        /// push edits back through that same adapter later.
        /// </summary>
        public override IDataSetDbDataAdapter GetDataSetDataAdapter( string query )
        {
            Connect();
            string request = query;
            IDbCommand cmd = this.Connection.CreateCommand();
            cmd.CommandText = request;

            // When a transaction is pending, an OleDbCommand must carry it or execution throws
            // InvalidOperationException; the command already belongs to this.Connection because
            // CreateCommand was used.
            if ( FlagTransaction > 0 )
                cmd.Transaction = Transaction;
            else
                cmd.Connection = Connection;

            // The cast assumes Connection is an OleDbConnection, so CreateCommand yields an
            // OleDbCommand.
            IDbDataAdapter da = new OleDbDataAdapter( (OleDbCommand)cmd );
            // Fill is given the DataSet name as the table name, so the single result table is also
            // called "DefaultDataSet".
            DataSet dataSet = new DataSet( "DefaultDataSet" );

            (( OleDbDataAdapter )da).Fill( dataSet, dataSet.DataSetName );
            return new DataSetDbDataAdapter( dataSet, da );
        }

        public override DataSet GetDataset( string query, bool readOnly )
        {
            // Delegates to the generic base helper, fixing the adapter type to OleDbDataAdapter.
            return GetDataset<OleDbDataAdapter>( query,readOnly );
        }

        public override DataSet GetDataset( string query, IEnumerable<IDataAccessParameter> parameters )
        {
            return GetDataset<OleDbDataAdapter>( query, parameters);
        }

        public override IDataSetDbDataAdapter GetDataSetDataAdapter( string query, IEnumerable<IDataAccessParameter> parameters )
        {
            IDataSetDbDataAdapter dataSetDbDataAdapter = GetDataSetDataAdapter<OleDbDataAdapter>( query,parameters );
            // Constructing the builder attaches it to the adapter, which lets Update generate
            // insert, update and delete commands from the select query; the local variable itself
            // is never read again.
            OleDbCommandBuilder commandBuilder = new OleDbCommandBuilder( ( OleDbDataAdapter )dataSetDbDataAdapter.DbDataAdapter );
            return dataSetDbDataAdapter;
        }

        #endregion
        public override DbCommandBuilder GetCommandBuilder( IDbDataAdapter dbDataAdapter )
        {
            return new OleDbCommandBuilder( (OleDbDataAdapter)dbDataAdapter );
        }

        #region Return a DataType object from ADOX native SType, size, and flags
        /// <summary>
        /// Get the best DataType corresponding to the given native, ADO datatype, the size of the data and the flags used as constraints for this type of data
        /// </summary>
        /// <param name="TypeId"></param>
        /// <param name="ColumnSize"></param>
        /// <param name="ColumnFlag"></param>
        /// <returns></returns>
        public override IDataType GetDataType( string TypeId, long ColumnSize, int ColumnFlag )
        {
            // Decodes the flag bits; for example, ColumnFlag 0x90 gives IsFixedLength true (0x10
            // set), IsLong true (0x80 set) and IsKeyColumn false.
            var columInfo = new { Type = TypeId, IsFixedLength = ( ColumnFlag & adFldFixed ) == adFldFixed, IsLong = ( ColumnFlag & adFldLong ) == adFldLong, IsKeyColumn = ( ColumnFlag &adFldKeyColumn )== adFldKeyColumn  };
            // Candidates are all registered types whose native type id, as text, equals TypeId;
            // the query is lazy and is re-run by each Any, Count and First below.
            var dataTypes = DataTypesInfoWithKeyByName.Where( p => p.Value.NativeDataType.ToString() == columInfo.Type ).Select( p => p.Value );
            
            if ( dataTypes.Any() )
            {
                // A single candidate is returned directly, without checking its length or size
                // flags.
                if ( dataTypes.Count() > 1 )
                {
                    // Keeps candidates with the same long and fixed-length flags whose capacity is
                    // at least the requested size, smallest capacity first.
                    var exactlyMatchingDataTypesOrderedByColumnSizeAscending = dataTypes.Where( dt =>  dt.IsLong == columInfo.IsLong && dt.IsFixedLength == columInfo.IsFixedLength && dt.ColumnSize >= ColumnSize ).OrderBy( dt => dt.ColumnSize );
                    var arrayExactlyMatchingDataTypesOrderedByColumnSizeAscending = exactlyMatchingDataTypesOrderedByColumnSizeAscending.ToArray();

                    // A positive size picks the smallest type that fits, a zero or negative size
                    // the largest; with candidates sized 255 and 8000, size 100 gives 255 and size
                    // 0 gives 8000.
                    if ( exactlyMatchingDataTypesOrderedByColumnSizeAscending.Any() )
                    {
                        //Renvoi le dataType disponible dont le column Size est le plus proche, mais superieur
                        if ( ColumnSize > 0 )
                            return exactlyMatchingDataTypesOrderedByColumnSizeAscending.First();
                        else
                            return exactlyMatchingDataTypesOrderedByColumnSizeAscending.Last();
                    }
                }
                
                // Falls back to the first candidate in dictionary order when several exist but
                // none matches the flags and size.
                return dataTypes.First();
            }

            // Null means no registered type has this native type id.
            return null;
        }

        /// <summary>
        /// Get the native DB type name corresponding to the given native, ADO datatype, the size of the data and the flags used as constraints for this type of data
        /// </summary>
        /// <param name="TypeId"></param>
        /// <param name="ColumnSize"></param>
        /// <param name="ColumnFlag"></param>
        /// <returns></returns>
        public override string GetDBTypeName( string TypeId, long ColumnSize, int ColumnFlag )
        {
            IDataType dataType = GetDataType( TypeId, ColumnSize, ColumnFlag );
            // An unknown type yields an empty name rather than null.
            return dataType!=null ? dataType.TypeName : "";
        }
        #endregion

        #region Connection & ...
        public override IDbConnection GetConnectionInstance()
        {
            // The base generic helper creates the connection as an OleDbConnection.
            return GetConnectionInstance<OleDbConnection>();
        }
        #endregion

        #region schema information table & informations
        /// <summary>
        /// Without arguments, GetSchema returns the list of schema collections the provider
        /// exposes.
        /// </summary>
        public override DataTable GetSchema()
        {
            Connect();
            var tables = (( OleDbConnection )_Connection).GetSchema();
            return tables;
        }

        /// <summary>
        /// The collection name is passed to the provider unchanged; its meaning depends on the
        /// provider.
        /// </summary>
        public override DataTable GetSchema( string collectionName )
        {
            Connect();
            var tables = (( OleDbConnection )_Connection).GetSchema( collectionName );
            return tables;
        }

        /// <summary>
        /// Restriction values are positional per collection, and a null entry leaves that column
        /// unfiltered.
        /// </summary>
        public override DataTable GetSchema( string collectionName, string[] restrictionValues )
        {
            Connect();
            var tables = (( OleDbConnection )_Connection).GetSchema( collectionName, restrictionValues );
            return tables;
        }

        public override IEnumerable<ITableInfos> GetTablesInfos()
        {
            var tables = new List<ITableInfos>();
            // Table rows are sorted by TABLE_NAME, and each becomes a TableInfos that keeps the
            // source name, the table name and the raw schema row.
            DataTable dataTable = GetSchema( "TABLES" );
            return dataTable.Select().OrderBy( dr => DataAccessHelper.TryGetValueStringData(dr, "TABLE_NAME" )  )
                    .Select( dr => new TableInfos( DataAccessDescription.Name, DataAccessHelper.TryGetValueStringData( dr, "TABLE_NAME" ),dr ) );
        }

        public override IEnumerable<IIndexInfos> GetIndexesInfos( string TableName, string Catalog, string schema )
        {
            var indexList = new Dictionary<string,List<DataRow>>();

            // The OLE DB INDEXES restrictions are, in order, catalog, schema, index name, type and
            // table name; an empty catalog or schema becomes null, meaning no filter.
            var restrictions = new string[] { Catalog == "" ? null : Catalog, schema == "" ? null : schema, null, null, TableName };
            DataTable indexes = GetSchema( "INDEXES", restrictions );

            if ( indexes != null )
            {
                DataView orderedIndexes = indexes.DefaultView;
                // The sort by ORDINAL_POSITION is over all rows, but grouping by INDEX_NAME below
                // keeps each index's columns in key order.
                orderedIndexes.Sort = "ORDINAL_POSITION";

                foreach ( DataRowView row in orderedIndexes)
                {
                    string indexName = row.Row["INDEX_NAME"].ToString();
                    if ( !indexList.ContainsKey( indexName ) )
                    {
                        indexList.Add( indexName, new List<DataRow>() );
                    }
                    var currentIndex = indexList[indexName];

                    currentIndex.Add(row.Row);
                }

                // Each group becomes one IndexInfos, named from its first row and carrying that
                // row plus its column names in key order; the projection is evaluated lazily.
                return indexList.Select( myIndex => new { myIndex, columns = myIndex.Value.Select( col => DataAccessHelper.TryGetValueStringData(col,"COLUMN_NAME") ) } )
                       .Select( b => new IndexInfos( DataAccessHelper.TryGetValueStringData(b.myIndex.Value[0],"INDEX_NAME") , b.myIndex.Value[0], b.columns.ToList() ) );
            }
            
            // Null, not an empty sequence, is returned when the provider gives no INDEXES table.
            return null;
        }

        public override IEnumerable<IProcedureInfos> GetProceduresInfos( string Catalog, string schema )
        {
            // The whole PROCEDURES collection is read without restrictions, one ProcedureInfos per
            // row.
            DataTable procedures = GetSchema( "PROCEDURES" );
            return procedures.Select().Select( dr => new ProcedureInfos( dr ) );
        }

        public override IEnumerable<IViewInfos> GetViewsInfos( string Catalog, string schema )
        {
            // Views are likewise read without catalog or schema restrictions, one ViewInfos per
            // row.
            DataTable views = GetSchema( "VIEWS" );
            return views.Select().Select( dr => new ViewInfos( dr ) );
        }
        #endregion
        #endregion
    }
}
