/*
 * Contracts for the stores behind smart dataset collections, split into reading, writing, filtered
 * and paged reading, and transaction members. ISmartDatasetCollectionProvider combines all four
 * and adds schema, key, count and normalization members. The admin interfaces use new to redeclare
 * read-only members with setters, so code holding the admin view can rename a collection or change
 * its schema and key. The factory creates either an in-memory provider or a table provider bound
 * to a data access name, a table and translated columns.
 */
using System;
using System.Collections.Generic;
using Minetec.SmartDataset;

namespace Minetec.SmartDatasetCollection
{
    /// <summary>A collection whose name and key field can be changed (the manager renames through it).</summary>
    internal interface ISmartDatasetCollectionAdmin : ISmartDatasetCollection
    {
        /// <summary>
        /// Redeclared with a setter; it hides the read-only member of the same name in
        /// ISmartDatasetCollection.
        /// </summary>
        new string Name { get; set; }
        new string PrimaryKeyName { get; set; }
    }

    public interface ISmartDatasetCollectionProviderRead
    {
        /// <summary>Throws when no record has this key.</summary>
        ISmartDataset Get(string key);
        bool Exists(string key);
        IEnumerable<ISmartDataset> All();
        /// <summary>
        /// Filters with a compiled delegate, whereas the Trim interface filters with a string
        /// expression.
        /// </summary>
        IEnumerable<ISmartDataset> Select(Func<ISmartDataset, bool> selector);
    }

    public interface ISmartDatasetCollectionProviderWrite
    {
        void Add(ISmartDataset element);
        void Add(IEnumerable<ISmartDataset> elements);
        void Update(ISmartDataset element);
        void Update(IEnumerable<ISmartDataset> elements);
        void Delete(string key);
        void Delete(Func<ISmartDataset, bool> selector);
        /// <summary>
        /// The filter is a string and the record type is chosen by the type parameter, as in the
        /// Trim Select methods.
        /// </summary>
        void Delete<TWapper>(string filter) where TWapper : ISmartDataset;
        void DeleteAll();
    }

    /// <summary>Reads by a dynamic-LINQ filter, with signed sort names ("-Name": descending) and paging.</summary>
    public interface ISmartDatasetCollectionProviderTrim
    {
        IEnumerable<ISmartDataset> Select<TWrapper>(string filter) where TWrapper : ISmartDataset;
        IEnumerable<ISmartDataset> Select<TWrapper>(string filter, IEnumerable<string> sortProperties) where TWrapper : ISmartDataset;
        /// <summary>
        /// skip and take limit the sorted result to one page. For example, skip 20 and take 10
        /// returns records 21 to 30.
        /// </summary>
        IEnumerable<ISmartDataset> Select<TWrapper>(string filter, IEnumerable<string> signedSortPropertyNames, int skip, int take) where TWrapper : ISmartDataset;
        int SelectCount(string filter);
    }

    public interface ISmartDatasetCollectionProviderTransactional
    {
        void BeginTransaction();
        void CommintTransaction();
        void RollBackTransaction();
    }

    /// <summary>Keeps the records of a collection (memory, table, DBD).</summary>
    public interface ISmartDatasetCollectionProvider : ISmartDatasetCollectionProviderRead, ISmartDatasetCollectionProviderWrite,
        ISmartDatasetCollectionProviderTrim, ISmartDatasetCollectionProviderTransactional
    {
        /// <summary>Field name to column name.</summary>
        IDictionary<string, string> TranslatedColumns { get; }
        ISmartSchema Schema { get; }
        string PrimaryKeyName { get; }
        int Count { get; }
        bool Exists(ISmartDataset smartDataset);
        /// <summary>
        /// Takes the record's earlier key as well as the record, so a record whose key field was
        /// edited can still be found under its old key.
        /// </summary>
        void Update(string oldPrimaryKey, ISmartDataset smartDataset);
        void Delete(ISmartDataset smartDataset);
        /// <summary>
        /// columName and selector are both plain strings.
        /// </summary>
        object GetMaxValue(string columName, string selector);
        ISmartDataset CreateNormalized();
        void Normalize(ISmartDataset smartDataset);
    }

    public interface ISmartDatasetCollectionProviderAdmin : ISmartDatasetCollectionProvider
    {
        /// <summary>
        /// Setters for the schema and key-field name, which ISmartDatasetCollectionProvider exposes
        /// as read-only.
        /// </summary>
        new ISmartSchema Schema { get; set; }
        new string PrimaryKeyName { get; set; }
    }

    public interface ISmartDatasetCollectionProviderFactory
    {
        ISmartDatasetCollectionProvider CreateInstanceOfProviderMemory(ISmartSchema smartSchema, string DataKeyName);
        /// <summary>
        /// Unlike the memory provider, this one also takes a data access name, a table name and a
        /// field-to-column map like TranslatedColumns.
        /// </summary>
        ISmartDatasetCollectionProvider CreateInstanceOfProviderTable(ISmartSchema smartSchema, string DataKeyName, string dataAccessName, string tableName, Dictionary<string, string> translatedColumns);
        ISmartDatasetCollectionProviderDescription CreateDescription();
    }
}
