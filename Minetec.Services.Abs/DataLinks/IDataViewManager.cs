using System.Collections.Generic;

namespace Minetec.DataLinks
{
    /// <summary>Holds the data views that the data links and the schema rules read.</summary>
    public interface IDataViewManager
    {
        IEnumerable<IDataViewDescription> DataViewDescriptions { get; }
        IDataView GetDataView(string name);
        void Register(IDataViewDescription dataViewDescription);
        void Update(IDataViewDescription dataViewDescription);
        void Unregister(string name);
        bool Contains(string name);
        void Load(string fileName);
        void Save(string fileName);
        string ConfigurationFileName { get; set; }
    }
}
