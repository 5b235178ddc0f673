/*
 * Keeps named collection descriptions and builds the collections they describe on demand.
 * Descriptions live in one dictionary keyed by name. Get turns a description into a
 * SmartDatasetCollectionBase, using a provider created by reflection, and caches the result in a
 * second dictionary. Register, Update, Rename and Unregister edit descriptions and drop or move
 * cached collections to match. Start clears both dictionaries and reads descriptions from an XML
 * file in the assemblies folder, and Save writes descriptions only.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Minetec.Common;
using Minetec.Common.Services;
using Minetec.DataAccess;
using Minetec.SmartDataset;
using Properties = Minetec.DataLinks.Properties;

namespace Minetec.SmartDatasetCollection
{
	internal class SmartDatasetCollectionManager : ISmartDatasetCollectionManager, IRunableApplicationService
	{
		public System.Collections.Generic.IEnumerable<ISmartDatasetCollectionDescription> SmartDatasetCollectionDescriptions
		{
			get
			{
				// Returns a live view of the dictionary's values, so it reflects later
				// registrations and removals.
				return _SmartDatasetCollectionDescriptions.Values;
			}
		}

		public ISmartDatasetCollection Get(string name)
		{
			// A name must be registered as a description before Get can build it; otherwise the
			// exception thrown names the configuration file.
			if (!_SmartDatasetCollectionDescriptions.ContainsKey(name))
                throw new SmartServiceManagerException(String.Format(Properties.Resources.SMARTCOLLECTION_NOT_EXIST_CAUSE, name), Properties.Resources.SMARTCOLLECTION_REGISTER_FAILEDACTION, String.Format(Properties.Resources.SMARTCOLLECTION_VERFY_CODE_TODO, _ConfigurationFileName));
			// Built collections are cached, so later calls return the same instance until Update,
			// Unregister or Start removes it.
			if (!_SmartDatasetCollection.ContainsKey(name))
			{
				ISmartDatasetCollectionDescription smartDatasetCollectionDescription = _SmartDatasetCollectionDescriptions[name];
                if (smartDatasetCollectionDescription.SmartProviderDescription == null)
                    throw new SmartServiceManagerException(String.Format(Properties.Resources.SMARTCOLLECTION_PROVIDER_NOT_EXIST_CAUSE, name), Properties.Resources.SMARTCOLLECTION_REGISTER_FAILEDACTION, String.Format(Properties.Resources.SMARTCOLLECTION_VERFY_CODE_TODO, _ConfigurationFileName));
                ISmartDatasetCollectionProviderDescription smartProvider = smartDatasetCollectionDescription.SmartProviderDescription;
                // The provider description's schema is overwritten with the collection's before
                // the provider is built, so the provider always receives the collection's schema.
                smartProvider.SmartSchema = smartDatasetCollectionDescription.SmartSchema;
                if (smartProvider.ImplementationType == "")
                    throw new SmartServiceManagerException(String.Format(Properties.Resources.SMARTCOLLECTION_IMPLEMENTATION_NOT_DEFINE_CAUSE, name), Properties.Resources.SMARTCOLLECTION_REGISTER_FAILEDACTION, String.Format(Properties.Resources.SMARTCOLLECTION_VERFY_CODE_TODO, _ConfigurationFileName));
                // Type.GetType needs an assembly-qualified name unless the type is in the calling
                // assembly or mscorlib. An unresolved name returns null, which is reported just
                // below.
                Type ImplementationType = Type.GetType(smartProvider.ImplementationType);
                if (ImplementationType == null)
                    throw new SmartServiceManagerException(String.Format(Properties.Resources.SMARTCOLLECTION_IMPLEMENTATION_NOT_EXIST_CAUSE, smartProvider.ImplementationType), Properties.Resources.SMARTCOLLECTION_REGISTER_FAILEDACTION, String.Format(Properties.Resources.SMARTCOLLECTION_VERFY_CODE_TODO, _ConfigurationFileName));
				ISmartDatasetCollectionProvider iSmartDatasetCollectionProvider = null;
                // When both DataAccessName and TableName are set, the five-argument constructor is
                // used (schema, key, data access, table, translated columns), matching the table
                // provider's order. If either is empty, for example DataAccessName "Db" with
                // TableName "", the two-argument memory-provider form is used.
                if (smartProvider.DataAccessName != "" && smartProvider.TableName != "")
				{
					// Activator.CreateInstance throws MissingMethodException when the type has no
					// constructor taking these arguments. The 'as' cast yields null if the created
					// object isn't a provider.
					iSmartDatasetCollectionProvider = Activator.CreateInstance(ImplementationType, new object[] { smartProvider.SmartSchema, smartProvider.DataKeyName, smartProvider.DataAccessName, smartProvider.TableName, smartProvider.TranslatedColumns }) as ISmartDatasetCollectionProvider;
				}
				else
				{
					iSmartDatasetCollectionProvider = Activator.CreateInstance(ImplementationType, new object[] { smartProvider.SmartSchema, smartProvider.DataKeyName }) as ISmartDatasetCollectionProvider;
				}
				_SmartDatasetCollection[name] = new SmartDatasetCollectionBase(name, iSmartDatasetCollectionProvider);
				
			}
			return _SmartDatasetCollection[name];
		}

		public ISmartDatasetCollectionDescription GetSmartDatasetCollectionDescription(string name)
		{
			if (_SmartDatasetCollectionDescriptions.ContainsKey(name))
			{
				return _SmartDatasetCollectionDescriptions[name];
			}
			return null;
		}



		public ISmartDatasetCollectionDescription CreateSmartDatasetCollectionDescription()
		{
			return new SmartDatasetCollectionDescription();
		}

		public ISmartDatasetCollectionDescription CreateSmartDatasetCollectionDescription(string name,string smartSchemaName, ISmartSchema SmartSchema)
		{
			return new SmartDatasetCollectionDescription(name, smartSchemaName, SmartSchema);
		}

		public T Get<T>(string name) where T : ISmartDatasetCollection
		{
			// The cast throws InvalidCastException when the built collection isn't a T.
			return (T)Get(name);
		}

		public void Unregister(string name)
		{
			// Unknown names are ignored; both the cached collection and the description are
			// removed.
			if (_SmartDatasetCollection.ContainsKey(name))
			{
				_SmartDatasetCollection.Remove(name);
			}
			if (_SmartDatasetCollectionDescriptions.ContainsKey(name))
			{
				_SmartDatasetCollectionDescriptions.Remove(name);
			}
		}

		public void Rename(string oldName, string newName)
		{
			// Both checks run before any change, so a rename that fails leaves the dictionaries
			// untouched.
			if (_SmartDatasetCollectionDescriptions.ContainsKey(newName))
			{
                throw new SmartServiceManagerException(String.Format(Properties.Resources.SMARTSCHEMA_EXIST_CAUSE, newName), "", String.Format(Properties.Resources.SMARTSCHEMA_VERFY_CODE_TODO, newName));
			}
			if (!_SmartDatasetCollectionDescriptions.ContainsKey(oldName))
			{
				throw new SmartServiceManagerException(String.Format(Properties.Resources.SMARTSCHEMA_NOT_EXIST_CAUSE, oldName), "", String.Format(Properties.Resources.SMARTSCHEMA_VERFY_CODE_TODO, oldName));
			}
			bool movedCollection = false;
			if (_SmartDatasetCollection.ContainsKey(oldName) && !_SmartDatasetCollectionDescriptions.ContainsKey(newName))
			{
				// Moves the cached instance as well; its Name is set below, once the description
				// has moved, so it stays equal to its dictionary key.
				_SmartDatasetCollection[newName] = _SmartDatasetCollection[oldName];
				_SmartDatasetCollection.Remove(oldName);
				movedCollection = true;
			}
			if (_SmartDatasetCollectionDescriptions.ContainsKey(oldName) && !_SmartDatasetCollectionDescriptions.ContainsKey(newName))
			{
				_SmartDatasetCollectionDescriptions[newName] = _SmartDatasetCollectionDescriptions[oldName];
				_SmartDatasetCollectionDescriptions.Remove(oldName);
                // The description's own Name is kept equal to its new key, because Register and
                // Update use Name as the key.
                _SmartDatasetCollectionDescriptions[newName].Name = newName;
			}
			if (movedCollection)
                ((_SmartDatasetCollection[newName] as ISmartDatasetCollectionAdmin)).Name = newName;

		}

		public void Register(ISmartDatasetCollectionDescription smartDatasetCollectionDescription)
		{
            // Duplicate names are rejected here, unlike Update and Load, which overwrite.
            if (_SmartDatasetCollectionDescriptions.ContainsKey(smartDatasetCollectionDescription.Name))
                throw new SmartServiceManagerException(String.Format(Properties.Resources.SMARTCOLLECTION_EXIST_CAUSE, smartDatasetCollectionDescription.Name), Properties.Resources.SMARTCOLLECTION_REGISTER_FAILEDACTION, String.Format(Properties.Resources.SMARTCOLLECTION_VERFY_CODE_TODO, _ConfigurationFileName));
			_SmartDatasetCollectionDescriptions[smartDatasetCollectionDescription.Name] = smartDatasetCollectionDescription;
		}

		public void Update(ISmartDatasetCollectionDescription smartDatasetCollectionDescription)
		{
			// Adds or replaces the description by Name and drops any cached collection, so the
			// next Get rebuilds it from the new description.
			_SmartDatasetCollectionDescriptions[smartDatasetCollectionDescription.Name] = smartDatasetCollectionDescription;
			if (_SmartDatasetCollection.ContainsKey(smartDatasetCollectionDescription.Name))
				_SmartDatasetCollection.Remove(smartDatasetCollectionDescription.Name);
		}

		public bool Exists(string name)
		{
			return _SmartDatasetCollectionDescriptions.ContainsKey(name);
		}

        public void Load(string fileName)
        {
            // A missing file is ignored. Loaded descriptions overwrite same-named entries and
            // leave the others, so Load merges rather than replaces. Cached collections are not
            // touched.
            if (File.Exists(fileName))
            {
                var smartDatasetSerializer= new SmartDatasetCollectionSerializer();
                
                foreach (ISmartDatasetCollectionDescription smartDatasetCollectionDescription in smartDatasetSerializer.Load(fileName))
                {
                    _SmartDatasetCollectionDescriptions[smartDatasetCollectionDescription.Name] = smartDatasetCollectionDescription;
                }
            }
        }
        private ISerializer<System.Collections.Generic.IEnumerable<ISmartDatasetCollectionDescription>> _Serializer = null;
        public ISerializer<System.Collections.Generic.IEnumerable<ISmartDatasetCollectionDescription>> GetSerializer()
        {
            // Created on the first call and reused afterwards.
            if (_Serializer == null)
                _Serializer = new SmartDatasetCollectionSerializer();
            return _Serializer;
        }

		public void Save(string fileName)
		{
			SmartDatasetCollectionSerializer smartDatasetCollectionSerializer = new SmartDatasetCollectionSerializer();
			// Only descriptions are saved; built collections exist only in memory.
			smartDatasetCollectionSerializer.Save(fileName, _SmartDatasetCollectionDescriptions.Values);
		}

		/// <summary>
		/// Cache of built collections keyed by name; Get fills it and Rename re-keys it.
		/// </summary>
		private System.Collections.Generic.Dictionary<string, ISmartDatasetCollection> _SmartDatasetCollection = new System.Collections.Generic.Dictionary<string, ISmartDatasetCollection>();

		/// <summary>
		/// Registered descriptions keyed by name; Exists, Get and Save read from here.
		/// </summary>
		private System.Collections.Generic.Dictionary<string, ISmartDatasetCollectionDescription> _SmartDatasetCollectionDescriptions = new System.Collections.Generic.Dictionary<string, ISmartDatasetCollectionDescription>();

		/// <summary>
		/// Base name of the XML file that Start reads, also quoted in error messages.
		/// </summary>
		private string _ConfigurationFileName = "SmartDatasetCollections";
		public string ConfigurationFileName
		{
			get { return _ConfigurationFileName; }
			set { _ConfigurationFileName = value; }
		}

        public void Start(Minetec.Common.Services.IApplicationServices manager)
        {
            // For example, the default name gives SmartDatasetCollections.xml in the
            // ApplicationPathHelper.Assemblies folder. ChangeExtension replaces any extension
            // already on the name.
            string fileName = Path.Combine(ApplicationPathHelper.Assemblies, Path.ChangeExtension(_ConfigurationFileName, ".xml"));
            // Clearing first makes Start a full reload: descriptions registered in code and cached
            // collections are dropped before the file is read.
            _SmartDatasetCollectionDescriptions.Clear();
            _SmartDatasetCollection.Clear();
            if (File.Exists(fileName))
                Load(fileName);
            _IsStarted = true;
        }

        public void Stop(Minetec.Common.Services.IApplicationServices manager)
        {
            // Only clears the flag; descriptions and cached collections stay in memory.
            _IsStarted = false;
        }

        private bool _IsStarted = false;
        public bool IsStarted { get { return _IsStarted; } }
    }
}
