using System;
using System.Collections.Generic;

namespace Minetec.SmartDataset
{
    /// <summary>Typed readings of a smart data's value.</summary>
    public interface ISmartDataConverter
    {
        bool ToBoolean { get; set; }
        DateTime ToDateTime { get; set; }
        byte[] ToBytes { get; set; }
        double ToFloat { get; set; }
        double ToDouble { get; set; }
        int ToInteger { get; set; }
        new string ToString { get; }
    }

    /// <summary>A named, typed value of a dataset.</summary>
    public interface ISmartData : ISmartDataConverter
    {
        string Id { get; }
        string Name { get; set; }
        object Value { get; set; }
        bool IsModified { get; }
        ISmartDataType DataType { get; set; }
        ISmartDataset Parent { get; }
        ISmartDataset Root { get; }
        string Uri { get; }
        string Text { get; }
        ISmartData Clone();
        ISmartData Clone(object newValue);
        bool Equals(ISmartData smartData);
        ISmartDataMatchError IsValidValue(object value);
        /// <summary>Rows of the data link named by the smart keys of the field or of its complex type.</summary>
        IEnumerable<ISmartDataset> GetDataLinkRows();
        event EventHandler ValueChanged;
    }

    /// <summary>Setting a value without the rules.</summary>
    public interface ISmartDataAdmin
    {
        void InternalSetValue(object newValue, bool EventEnabled);
        void QuickSetValue(object newValue);
    }

    /// <summary>A value refused by its data type.</summary>
    public interface ISmartDataMatchError
    {
        string Caption { get; }
        string Text { get; }
        string SmartDataType { get; }
        object Value { get; }
    }
}
