/*
 * Keeps data access descriptions by name, loads them at Start from the XML configuration file, and
 * builds each data access lazily the first time its name is asked for. Start and Stop bracket the
 * service's life. Register adds descriptions, from the file or from callers using
 * CreateDataAccessDescription. GetDataAccess resolves a name through GetDataAccessDescription,
 * then asks DataAccessFactory for an instance and caches it. Stop and Unregister dispose the
 * cached instances they drop, so only this manager should dispose them.
 */
using System.Collections.Generic;
using System.IO;
using Minetec.Common;
using Minetec.Common.Services;
using Minetec.DataAccess.Properties;

namespace Minetec.DataAccess
{
    /// <summary>
    /// Reads the data access descriptions when it starts (ConfigurationFileName with the extension
    /// .xml, beside the binaries; see DataAccessSerializer) and hands out one data access per
    /// name, made on the first request and shared after.
    /// </summary>
    public class DataAccessManager : IDataAccessManager, IRunableApplicationService
    {
        /// <summary>
        /// Keyed by each description's Name with the default string comparer, so lookups are
        /// case-sensitive. Filled by Register and emptied only by Unregister and Stop.
        /// </summary>
        private readonly Dictionary<string, IDataAccessDescription> _DataAccessDescriptions = new Dictionary<string, IDataAccessDescription>();
        /// <summary>
        /// Keyed by the name passed to GetDataAccess. Each entry is disposed when Unregister or
        /// Stop removes it.
        /// </summary>
        private readonly Dictionary<string, IDataAccess> _DataAccesses = new Dictionary<string, IDataAccess>();
        /// <summary>
        /// A base name without extension. Start gives it the .xml extension, and the error messages
        /// quote it as it is, so set it before Start.
        /// </summary>
        private string _ConfigurationFileName = "DataAccess";
        private bool _IsStarted = false;

        public string ConfigurationFileName
        {
            get { return _ConfigurationFileName; }
            set { _ConfigurationFileName = value; }
        }

        public bool IsStarted
        {
            get { return _IsStarted; }
        }

        public void Start(IApplicationServices manager)
        {
            // For example, the default "DataAccess" becomes DataAccess.xml in the assemblies
            // folder. ChangeExtension also replaces any extension already in the name.
            string fileName = Path.Combine(ApplicationPathHelper.Assemblies, Path.ChangeExtension(_ConfigurationFileName, ".xml"));
            // A missing file is not an error: the manager still starts, with only the descriptions
            // registered by code.
            if (File.Exists(fileName))
                foreach (IDataAccessDescription dataAccessDescription in new DataAccessSerializer().Load(fileName))
                    Register(dataAccessDescription);
            // This is reached only if every Register succeeded. A repeated name in the file
            // throws, leaving IsStarted false and the earlier entries registered.
            _IsStarted = true;
        }

        public void Stop(IApplicationServices manager)
        {
            // The instances are disposed before the cache is cleared, so no open data access is
            // dropped undisposed. Start can reload the file afterwards.
            foreach (IDataAccess dataAccess in _DataAccesses.Values)
                dataAccess.Dispose();
            _DataAccesses.Clear();
            _DataAccessDescriptions.Clear();
            _IsStarted = false;
        }

        public IEnumerable<IDataAccessDescription> DataAccessDescriptions
        {
            get { return _DataAccessDescriptions.Values; }
        }

        public IDataAccess GetDataAccess(string name)
        {
            IDataAccess dataAccess;
            if (!_DataAccesses.TryGetValue(name, out dataAccess))
                _DataAccesses[name] = dataAccess = new DataAccessFactory().CreateInstance(GetDataAccessDescription(name));
            return dataAccess;
        }

        public IDataAccessDescription GetDataAccessDescription(string name)
        {
            IDataAccessDescription dataAccessDescription;
            if (!_DataAccessDescriptions.TryGetValue(name, out dataAccessDescription))
                throw new DataAccessManagerException(string.Format(Resources.DATAACCESS_NOT_FOUND_CAUSE, name),
                                                     Resources.MANAGER_GET_DATAACCESS_FAILEDACTION,
                                                     string.Format(Resources.DATAACCESS_VERIFY_CONFIGURATION_TODO, _ConfigurationFileName));
            return dataAccessDescription;
        }

        public IDataAccessDescription CreateDataAccessDescription()
        {
            return new DataAccessDescriptionFactory().CreateInstance();
        }

        public void Register(IDataAccessDescription dataAccessDescription)
        {
            // Registering a name again needs Unregister first, which also disposes any data access
            // built from the old description.
            if (_DataAccessDescriptions.ContainsKey(dataAccessDescription.Name))
                throw new DataAccessManagerException(string.Format(Resources.DATAACCESS_EXIST_CAUSE, dataAccessDescription.Name),
                                                     Resources.MANAGER_REGISTER_FAILEDACTION,
                                                     string.Format(Resources.DATAACCESS_VERIFY_CONFIGURATION_TODO, _ConfigurationFileName));
            _DataAccessDescriptions[dataAccessDescription.Name] = dataAccessDescription;
        }

        /// <summary>Forgets the description and closes its data access.</summary>
        public void Unregister(string name)
        {
            IDataAccess dataAccess;
            if (_DataAccesses.TryGetValue(name, out dataAccess))
            {
                dataAccess.Dispose();
                _DataAccesses.Remove(name);
            }
            _DataAccessDescriptions.Remove(name);
        }
    }
}
