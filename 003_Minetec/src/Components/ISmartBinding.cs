/*
 * Describes one property-to-data binding (target property, source URI, member, formatting, null
 * value and update mode), with a Clone that returns another ISmartBinding.
 */
using System;

namespace Minetec.Components {
    public interface ISmartBinding {

        string PropertyName { get; set; }
        string DataSourceUri { get; set; }
        string DataMember { get; set; }
        bool FormattingEnabled { get; set; }
        Minetec.Components.TypeBindingUpdate.SDBindingUpdateType DataSourceUpdateMode { get; set; }
        object NullValue { get; set; }
        string FormatString { get; set; }
        IFormatProvider FormatInfo { get; set; }

        ISmartBinding Clone();
    }
}
