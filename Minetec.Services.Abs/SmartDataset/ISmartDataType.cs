using System.Collections.Generic;
using Minetec.Common;

namespace Minetec.SmartDataset
{
    /// <summary>A field of a complex type: its kind, facets, default, occurrences, rules and keys.</summary>
    public interface ISmartDataType : INameable, ISmartClonable<ISmartDataType>
    {
        SDType sdType { get; set; }
        object Default { get; set; }
        int MinLength { get; set; }
        int MaxLength { get; set; }
        double MinInclusive { get; set; }
        double MaxInclusive { get; set; }
        string Pattern { get; set; }
        /// <summary>-1 means no bound.</summary>
        int MinOccurs { get; set; }
        int MaxOccurs { get; set; }
        string Summary { get; set; }
        string DefinedRule { get; set; }
        string DefinedRuleSummary { get; set; }
        string ChangedRule { get; set; }
        string ChangedRuleSummary { get; set; }
        bool ForceExecutionRule { get; set; }
        IObservableKeyList<ISmartKey> SmartKeys { get; }
        ISmartDataComplexType Parent { get; }

        bool IsContraints();
        /// <summary>Throws SmartDataMatchException when the value breaks a facet.</summary>
        void Match(ISmartData smartData, object value);
        /// <summary>The value brought within the facets.</summary>
        object Apply(ISmartData smartData, object value);
        bool Equals(ISmartDataType dataType, bool withoutRules);

        IEnumerable<ISmartDataset> GetDataLinkRows(ISmartData smartData);
        IEnumerable<ISmartDataset> GetDataLinkParentRows(ISmartData smartData);
        /// <summary>The row of the complex type's data link whose Key is key.</summary>
        ISmartDataset GetDataLinkParentRow(ISmartData smartData, string key);
    }

    /// <summary>A complex type: the ordered fields of one kind of node.</summary>
    public interface ISmartDataComplexType : INameable, ISmartDictionaryUse<ISmartDataType>, ISmartClonable<ISmartDataComplexType>
    {
        string Summary { get; set; }
        IObservableKeyList<ISmartKey> SmartKeys { get; }
        ISmartSchema Parent { get; }
        IEnumerable<ISmartDataComplexType> References { get; }

        void Add(ISmartDataType item);
        ISmartDataType Add(string name);
        ISmartDataType Add(SDType sdtype);
        ISmartDataType Add(string name, SDType type);
        ISmartDataType Add(string name, SDType sdType, int maxLength);
        ISmartDataType AddOne(string name);
        void AddRange(IEnumerable<ISmartDataType> collection);
        ISmartDataType Insert(int index, string name, SDType sdType);
        ISmartDataType Insert(int index, SDType sdType);
        ISmartDataType Insert(string searchName, string name, SDType type);
        ISmartDataType Insert(string searchName, SDType type);
        int IndexOf(string name);
        void Rename(string oldName, string newName);
        void Move(string sourceName, string destinationName);
        void Move(int sourceIndex, int destinationIndex);
        void Remove(string name);
        void Clear();
        int Proof(List<string> skips);
        bool Equals(ISmartDataComplexType complexType, bool withoutRules);
    }

    /// <summary>Link of a field or complex type to a data link, optionally slave of a master key.</summary>
    public interface ISmartKey : INameable
    {
        string DataLinkName { get; }
        string MasterKeyUri { get; set; }
        bool IsKeyLinked { get; }
        bool Equals(ISmartKey smartKey);
    }
}
