using System;
using System.Collections.Generic;
using Minetec.Common;

namespace Minetec.SmartDataset
{
    /// <summary>
    /// The complex types of a document ("Document", "Data", then the header type and the others),
    /// with the schema's name (the namespace of its rule classes), language and rule helper.
    /// </summary>
    public interface ISmartSchema : ISmartKeyList<ISmartDataComplexType>, ISmartClonable<ISmartSchema>
    {
        string Name { get; }
        string Summary { get; set; }
        string Language { get; }
        string RuleHelper { get; set; }
        bool AsRules { get; }
        SmartSchemaExecuteMode ExecuteMode { get; set; }
        bool MatchException { get; set; }
        string Identity { get; }

        ISmartDataComplexType Add();
        ISmartDataComplexType Add(string name);
        /// <summary>The complex type of the document's root node (first child of "Data").</summary>
        ISmartDataComplexType GetHeader();
        string GetNewName();
        string GetNewName(string rootName);
        void RenameComplexType(string oldName, string newName);
        bool Equals(ISmartSchema schema);

        event EventHandler<SmartSchemaEventArgs> Changed;
        bool OnChangedActive { get; }
        void OnChanged(object sender, SmartSchemaEventArgs eventArgs);
    }
}
