/*
 * Keeps an in-memory registry of database query descriptions keyed by name, and resolves query
 * names into SQL text. Start fills the registry from an XML file beside the assemblies, and
 * SaveDbQueryList writes it back to that same path. Load and Save use DbQuerySerializer with a
 * path the caller gives. GetQuery looks a name up and falls back to using the given text itself as
 * the query. Its parameterized form also expands string parameters that name registered queries
 * before formatting.
 */
using System;
using System.Collections.Generic;
using Minetec.Common;
using Minetec.Common.Services;
using System.IO;

namespace Minetec.DataLinks
{
    class DbQueryManager : IDbQueryManager, IRunableApplicationService
    {
        private Dictionary<string, IDbQueryDescription> _DbQueryDescriptions = new Dictionary<string, IDbQueryDescription>();
        private string _ConfigurationFileName = "DbQuery";
        public string ConfigurationFileName
        {
            get { return _ConfigurationFileName; }
            set { _ConfigurationFileName = value; }
        }

        #region StartStopServices
        private bool _IsStarted = false;
        public void Start(IApplicationServices manager)
        {
            // With the default name "DbQuery" this resolves to DbQuery.xml in the
            // ApplicationPathHelper.Assemblies folder; ChangeExtension replaces any extension
            // already on the configured name.
            string filename = Path.Combine(ApplicationPathHelper.Assemblies, Path.ChangeExtension(_ConfigurationFileName, ".xml"));
            if ( File.Exists(filename) )
            {
                DbQueryConfigurationLoader loader = new DbQueryConfigurationLoader();
                // The registry is cleared only when the file exists, so a missing file keeps
                // earlier registrations; Add throws if the file holds two queries with the same
                // name.
                _DbQueryDescriptions.Clear();
                foreach (IDbQueryDescription item in loader.LoadFile(filename) )
                {
                    _DbQueryDescriptions.Add(item.Name, item);
                }
            }

            // Marked started even when no file was found.
            _IsStarted = true;
        }

        public void SaveDbQueryList()
        {
            System.Xml.Linq.XElement root = new System.Xml.Linq.XElement("DbQueryList");

            foreach (IDbQueryDescription item in _DbQueryDescriptions.Values)
            {
                // Each query becomes a DbQuery element with four attributes; the XAttribute
                // constructor throws if any of these values is null.
                System.Xml.Linq.XElement desc = new System.Xml.Linq.XElement("DbQuery",
                    new System.Xml.Linq.XAttribute("Name", item.Name),
                    new System.Xml.Linq.XAttribute( "Description", item.Description),
                    new System.Xml.Linq.XAttribute( "Query", item.Query),
                    new System.Xml.Linq.XAttribute("DataAccessName", item.DataAccessName)
                    );
                root.Add(desc);
            }

            string filename = Path.Combine(ApplicationPathHelper.Assemblies, Path.ChangeExtension(_ConfigurationFileName, ".xml"));
            root.Save(filename);
        }

        public bool IsStarted
        {
            get { return _IsStarted; }
        }

        public void Stop(IApplicationServices manager)
        {
            _IsStarted = false;
        }
        #endregion

        public IEnumerable<IDbQueryDescription> dbQueryDescriptions
        {
            get { return _DbQueryDescriptions.Values; }
        }

        /// <summary>
        /// First registration wins: a name already present is ignored, unlike Update, which
        /// replaces it.
        /// </summary>
        public void Register(IDbQueryDescription dbQueryDescription)
        {
            if (!_DbQueryDescriptions.ContainsKey(dbQueryDescription.Name))
                _DbQueryDescriptions.Add(dbQueryDescription.Name, dbQueryDescription);
        }

        public void Unregister(string dbQueryName)
        {           
            if (_DbQueryDescriptions.ContainsKey(dbQueryName))
                _DbQueryDescriptions.Remove(dbQueryName);
        }

        public IDbQueryDescription GetDbQuery(string name)
        {
            if ( _DbQueryDescriptions.ContainsKey(name) )
                return _DbQueryDescriptions[name];
            return null;
        }

        private string GetQueryString(string queryName)
        {
            // An unknown name is returned as is, so callers may pass either a registered name or
            // raw SQL text.
            string query = queryName;

            IDbQueryDescription desc = GetDbQuery(queryName);
            if (desc != null)
                query = desc.Query;

            return query;
        }

        /// <summary>
        /// Essa funcão é usada para obter somente uma query e não formatada por parametros
        /// </summary>
        public string GetQuery(string queryName)
        {
            return GetQueryString(queryName);
        }

        public string GetQuery(string queryString, params object[] parameters)
        {
            string query = GetQueryString(queryString);



            string result = query;
            // Without parameters the text is returned unformatted, so braces in it are left alone.
            if (parameters != null && parameters.Length > 0)
            {
                object[] fparameters = new object[parameters.Length];
                for (int i = 0; i < parameters.Length; i++)
                {
                    fparameters[i] = parameters[i];
                    // Only values whose runtime type is exactly String are resolved as query
                    // names. For example, the query "SELECT * FROM ({0}) t WHERE id = {1}" with
                    // ("Sub", 5) puts Sub's registered SQL in {0} and 5 in {1}, while an
                    // unregistered string goes in literally.
                    if (parameters[i] != null && parameters[i].GetType() == typeof(String))
                        fparameters[i] = GetQueryString((String)parameters[i]);
                }

                result = String.Format(query, fparameters);
            }
            return result;
        }
        private ISerializer<IEnumerable<IDbQueryDescription>> _Serializer = null;
        public ISerializer<IEnumerable<IDbQueryDescription>> GetSerializer()
        {
            // Created on the first call and reused on every later call.
            if ( _Serializer == null )
                _Serializer = new DbQuerySerializer();
            return _Serializer;
        }

        public bool Contains(string name)
        {
            return _DbQueryDescriptions.ContainsKey(name);
        }

        public void Update(IDbQueryDescription dbQueryDescription)
        {
            _DbQueryDescriptions[dbQueryDescription.Name] = dbQueryDescription;
        }

        public void Load(string fileName)
        {
            if (File.Exists(fileName))
            {
                DbQuerySerializer serializer = new DbQuerySerializer();
                // Loaded items go through Register, so names already in the registry keep their
                // current description.
                foreach (IDbQueryDescription item in serializer.Load(fileName))
                    Register(item);
            } 
        }

        public void Save(string fileName)
        {
            DbQuerySerializer serializer = new DbQuerySerializer();
            serializer.Save(fileName, _DbQueryDescriptions.Values);
        }
    }
}
