/*
 * Stores and reads smart datasets as rows of one database table, reaching the table through a data
 * access that is looked up by name on each operation. The constructors build a map from schema
 * header names to column names and keep only names that exist in the schema. They then require the
 * primary key to be in that map and read the key column once to learn whether keys are bound as
 * integers or as strings. Reads turn filter strings into parameterised SQL, run a select over the
 * mapped columns and copy each row into a new dataset. Writes check for the key first and then
 * insert, update or delete.
 */
#region using

using System;

using Minetec.DataAccess;
using Minetec.SmartDataset;
using Minetec.Common;
using Minetec.Common.Services;

using System.Collections.Generic;
using Minetec.Common.Sql;
using Minetec.DataLinks.LinqToSql;
using Minetec.DataLinks.Properties;
using System.Data;
using System.Linq;

#endregion
namespace Minetec.SmartDatasetCollection
{
    /// <summary>
    /// Every method after construction depends on _TranslatedColumns and _PrimaryIsInteger, which
    /// only the constructor sets.
    /// </summary>
    internal class SmartDatasetCollectionProviderTable : ISmartDatasetCollectionProvider
    {
        #region Constructor

        /// <summary>
        /// Passes null translations, so the constructor builds the column map from the schema
        /// header.
        /// </summary>
        public SmartDatasetCollectionProviderTable(ISmartSchema smartSchema,
                                                   string primaryKeyName,
                                                   string dataAccessName,
                                                   string tableName)
            : this(smartSchema, primaryKeyName, dataAccessName, tableName, null)
        {
        }

        /// <summary>
        /// Uses the schema header's Name as the table name.
        /// </summary>
        public SmartDatasetCollectionProviderTable(ISmartSchema smartSchema,
                                                   string primaryKeyName,
                                                   string dataAccessName,
                                                   Dictionary<string, string> translatedColumns)
            : this(smartSchema, primaryKeyName, dataAccessName, smartSchema.GetHeader().Name, translatedColumns)
        {
        }

        /// <summary>
        /// Opens a data reader against the table, so the data access named by dataAccessName must
        /// already be registered and reachable when this runs.
        /// </summary>
        public SmartDatasetCollectionProviderTable(ISmartSchema smartSchema,
                                                   string primaryKeyName,
                                                   string dataAccessName,
                                                   string tableName,
                                                   IDictionary<string, string> translatedColumns)
        {
            _DataAccessName = dataAccessName;
            _Schema = smartSchema;
            _TableName = tableName;
            _PrimaryKeyName = primaryKeyName;
            // Reads _PrimaryKeyName when it is called, not when it is built, so a later change to
            // PrimaryKeyName changes the key that datasets report.
            _PrimaryKeyFunc = (ISmartDataset p) => new KeyValuePair<string, string>(_PrimaryKeyName, p[_PrimaryKeyName].ToString);

            // Si pas de translation ou un translation vide, alors on prend le nom des colonnes
            // Remplie avec le nom des sdType.
            IDataAccess _DataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            // With no usable translation, each header whose type is known maps to a column of the
            // same name. A header is kept only if GetColumnInfos finds that column in the table.
            // The data access must also be an IDataAccessAdmin for this cast to work.
            if (translatedColumns == null || !translatedColumns.Any())
                _TranslatedColumns = new TranslateDictonary(from sdt in smartSchema.GetHeader().Where(sdt => sdt.sdType != SDType.Unkown && ((IDataAccessAdmin)_DataAccess).GetColumnInfos(sdt.Name, _TableName) != null)
                                                            select new KeyValuePair<string, string>(sdt.Name, sdt.Name));
            else
            {
                // An existing TranslateDictonary is kept as the same instance, so
                // CheckTranslatedColumns removes entries from the caller's dictionary too.
                if (translatedColumns is TranslateDictonary)
                    _TranslatedColumns = (TranslateDictonary)translatedColumns;
                else
                    _TranslatedColumns = new TranslateDictonary(translatedColumns);
            }
            // This must run before the primary key check, because a key name that is not a schema
            // header is removed here and then fails that check.
            CheckTranslatedColumns();
            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            // The SQL that builds key clauses indexes the map by the primary key name, so
            // construction stops here if that entry is missing.
            if (!_TranslatedColumns.ContainsKey(_PrimaryKeyName))
                throw new SmartDatasetCollectionException(String.Format(Resources.SMARTCOLLECTION_PRIMARY_NOT_FOUND_CAUSE, _PrimaryKeyName),
                                                            Resources.SMARTCOLLECTION_CREATE_PROVIDER_FAILEDACTION,
                                                            Resources.SMARTCOLLECTION_PRIMARY_NOT_FOUND_TODO);
            // Only the schema of the result is used, from field 0. No row is read.
            using (IDataReader dr = dataAccess.GetDataReader(String.Format("SELECT {0} FROM {1}",
                                                                    TranslatedColumns[_PrimaryKeyName].Brackets(),
                                                                    _TableName.Brackets())
                                                        ))
            {
                // Only Int32 counts as an integer key. Any other type, such as Int64, makes keys
                // bind as strings.
                Type fieldType = dr.GetFieldType(0);
                if (fieldType == typeof(Int32))
                    _PrimaryIsInteger = true;
            }
        }

        /// <summary>
        /// Removes each translation whose key is not a schema header name. Filter mapping, column
        /// selection and parameter building all read the map, so extra names would reach them
        /// otherwise.
        /// </summary>
        private void CheckTranslatedColumns()
        {
            if (_Schema != null && _TranslatedColumns != null)
            {
                // On vérifie que les headers du schémas existe bien dans la translation.
                var d = _Schema.GetHeader().ToDictionary(x => x.Name);

                // Counts down from the last index, so removing an entry does not move the
                // positions still to be visited.
                for (int i = _TranslatedColumns.Count - 1; i >= 0; i--)
                {
                    KeyValuePair<string, string> kvp = _TranslatedColumns.ElementAt(i);
                    if (!d.ContainsKey(kvp.Key))
                        _TranslatedColumns.Remove(kvp.Key);
                }
            }
        }

        /// <summary>
        /// Turns a dynamic LINQ filter into a SQL where clause plus named parameters. A null or
        /// empty filter returns "" and leaves sqlParameters null.
        /// </summary>
        private string TranslateExpression(string filter, out IEnumerable<KeyValuePair<string, object>> sqlParameters)
        {
            sqlParameters = null;
            if (String.IsNullOrEmpty(filter))
                return "";

            string smartTypeName = _Schema.GetHeader().Name;

            // Gets the generated dataset type for the schema, so that property names in the filter
            // can be resolved.
            var type = SmartSchemaAssemblyCaches.GetSmartSchemaAssembly(_Schema).GetSmartDatasetType(smartTypeName);

            SqlExpressionParser p = new SqlExpressionParser();
            var parameter = System.Linq.Expressions.Expression.Parameter(type, smartTypeName);
            // On transforme le where en exprssion pour pouvoir faire la traduction SQL
            var le = System.Linq.Dynamic.DynamicExpression.ParseLambda(new[] { parameter }, typeof(bool), filter);
            SqlMappings sqlMappings = new SqlMappings();

            // Maps each dataset property to its translated column, so the SQL names real columns.
            SqlMapping sqlMapping = sqlMappings.Add(type, _TableName);
            foreach (var v in TranslatedColumns)
                sqlMapping[v.Key] = v.Value;

            // A translation failure is replaced by a plain Exception whose message holds the
            // filter text.
            try
            {
                // On traduit le 'lambda'(le) en flux SQL parametré.
                return p.TranslateLamda(le, sqlMappings, out sqlParameters);
            }
            catch
            {
                throw (new Exception("Expression incorrecte : " + filter));
            }
        }
        #endregion

        #region private properties

        private string PrimaryWhereClause
        {
            get
            {
                return TranslatedColumns[_PrimaryKeyName].Brackets() + " = @" + TranslatedColumns[_PrimaryKeyName];
            }
        }

        /// <summary>
        /// Builds the single parameter that matches PrimaryWhereClause, typed by what the
        /// constructor found.
        /// </summary>
        private IEnumerable<IDataAccessParameter> PrimaryParameters(string key)
        {
            List<IDataAccessParameter> parameters;
            // Integer keys go through Int32.Parse, so a key such as "42" binds as 42 and a
            // non-numeric key throws FormatException.
            if (_PrimaryIsInteger)
                parameters = new List<IDataAccessParameter>() { new DataAccessParameter(TranslatedColumns[_PrimaryKeyName], Int32.Parse(key), SDType.Integer) };
            else
                parameters = new List<IDataAccessParameter>() { new DataAccessParameter(TranslatedColumns[_PrimaryKeyName], key, SDType.String) };
            return parameters;
        }

        #endregion

        #region fields

        private ISmartSchema _Schema = null;

        private string _DataAccessName = "";
        private string _TableName = "";
        private string _PrimaryKeyName = "";
        /// <summary>
        /// Set once by the constructor and used every time a key parameter is built.
        /// </summary>
        private bool _PrimaryIsInteger = false;

        /// <summary>
        /// Maps schema header names to column names. It is also the list of columns that every
        /// select reads.
        /// </summary>
        private TranslateDictonary _TranslatedColumns = null;
        /// <summary>
        /// Assigned to every dataset this provider handles, so that PrimaryKey.Value returns the
        /// value of the configured key field.
        /// </summary>
        private Func<ISmartDataset, KeyValuePair<string, string>> _PrimaryKeyFunc;
        #endregion

        #region ISmartDatasetCollectionProvider Members

        /// <summary>
        /// Returns the live map, not a copy. Changes made by callers affect every later query.
        /// </summary>
        public IDictionary<string, string> TranslatedColumns
        {
            get { return _TranslatedColumns; }
        }

        public ISmartSchema Schema
        {
            get { return _Schema; }
            set { _Schema = value; }
        }

        /// <summary>
        /// The key type and the key's presence in the map were checked only for the name given at
        /// construction.
        /// </summary>
        public string PrimaryKeyName
        {
            get { return _PrimaryKeyName; }
            set { _PrimaryKeyName = value; }
        }

        #endregion

        #region IStorageProvider<ISmartDataset<string>,string> Members

        /// <summary>
        /// Counts every row of the table, since no where clause or parameters are passed.
        /// </summary>
        public int Count
        {
            get { 
                return ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName).Count(_TableName, "", null);
            }
        }

        /// <summary>
        /// Sets the key delegate first, so the key is computed from this provider's key field.
        /// </summary>
        public bool Exists(ISmartDataset smartDataset)
        {
            smartDataset.PrimaryKeyDelegate = _PrimaryKeyFunc;
            return Exists(smartDataset.PrimaryKey.Value);
        }

        /// <summary>
        /// Skips fields that have no translation or an empty column name, so only mapped columns
        /// get a value in the insert.
        /// </summary>
        private IEnumerable<IDataAccessParameter> GetParameters(ISmartDataset smartDataset)
        {
            return from smartData in smartDataset
                   where TranslatedColumns.ContainsKey(smartData.Name) &&
                   !String.IsNullOrEmpty(TranslatedColumns[smartData.Name])
                   select new DataAccessParameter(TranslatedColumns[smartData.Name],
                                                    smartData.Value,
                                                    smartData.DataType.sdType);
        }

        /// <summary>
        /// Renames a row when the dataset's key differs from oldPrimaryKey. Otherwise it updates
        /// the row in place.
        /// </summary>
        public void Update(string oldPrimaryKey, ISmartDataset smartDataset)
        {
            smartDataset.PrimaryKeyDelegate = _PrimaryKeyFunc;
            // A dataset whose key is empty is ignored and nothing is written.
            if (string.IsNullOrEmpty(smartDataset.PrimaryKey.Value.ToString()))
                return;
            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);

            // The row being changed must exist.
            if (!Exists(oldPrimaryKey))
                throw new SmartDatasetCollectionException(String.Format(Resources.SMARTCOLLECTION_ELEMENT_NOT_FOUND_CAUSE,
                                                                        oldPrimaryKey),
                                                            Resources.SMARTCOLLECTION_UPDATE_FAILEDACTION,
                                                            Resources.SMARTCOLLECTION_PRIMARY_NOT_FOUND_TODO);

            // A rename may not take a key that another row already has.
            if (smartDataset.PrimaryKey.Value != oldPrimaryKey && Exists(smartDataset.PrimaryKey.Value))
                throw new SmartDatasetCollectionException(String.Format(Resources.SMARTCOLLECTION_ELEMENT_EXIST_CAUSE,
                                                                        smartDataset.PrimaryKey.Value),
                                                            Resources.SMARTCOLLECTION_UPDATE_FAILEDACTION,
                                                            Resources.SMARTCOLLECTION_ELEMENT_TODO);

            // A fixed OLDKEY parameter is used, so the old key and the new key column value can be
            // bound side by side.
            string filter = TranslatedColumns[PrimaryKeyName].Brackets() + " = @OLDKEY";

            List<IDataAccessParameter> parameters;
            if (_PrimaryIsInteger)
                parameters = new List<IDataAccessParameter>() { new DataAccessParameter("OLDKEY", Int32.Parse(oldPrimaryKey), SDType.Integer) };
            else
                parameters = new List<IDataAccessParameter>() { new DataAccessParameter("OLDKEY", oldPrimaryKey, SDType.String) };
            // Every translated column is written from the dataset, the key column included,
            // together with the OLDKEY parameter.
            var kvps = TranslatedColumns.Select(kvp => new DataAccessParameter(kvp.Value, smartDataset[kvp.Key].Value)).Union(parameters);
            dataAccess.Update(_TableName, filter, kvps);
        }

        public void Delete(ISmartDataset smartDataset)
        {
            smartDataset.PrimaryKeyDelegate = _PrimaryKeyFunc;
            Delete(smartDataset.PrimaryKey.Value);
        }
        #endregion

        #region ISmartDatasetCollectionProviderAdmin<ISmartDataset,String> Members

        /// <summary>
        /// Returns the largest value of the column mapped from columName, over all rows or over
        /// those matching selector. columName must be a key of the map.
        /// </summary>
        public object GetMaxValue(string columName, string selector)
        {
            IEnumerable<KeyValuePair<string, object>> parameters;
            string sqlExpression;
            IEnumerable<IDataAccessParameter> sqlParameters = null;
            // With a selector, the translated clause and its parameters go into the query. Without
            // one, the table-wide query runs with no parameters.
            if (!String.IsNullOrEmpty(selector))
            {
                sqlExpression = TranslateExpression(selector, out parameters);
                sqlParameters = parameters.Select(kvp => new DataAccessParameter(kvp.Key, kvp.Value));
                string sql = String.Format("SELECT MAX({0}) FROM {1} WHERE {2}",
                                                                    TranslatedColumns[columName].Brackets(),
                                                                     _TableName.Brackets(),
                                                                     sqlExpression);

                IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
                return dataAccess.ExecuteScalar(sql, sqlParameters);

            }
            else
            {
                string sql = String.Format("SELECT MAX({0}) FROM {1}",
                                                                    TranslatedColumns[columName].Brackets(),
                                                                     _TableName.Brackets());

                IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
                return dataAccess.ExecuteScalar(sql);
            }
        }

        #endregion

        #region ISmartDatasetCollectionProvider Members

        /// <summary>
        /// Creates an empty dataset of the schema's type and prepares it as Normalize does.
        /// </summary>
        public ISmartDataset CreateNormalized()
        {
            ISmartDataset smartDataset = SmartDatasetFactory.CreateInstance(_Schema.GetHeader().Name,
                                                                                     _Schema);
            Normalize(smartDataset);
            return smartDataset;
        }

        /// <summary>
        /// Sets the key delegate after Normalize, so the dataset reports its key through this
        /// provider.
        /// </summary>
        public void Normalize(ISmartDataset smartDataset)
        {
            smartDataset.Normalize();
            smartDataset.PrimaryKeyDelegate = _PrimaryKeyFunc;
        }

        #endregion

        #region Private Methods

        private IEnumerable<ISmartDataset> GetSmartDatasets(string whereClause, IEnumerable<IDataAccessParameter> parameters)
        {
            return GetSmartDatasets(whereClause, null, parameters);
        }

        /// <summary>
        /// Reads every row into a list before returning. Callers dispose the reader right after
        /// this call, so the rows must not be read lazily.
        /// </summary>
        private IEnumerable<ISmartDataset> GetSmartDatasets(IDataReader dataReader)
        {
            List<ISmartDataset> result = new List<ISmartDataset>();

            while (dataReader.Read())
            {
                ISmartDataset smartDataset = SmartDatasetFactory.CreateInstance(_Schema.GetHeader().Name,
                                                                                _Schema);

                smartDataset.PrimaryKeyDelegate = _PrimaryKeyFunc;

                for (int i = 0; i < dataReader.FieldCount; i++)
                {
                    object val = dataReader.GetValue(i);
                    // Null and DBNull columns are skipped, so those fields keep the value the new
                    // dataset was created with.
                    if (val != null && val != DBNull.Value)
                    {
                        // Maps the reader's column name back through the translation to find the
                        // dataset field.
                        string key = _TranslatedColumns.TranslateValue(dataReader.GetName(i));
                        if (smartDataset.ComplexType.Contains(key))
                        {
                            // A value whose type differs from the field's declared type is
                            // converted to that type first.
                            if (smartDataset[key].DataType.sdType != SmartDataHelper.GetSDType(val))
                            {
                                object o = SmartDataHelper.ConvertTosdTypeValue(smartDataset[key].DataType.sdType, val);
                                smartDataset[key].Value = o;
                            }
                            else
                                smartDataset[key].Value = val;
                        }
                    }
                }
                // A row with no matching column is still added, holding only its initial values.
                result.Add(smartDataset);
            }

            return result;
        }

        /// <summary>
        /// Runs a select over all mapped columns, with an optional where clause, sort order and
        /// parameters.
        /// </summary>
        private IEnumerable<ISmartDataset> GetSmartDatasets(string whereClause, IEnumerable<string> signedSortPropertyNames, IEnumerable<IDataAccessParameter> parameters)
        {
            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);

            IEnumerable<string> sortProperites = null;
            if (signedSortPropertyNames != null && signedSortPropertyNames.Any())
            {
                // Translates sort names and keeps a leading '-'. For example, "-Name" mapped to
                // "NOM" becomes "-NOM". Each name must be a key of the map.
                sortProperites = from propertyName in signedSortPropertyNames
                                 select (propertyName.StartsWith("-")) ? '-' + _TranslatedColumns[propertyName.TrimStart(new char[] { '-' })] : _TranslatedColumns[propertyName];
            }

            IEnumerable<ISmartDataset> result;
            using (IDataReader dr = dataAccess.Select(_TranslatedColumns.Values, _TableName, whereClause, sortProperites, parameters))
            {
                result = GetSmartDatasets(dr);
            }

            // The results are already in a list by now, so disposing the data access does not
            // affect them.
            dataAccess.Dispose();

            return result;
        }
        #endregion

        #region ISmartDatasetCollectionProviderRead<ISmartDataset,String> Members

        /// <summary>
        /// Uses First, so a key with no row throws InvalidOperationException.
        /// </summary>
        public ISmartDataset Get(string key)
        {
            return GetSmartDatasets(PrimaryWhereClause, PrimaryParameters(key)).First();
        }

        /// <summary>
        /// Runs the same key clause and parameters that Get and Delete use.
        /// </summary>
        public bool Exists(string key)
        {
            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);

            return dataAccess.Exists(TranslatedColumns[_PrimaryKeyName],
                                                    _TableName,
                                                    PrimaryWhereClause,
                                                    PrimaryParameters(key));
        }

        public IEnumerable<ISmartDataset> All()
        {
            return GetSmartDatasets("", null);
        }

        /// <summary>
        /// Loads the whole table and then filters it in memory with selector.
        /// </summary>
        public IEnumerable<ISmartDataset> Select(Func<ISmartDataset, bool> selector)
        {
            return All().Where(smartDataset => selector(smartDataset));
        }

        #endregion

        #region ISmartDatasetCollectionProviderTrim Members

        public IEnumerable<ISmartDataset> Select<TWrapper>(string filter)
            where TWrapper : ISmartDataset
        {
            return Select<TWrapper>(filter, null);
        }

        /// <summary>
        /// The filter is translated to SQL and runs on the database. An empty filter returns every
        /// row, sorted by sortProperties if given.
        /// </summary>
        public IEnumerable<ISmartDataset> Select<TWrapper>(string filter, IEnumerable<string> sortProperties)
            where TWrapper : ISmartDataset
        {
            IEnumerable<KeyValuePair<string, object>> parameters = null;
            string sqlExpression;
            IEnumerable<IDataAccessParameter> sqlParameters = null;
            if (!String.IsNullOrEmpty(filter))
            {
                sqlExpression = TranslateExpression(filter, out parameters);
                sqlParameters = parameters.Select(kvp => new DataAccessParameter(kvp.Key, kvp.Value));

                return GetSmartDatasets(sqlExpression, sortProperties, sqlParameters);
            }
            else
                return GetSmartDatasets("", sortProperties, null);
        }

        #endregion

        #region ISmartDatasetCollectionProviderWrite<ISmartDataset,String> Members

        /// <summary>
        /// Checks the key before inserting and throws if a row already has it.
        /// </summary>
        public void Add(ISmartDataset element)
        {
            element.PrimaryKeyDelegate = _PrimaryKeyFunc;
            if (Exists(element.PrimaryKey.Value))
                throw new SmartDatasetCollectionException(String.Format(Resources.SMARTCOLLECTION_ELEMENT_EXIST_CAUSE,
                                                                        element.PrimaryKey.Value),
                                                            Resources.SMARTCOLLECTION_ADD_FAILEDACTION,
                                                            Resources.SMARTCOLLECTION_ELEMENT_TODO);

            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            // Each mapped field with a non-empty column name becomes a column value of the new
            // row.
            dataAccess.Insert(_TableName, GetParameters(element));
        }

        /// <summary>
        /// Adds items one at a time. A failure partway leaves the earlier rows inserted unless a
        /// transaction surrounds the call.
        /// </summary>
        public void Add(IEnumerable<ISmartDataset> elements)
        {
            foreach (var item in elements)
                Add(item);
        }

        /// <summary>
        /// Passes the dataset's own key as the old key, so the row is updated without changing its
        /// key.
        /// </summary>
        public void Update(ISmartDataset element)
        {
            element.PrimaryKeyDelegate = _PrimaryKeyFunc;

            Update(element.PrimaryKey.Value, element);
        }

        public void Update(IEnumerable<ISmartDataset> elements)
        {
            foreach (var item in elements)
                Update(item);
        }

        /// <summary>
        /// A null or empty key does nothing. A key with no row throws.
        /// </summary>
        public void Delete(string key)
        {
            if (String.IsNullOrEmpty(key))
                return;
            if (!Exists(key))
                throw new SmartDatasetCollectionException(String.Format(Resources.SMARTCOLLECTION_ELEMENT_NOT_FOUND_CAUSE,
                                                                        key),
                                                            Resources.SMARTCOLLECTION_DELETE_FAILEDACTION,
                                                            Resources.SMARTCOLLECTION_ELEMENT_TODO);
            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            dataAccess.Delete(_TableName,
                                                PrimaryWhereClause,
                                                PrimaryParameters(key));
        }

        /// <summary>
        /// Collects all matching keys with ToList first, then deletes each one through
        /// Delete(string), which checks it exists.
        /// </summary>
        public void Delete(Func<ISmartDataset, bool> selector)
        {
            var keys = All().Where(smartDataset => selector(smartDataset)).Select(smartDataset => smartDataset.PrimaryKey.Value).ToList();

            foreach (var key in keys)
                Delete(key);
        }

        /// <summary>
        /// The filter is translated to SQL, and all rows matching it are deleted in one statement.
        /// </summary>
        public void Delete<TWapper>(string filter) where TWapper : ISmartDataset
        {
            IEnumerable<KeyValuePair<string, object>> parameters;
            var sqlExpressionWhere = TranslateExpression(filter, out parameters);
            var sqlParameters = parameters.Select(kvp => new DataAccessParameter(kvp.Key, kvp.Value));

            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            dataAccess.Delete(_TableName, sqlExpressionWhere, sqlParameters);
        }

        /// <summary>
        /// An empty where clause deletes every row of the table.
        /// </summary>
        public void DeleteAll()
        {
            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            dataAccess.Delete(_TableName, "", null);
        }
        #endregion

        #region ISmartDatasetCollectionProviderTransaction<ISmartDataset,String> Members

        /// <summary>
        /// Each transaction method looks up the data access again by _DataAccessName.
        /// </summary>
        public void BeginTransaction()
        {
            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            dataAccess.BeginTrans();
        }

        public void CommintTransaction()
        {
            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            dataAccess.CommitTrans();
        }

        public void RollBackTransaction()
        {
            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            dataAccess.RollBack();
        }

        #endregion

        #region ISmartDatasetCollectionProviderTransaction<ISmartDataset,String> Members


        /// <summary>
        /// Pages the results with skip and take. This data access Select overload takes the
        /// parameters before the sort list, which is the reverse order from the unpaged overload.
        /// </summary>
        public IEnumerable<ISmartDataset> Select<TWrapper>(string filter, IEnumerable<string> signedSortPropertyNames, int skip, int take) where TWrapper : ISmartDataset
        {
            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);

            IEnumerable<string> sortProperites = null;
            if (signedSortPropertyNames != null && signedSortPropertyNames.Any())
            {
                sortProperites = from propertyName in signedSortPropertyNames
                                 select (propertyName.StartsWith("-")) ? '-' + _TranslatedColumns[propertyName.TrimStart(new char[] { '-' })] : _TranslatedColumns[propertyName];
            }

            IEnumerable<ISmartDataset> result;
            if (!String.IsNullOrEmpty(filter))
            {
                IEnumerable<KeyValuePair<string, object>> parameters;
                string whereClause = TranslateExpression(filter, out parameters);
                IEnumerable<IDataAccessParameter> sqlParameters = parameters.Select(kvp => new DataAccessParameter(kvp.Key, kvp.Value));

                // The reader is read to the end inside the using block, before it is disposed.
                using (IDataReader dr = dataAccess.Select(_TranslatedColumns.Values, _TableName, whereClause, sqlParameters, sortProperites, skip, take))
                {
                    result = GetSmartDatasets(dr);
                }
            }
            else
            {
                using (IDataReader dr = dataAccess.Select(_TranslatedColumns.Values, _TableName, "", null, sortProperites, skip, take))
                {
                    result = GetSmartDatasets(dr);
                }
            }

            dataAccess.Dispose();

            return result;
        }

        /// <summary>
        /// Counts the rows that match filter, or all rows when filter is null or empty.
        /// </summary>
        public int SelectCount(string filter)
        {
            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);

            if (!String.IsNullOrEmpty(filter))
            {
                IEnumerable<KeyValuePair<string, object>> parameters;
                string whereClause = TranslateExpression(filter, out parameters);
                IEnumerable<IDataAccessParameter> sqlParameters = parameters.Select(kvp => new DataAccessParameter(kvp.Key, kvp.Value));

                return dataAccess.Count(_TableName, whereClause, sqlParameters);
            }
            else
                return dataAccess.Count(_TableName, "", null);
        }
        #endregion
    }
}
