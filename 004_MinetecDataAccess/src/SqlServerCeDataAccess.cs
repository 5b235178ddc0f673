/*
 * Implements data access for SQL Server Compact. It builds the file-based connection string, plugs
 * the SqlCe connection, adapter and command builder types into the base class's generic helpers,
 * and answers schema questions by querying INFORMATION_SCHEMA views. Insert and Update build SQL
 * text from parameter lists, binding ordinary values as @Name parameters but inlining strings
 * longer than 4000 characters as quoted literals. The list of data types is read once from
 * PROVIDER_TYPES and cached in the inherited DataTypes and DataTypesInfoWithKeyByName members.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlServerCe;
using System.Linq;
using Minetec.Common;
using Minetec.Common.Sql;
using Minetec.Services.DB.Abs;
using System.Data.Common;

namespace Minetec.DataAccess
{
    /// <summary>
    /// DataAccess pour Microsofft SqlServerCe
    /// </summary>
    class SqlServerCeDataAccess : DataAccessBase, IDataAccess, IDataAccessAdmin
    {
        public SqlServerCeDataAccess(IDataAccessDescription dataAccessDescription)
            : base(dataAccessDescription)
        {
        }
        protected override string GetConnectionString()
        {
            string databaseName = DataAccessDescription.DatabaseName;
            // A ServerName of "AssemblyLocation" in any case resolves the file next to the
            // application's assemblies. Other server names follow the UNC rule for names starting
            // with a backslash; for example, server "srv" with "\db\app.sdf" gives
            // "\\srv\db\app.sdf".
            if (DataAccessDescription.ServerName != null)
            {
                if (DataAccessDescription.ServerName.ToUpper() == "ASSEMBLYLOCATION")
                    databaseName = System.IO.Path.Combine(ApplicationPathHelper.Assemblies, DataAccessDescription.DatabaseName);
                else
                {
                    //cas générique...
                    if (DataAccessDescription.DatabaseName.StartsWith("\\"))
                        databaseName = "\\\\" + DataAccessDescription.ServerName + databaseName;
                    else
                    {
                        databaseName = FileHelper.GetFullNameFile(DataAccessDescription.DatabaseName, "");
                    }
                }
            }
            // Only Data Source is set; no password or other options are added.
            return "Data Source=" + databaseName;
        }
        /// <summary>
        /// Hands the SqlCe connection type to the base class's generic factory.
        /// </summary>
        public override IDbConnection GetConnectionInstance()
        {
            return GetConnectionInstance<SqlCeConnection>();
        }

        /// <summary>
        /// Passes the SqlCe adapter type so the base class can fill the DataSet; the two overloads
        /// differ only in taking a read-only flag or bound parameters.
        /// </summary>
        public override DataSet GetDataset(string query, bool readOnly)
        {
            return GetDataset<SqlCeDataAdapter>(query, readOnly);

        }
        public override DataSet GetDataset(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            return GetDataset<SqlCeDataAdapter>(query, parameters);
        }

        /// <summary>
        /// Retourne un dataset specifique avec un adapter des infos de schema de la table.
        /// permettra une meilleure update.
        /// </summary>
        /// <param name="query"></param>
        /// <param name="parameters"></param>
        /// <returns></returns>
        public override IDataSetDbDataAdapter GetDataSetDataAdapter(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            // Same pattern with the SqlCe adapter, returning the DataSet together with the adapter
            // that filled it so later updates can reuse that adapter.
            IDataSetDbDataAdapter dataSetDbDataAdapter = GetDataSetDataAdapter<SqlCeDataAdapter>(query, parameters);
            return dataSetDbDataAdapter;
        }

        /// <summary>
        /// Retourne un CommandBuilder du dataAdapter.
        /// </summary>
        /// <param name="dbDataAdapter"></param>
        /// <returns></returns>
        public override DbCommandBuilder GetCommandBuilder(IDbDataAdapter dbDataAdapter)
        {
            // The cast requires a SqlCeDataAdapter, such as those created through this class; any
            // other IDbDataAdapter implementation throws InvalidCastException.
            return new SqlCeCommandBuilder((SqlCeDataAdapter)dbDataAdapter);
        }


        /// <summary>
        /// The field and value lists are built in the same parameter order, so the Nth column lines
        /// up with the Nth value.
        /// </summary>
        public override int Insert(string tableName, IEnumerable<IDataAccessParameter> parameters)
        {
            var fields = string.Join(", ",
                                 parameters.Select(parameter => parameter.Name.Brackets()).ToArray());

            // A string longer than 4000 characters is written into the SQL as a quoted literal
            // instead of a @Name placeholder. For example, a 5000-character Notes value appears
            // inline, while a 10-character one becomes @Notes.
            var values = string.Join(", ",
                parameters.Select(
                    parameter =>
                    (parameter.DbType == System.Data.DbType.String && parameter.Value.ToString().Length > 4000) ?
                    ToSqlStringLiteral(parameter.Value.ToString()) :
                    "@" + parameter.Name).ToArray());

            // This filter is the exact complement of the inlining test, so each placeholder in the
            // statement has one matching bound parameter and inlined values are not bound.
            var dataAccessParametersForSql =
                parameters.Where(parameter => (parameter.DbType != System.Data.DbType.String || parameter.Value.ToString().Length <= 4000));

            var sqlInsert = string.Format("INSERT INTO {0} ( {1} ) VALUES( {2} )",
                                          tableName.Brackets(),
                                          fields,
                                          values);
            return Execute(sqlInsert, dataAccessParametersForSql);
        }

        public override int Update(string tableName, string whereClause, IEnumerable<IDataAccessParameter> parameters)
        {
            // ignore parameter not in whereClause
            var fieldsParameters =
                parameters
            .Where(parameter => !whereClause.Contains("@" + parameter.Name));

            var fields = string.Join(", ",
                 fieldsParameters.Select(
                        parameter =>
                            String.Format("{0} = {1}", parameter.Name.Brackets(),
                                          (parameter.DbType == System.Data.DbType.String && parameter.Value.ToString().Length > 4000) ?
                    ToSqlStringLiteral(parameter.Value.ToString()) :
                    "@" + parameter.Name)
                        ).ToArray());

            // The bound set still includes the WHERE parameters so the clause's placeholders
            // resolve; only strings over 4000 characters are dropped, as in Insert.
            var dataAccessParametersForSql =
                parameters
            .Where(parameter => (parameter.DbType != System.Data.DbType.String || parameter.Value.ToString().Length <= 4000));

            var sqlUpdate =
                String.Format("UPDATE {0} SET {1} WHERE {2}", tableName.Brackets(),
                              fields, whereClause);

            return Execute(sqlUpdate, dataAccessParametersForSql);
        }

        /// <summary>
        /// Doubles each single quote so the value stays one literal: O'Brien becomes 'O''Brien'.
        /// </summary>
        private static string ToSqlStringLiteral(string value)
        {
            return "'" + value.Replace("'", "''") + "'";
        }

        public override IEnumerable<ITableInfos> GetTablesInfos()
        {
            // No restrictions are passed, so every row of INFORMATION_SCHEMA.TABLES yields one
            // TableInfos tagged with this data access's name.
            DataTable dt = GetSchema("TABLES");
            return dt.Select().Select(dr => new TableInfos(DataAccessDescription.Name, dr["TABLE_NAME"].ToString(), dr));
        }

        /// <summary>
        /// Only TABLE_NAME filters the lookup; the Catalog and schema arguments are not passed to
        /// GetSchema.
        /// </summary>
        public override IEnumerable<IIndexInfos> GetIndexesInfos(string TableName, string Catalog, string schema)
        {
            Dictionary<string, List<DataRow>> dicIndexInfos = new Dictionary<string, List<DataRow>>();
            string[] restrictions = new[] { null, null, TableName };
            DataTable dataTableIndexes = GetSchema("INDEXES", restrictions);
            if (dataTableIndexes != null)
            {
                DataView dataView = dataTableIndexes.DefaultView;
                // Rows are grouped by INDEX_NAME in view order. For example, rows (PK_Orders, Id),
                // (IX_Date, Date) and (IX_Date, Id) give two groups, with IX_Date holding two
                // rows.
                foreach (DataRowView dr in dataView)
                {
                    string keyIndex = dr.Row["INDEX_NAME"].ToString();
                    if (!dicIndexInfos.ContainsKey(keyIndex))
                    {
                        dicIndexInfos.Add(keyIndex, new List<DataRow>());
                    }
                    List<DataRow> listDataRows = dicIndexInfos[keyIndex];
                    listDataRows.Add(dr.Row);
                }
                // Each group becomes one IndexInfos named from its first row, which is also passed
                // as the descriptive row, with its COLUMN_NAME values in row order. The result is
                // a deferred query over the already built dictionary, so each enumeration creates
                // new IndexInfos objects.
                return dicIndexInfos
                    .Select(
                        myIndex =>
                        new
                            {
                                myIndex,
                                columns =
                                    myIndex.Value
                                    .Select(
                                        col =>
                                        DataAccessHelper.TryGetValueStringData(col,
                                                                               "COLUMN_NAME"))
                            })
                    .Select(
                        b =>
                        new IndexInfos(
                            DataAccessHelper.TryGetValueStringData(b.myIndex.Value[0], "INDEX_NAME"),
                            b.myIndex.Value[0], b.columns.ToList()));
            }
            else
                return null;
        }

        /// <summary>
        /// Retourne les informations sur les colonnes de la table.
        /// </summary>
        /// <param name="TableName"></param>
        /// <param name="Catalog"></param>
        /// <returns></returns>
        public override IEnumerable<IColumnInfos> GetColumnsInfos(string TableName, string Catalog, string schema)
        {
            DataTable dataTable = null;
            var tableInfos = GetTableInfos(TableName);
            // The table name goes through ToSqlStringLiteral, so a quote inside it stays part of
            // the literal.
            string sql = string.Format("SELECT * FROM INFORMATION_SCHEMA.{0} WHERE {1}", "COLUMNS",
                                       "TABLE_NAME=" + ToSqlStringLiteral(TableName));
            DataSet dataSet = GetDataset(sql);
            if (dataSet != null && dataSet.Tables.Count > 0)
            {
                dataTable = dataSet.Tables[0];
                // Columns come back in ORDINAL_POSITION order; a missing or DBNull position counts
                // as 0 and sorts first. The sequence is deferred and creates column infos again on
                // each enumeration.
                return dataTable.Select().OrderBy(dataRow => DataAccessHelper.TryGetValueIntegerData(dataRow, "ORDINAL_POSITION")).Select(dataRow => CreateColumnInfo(tableInfos, dataRow));
            }
            else
                return null;
        }
        public override DataTable GetSchema()
        {
            // Describes the collections this class can answer, laid out like a provider's metadata
            // collection list. Only COLUMNS, INDEXES and TABLES get a NumberOfRestrictions, which
            // is 4; the other rows leave it DBNull, and NumberOfIdentifierPart is never filled.
            DataTable dt = new DataTable("SQLCEINFOS");
            dt.Columns.Add(new DataColumn("CollectionName", typeof(string)));
            dt.Columns.Add(new DataColumn("NumberOfRestrictions", typeof(System.Int16)));
            dt.Columns.Add(new DataColumn("NumberOfIdentifierPart", typeof(System.Int16)));
            DataRow dr = dt.NewRow();
            dr["CollectionName"] = "COLUMNS";
            dr["NumberOfRestrictions"] = 4;
            dt.Rows.Add(dr);
            dr = dt.NewRow();
            dr["CollectionName"] = "INDEXES";
            dr["NumberOfRestrictions"] = 4;
            dt.Rows.Add(dr);
            dr = dt.NewRow();
            dr["CollectionName"] = "KEY_COLUMN_USAGE";
            dt.Rows.Add(dr);
            dr = dt.NewRow();
            dr["CollectionName"] = "PROVIDER_TYPES";
            dt.Rows.Add(dr);
            dr = dt.NewRow();
            dr["CollectionName"] = "TABLES";
            dr["NumberOfRestrictions"] = 4;
            dt.Rows.Add(dr);
            dr = dt.NewRow();
            dr["CollectionName"] = "TABLE_CONSTRAINTS";
            dt.Rows.Add(dr);
            dr = dt.NewRow();
            dr["CollectionName"] = "REFERENTIAL_CONSTRAINTS";
            dt.Rows.Add(dr);
            return dt;
        }

        public override DataTable GetSchema(string collectionName)
        {
            // Null restrictions return the whole INFORMATION_SCHEMA view.
            return GetSchema(collectionName, null);
        }

        /// <summary>
        /// Retourne le schéma d'un collectionName avec les restrictionValue
        /// </summary>
        /// <param name="collectionName"></param>
        /// <param name="restrictionValues"></param>
        /// <returns></returns>
        /// <remarks>
        /// Voir NumberOfRestrictions pour connaitre le nb de restricitions valide par collectionName
        /// </remarks>
        public override DataTable GetSchema(string collectionName, string[] restrictionValues)
        {
            // The collection name is appended to the SQL as given, so it must name an
            // INFORMATION_SCHEMA view.
            string sqlQuery = "SELECT * FROM INFORMATION_SCHEMA." + collectionName;
            // if restrictions
            if (restrictionValues != null)
            {
                // WHERE 1=1 lets each optional filter start with AND; for collections outside the
                // switch, restrictions add nothing but this always-true clause.
                sqlQuery = sqlQuery + " WHERE 1=1 ";
                switch (collectionName)
                {
                    case "TABLES":
                    case "COLUMNS":
                    case "INDEXES":
                    case "VIEWS":
                        // Positions mean catalog, schema, table and column; null entries and
                        // absent positions are skipped, and quotes are doubled. For example,
                        // ("INDEXES", {null, null, "Orders"}) adds only AND TABLE_NAME = 'Orders'.
                        if (restrictionValues.Length > 0 && restrictionValues[0] != null)
                            sqlQuery = sqlQuery + @" AND TABLE_CATALOG = '" + restrictionValues[0].Replace("'", "''") + "'";
                        if (restrictionValues.Length > 1 && restrictionValues[1] != null)
                            sqlQuery = sqlQuery + @" AND TABLE_SCHEMA = '" + restrictionValues[1].Replace("'", "''") + "'";
                        if (restrictionValues.Length > 2 && restrictionValues[2] != null)
                            sqlQuery = sqlQuery + @" AND TABLE_NAME = '" + restrictionValues[2].Replace("'", "''") + "'";
                        if (restrictionValues.Length > 3 && restrictionValues[3] != null)
                            sqlQuery = sqlQuery + @" AND COLUMN_NAME = '" + restrictionValues[3].Replace("'", "''") + "'";
                        break;
                }
            }
            DataSet ds = GetDataset(sqlQuery);
            DataTable dt = ds.Tables[0];
            return dt;
        }

        public override IEnumerable<string> GetDataTypes()
        {
            // Once built, the cached list is returned as is; a null schema table leaves DataTypes
            // null, so the next call queries again.
            if (DataTypes != null)
                return DataTypes;

            // The name index is rebuilt from scratch each time the list is built.
            DataTypesInfoWithKeyByName.Clear();
            int I = 0;
            object val;
            DataTable dataTable = GetSchema("PROVIDER_TYPES");
            if (dataTable != null)
            {
                DataTypes = new List<string>();
                foreach (DataRow dr in dataTable.Rows)
                {
                    val = null;
                    IDataType dataTypeInfos = new DataTypeInfoFactory().DataTypeInfo();
                    dataTypeInfos.TypeName = dr["TYPE_NAME"].ToString();
                    dataTypeInfos.DataType = dr["DATA_TYPE"].ToString();
                    dataTypeInfos.ColumnSize = dr["COLUMN_SIZE"].ValInteger();
                    dataTypeInfos.CreateParameters = dr["COLUMN_SIZE"].ToString();
                    dataTypeInfos.LiteralPrefix = dr["LITERAL_PREFIX"].ToString();
                    dataTypeInfos.LiteralSuffix = dr["LITERAL_SUFFIX"].ToString();
                    // This overwrites the COLUMN_SIZE text set just above, so CreateParameters
                    // keeps the CREATE_PARAMS value.
                    dataTypeInfos.CreateParameters = dr["CREATE_PARAMS"].ToString();
                    val = dr["IS_NULLABLE"];
                    // Null or empty text counts as false; DBNull's ToString is empty, so a DBNull
                    // flag becomes false instead of reaching Convert.ToBoolean, which throws on
                    // DBNull.
                    val = ((val == null) || (val.ToString() == "")) ? false : val;
                    dataTypeInfos.IsNullable = Convert.ToBoolean(val);
                    val = dr["CASE_SENSITIVE"];
                    val = ((val == null) || (val.ToString() == "")) ? false : val;
                    dataTypeInfos.IsCaseSensitive = Convert.ToBoolean(val);
                    val = dr["UNSIGNED_ATTRIBUTE"];
                    val = ((val == null) || (val.ToString() == "")) ? false : val;
                    dataTypeInfos.IsUnsigned = Convert.ToBoolean(val);
                    val = dr["FIXED_PREC_SCALE"];
                    val = ((val == null) || (val.ToString() == "")) ? false : val;
                    dataTypeInfos.IsFixedPrecisionScale = Convert.ToBoolean(val);
                    dataTypeInfos.MinimumScale = dr["MINIMUM_SCALE"].ValInteger();
                    dataTypeInfos.MaximumScale = dr["MAXIMUM_SCALE"].ValInteger();
                    val = dr["IS_LONG"];
                    val = ((val == null) || (val.ToString() == "")) ? false : val;
                    dataTypeInfos.IsLong = Convert.ToBoolean(val);
                    val = dr["BEST_MATCH"];
                    val = ((val == null) || (val.ToString() == "")) ? false : val;
                    dataTypeInfos.IsBestMatch = Convert.ToBoolean(val);
                    val = dr["IS_FIXEDLENGTH"];
                    val = ((val == null) || (val.ToString() == "")) ? false : val;
                    dataTypeInfos.IsFixedLength = Convert.ToBoolean(val);
                    // Every row's name is added to the list, duplicates included.
                    DataTypes.Add(dataTypeInfos.TypeName);
                    string typeNameKey = dataTypeInfos.TypeName.ToUpper();

                    // A name already indexed, compared in upper case, is stored under NAME_n: a
                    // second "ntext" becomes "NTEXT_0", and a later duplicate of any name gets _1.
                    if (!(DataTypesInfoWithKeyByName.ContainsKey(typeNameKey)))
                        DataTypesInfoWithKeyByName[typeNameKey] = dataTypeInfos;
                    else
                        DataTypesInfoWithKeyByName[typeNameKey + "_" + I++] = dataTypeInfos;
                }
            }
            return DataTypes;
        }


    }
}
