/*
 * Keeps data view descriptions by name and builds each view the first time it is requested,
 * caching it in a second dictionary under the same name. Registering, updating or unregistering a
 * description keeps the two dictionaries consistent: a cached view is dropped whenever its
 * description is replaced or removed. Start replaces everything from the configuration file when
 * that file exists, Stop empties both dictionaries, and Load and Save move descriptions through a
 * separate serializer.
 */
using System.Collections.Generic;
using System.IO;
using Minetec.Common;
using Minetec.Common.Services;
using Minetec.DataLinks.Properties;

namespace Minetec.DataLinks
{
    /// <summary>
    /// Holds the data view descriptions and builds each view on first request. At start it reads
    /// the DataView elements of its configuration file, by default DataLinks.xml beside the
    /// assemblies, where they stand with the links that use them.
    /// </summary>
    internal class DataViewManager : IDataViewManager, IRunableApplicationService
    {
        private Dictionary<string, IDataViewDescription> _DataViewDescriptions = new Dictionary<string, IDataViewDescription>();
        /// <summary>
        /// Holds views built by GetDataView. An entry exists only for names that were requested
        /// since the last Update, Unregister, Start or Stop.
        /// </summary>
        private Dictionary<string, IDataView> _DataViews = new Dictionary<string, IDataView>();

        public IEnumerable<IDataViewDescription> DataViewDescriptions { get { return _DataViewDescriptions.Values; } }

        public IDataView GetDataView(string name)
        {
            IDataView dataView;
            // A cached view is returned without checking whether its description still exists.
            if (_DataViews.TryGetValue(name, out dataView))
                return dataView;
            // The remedy message names ConfigurationFileName as set, which is the base name
            // without ".xml".
            if (!_DataViewDescriptions.ContainsKey(name))
                throw new DataLinkManagerException(string.Format(Resources.DATALINK_VIEW_NOT_EXIST_CAUSE, name),
                    Resources.DATALINK_GETINSTANCE_FAILEDACTION, string.Format(Resources.DATALINK_VERIFY_CONFIGURATION_TODO, ConfigurationFileName));
            // Built once, then returned from the cache on later calls until Update, Unregister,
            // Stop or a Start with a file clears it.
            return _DataViews[name] = new DataView(_DataViewDescriptions[name]);
        }

        public void Register(IDataViewDescription dataViewDescription)
        {
            // Registering a name twice throws; Update is the way to replace a description.
            if (_DataViewDescriptions.ContainsKey(dataViewDescription.Name))
                throw new DataLinkManagerException(string.Format(Resources.DATALINK_VIEW_EXIST_CAUSE, dataViewDescription.Name),
                    Resources.DATALINK_REGISTER_FAILEDACTION, Resources.DATALINK_VERFY_CODE_TODO);
            _DataViewDescriptions[dataViewDescription.Name] = dataViewDescription;
        }

        /// <summary>Replaces (or adds) a description; the view built from the old one is dropped.</summary>
        public void Update(IDataViewDescription dataViewDescription)
        {
            _DataViews.Remove(dataViewDescription.Name);
            _DataViewDescriptions[dataViewDescription.Name] = dataViewDescription;
        }

        public void Unregister(string name)
        {
            if (!_DataViewDescriptions.ContainsKey(name))
                throw new DataLinkManagerException(string.Format(Resources.DATALINK_VIEW_NOT_EXIST_CAUSE, name),
                    Resources.DATALINK_UNREGISTER_FAILEDACTION, Resources.DATALINK_VERFY_CODE_TODO);
            _DataViewDescriptions.Remove(name);
            // The cached view is removed too, so a later GetDataView throws instead of returning a
            // stale view.
            _DataViews.Remove(name);
        }

        public bool Contains(string name) { return _DataViewDescriptions.ContainsKey(name); }

        /// <summary>
        /// Goes through Register, so a name that already exists throws partway through, and the
        /// descriptions read before it stay registered. A missing file is ignored.
        /// </summary>
        public void Load(string fileName)
        {
            if (File.Exists(fileName))
                foreach (IDataViewDescription dataViewDescription in new DataViewSerializer().Load(fileName))
                    Register(dataViewDescription);
        }

        /// <summary>
        /// Writes descriptions only; cached views are not part of the file.
        /// </summary>
        public void Save(string fileName) { new DataViewSerializer().Save(fileName, _DataViewDescriptions.Values); }

        public string ConfigurationFileName { get; set; } = "DataLinks";

        public void Start(IApplicationServices manager)
        {
            string fileName = Path.Combine(ApplicationPathHelper.Assemblies, Path.ChangeExtension(ConfigurationFileName, ".xml"));
            // When the file is absent, the current descriptions and cached views are kept as they
            // are.
            if (File.Exists(fileName))
            {
                _DataViewDescriptions.Clear();
                _DataViews.Clear();
                // Dictionary.Add throws ArgumentException when the file repeats a name. This
                // differs from Load, which throws DataLinkManagerException through Register.
                foreach (IDataViewDescription dataViewDescription in new DataViewConfigurationLoader().LoadFile(fileName))
                    _DataViewDescriptions.Add(dataViewDescription.Name, dataViewDescription);
            }
            IsStarted = true;
        }

        public void Stop(IApplicationServices manager)
        {
            // After Stop, GetDataView throws for every name until Start or Register supplies
            // descriptions again.
            _DataViewDescriptions.Clear();
            _DataViews.Clear();
            IsStarted = false;
        }

        public bool IsStarted { get; private set; }
    }
}
