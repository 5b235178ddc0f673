/*
 * Keeps a registry of data link descriptions keyed by name, and builds one cached DataLink per
 * name the first time it is asked for. Register, Update, Unregister and Load change the registry;
 * Update and Unregister also drop any cached link, so the next lookup rebuilds it from the current
 * description. Start replaces the registry with descriptions read from an XML file in the
 * assemblies folder and marks each as preloaded, while Stop clears both descriptions and cached
 * links. Save writes either every description or a single named one through a new
 * DataLinkSerializer.
 */
using System.Collections.Generic;
using System.Linq;
using Minetec.Common;
using System.IO;
using Minetec.Common.Services;
using Minetec.Services;
using Minetec.DataLinks.Properties;

namespace Minetec.DataLinks
{
    internal class DataLinkManager : IDataLinkManager, IRunableApplicationService
    {
        /// <summary>
        /// Registered descriptions by name; Contains, GetDataLink and Save check names against this
        /// dictionary.
        /// </summary>
        private Dictionary<string, IDataLinkDescription> _DataLinkDescriptions = new Dictionary<string, IDataLinkDescription>();
        /// <summary>
        /// Links built by GetDataLink, keyed by the same names; Update, Unregister and Stop remove
        /// entries from it.
        /// </summary>
        private Dictionary<string, IDataLink> _DataLinks = new Dictionary<string, IDataLink>();
        private ISerializer<IEnumerable<IDataLinkDescription>> _Serializer = null;
        /// <summary>
        /// Base name only: Start changes its extension, so "DataLinks" becomes "DataLinks.xml"
        /// under the assemblies path. The not-found error in GetDataLink also cites it.
        /// </summary>
        private string _ConfigurationFileName = "DataLinks";


        #region IDataLinkManager Members

        public IEnumerable<IDataLinkDescription> DataLinkDescriptions
        {
            get { return _DataLinkDescriptions.Values; }
        }

        /// <summary>
        /// Returns the cached link if there is one; otherwise builds one from the registered
        /// description and caches it. Repeated calls with the same name therefore return the same
        /// instance until Update, Unregister or Stop removes it. An unregistered name throws a
        /// DataLinkManagerException that points to the configuration file.
        /// </summary>
        public IDataLink GetDataLink(string name)
        {
            if (_DataLinks.ContainsKey(name))
                return _DataLinks[name];
            else
            {
                if (!_DataLinkDescriptions.ContainsKey(name))
                    throw new DataLinkManagerException(string.Format(Resources.DATALINK_DESCRIPTION_NOT_FOUND_CAUSE, name), 
                                                       Resources.DATALINK_GETINSTANCE_FAILEDACTION, 
                                                       string.Format(Resources.DATALINK_VERIFY_CONFIGURATION_TODO, 
                                                         ConfigurationFileName));
                IDataLink dataLink = new DataLink(_DataLinkDescriptions[name]);
                _DataLinks[name] = dataLink;
                return dataLink;
            }
            
        }

        public IEnumerable<IDataLink> GetDataLinks(IEnumerable<string> names)
        {
            // Select is deferred, so each GetDataLink call, and any exception for an unknown name,
            // happens only when the result is enumerated.
            return names.Select(dataLinkName => GetDataLink(dataLinkName));
        }


        /// <summary>
        /// Builds a link without registering or caching it, so GetDataLink never returns this
        /// instance.
        /// </summary>
        public IDataLink CreateDataLink(IDataLinkDescription description)
        {
      
            return new DataLink(description);
        }

        #endregion

        #region IMappable Members

        public IDataLink this[string name]
        {
            get
            {
                return GetDataLink(name);
            }
        }

        /// <summary>
        /// Throws a DataLinkManagerException when the name is already registered; Update is the way
        /// to replace a description.
        /// </summary>
        public void Register(IDataLinkDescription dataLinkDescription)
        {
            if(_DataLinkDescriptions.ContainsKey(dataLinkDescription.Name))
                throw new DataLinkManagerException(string.Format(Resources.DATALINK_VIEW_EXIST_CAUSE,
                                                                 dataLinkDescription.Name), 
                                                               Resources.DATALINK_REGISTER_FAILEDACTION, 
                                                               Resources.DATALINK_VERFY_CODE_TODO);
            _DataLinkDescriptions[dataLinkDescription.Name] = dataLinkDescription;
        }

        /// <summary>
        /// Adds or replaces a description without a duplicate check. The cached link is dropped
        /// first so the next GetDataLink builds from the new description.
        /// </summary>
        public void Update(IDataLinkDescription dataLinkDescription)
        {
            if (_DataLinks.ContainsKey(dataLinkDescription.Name))
                _DataLinks.Remove(dataLinkDescription.Name);

            _DataLinkDescriptions[dataLinkDescription.Name] = dataLinkDescription;
        }

        /// <summary>
        /// Throws when the name is unknown; otherwise removes the description and any cached link.
        /// </summary>
        public void Unregister(string name)
        {
            if (!_DataLinkDescriptions.ContainsKey(name))
                throw new DataLinkManagerException(string.Format(Resources.DATALINK_VIEW_NOT_EXIST_CAUSE, name),
                                                                 Resources.DATALINK_UNREGISTER_FAILEDACTION,
                                                                 Resources.DATALINK_VERFY_CODE_TODO);
            _DataLinkDescriptions.Remove(name);
            if (_DataLinks.ContainsKey(name))
                _DataLinks.Remove(name);
        }

        public bool Contains(string name)
        {
            return _DataLinkDescriptions.ContainsKey(name);
        }

        /// <summary>
        /// A missing file is ignored. Each description goes through Register, so a name that is
        /// already present throws partway through and leaves the earlier ones registered.
        /// </summary>
        public void Load(string fileName)
        {
            if (File.Exists(fileName))
            {
                DataLinkSerializer serializer = new DataLinkSerializer();
                IEnumerable<IDataLinkDescription> data = serializer.Load(fileName);
                foreach (IDataLinkDescription dataLinkDescription in data)
                    Register(dataLinkDescription);
            }

        }

        /// <summary>
        /// Throws when the name is unknown. It writes a one-element list, so the file has the same
        /// shape as a full Save.
        /// </summary>
        public void Save(string filename, string name)
        {
            if (!_DataLinkDescriptions.ContainsKey(name))
                throw new DataLinkManagerException(string.Format(Resources.DATALINK_VIEW_NOT_EXIST_CAUSE, name),
                                                                 Resources.DATALINK_SAVE_FAILEDACTION,
                                                                 Resources.DATALINK_VERFY_CODE_TODO);
            DataLinkSerializer serializer = new DataLinkSerializer();
            List<IDataLinkDescription> _list = new List<IDataLinkDescription>();
            _list.Add(_DataLinkDescriptions[name]);
            serializer.Save(filename, _list);
        }

        public void Save(string fileName)
        {
            DataLinkSerializer serializer = new DataLinkSerializer();
            serializer.Save(fileName, _DataLinkDescriptions.Values);
        }

        /// <summary>
        /// Creates the serializer once and returns that same instance afterwards; Load and Save
        /// create their own serializers instead.
        /// </summary>
        public ISerializer<IEnumerable<IDataLinkDescription>> GetSerializer()
        {
            if (_Serializer == null)
                _Serializer = new DataLinkSerializer();
            return _Serializer;

        }
        #endregion

        #region IDataLinkManager Members
        public string ConfigurationFileName
        {
            get
            {
                return _ConfigurationFileName;

            }
            set
            {
                _ConfigurationFileName = value;
            }
        }
        #endregion
        #region IRunableApplicationService Members

        /// <summary>
        /// The registry is cleared only when the file exists; otherwise the existing descriptions
        /// stay. Add throws on a name that is repeated in the file. IsStarted becomes true whether
        /// or not the file was found.
        /// </summary>
        public void Start(IApplicationServices manager)
        {
            string fileName = Path.Combine(ApplicationPathHelper.Assemblies, 
                                             Path.ChangeExtension(_ConfigurationFileName, ".xml"));
            if (File.Exists(fileName))
            {
                DataLinkConfigurationLoader loader = new DataLinkConfigurationLoader();
                _DataLinkDescriptions.Clear();
                foreach (IDataLinkDescription dataLinkDescription in loader.LoadFile(fileName))
                {
                    (dataLinkDescription as DataLinkDescription).PreLoaded = true;
                    _DataLinkDescriptions.Add(dataLinkDescription.Name, dataLinkDescription);
                }
            }
            _IsStarted = true;
        }

        /// <summary>
        /// Clears everything, including descriptions added by Register or Load after Start.
        /// </summary>
        public void Stop(IApplicationServices manager)
        {
            _DataLinkDescriptions.Clear();
            _DataLinks.Clear();
            _IsStarted = false;
        }

        private bool _IsStarted = false;
        public bool IsStarted
        {
            get
            {
                return _IsStarted;
            }
        }
        #endregion
    }
}
