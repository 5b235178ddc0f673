/*
 * Keeps datasets registered by name, reachable through a method or an indexer, and loads or saves
 * them to files through the serializer the manager supplies.
 */
using Minetec.Common;

namespace Minetec.SmartDataset
{
    public interface ISmartDatasetManager
    {
        ISmartDataset GetSmartDataset(string name);
        ISmartDataset this[string name] { get; }
        void Register(ISmartDataset smartDataset);
        void Unregister(string name);
        bool Contains(string name);
        void Update(ISmartDataset smartDataset);

        ISmartDataset Load(string fileName);
        void Save(string fileName, ISmartDataset smartDataset);

        ISerializer<ISmartDataset> GetSerializer();
    }
}
