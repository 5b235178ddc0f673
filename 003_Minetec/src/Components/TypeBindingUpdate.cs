using System.Windows.Forms;

namespace Minetec.Components
{
    /// <summary>When a bound control writes its value back to the SmartData.</summary>
    public class TypeBindingUpdate
    {
        /// <summary>The modes of WinForms' DataSourceUpdateMode, with their values.</summary>
        public enum SDBindingUpdateType
        {
            OnValidation = DataSourceUpdateMode.OnValidation,
            OnPropertyChanged = DataSourceUpdateMode.OnPropertyChanged,
            Never = DataSourceUpdateMode.Never
        }
    }

    /// <summary>The format strings the binding editor offers.</summary>
    public class TypeBindingFormat
    {
        /// <summary>Numeric formats ("N2", "C2", "E2") and Date, in the order of the editor's list.</summary>
        public enum SDBindingUpdateFormat
        {
            Default,
            N,
            C,
            Date,
            E
        }

        /// <summary>Date and time formats, each name being the format string.</summary>
        public enum SDBindingUpdateFormatDate
        {
            d,
            D,
            g,
            G,
            t,
            T,
            f,
            F
        }
    }
}
