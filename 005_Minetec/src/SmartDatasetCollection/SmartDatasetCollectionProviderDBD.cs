/*
 * Stores smart datasets as rows of one database table: each row holds a signature column, an XML
 * column with the whole serialized dataset, and one column per translated property. The
 * constructor fixes the property-to-column map and checks whether the primary key column is an
 * integer. Queries then build WHERE clauses either from that key or from a filter string parsed
 * into SQL, read back only the XML column and deserialize it. Writes go through Insert, Update and
 * Delete on a data access fetched by name from the service manager for each operation, and every
 * returned dataset has its primary key delegate set.
 */
using System;
using System.Collections.Generic;
using Minetec.SmartDataset;
using Minetec.DataAccess;
using Minetec.Common.Sql;
using Minetec.Common;
using Minetec.Common.Services;
using Minetec.DataLinks.LinqToSql;
using System.Linq.Dynamic;
using System.Linq.Expressions;
using System.Data;
using System.Linq;
using Properties = Minetec.DataLinks.Properties;

namespace Minetec.SmartDatasetCollection
{
    /// <summary>
    /// Maps properties to columns through _TranslatedColumns, and most SQL column names come from
    /// it; the sign and XML columns come from the table prefix instead.
    /// </summary>
    class SmartDatasetCollectionProviderDBD : ISmartDatasetCollectionProvider, IStorageProviderAdmin<ISmartDataset, string>, IStorageProvider<ISmartDataset, string>, ISmartDatasetCollectionProviderAdmin
    {

        /// <summary>
        /// The delegate assigned to each dataset so that its PrimaryKey returns (key name, string
        /// value of the key field).
        /// </summary>
        Func<ISmartDataset, KeyValuePair<string, string>> _PrimaryKeyFunc;
        public SmartDatasetCollectionProviderDBD(ISmartSchema smartSchema, string primaryKeyName, string dataAccessName, string tableName)
            : this(smartSchema, primaryKeyName, dataAccessName, tableName, (Dictionary<string, string>)null)
        { }
        public SmartDatasetCollectionProviderDBD(ISmartSchema smartSchema, string primaryKeyName, string dataAccessName, string tableName, Dictionary<string, string> translatedColumns)
            : this(smartSchema, primaryKeyName, dataAccessName, tableName, (IDictionary<string, string>)translatedColumns)
        { }
        ISmartSchema _Schema = null;
        string _DataAccessName = "";
        string _TableName = "";
        string _PrimaryKeyName = "";
        bool _PrimaryIsInteger = false;
        TranslateDictonary _TranslatedColumns = null;
        /// <summary>
        /// Order matters here: the translation map must exist before the primary key check, and the
        /// key check must pass before the key column's type is queried.
        /// </summary>
        public SmartDatasetCollectionProviderDBD(ISmartSchema smartSchema,
            string primaryKeyName,
            string dataAccessName,
            string tableName,
            IDictionary<string, string> translatedColumns)
        {
            _DataAccessName = dataAccessName;
            _Schema = smartSchema;
            _TableName = tableName;
            _PrimaryKeyName = primaryKeyName;
            // The lambda reads the _PrimaryKeyName field when it runs, not when it is built, so a
            // later change through the admin setter also changes the key every dataset reports.
            _PrimaryKeyFunc = p => new KeyValuePair<string, string>(_PrimaryKeyName, ((ISmartDataConverter)p[_PrimaryKeyName]).ToString);
            IDataAccess _DataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            // With no translations given, every header field that is not a DataObject and for
            // which GetColumnInfos finds a column in the table maps to a column of the same name,
            // e.g. Name to Name.
            if (translatedColumns == null || !translatedColumns.Any())
                _TranslatedColumns = new TranslateDictonary(
                   from sdt in smartSchema.GetHeader().Where(s => s.sdType != SDType.DataObject && ((IDataAccessAdmin)_DataAccess).GetColumnInfos(s.Name, _TableName) != null)
                   select new KeyValuePair<string, string>(sdt.Name, sdt.Name));
            else
            {
                // A TranslateDictonary passed in is used as the same instance; any other
                // dictionary is wrapped in a new one.
                if (translatedColumns is TranslateDictonary)
                    _TranslatedColumns = (TranslateDictonary)translatedColumns;
                else
                    _TranslatedColumns = new TranslateDictonary(translatedColumns);
            }
            //Check if primary is in translation keys
            IDataAccess DataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            //Now assert if primary key name has a translation in columns names
            if (!_TranslatedColumns.ContainsKey(_PrimaryKeyName))
                throw new SmartDatasetCollectionException(string.Format(Properties.Resources.SMARTCOLLECTION_PRIMARY_NOT_FOUND_CAUSE, _PrimaryKeyName), Properties.Resources.SMARTCOLLECTION_CREATE_PROVIDER_FAILEDACTION, Properties.Resources.SMARTCOLLECTION_PRIMARY_NOT_FOUND_TODO);
            // The key column's runtime type is read from a SELECT on that column. Only int sets
            // _PrimaryIsInteger; every other type, such as long or Guid, is handled as a string
            // key by the parameter builders.
            Type primaryFieldType = null;
            //Recuperation du type de la colonne
            using (IDataReader dr = DataAccess.GetDataReader(string.Format("SELECT {0} FROM {1}", TranslatedColumns[_PrimaryKeyName].Brackets(), _TableName.Brackets())))
            {
                //On ne permet que les clé int et string
                primaryFieldType = dr.GetFieldType(0);
                if (primaryFieldType == typeof(int))
                    _PrimaryIsInteger = true;
            }
            DataAccess.Dispose();
        }
        /// <summary>
        /// The three column names are Prefix() of the table name plus a suffix, e.g. a prefix P
        /// gives P_ID, P_SIGN and P_XMLDATA.
        /// </summary>
        string PrimaryFieldName { get { return _TableName.Prefix() + "_ID"; } }
        string SignFieldName { get { return _TableName.Prefix() + "_SIGN"; } }
        string XmlDataFieldName { get { return _TableName.Prefix() + "_XMLDATA"; } }
        /// <summary>
        /// Turns a Dynamic LINQ filter over the dataset type into a SQL WHERE clause plus its named
        /// parameters. Any parse or translation error surfaces only as an Exception carrying the
        /// filter text.
        /// </summary>
        string TranslateExpression(string filter, out IEnumerable<KeyValuePair<string, object>> sqlParameters)
        {
            string mainTypeName = _Schema.GetHeader().Name;
            // The parameter of the parsed lambda has the generated dataset type and the main
            // type's name, so the filter text refers to members by that name.
            Type datasetType = SmartSchemaAssemblyCaches.GetSmartSchemaAssembly(_Schema).GetSmartDatasetType(mainTypeName);
            var parser = new SqlExpressionParser();

            ParameterExpression[] prms = new ParameterExpression[] { Expression.Parameter(datasetType, mainTypeName) };
            LambdaExpression lexp = System.Linq.Dynamic.DynamicExpression.ParseLambda(prms, typeof(bool), filter);

            var sqlmappings = new SqlMappings();

            // The mapping ties the dataset type to the table, and each property key is then given
            // its translated column, so the parser writes column names and not property names.
            SqlMapping sm = sqlmappings.Add(datasetType, _TableName);

            //Fill the translations
            foreach (var property in TranslatedColumns)
                sm[property.Key] = property.Value;

            try
            {
                return parser.TranslateLamda(lexp, sqlmappings, out sqlParameters);
            }
            catch
            {
                throw new System.Exception("Expression incorrecte : " + filter);
            }

        }
        /// <summary>
        /// Compares the key column with a parameter named after the same translated column, which
        /// is the name PrimaryParameters gives its key parameter; the two must stay in step.
        /// </summary>
        string PrimaryWhereClause
        {
            get { return TranslatedColumns[_PrimaryKeyName].Brackets() + " = @" + TranslatedColumns[_PrimaryKeyName]; }
        }

        /// <summary>
        /// Builds the key parameter, typed Int32 or String according to the column type found in
        /// the constructor. With an integer key, int.Parse throws on a non-numeric key such as
        /// "A1". Passing a dataset, as Add does, also adds its signature and its XML serialization
        /// for an insert.
        /// </summary>
        IEnumerable<IDataAccessParameter> PrimaryParameters(string key, ISmartDataset smartDataset)
        {
            List<IDataAccessParameter> parameters;
            if (_PrimaryIsInteger)
                parameters = new List<IDataAccessParameter> {
                    new DataAccessParameter(TranslatedColumns[_PrimaryKeyName], int.Parse(key), SDType.Int32)
                };
            else
                parameters = new List<IDataAccessParameter> {
                    new DataAccessParameter(TranslatedColumns[_PrimaryKeyName], key, SDType.String)
                };
            if (smartDataset != null)
            {
                parameters.Add(new DataAccessParameter(SignFieldName, smartDataset.GetSmartDatasetSign64()));
                parameters.Add(new DataAccessParameter(XmlDataFieldName, smartDataset.SerializeToString(false)));
            }

            return parameters;
        }
        #region ISmartDatasetCollectionProvider Membres

        public IDictionary<string, string> TranslatedColumns
        {
            get
            {
                return _TranslatedColumns;
            }
        }


        public ISmartSchema Schema
        {
            get { return _Schema; }
        }


        public string PrimaryKeyName
        {
            get
            {
                return _PrimaryKeyName;
            }
            set
            {
                _PrimaryKeyName = value;
            }
        }

        #endregion

        #region IEnumerable Membres
        /// <summary>
        /// Counts every row of the table through an empty WHERE clause and no parameters.
        /// </summary>
        public int Count
        {
            get
            {
                return ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName).Count(_TableName, "", null);
            }
        }
        #endregion

        #region ISmartDatasetCollectionProvider Membres

        /// <summary>
        /// The delegate is set before PrimaryKey is read, so a dataset built elsewhere reports its
        /// key from this provider's key field.
        /// </summary>
        public bool Exists(ISmartDataset smartDataset)
        {
            smartDataset.PrimaryKeyDelegate = _PrimaryKeyFunc;
            return this.Exists(smartDataset.PrimaryKey.Value);
        }

        /// <summary>
        /// The old key must exist. If the key changed, the new key must not already be used, so a
        /// rename cannot overwrite another row.
        /// </summary>
        public void Update(string oldPrimaryKey, ISmartDataset smartDataset)
        {
            smartDataset.PrimaryKeyDelegate = _PrimaryKeyFunc;
            IDataAccess DataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            //Assertion de cohérence : 
            //L'objet négocié doit existé dans la collection sinon exception
            if (!Exists(oldPrimaryKey))
                throw new SmartDatasetCollectionException(string.Format(Properties.Resources.SMARTCOLLECTION_ELEMENT_NOT_FOUND_CAUSE, oldPrimaryKey), Properties.Resources.SMARTCOLLECTION_UPDATE_FAILEDACTION, Properties.Resources.SMARTCOLLECTION_PRIMARY_NOT_FOUND_TODO);
            //Si la nouvelle clé primaire est différente de l'ancienne on vérifie que nous n'insérons pas l'objet en doublons
            if (smartDataset.PrimaryKey.Value != oldPrimaryKey)
            {
                if (Exists(smartDataset.PrimaryKey.Value))
                    throw new SmartDatasetCollectionException(string.Format(Properties.Resources.SMARTCOLLECTION_ELEMENT_EXIST_CAUSE, smartDataset.PrimaryKey.Value), Properties.Resources.SMARTCOLLECTION_UPDATE_FAILEDACTION, Properties.Resources.SMARTCOLLECTION_ELEMENT_TODO);
            }

            // The WHERE targets the translated primary key column, the same column that
            // PrimaryWhereClause uses.
            string whereClause = TranslatedColumns[_PrimaryKeyName].Brackets() + " = @OldKey";
            List<IDataAccessParameter> whereClauseParam;
            if (_PrimaryIsInteger)
                whereClauseParam = new List<IDataAccessParameter> { new DataAccessParameter("OldKey", int.Parse(oldPrimaryKey), SDType.Int32) };
            else
                whereClauseParam = new List<IDataAccessParameter> { new DataAccessParameter("OldKey", oldPrimaryKey, SDType.String) };

            var extraDataParameter = new List<IDataAccessParameter>();


            extraDataParameter.Add(new DataAccessParameter(SignFieldName, smartDataset.GetSmartDatasetSign64()));
            extraDataParameter.Add(new DataAccessParameter(XmlDataFieldName, smartDataset.SerializeToString(false)));

            // The update writes the signature, the XML and every translated column, the key
            // included, read from the dataset's current values.
            IEnumerable<IDataAccessParameter> allParameter = extraDataParameter
              .Union(TranslatedColumns.Select(kvp => new DataAccessParameter(kvp.Value, smartDataset[kvp.Key].Value)))
              .Union(whereClauseParam);


            DataAccess.Update(_TableName, whereClause, allParameter);
        }

        public void Delete(ISmartDataset smartDataset)
        {
            smartDataset.PrimaryKeyDelegate = _PrimaryKeyFunc;
            this.Delete(smartDataset.PrimaryKey.Value);
        }

        /// <summary>
        /// columName is a property name looked up in the translation map, not a raw column. With a
        /// selector, the MAX is limited to rows matching the translated filter; otherwise it covers
        /// the whole table.
        /// </summary>
        public object GetMaxValue(string columName, string selector)
        {
            if (!string.IsNullOrEmpty(selector))
            {
                IEnumerable<KeyValuePair<string, object>> parameters;
                string whereClause = this.TranslateExpression(selector, out parameters);
                IEnumerable<IDataAccessParameter> daparameter = parameters.Select(kvp => new DataAccessParameter(kvp.Key, kvp.Value));
                string selectCommand = string.Format("SELECT MAX({0}) FROM {1} WHERE {2}", TranslatedColumns[columName].Brackets(), _TableName.Brackets(), whereClause);
                IDataAccess DataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);

                return DataAccess.ExecuteScalar(selectCommand, daparameter);
            }
            else
            {
                string selectCommand = string.Format("SELECT MAX({0}) FROM {1}", TranslatedColumns[columName].Brackets(), _TableName.Brackets());
                IDataAccess DataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
                return DataAccess.ExecuteScalar(selectCommand);
            }
        }

        /// <summary>
        /// Builds an empty dataset of the schema's main type, normalizes it and gives it this
        /// provider's key delegate.
        /// </summary>
        public ISmartDataset CreateNormalized()
        {
            ISmartDataset normalizedDataSet = SmartDatasetFactory.CreateInstance(this._Schema.GetHeader().Name, this._Schema);
            Normalize(normalizedDataSet);
            return normalizedDataSet;
        }
        public void Normalize(ISmartDataset smartDataset)
        {
            smartDataset.Normalize();
            smartDataset.PrimaryKeyDelegate = _PrimaryKeyFunc;
        }

        IEnumerable<ISmartDataset> GetSmartDatasets(string whereClause, IEnumerable<IDataAccessParameter> parameters)
        {
            return GetSmartDatasets(whereClause, null, parameters);
        }
        /// <summary>
        /// Reads every row right away into a list, so the caller can dispose the reader and the
        /// data access before the list is enumerated. Column 0 must hold the XML data, which is why
        /// each select lists the XML column first.
        /// </summary>
        IEnumerable<ISmartDataset> GetSmartDatasets(IDataReader dataReader)
        {
            List<ISmartDataset> smartDatasets = new List<ISmartDataset>();
            while (dataReader.Read())
            {
                try
                {
                    string val = dataReader.GetString(0);
                    ISmartDataset buffer = SmartDatasetXmlSerializer.DeserializeFromString(val.ToString(), this.Schema);
                    buffer.PrimaryKeyDelegate = _PrimaryKeyFunc;
                    smartDatasets.Add(buffer);
                }
                catch
                {
                    // Any failure to read or deserialize a row is replaced by a collection
                    // exception with action GET, and the list built so far is dropped.
                    throw new SmartDatasetCollectionException(string.Format(Properties.Resources.SMARTCOLLECTION_PRIMARY_NOT_FOUND_CAUSE, ""), "GET", Properties.Resources.SMARTCOLLECTION_PRIMARY_NOT_FOUND_TODO);
                }
            }
            return smartDatasets;
        }
        /// <summary>
        /// A leading '-' on a sort property is kept in front of the translated column, e.g. with
        /// Name mapped to NOM, "-Name" becomes "-NOM" and "Name" becomes "NOM".
        /// </summary>
        IEnumerable<ISmartDataset> GetSmartDatasets(string whereClause, IEnumerable<string> sortProperties, IEnumerable<IDataAccessParameter> parameters)
        {

            IDataAccess DataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            IEnumerable<string> translatedSortPropertyNames = null;
            if (sortProperties != null && sortProperties.Any())
                translatedSortPropertyNames = sortProperties.Select(propertyName => propertyName.StartsWith("-") ? "-" + _TranslatedColumns[propertyName.TrimStart(new char[] { '-' })] : _TranslatedColumns[propertyName]);
            IEnumerable<ISmartDataset> smartDatasets;
            // Only the XML column is selected; each dataset is rebuilt entirely from it and not
            // from the mapped columns.
            using (IDataReader dr = DataAccess.Select(new List<string> { XmlDataFieldName }, _TableName, whereClause, translatedSortPropertyNames, parameters))
            {
                smartDatasets = GetSmartDatasets(dr);
            }
            DataAccess.Dispose();
            return smartDatasets;
        }
        #endregion
        #region ISmartDatasetCollectionProvider
        /// <summary>
        /// First() throws InvalidOperationException when no row has the key.
        /// </summary>
        public ISmartDataset Get(string key)
        {
            return GetSmartDatasets(PrimaryWhereClause, PrimaryParameters(key, null)).First();
        }
        /// <summary>
        /// Asks the data access whether a row matches the key clause, using the same typed key
        /// parameter as Get and Delete.
        /// </summary>
        public bool Exists(string key)
        {
            IDataAccess DataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            return DataAccess.Exists(TranslatedColumns[_PrimaryKeyName], _TableName, PrimaryWhereClause, PrimaryParameters(key, null));
        }
        /// <summary>
        /// An empty WHERE clause with no parameters returns every row of the table.
        /// </summary>
        public IEnumerable<ISmartDataset> All()
        {
            return GetSmartDatasets("", null);
        }
        /// <summary>
        /// Every row is loaded and deserialized, then the delegate filters them in memory; nothing
        /// of the selector reaches SQL.
        /// </summary>
        public IEnumerable<ISmartDataset> Select(Func<ISmartDataset, bool> selector)
        {
            return All().Where(smartDataset => selector(smartDataset));
        }
        public IEnumerable<ISmartDataset> Select<TWrapper>(string filter) where TWrapper : ISmartDataset
        {

            return this.Select<TWrapper>(filter, null);
        }
        /// <summary>
        /// A non-empty filter is translated to SQL and filtered in the database, unlike
        /// Select(Func).
        /// </summary>
        public IEnumerable<ISmartDataset> Select<TWrapper>(string filter, IEnumerable<string> sortProperties) where TWrapper : ISmartDataset
        {

            if (!string.IsNullOrEmpty(filter))
            {
                IEnumerable<KeyValuePair<string, object>> parameters;
                string whereClause = this.TranslateExpression(filter, out parameters);

                IEnumerable<IDataAccessParameter> daparameter = parameters.Select(kvp => new DataAccessParameter(kvp.Key, kvp.Value));

                return this.GetSmartDatasets(whereClause, sortProperties, daparameter);
            }
            // With an empty filter, every row is returned, ordered by sortProperties.
            return this.GetSmartDatasets("", sortProperties, null);

        }
        /// <summary>
        /// The duplicate check runs before the insert and uses the key the delegate reports.
        /// </summary>
        public void Add(ISmartDataset element)
        {
            //I do it to be sure that the deseralized ISmartDataset have it's primary key delegate set.
            if (_Schema != null)
                element.PrimaryKeyDelegate = _PrimaryKeyFunc;
            if (this.Exists(element.PrimaryKey.Value))
                throw new SmartDatasetCollectionException(string.Format(Properties.Resources.SMARTCOLLECTION_ELEMENT_EXIST_CAUSE, element.PrimaryKey.Value), Properties.Resources.SMARTCOLLECTION_ADD_FAILEDACTION, Properties.Resources.SMARTCOLLECTION_ELEMENT_TODO);
            IDataAccess DataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            // The key column comes only from PrimaryParameters, typed by the column type, so the
            // translated key is left out of the remaining columns below to avoid writing it twice.
            var primaryParameters = this.PrimaryParameters(element.PrimaryKey.Value, element);
            IEnumerable<IDataAccessParameter> allParameter = primaryParameters
                .Union(TranslatedColumns
                .Where(kvp => kvp.Key != _PrimaryKeyName)
                .Select(kvp => new DataAccessParameter(kvp.Value, element[kvp.Key].Value)));

                
            DataAccess.Insert(_TableName, allParameter);
        }
        /// <summary>
        /// Each element goes through its own existence check and insert; if one fails, the loop
        /// stops and the elements before it have already been passed to Insert.
        /// </summary>
        public void Add(IEnumerable<ISmartDataset> elements)
        {
            foreach (ISmartDataset element in elements)
                this.Add(element);
        }
        /// <summary>
        /// Uses the element's current key as the old key, so the row is updated in place without
        /// changing its key.
        /// </summary>
        public void Update(ISmartDataset element)
        {
            element.PrimaryKeyDelegate = _PrimaryKeyFunc;
            this.Update(element.PrimaryKey.Value, element);
        }
        public void Update(IEnumerable<ISmartDataset> elements)
        {
            foreach (ISmartDataset element in elements)
                this.Update(element);
        }
        /// <summary>
        /// Deleting a missing key throws instead of doing nothing.
        /// </summary>
        public void Delete(string key)
        {
            if (!this.Exists(key))
                throw new SmartDatasetCollectionException(string.Format(Properties.Resources.SMARTCOLLECTION_ELEMENT_NOT_FOUND_CAUSE, key), Properties.Resources.SMARTCOLLECTION_DELETE_FAILEDACTION, Properties.Resources.SMARTCOLLECTION_ELEMENT_TODO);
            IDataAccess DataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            DataAccess.Delete(_TableName, PrimaryWhereClause, PrimaryParameters(key, null));
        }
        /// <summary>
        /// Loads all rows, filters in memory, then deletes each match by key, and each of those
        /// deletes runs its own existence query. The datasets come back from GetSmartDatasets with
        /// the key delegate already set, so PrimaryKey works here.
        /// </summary>
        public void Delete(Func<ISmartDataset, bool> selector)
        {
            IEnumerable<ISmartDataset> elementToDelete = this.All().Where(smartDataset => selector(smartDataset));
            foreach (ISmartDataset element in elementToDelete)
                Delete(element.PrimaryKey.Value);
        }
        /// <summary>
        /// Deletes matching rows in one SQL statement, without loading them and without an
        /// existence check. Unlike Select, the filter is always sent to TranslateExpression.
        /// </summary>
        public void Delete<TWapper>(string filter) where TWapper : ISmartDataset
        {
            IEnumerable<KeyValuePair<string, object>> parameters;
            string whereClause = this.TranslateExpression(filter, out parameters);
            IEnumerable<IDataAccessParameter> daparameter = parameters.Select(kvp => new DataAccessParameter(kvp.Key, kvp.Value));
            IDataAccess DataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            DataAccess.Delete(_TableName, whereClause, daparameter);
        }

        /// <summary>
        /// An empty WHERE clause removes every row of the table.
        /// </summary>
        public void DeleteAll()
        {

            IDataAccess DataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            DataAccess.Delete(_TableName, "", null);
        }


        #endregion
        #region ISmartDatasetCollectionProviderTransactional Membres
        /// <summary>
        /// Begin, commit and rollback each look up the data access by name on every call, as the
        /// other operations do.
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

        #region ISmartDatasetCollectionProviderAdmin Membres

        /// <summary>
        /// Changing the schema here does not rebuild the translation map or the key type, which are
        /// set only in the constructor.
        /// </summary>
        ISmartSchema ISmartDatasetCollectionProviderAdmin.Schema
        {
            get
            {
                return _Schema;
            }
            set
            {
                _Schema = value;
            }
        }

        /// <summary>
        /// A new key name is read by the key delegate on its next call, but PrimaryWhereClause and
        /// PrimaryParameters then look that name up in the translation map built for the old
        /// schema.
        /// </summary>
        string ISmartDatasetCollectionProviderAdmin.PrimaryKeyName
        {
            get
            {
                return _PrimaryKeyName;
            }
            set
            {
                _PrimaryKeyName = value;
            }
        }
        /// <summary>
        /// Paged form of Select: skip and take go to the data access along with the translated sort
        /// columns.
        /// </summary>
        public IEnumerable<ISmartDataset> Select<TWrapper>(string filter, IEnumerable<string> signedSortPropertyNames, int skip, int take) where TWrapper : ISmartDataset
        {

            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);

            IEnumerable<string> translatedSortPropertyNames = null;
            if (signedSortPropertyNames != null && signedSortPropertyNames.Any())
                translatedSortPropertyNames = signedSortPropertyNames.Select(propertyName => propertyName.StartsWith("-") ? "-" + _TranslatedColumns[propertyName.TrimStart(new char[] { '-' })] : _TranslatedColumns[propertyName]);
            // The XML column is placed first so that GetSmartDatasets, which reads column 0, gets
            // the XML. Union also removes a translated column that has the same name as the sign
            // or XML column.
            List<string> columnsToSelect = new List<string> { XmlDataFieldName, SignFieldName };
            var cols = columnsToSelect.Union(_TranslatedColumns.Values);
            IEnumerable<ISmartDataset> smartDatasets;
            if (!string.IsNullOrEmpty(filter))
            {
                IEnumerable<KeyValuePair<string, object>> parameters;
                string whereClause = this.TranslateExpression(filter, out parameters);

                IEnumerable<IDataAccessParameter> daparameter = parameters.Select(kvp => new DataAccessParameter(kvp.Key, kvp.Value));
                using (IDataReader dr = dataAccess.Select(cols, _TableName, whereClause, daparameter, translatedSortPropertyNames, skip, take))
                {
                    smartDatasets = GetSmartDatasets(dr);
                }

            }
            else
            {

                using (IDataReader dr = dataAccess.Select(cols, _TableName, "", null, translatedSortPropertyNames, skip, take))
                {
                    smartDatasets = GetSmartDatasets(dr);
                }
            }
            dataAccess.Dispose();
            return smartDatasets;
        }

        /// <summary>
        /// Counts rows matching the translated filter, or every row when the filter is null or
        /// empty, so paging can report a total beside the paged Select.
        /// </summary>
        public int SelectCount(string filter)
        {

            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
            int count = 0;

            if (!string.IsNullOrEmpty(filter))
            {
                IEnumerable<KeyValuePair<string, object>> parameters;
                string whereClause = this.TranslateExpression(filter, out parameters);

                IEnumerable<IDataAccessParameter> daparameter = parameters.Select(kvp => new DataAccessParameter(kvp.Key, kvp.Value));
                count = dataAccess.Count(_TableName, whereClause, daparameter);
            }
            else
            {
                count = dataAccess.Count(_TableName, "", null);
            }


            return count;
        }
        #endregion
    }
}
