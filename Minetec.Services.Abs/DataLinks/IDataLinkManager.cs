/*
 * Contract for the registry of data link descriptions, loaded from and saved to a file by Load,
 * Save and the serializer it returns. Descriptions are registered, updated and removed by name;
 * links come by name from GetDataLink or the indexer, or are built from a description by
 * CreateDataLink.
 */
using System.Collections.Generic;
using Minetec.Common;

namespace Minetec.DataLinks
{
    /// <summary>Holds the data links described in DataLinks.xml.</summary>
    public interface IDataLinkManager
    {
        IEnumerable<IDataLinkDescription> DataLinkDescriptions { get; }
        IDataLink GetDataLink(string name);
        IEnumerable<IDataLink> GetDataLinks(IEnumerable<string> names);
        IDataLink CreateDataLink(IDataLinkDescription description);
        IDataLink this[string name] { get; }
        void Register(IDataLinkDescription dataLinkDescription);
        void Update(IDataLinkDescription dataLinkDescription);
        void Unregister(string name);
        bool Contains(string name);
        void Load(string fileName);
        void Save(string filename, string name);
        void Save(string fileName);
        ISerializer<IEnumerable<IDataLinkDescription>> GetSerializer();
        string ConfigurationFileName { get; set; }
    }
}
