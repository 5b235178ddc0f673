using System;
using System.Collections.Generic;
using Minetec.SmartDataset;

namespace Minetec.SmartDatasetCollection
{
    /// <summary>
    /// A named collection of SmartDatasets of one schema, keyed by PrimaryKeyName, kept by a
    /// provider (memory, table, DBD). Filters are dynamic-LINQ strings over the schema's header
    /// type, e.g. "Estimates.EstimateId = \"D1\""; sort names may start with "-" (descending).
    /// </summary>
    public interface ISmartDatasetCollection : ICollection<ISmartDataset>
    {
        string Name { get; }
        ISmartSchema Schema { get; }
        ISmartSchema SmartSchema { get; }
        string PrimaryKeyName { get; }
        [Obsolete]
        string DataKeyName { get; }
        string ProviderName { get; }
        ISmartDataset SmartDatasetCurrent { get; set; }
        event EventHandler<SmartCollectionChangedEventArgs> Changed;
        event EventHandler SmartDatasetCurrentChanged;
        ISmartDataset Get(string primaryKeyValue);
        bool Exists(string primaryKeyValue);
        void Update(ISmartDataset item);
        void Update(string oldPrimaryKeyValue, ISmartDataset item);
        object GetMaxValue(string columName, string selector);
        IEnumerable<ISmartDataset> Select(string selector);
        IEnumerable<ISmartDataset> Select(string selector, IEnumerable<string> sortProperties);
        IEnumerable<ISmartDataset> Select(string selector, IEnumerable<string> signedSortPropertyNames, int skip, int take);
        int SelectCount(string selector);
        void DeleteSelect(string selector);
        void Delete(Func<ISmartDataset, bool> selector);
        void Delete(string primaryKeyValue);
        ISmartDataset CreateNormalized();
        void Normalize(ISmartDataset smartDataset);
    }
}
