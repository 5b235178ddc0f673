using System;
using System.Collections.Generic;
using Minetec.Common;

namespace Minetec.SmartDataset
{
    /// <summary>
    /// A node of data: named fields (ISmartData) described by the complex type of the same name in
    /// its schema, and child nodes. Enumerating it yields its fields.
    /// </summary>
    public interface ISmartDataset : ISmartDictionary<ISmartData>, ISmartClonable<ISmartDataset>, IStorable<string>
    {
        string Guid { get; }
        int Id { get; }
        bool IsDynamic { get; }
        string Name { get; set; }
        ISmartDataset Parent { get; }
        ISmartDataset Root { get; }
        /// <summary>Path from the root, e.g. "Child[0]/Sub[1]"; a field's uri adds "[Field]".</summary>
        string Uri { get; }
        string SchemaPathName { get; }
        string SchemaSignature { get; }
        ISmartSchema Schema { get; }
        ISmartDataComplexType ComplexType { get; }
        ISmartDataList Fields { get; }
        ISmartDatasetList Childs { get; }
        bool ReadOnly { get; set; }
        ISmartDataStepper SmartDataStepper { get; }
        Func<ISmartDataset, KeyValuePair<string, string>> PrimaryKeyDelegate { get; set; }

        ISmartData Add(string name, object value);
        void ClearData();
        ISmartDataset Find(string uri);
        bool TryFind(string uri, out ISmartDataset smartDataset);
        ISmartData FindData(string uri);
        bool TryFindData(string smartUri, out ISmartData smartData);
        void Normalize();
        void Normalize(bool keepValue);
        void UpdateSchema(ISmartSchema smartSchema);
        /// <summary>Position among the siblings of the same name.</summary>
        int GetIndex();

        event EventHandler<SmartChangedEventArgs> Changed;
    }

    /// <summary>A typed wrapper over a dataset (the classes named after the complex types).</summary>
    public interface IWrapSmartDataset
    {
        ISmartDataset Instance { get; set; }
    }
}
