/*
 * Runs SQL for a provider through one shared connection that is created on the first Connect and
 * reopened whenever it is not open. Every command is built by CreateCommand, which rewrites the
 * query for the dialect, connects, joins any open transaction and turns each parameter into an
 * @Name parameter. The table helpers assemble their SQL text and hand it to Execute, ExecuteScalar
 * or GetDataReader. Transactions nest by counting, and only the outermost commit commits. The
 * schema methods query INFORMATION_SCHEMA with parameters through the subclass's GetDataset, and
 * the provider's type list is read once and kept.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using Minetec.Common;
using Minetec.Common.Sql;

namespace Minetec.DataAccess
{
    /// <summary>
    /// What the data accesses share: one connection opened on demand, commands with @parameters,
    /// the table helpers (Select/Insert/Update/Delete/Count/Exists), nested transactions and the
    /// schema read from INFORMATION_SCHEMA. A subclass gives the provider: its connection,
    /// adapter and command builder.
    /// </summary>
    internal abstract class DataAccessBase : IDataAccess, IDataAccessAdmin
    {
        /// <summary>
        /// Null until the first Connect; Dispose only closes it, so the next Connect reopens the
        /// same object.
        /// </summary>
        protected IDbConnection _Connection;
        /// <summary>
        /// Filled with DataTypes by GetDataTypes, keyed by upper-cased type name so lookups ignore
        /// case.
        /// </summary>
        protected Dictionary<string, IDataType> DataTypesInfoWithKeyByName = new Dictionary<string, IDataType>();
        /// <summary>
        /// Null means the types have not been read yet; GetDataTypes fills it once.
        /// </summary>
        protected List<string> DataTypes;

        protected DataAccessBase(IDataAccessDescription dataAccessDescription)
        {
            DataAccessDescription = dataAccessDescription;
        }

        public IDataAccessDescription DataAccessDescription { get; private set; }

        /// <summary>Depth of BeginTrans calls not yet committed.</summary>
        protected int FlagTransaction { get; private set; }
        protected IDbTransaction Transaction { get; private set; }

        #region Provider
        protected abstract string GetConnectionString();
        public abstract IDbConnection GetConnectionInstance();
        public abstract DataSet GetDataset(string query, bool readOnly);
        public abstract DataSet GetDataset(string query, IEnumerable<IDataAccessParameter> parameters);
        public abstract IDataSetDbDataAdapter GetDataSetDataAdapter(string query, IEnumerable<IDataAccessParameter> parameters);
        public abstract DbCommandBuilder GetCommandBuilder(IDbDataAdapter dbDataAdapter);

        /// <summary>
        /// A helper for the subclasses' GetConnectionInstance: a new, unopened connection of the
        /// provider's type.
        /// </summary>
        protected IDbConnection GetConnectionInstance<TConnection>() where TConnection : IDbConnection, new()
        {
            return new TConnection { ConnectionString = GetConnectionString() };
        }

        /// <summary>The statement as the provider runs it; a dialect may rewrite it and its parameters.</summary>
        protected virtual string TranslateQuery(string query, ref IEnumerable<IDataAccessParameter> parameters)
        {
            return query;
        }

        /// <summary>The date a provider takes for a DateTime parameter.</summary>
        public virtual DateTime GetDateTimeToParameter(object datetime)
        {
            // CreateCommand calls this only for values that are DateTime, so the base cast holds
            // there.
            return (DateTime)datetime;
        }

        /// <summary>Called each time the connection has been opened.</summary>
        protected virtual void OnConnected()
        {
        }
        #endregion

        #region Connection & commands
        public IDbConnection Connection
        {
            get
            {
                Connect();
                return _Connection;
            }
        }

        public virtual void Connect()
        {
            // OnConnected runs after every open, including a reopen after Dispose, so per-session
            // setup is repeated.
            if (_Connection == null)
                _Connection = GetConnectionInstance();
            if (_Connection.State != ConnectionState.Open)
            {
                _Connection.Open();
                OnConnected();
            }
        }

        /// <summary>Closes the connection unless a transaction is open; the instance stays usable.</summary>
        public void Dispose()
        {
            // Closing while FlagTransaction > 0 would end the pending transaction, so the
            // connection stays open until it is committed or rolled back.
            if (FlagTransaction == 0 && _Connection != null)
                _Connection.Close();
        }

        protected IDbCommand CreateCommand(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            // Translation comes first and takes the list by ref, so the parameters added below are
            // the ones the rewritten query names.
            query = TranslateQuery(query, ref parameters);
            Connect();
            IDbCommand cmd = _Connection.CreateCommand();
            cmd.CommandText = query;
            // A command on a connection with a pending transaction has to carry that transaction.
            if (FlagTransaction > 0)
                cmd.Transaction = Transaction;
            if (parameters != null)
            {
                foreach (IDataAccessParameter parameter in parameters)
                {
                    IDbDataParameter p = cmd.CreateParameter();
                    // The "@" prefix matches the @Name placeholders that the table helpers write.
                    p.ParameterName = "@" + parameter.Name;
                    // DbType.Object leaves the type to the provider, which infers it from the
                    // value.
                    if (parameter.DbType != DbType.Object)
                        p.DbType = parameter.DbType;
                    // Null becomes DBNull.Value, so it reaches the database as SQL NULL.
                    p.Value = parameter.Value == null ? DBNull.Value
                        : parameter.Value is DateTime ? GetDateTimeToParameter(parameter.Value) : parameter.Value;
                    cmd.Parameters.Add(p);
                }
            }
            return cmd;
        }

        public int Execute(string query)
        {
            return Execute(query, null);
        }

        public virtual int Execute(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            using (IDbCommand cmd = CreateCommand(query, parameters))
                return cmd.ExecuteNonQuery();
        }

        public object ExecuteScalar(string query)
        {
            return ExecuteScalar(query, null);
        }

        public virtual object ExecuteScalar(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            using (IDbCommand cmd = CreateCommand(query, parameters))
                return cmd.ExecuteScalar();
        }

        public IDataReader GetDataReader(string query)
        {
            return GetDataReader(query, null);
        }

        public virtual IDataReader GetDataReader(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            // The command is not disposed here; the caller owns the reader and must close it.
            return CreateCommand(query, parameters).ExecuteReader();
        }
        #endregion

        #region DataSet
        public DataSet GetDataset(string query)
        {
            return GetDataset(query, true);
        }

        /// <summary>A read-write dataset also gets the tables' keys, for its adapter's updates.</summary>
        protected DataSet GetDataset<TAdapter>(string query, bool readOnly) where TAdapter : DbDataAdapter, new()
        {
            var adapter = new TAdapter();
            ((IDbDataAdapter)adapter).SelectCommand = CreateCommand(query, null);
            // AddWithKey also loads the primary keys, which a command builder needs to generate
            // UPDATE and DELETE statements.
            if (!readOnly) adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey;
            var dataSet = new DataSet();
            adapter.Fill(dataSet);
            return dataSet;
        }

        protected DataSet GetDataset<TAdapter>(string query, IEnumerable<IDataAccessParameter> parameters) where TAdapter : DbDataAdapter, new()
        {
            return GetDataSetDataAdapter<TAdapter>(query, parameters).DataSet;
        }

        protected IDataSetDbDataAdapter GetDataSetDataAdapter<TAdapter>(string query, IEnumerable<IDataAccessParameter> parameters) where TAdapter : DbDataAdapter, new()
        {
            var adapter = new TAdapter();
            ((IDbDataAdapter)adapter).SelectCommand = CreateCommand(query, parameters);
            var dataSet = new DataSet();
            adapter.Fill(dataSet);
            // The adapter is kept with the dataset so that UpdateDataSet can later write the
            // changes back through it.
            return new DataSetDbDataAdapter(dataSet, adapter);
        }

        public virtual IDataSetDbDataAdapter GetDataSetDataAdapter(string query)
        {
            return GetDataSetDataAdapter(query, null);
        }

        /// <summary>Writes the changes of the dataset's first table through the adapter's generated commands.</summary>
        public int UpdateDataSet(DataSet dataSet, IDbDataAdapter dbDataAdapter)
        {
            Connect();
            // The builder derives its commands from SelectCommand, so SelectCommand is bound to
            // the current connection and to the open transaction, or to none.
            dbDataAdapter.SelectCommand.Connection = _Connection;
            dbDataAdapter.SelectCommand.Transaction = FlagTransaction > 0 ? Transaction : null;
            // Creating the builder attaches it to the adapter so Update gets generated commands;
            // only Tables[0] is written.
            using (DbCommandBuilder builder = GetCommandBuilder(dbDataAdapter))
            {
                return ((DbDataAdapter)dbDataAdapter).Update(dataSet.Tables[0]);
            }
        }
        #endregion

        #region Table helpers
        private static string Where(string whereClause)
        {
            // Null or empty gives no WHERE; the clause is raw SQL, and its values come from
            // @parameters.
            return string.IsNullOrEmpty(whereClause) ? "" : " WHERE " + whereClause;
        }

        /// <summary>"-Name" gives "[Name] DESC".</summary>
        private static string OrderBy(IEnumerable<string> signedSortColumns)
        {
            // Example: {"-Date", "Id"} gives " ORDER BY [Date] DESC, [Id]"; a null or empty list
            // gives "".
            if (signedSortColumns == null || !signedSortColumns.Any()) return "";
            return " ORDER BY " + string.Join(", ", signedSortColumns.Select(column =>
                column.StartsWith("-") ? column.Substring(1).Brackets() + " DESC" : column.Brackets()).ToArray());
        }

        private static string SelectText(IEnumerable<string> columns, string tableName, string whereClause)
        {
            return string.Format("SELECT {0} FROM {1}{2}", string.Join(", ", columns.Select(column => column.Brackets()).ToArray()),
                                 tableName.Brackets(), Where(whereClause));
        }

        public IDataReader Select(IEnumerable<string> columns, string tableName, string whereClause, IEnumerable<string> signedSortColumns, IEnumerable<IDataAccessParameter> parameters)
        {
            return GetDataReader(SelectText(columns, tableName, whereClause) + OrderBy(signedSortColumns), parameters);
        }

        /// <summary>
        /// OFFSET ... FETCH NEXT pages the rows (SQL Server 2012, SQL Server Compact 4, MariaDB
        /// 10.6); without a sort the first column orders them, as SQL Server needs an ORDER BY.
        /// </summary>
        public virtual IDataReader Select(IEnumerable<string> columns, string tableName, string whereClause, IEnumerable<IDataAccessParameter> parameters, IEnumerable<string> signedSortColumns, int skip, int take)
        {
            string orderBy = OrderBy(signedSortColumns);
            // Example: columns Id and Name with no sort are ordered by Id; skip 20 and take 10
            // then append " OFFSET 20 ROWS FETCH NEXT 10 ROWS ONLY".
            if (orderBy == "") orderBy = OrderBy(columns.Take(1));
            return GetDataReader(SelectText(columns, tableName, whereClause) + orderBy +
                                 string.Format(" OFFSET {0} ROWS FETCH NEXT {1} ROWS ONLY", skip, take), parameters);
        }

        public int Count(string tableName, string whereClause, IEnumerable<IDataAccessParameter> parameters)
        {
            // Convert.ToInt32 accepts COUNT whether the provider returns it as an int or as a
            // long.
            return Convert.ToInt32(ExecuteScalar("SELECT COUNT(*) FROM " + tableName.Brackets() + Where(whereClause), parameters));
        }

        public bool Exists(string columnName, string tableName, string whereClause, IEnumerable<IDataAccessParameter> parameters)
        {
            // COUNT(column) skips NULLs, so rows whose column is NULL do not make this true.
            return Convert.ToInt32(ExecuteScalar(string.Format("SELECT COUNT({0}) FROM {1}{2}", columnName.Brackets(), tableName.Brackets(), Where(whereClause)), parameters)) > 0;
        }

        public virtual int Insert(string tableName, IEnumerable<IDataAccessParameter> parameters)
        {
            // Example: parameters Id and Name give "INSERT INTO [T] ( [Id], [Name] ) VALUES( @Id,
            // @Name )".
            return Execute(string.Format("INSERT INTO {0} ( {1} ) VALUES( {2} )", tableName.Brackets(),
                                         string.Join(", ", parameters.Select(parameter => parameter.Name.Brackets()).ToArray()),
                                         string.Join(", ", parameters.Select(parameter => "@" + parameter.Name).ToArray())), parameters);
        }

        public virtual int Update(string tableName, string whereClause, IEnumerable<IDataAccessParameter> parameters)
        {
            // Parameters named in the where clause only filter and stay out of SET. Example: Id
            // and Name with "[Id] = @Id" give "SET [Name] = @Name WHERE [Id] = @Id". A null clause
            // updates every row.
            var fields = parameters.Where(parameter => whereClause == null || !whereClause.Contains("@" + parameter.Name))
                                   .Select(parameter => parameter.Name.Brackets() + " = @" + parameter.Name);
            return Execute(string.Format("UPDATE {0} SET {1}{2}", tableName.Brackets(), string.Join(", ", fields.ToArray()), Where(whereClause)), parameters);
        }

        public virtual int Delete(string tableName, string whereClause, IEnumerable<IDataAccessParameter> parameters)
        {
            // An empty where clause deletes every row of the table.
            return Execute("DELETE FROM " + tableName.Brackets() + Where(whereClause), parameters);
        }
        #endregion

        #region Transactions
        public virtual void BeginTrans()
        {
            Connect();
            // Only the outermost BeginTrans opens a transaction; inner calls only count. Example:
            // Begin, Begin, Commit leaves depth 1 and nothing committed; the second Commit
            // commits.
            if (FlagTransaction == 0)
                Transaction = _Connection.BeginTransaction();
            FlagTransaction++;
        }

        public virtual void CommitTrans()
        {
            // With no transaction open this does nothing.
            if (FlagTransaction > 0 && --FlagTransaction == 0)
            {
                Transaction.Commit();
                Transaction = null;
            }
        }

        public virtual void RollBack()
        {
            // Undoes the whole transaction at any depth and resets the count to 0, so any outer
            // CommitTrans that follows does nothing.
            if (FlagTransaction > 0)
            {
                Transaction.Rollback();
                Transaction = null;
                FlagTransaction = 0;
            }
        }
        #endregion

        #region Schema
        public virtual DataTable GetSchema()
        {
            // The Connection property connects first, so the schema is read on an open connection.
            return ((DbConnection)Connection).GetSchema();
        }

        public virtual DataTable GetSchema(string collectionName)
        {
            return ((DbConnection)Connection).GetSchema(collectionName);
        }

        public virtual DataTable GetSchema(string collectionName, string[] restrictionValues)
        {
            return ((DbConnection)Connection).GetSchema(collectionName, restrictionValues);
        }

        /// <summary>The INFORMATION_SCHEMA rows of the current database (schema), by the given restrictions.</summary>
        protected DataTable GetInformationSchema(string view, string select, string schemaColumn, string schema, params KeyValuePair<string, string>[] restrictions)
        {
            // Restrictions with empty values are dropped. Example: Is("TABLE_NAME", "T") with
            // schema "S" gives "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME =
            // @TABLE_NAME AND TABLE_SCHEMA = @TABLE_SCHEMA". With no filters there is no WHERE.
            var filters = restrictions.Where(r => !string.IsNullOrEmpty(r.Value)).ToList();
            if (!string.IsNullOrEmpty(schema)) filters.Add(new KeyValuePair<string, string>(schemaColumn, schema));
            string sql = "SELECT " + select + " FROM INFORMATION_SCHEMA." + view +
                         Where(string.Join(" AND ", filters.Select(f => f.Key + " = @" + f.Key).ToArray()));
            // Values go in as parameters named after their columns; the subclass's GetDataset runs
            // the query.
            return GetDataset(sql, filters.Select(f => (IDataAccessParameter)new DataAccessParameter(f.Key, f.Value)).ToList()).Tables[0];
        }

        /// <summary>The schema (database) the tables are looked for in when none is given.</summary>
        protected virtual string DefaultSchema
        {
            // An empty value adds no schema filter, so tables of every schema are listed.
            get { return ""; }
        }

        private static KeyValuePair<string, string> Is(string column, string value)
        {
            return new KeyValuePair<string, string>(column, value);
        }

        public virtual IEnumerable<ITableInfos> GetTablesInfos()
        {
            // Select() takes every row; the tables are sorted by name.
            return GetInformationSchema("TABLES", "*", "TABLE_SCHEMA", DefaultSchema).Select().OrderBy(dr => dr["TABLE_NAME"].ToString())
                   .Select(dr => new TableInfos(DataAccessDescription.Name, dr["TABLE_NAME"].ToString(), dr)).ToList();
        }

        public virtual ITableInfos GetTableInfos(string tableName)
        {
            // Null when no table of that name is found.
            return GetInformationSchema("TABLES", "*", "TABLE_SCHEMA", DefaultSchema, Is("TABLE_NAME", tableName)).Select()
                   .Select(dr => new TableInfos(DataAccessDescription.Name, tableName, dr)).FirstOrDefault();
        }

        public virtual IEnumerable<IColumnInfos> GetColumnsInfos(string tableName, string catalog, string schema)
        {
            // Looked up once and shared by every column built below.
            ITableInfos tableInfos = GetTableInfos(tableName);
            // Sorting on ORDINAL_POSITION keeps the columns in their table order.
            return GetInformationSchema("COLUMNS", "*", "TABLE_SCHEMA", string.IsNullOrEmpty(schema) ? DefaultSchema : schema,
                                        Is("TABLE_NAME", tableName), Is("TABLE_CATALOG", catalog))
                   .Select().OrderBy(dr => DataAccessHelper.TryGetValueIntegerData(dr, "ORDINAL_POSITION"))
                   .Select(dr => CreateColumnInfo(tableInfos, dr)).ToList();
        }

        public IColumnInfos GetColumnInfos(string columnName, string tableName)
        {
            // Empty catalog and schema add no filter beyond DefaultSchema; names compare ignoring
            // case, and the result is null when none matches.
            return GetColumnsInfos(tableName, "", "").FirstOrDefault(column => string.Compare(column.Name, columnName, true) == 0);
        }

        /// <summary>A column from its INFORMATION_SCHEMA.COLUMNS row.</summary>
        public virtual IColumnInfos CreateColumnInfo(ITableInfos tableInfos, DataRow rowSchema)
        {
            // TypeDBName ends up equal to DATA_TYPE.
            IColumnInfos cI = new ColumnInfos(tableInfos, DataAccessHelper.TryGetValueStringData(rowSchema, "COLUMN_NAME"), rowSchema);
            cI.Type = DataAccessHelper.TryGetValueStringData(rowSchema, "DATA_TYPE");
            cI.Catalog = DataAccessHelper.TryGetValueStringData(rowSchema, "TABLE_CATALOG");
            cI.Schema = DataAccessHelper.TryGetValueStringData(rowSchema, "TABLE_SCHEMA");
            cI.TableName = DataAccessHelper.TryGetValueStringData(rowSchema, "TABLE_NAME");
            cI.Length = DataAccessHelper.TryGetValueIntegerData(rowSchema, "CHARACTER_MAXIMUM_LENGTH");
            cI.Precision = DataAccessHelper.TryGetValueIntegerData(rowSchema, "NUMERIC_PRECISION");
            cI.Scale = DataAccessHelper.TryGetValueIntegerData(rowSchema, "NUMERIC_SCALE");
            cI.DefaultValue = DataAccessHelper.TryGetValueStringData(rowSchema, "COLUMN_DEFAULT");
            // Only "YES" counts as nullable; any other value, or none, gives false.
            cI.Nullable = DataAccessHelper.TryGetValueStringData(rowSchema, "IS_NULLABLE") == "YES";
            cI.TypeDBName = cI.Type;
            return cI;
        }

        /// <summary>INFORMATION_SCHEMA has no index view that all databases share.</summary>
        public virtual IEnumerable<IIndexInfos> GetIndexesInfos(string TableName, string Catalog, string schema)
        {
            // Subclasses that can list indexes override this.
            throw new NotSupportedException();
        }

        public virtual IEnumerable<IProcedureInfos> GetProceduresInfos(string Catalog, string schema)
        {
            // The ROUTINES columns are renamed to PROCEDURE_* and DATE_* names, with an empty
            // DESCRIPTION.
            return GetInformationSchema("ROUTINES", "ROUTINE_NAME AS PROCEDURE_NAME, ROUTINE_CATALOG AS PROCEDURE_CATALOG, ROUTINE_SCHEMA AS PROCEDURE_SCHEMA, " +
                                        "ROUTINE_DEFINITION AS PROCEDURE_DEFINITION, ROUTINE_TYPE AS PROCEDURE_TYPE, CREATED AS DATE_CREATED, " +
                                        "LAST_ALTERED AS DATE_MODIFIED, '' AS DESCRIPTION", "ROUTINE_SCHEMA", string.IsNullOrEmpty(schema) ? DefaultSchema : schema,
                                        Is("ROUTINE_CATALOG", Catalog))
                   .Select().Select(dr => (IProcedureInfos)new ProcedureInfos(dr)).ToList();
        }

        public virtual IEnumerable<IViewInfos> GetViewsInfos(string Catalog, string schema)
        {
            // Views carry TABLE_TYPE 'VIEW', an empty TABLE_GUID and NULL dates, because this view
            // has no such columns.
            return GetInformationSchema("VIEWS", "TABLE_NAME, TABLE_CATALOG, TABLE_SCHEMA, '' AS TABLE_GUID, 'VIEW' AS TABLE_TYPE, " +
                                        "NULL AS DATE_CREATED, NULL AS DATE_MODIFIED", "TABLE_SCHEMA", string.IsNullOrEmpty(schema) ? DefaultSchema : schema,
                                        Is("TABLE_CATALOG", Catalog))
                   .Select().Select(dr => (IViewInfos)new ViewInfos(dr)).ToList();
        }

        /// <summary>The provider's type names (its DataTypes schema collection), kept once read.</summary>
        public virtual IEnumerable<string> GetDataTypes()
        {
            // After the first read the kept list itself is returned.
            if (DataTypes != null)
                return DataTypes;
            // Cleared so that the map holds only the types of this read.
            DataTypesInfoWithKeyByName.Clear();
            DataTypes = new List<string>();
            foreach (DataRow dr in GetSchema(DbMetaDataCollectionNames.DataTypes).Rows)
            {
                IDataType dataType = new DataTypeInfoFactory().DataTypeInfo();
                dataType.TypeName = dr["TypeName"].ToString();
                dataType.DataType = dr["DataType"].ToString();
                dataType.NativeDataType = dr["ProviderDbType"];
                dataType.ColumnSize = DataAccessHelper.TryGetValueIntegerData(dr, "ColumnSize");
                dataType.CreateParameters = DataAccessHelper.TryGetValueStringData(dr, "CreateParameters");
                dataType.LiteralPrefix = DataAccessHelper.TryGetValueStringData(dr, "LiteralPrefix");
                dataType.LiteralSuffix = DataAccessHelper.TryGetValueStringData(dr, "LiteralSuffix");
                // The flags are true only when the column's text is "True".
                dataType.IsNullable = DataAccessHelper.TryGetValueStringData(dr, "IsNullable") == "True";
                dataType.IsCaseSensitive = DataAccessHelper.TryGetValueStringData(dr, "IsCaseSensitive") == "True";
                dataType.IsUnsigned = DataAccessHelper.TryGetValueStringData(dr, "IsUnsigned") == "True";
                dataType.IsFixedPrecisionScale = DataAccessHelper.TryGetValueStringData(dr, "IsFixedPrecisionScale") == "True";
                dataType.MinimumScale = DataAccessHelper.TryGetValueIntegerData(dr, "MinimumScale");
                dataType.MaximumScale = DataAccessHelper.TryGetValueIntegerData(dr, "MaximumScale");
                dataType.IsLong = DataAccessHelper.TryGetValueStringData(dr, "IsLong") == "True";
                dataType.IsBestMatch = DataAccessHelper.TryGetValueStringData(dr, "IsBestMatch") == "True";
                dataType.IsFixedLength = DataAccessHelper.TryGetValueStringData(dr, "IsFixedLength") == "True";
                DataTypes.Add(dataType.TypeName);
                // A repeated type name appears twice in the list but keeps only its last entry in
                // the map.
                DataTypesInfoWithKeyByName[dataType.TypeName.ToUpper()] = dataType;
            }
            return DataTypes;
        }

        /// <summary>The type named TypeId, or null.</summary>
        public virtual IDataType GetDataType(string TypeId, long ColumnSize, int ColumnFlag)
        {
            // Fills the map on first use; the lookup upper-cases TypeId, so it ignores case.
            GetDataTypes();
            IDataType dataType;
            return DataTypesInfoWithKeyByName.TryGetValue(TypeId.ToUpper(), out dataType) ? dataType : null;
        }

        public virtual string GetDBTypeName(string TypeId, long ColumnSize, int ColumnFlag)
        {
            IDataType dataType = GetDataType(TypeId, ColumnSize, ColumnFlag);
            // Gives an empty string when the type is unknown.
            return dataType != null ? dataType.TypeName : "";
        }
        #endregion
    }
}
