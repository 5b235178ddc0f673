/*
 * Declares the contracts for describing and managing named smart dataset collections. A collection
 * description pairs a name with a schema, held both by name and as an object, and with a provider
 * description. The provider description names the provider type, the key field, the data access,
 * the table and the field-to-column map; it can be cloned and raises Changed. The manager holds
 * these descriptions by name and can register, update, rename or remove them. It builds
 * collections from them through Get, and reads or writes the whole set through Load, Save and the
 * serializer it hands out.
 */
using System;
using System.Collections.Generic;
using Minetec.Common;
using Minetec.SmartDataset;

namespace Minetec.SmartDatasetCollection
{
    /// <summary>The provider part of a collection description (SmartDatasetCollectionProvider element).</summary>
    public interface ISmartDatasetCollectionProviderDescription
    {
        /// <summary>Type name of the provider; a type of the collections' assembly may be named without assembly.</summary>
        string ImplementationType { get; set; }
        string DataKeyName { get; set; }
        string DataAccessName { get; set; }
        string TableName { get; set; }
        ISmartSchema SmartSchema { get; set; }
        /// <summary>Field name to column name.</summary>
        Dictionary<string, string> TranslatedColumns { get; set; }
        ISmartDatasetCollectionProviderDescription Clone();
        event EventHandler Changed;
    }

    /// <summary>A SmartDatasetCollection element of SmartDatasetCollections.xml.</summary>
    public interface ISmartDatasetCollectionDescription
    {
        string Name { get; set; }
        string SmartSchemaName { get; set; }
        ISmartSchema SmartSchema { get; set; }
        ISmartDatasetCollectionProviderDescription SmartProviderDescription { get; set; }
    }

    /// <summary>Builds and keeps the collections described in SmartDatasetCollections.xml.</summary>
    public interface ISmartDatasetCollectionManager
    {
        IEnumerable<ISmartDatasetCollectionDescription> SmartDatasetCollectionDescriptions { get; }
        ISmartDatasetCollection Get(string name);
        T Get<T>(string name) where T : ISmartDatasetCollection;
        ISmartDatasetCollectionDescription GetSmartDatasetCollectionDescription(string name);
        ISmartDatasetCollectionDescription CreateSmartDatasetCollectionDescription();
        ISmartDatasetCollectionDescription CreateSmartDatasetCollectionDescription(string name, string smartSchemaName, ISmartSchema SmartSchema);
        void Register(ISmartDatasetCollectionDescription smartDatasetCollectionDescription);
        void Update(ISmartDatasetCollectionDescription smartDatasetCollectionDescription);
        void Unregister(string name);
        void Rename(string oldName, string newName);
        bool Exists(string name);
        /// <summary>
        /// The business tests call Load with an XML file of SmartDatasetCollection elements. Each
        /// element holds a SmartSchema with the XSD in CDATA and a SmartDatasetCollectionProvider
        /// whose TranslatedColumms list maps field names to column names.
        /// </summary>
        void Load(string fileName);
        void Save(string fileName);
        ISerializer<IEnumerable<ISmartDatasetCollectionDescription>> GetSerializer();
        string ConfigurationFileName { get; set; }
    }
}
