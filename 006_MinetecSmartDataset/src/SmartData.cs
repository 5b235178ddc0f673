/*
 * Holds one named, typed value that belongs to a dataset, and controls every write to it. A write
 * through Value is dropped when the parent is read-only. Otherwise it is normalised to the type's
 * kind, passed through the type's Match or Apply when the root has a stepper, and compared with
 * the stored value. Only a real change goes on, either to the stepper events or to
 * InternalSetValue, which stores it and raises ValueChanged, the dataset notification and
 * PropertyChanged. The convertor properties read through Value, so every read also fires
 * StepperValueUsed and replaces the stored value with its converted form.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;

using System.Xml;
using System.Linq;
using Minetec.Common.Properties;

namespace Minetec.SmartDataset
{
   

    #region SmartData

    /// <summary>
    /// Value, converter and admin roles live on one object, so a caller holding ISmartDataAdmin can
    /// store through InternalSetValue without the read-only check, conversion and rules of the
    /// Value setter.
    /// </summary>
    internal class SmartData : ISmartData, ISmartDataConverter, INotifyPropertyChanged, ISmartDataAdmin
    {

        #region Fields

        /// <summary>
        /// Owning dataset; without one, writes through Value throw and the Uri getter throws.
        /// </summary>
        private ISmartDataset _Parent;
        /// <summary>
        /// Raw stored value; each Value read overwrites it with its converted form.
        /// </summary>
        private object _Value;
        /// <summary>
        /// Set to true when InternalSetValue stores a value and not reset anywhere in this class.
        /// </summary>
        private bool _IsModified;

        // Type
        private ISmartDataType _DataType;

        // Name
        private string _Name;

        // Notification de changement de valeur
        private System.EventHandler eventValueChanged;

        // Notification d'accès en lecture/écriture d'une valeur
        public System.EventHandler<SmartDataEventArgs> StepperValueChanged;
        public System.EventHandler StepperValueUsed;

        /// <summary>
        /// Raised around the fan-out of a "Key" write; the stepper path for a Key field runs only
        /// when both BeginUpdate and EndUpdate have subscribers.
        /// </summary>
        public EventHandler BeginUpdate;
        public EventHandler EndUpdate;

        #endregion

        #region Constructors

        /// <summary>
        /// No parent, empty name, no type and a null value stored as is.
        /// </summary>
        public SmartData()
            : this(null, "", null, null, false)
        { }

        // Constructeur standard initialisant le type et la valeur par défaut
        public SmartData(ISmartDataset parent, string name, ISmartDataType dataType)
            : this(parent, name, dataType, dataType.Default, false)
        { }

        // Constructeur standard initialisant le type et la valeur indiquée
        public SmartData(ISmartDataset parent, string name, ISmartDataType dataType, object value)
            : this(parent, name, dataType, value, false)
        { }

        /// <summary>
        /// With no parent, or with forceValue, the value is stored raw, with no conversion, rules
        /// or events. Otherwise the type default is stored first and the value then goes through
        /// the full Value setter, so the setter has a previous value to compare with, and
        /// construction can raise change and stepper events.
        /// </summary>
        public SmartData(ISmartDataset parent, string name, ISmartDataType dataType, object value, bool forceValue)
        {
            _Parent = parent;
            _Name = name;
            _DataType = dataType;
            _IsModified = false;

            // Each instance, clones included, gets a new GUID.
            _Id = Guid.NewGuid().ToString();

            if (_Parent == null || forceValue) _Value = value;
            else
            {
                if (dataType != null) _Value = dataType.Default;
                Value = value;
            }
        }

        #endregion

        /// <summary>
        /// Equal when name and type reference match and the values agree under rules chosen by the
        /// type's kind.
        /// </summary>
        public bool Equals(ISmartData smartData)
        {
            if (_Name != smartData.Name || _DataType != smartData.DataType) return false;

            // Test Null
            if (_Value == null && smartData.Value == null) return true;
            // Exactly one null value means the two differ.
            if (_Value == null || smartData.Value == null) return false;

            try
            {
                switch (_DataType.sdType)
                {
                    case SDType.Number:
                        double valueNumber1 = 0;
                        double valueNumber2 = 0;

                        // Commas become dots and parsing uses the invariant culture, so "3,5" and
                        // 3.5 both give 3.5. Two unparsable values count as equal; one parsable
                        // and one not count as different.
                        bool test1 = double.TryParse(smartData.Value.ToString().Replace(",", "."), System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, out valueNumber1);
                        bool test2 = double.TryParse(_Value.ToString().Replace(",", "."), System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, out valueNumber2);

                        if (!test1 && !test2) return true;
                        if (test1 != test2) return false;

                        // double.Epsilon is the smallest positive double, so this is in effect an
                        // exact match.
                        return Math.Abs(valueNumber1 - valueNumber2) <= double.Epsilon;

                    case SDType.Integer:
                        int valueInteger1 = 0;
                        int valueInteger2 = 0;

                        // Integers parse with the current culture; unparsable values follow the
                        // same rules as numbers.
                        bool insert1 = int.TryParse(smartData.Value.ToString(), out valueInteger1);
                        bool insert2 = int.TryParse(_Value.ToString(), out valueInteger2);

                        if (!insert1 && !insert2) return true;
                        if (insert1 != insert2) return false;

                        return valueInteger1 == valueInteger2;

                    case SDType.Boolean:
                        // Boolean, String, Enum and DateTime values are cast directly; a failed
                        // cast throws and moves the comparison to the fallback below.
                        return (bool)smartData.Value == (bool)_Value;


                    case SDType.String:
                    case SDType.Enum:
                        return (string)smartData.Value == (string)_Value;

                    case SDType.DateTime:
                        return (DateTime)smartData.Value == (DateTime)_Value;

                    default:
                        // Any other kind compares hash codes only.
                        return smartData.Value.GetHashCode() == _Value.GetHashCode();
                }
            }
            catch
            {
                // The fallback compares converter properties on both sides. These read through
                // Value, so they raise StepperValueUsed, and an exception thrown here leaves
                // Equals.
                switch (_DataType.sdType)
                {
                    case SDType.Number:
                        return Math.Abs(((ISmartDataConverter)smartData).ToDouble - ToDouble) <= double.Epsilon;

                    case SDType.Integer:
                        return ((ISmartDataConverter)smartData).ToInteger == ToInteger;

                    case SDType.Boolean:
                        return ((ISmartDataConverter)smartData).ToBoolean == ToBoolean;

                    case SDType.String:
                    case SDType.Enum:
                        return ((ISmartDataConverter)smartData).ToString == ToString;

                    case SDType.DateTime:
                        return ((ISmartDataConverter)smartData).ToDateTime == ToDateTime;

                    default:
                        return smartData.Value.GetHashCode() == _Value.GetHashCode();
                }
            }

        }

        /// <summary>
        /// XOR of the name, type and value hash codes.
        /// </summary>
        public override int GetHashCode()
        {
            return _Name.GetHashCode() ^ _DataType.GetHashCode() ^ _Value.GetHashCode();
        }

        #region TypeSmartData implementation

        // Property Name
        public string Name
        {
            get { return _Name; }
            // A rename notifies the parent dataset with NameChanged before raising
            // PropertyChanged.
            set { _Name = value; OnChanged(SmartChangedAction.NameChanged); if (PropertyChanged != null) PropertyChanged(this, new PropertyChangedEventArgs("Name")); }
        }

        // Property Value
        public object Value
        {
            // StepperValueUsed fires before the conversion. The converted value is stored back, so
            // a read can replace _Value.
            get
            {
                // Event Stepper : gestion des syntheses de données en mode 'Stepper'
                if (StepperValueUsed != null)
                    StepperValueUsed(this, EventArgs.Empty);

                // Convertion dans le type de la variable
                _Value = SmartDataHelper.ConvertTosdTypeValue(DataType.sdType, _Value);
                return _Value;
            }
            set
            {
                // Overwritten below by whether the root has a stepper.
                bool useStepper = true;

                // Writes to a read-only dataset are ignored. This check comes before the
                // parent-null check, so it never throws.
                if (_Parent != null && _Parent.ReadOnly) return;

                // null and DBNull become the default value of the kind.
                if (value == null || value == DBNull.Value)
                {
                    value = SmartDataHelper.GetDefaultValue(DataType.sdType);
                }

                // Reached only when there is no parent.
                if (_Parent == null) throw new TodoException("Un SmartData sans parent est en lecture seule", "SmartData.Value");

                // Without a stepper on the root, Match and Apply are skipped and the change is
                // stored directly.
                bool stepper = Parent.Root.SmartDataStepper == null ? false : true;

                // Dans le cas du non utilisation du stepper
                useStepper = stepper;

                // Convertion dans le type de la variable
                object newValue = SmartDataHelper.ConvertTosdTypeValue(_DataType.sdType, value);

                // Gestion des Type complexe
                if (_DataType != null && useStepper)
                {
                    // When the complex type's parent has MatchException set, Match is only a
                    // check: its result is ignored, and any exception it throws leaves the setter
                    // before anything is stored. Otherwise Apply may replace the value.
                    if (((_DataType as SmartDataType).Parent != null) &&
                        ((_DataType as SmartDataType).Parent as SmartDataComplexType).Parent.MatchException)
                    {
                        _DataType.Match(this, newValue);
                    }
                    else
                        newValue = _DataType.Apply(this, newValue);
                }

                // True when the new value equals the stored one. Nothing further happens in that
                // case.
                bool _valueComparaison;

                // Nothing stored yet counts as a change.
                if (_Value == null) _valueComparaison = false;
                else
                {
                    // Values of the same runtime type use object Equals. Mixed types fall back to
                    // per-kind rules.
                    if (newValue.GetType().Equals(_Value.GetType())) _valueComparaison = newValue.Equals(_Value);
                    else
                    {
                        switch (_DataType.sdType)
                        {
                            // When a double is stored, RoundDigits other than -1 is used as an
                            // absolute tolerance: with RoundDigits 1, 2.0 and 2.8 count as equal,
                            // since 0.8 <= 1. Any other stored type is compared as text.
                            case SDType.Number:
                                if (_Value.GetType().Equals(typeof(double)))
                                {
                                    if ((_DataType as SmartDataType).RoundDigits != -1)
                                        _valueComparaison = Math.Abs((double)newValue - (double)_Value) <= (_DataType as SmartDataType).RoundDigits;
                                    else
                                        _valueComparaison = Math.Abs((double)newValue - (double)_Value) <= double.Epsilon;
                                }
                                else
                                    _valueComparaison = newValue.ToString() == _Value.ToString();
                                break;

                            case SDType.Integer:
                                if (_Value.GetType().Equals(typeof(int)))
                                    _valueComparaison = (int)newValue == (int)_Value;
                                else
                                    _valueComparaison = newValue.ToString() == _Value.ToString();
                                break;

                            case SDType.Boolean:
                                if (_Value.GetType().Equals(typeof(bool)))
                                    _valueComparaison = (bool)newValue == (bool)_Value;
                                else
                                    _valueComparaison = newValue.ToString() == _Value.ToString();
                                break;

                            case SDType.String:
                            case SDType.Enum:
                                // The new value is cast to string and compared with the stored
                                // value's text.
                                _valueComparaison = (string)newValue == _Value.ToString();
                                break;

                            case SDType.DateTime:
                                if (_Value.GetType().Equals(typeof(DateTime)))
                                    _valueComparaison = (DateTime)newValue == (DateTime)_Value;
                                else
                                    _valueComparaison = newValue.ToString() == _Value.ToString();
                                break;

                            default:
                                // Other kinds compare hash codes.
                                _valueComparaison = newValue.GetHashCode() == _Value.GetHashCode();
                                break;
                        }
                    }
                }

                // Comparaison de l'ancienne et de la nouvelle données
                if (!_valueComparaison)
                {

                    // Event Stepper : gestion des syntheses de données en mode 'Stepper'
                    if (useStepper && StepperValueChanged != null)
                    {
                        // For a Key field whose type's parent has smart keys, the new key selects
                        // a linked parent row. Each field of that row that also exists in this
                        // dataset is reported with its current and linked value, and is forced
                        // into place when it has no rules. The Key field changes only if that row
                        // contains a field named Key.
                        if (this.Name == "Key" && DataType.Parent.SmartKeys.Any() && BeginUpdate != null && EndUpdate != null)
                        {
                            BeginUpdate(this, EventArgs.Empty);
                            // The finally block raises EndUpdate even if a handler throws after
                            // BeginUpdate.
                            try
                            {
                                foreach (ISmartData data in DataType.GetDataLinkParentRow(this, newValue.ToString()))
                                {
                                    var originalData = data;

                                    if (Parent.Contains(originalData.Name))
                                    {
                                        var smartData = Parent[originalData.Name];
                                        // Read through Value, so StepperValueUsed fires for each
                                        // linked field.
                                        var oldValue = smartData.Value;

                                        StepperValueChanged(Parent[originalData.Name], new SmartDataEventArgs(oldValue, originalData.Value));

                                        // Gere les achats variable - on a le droit de forcer la valeur
                                        if (string.IsNullOrEmpty(smartData.DataType.DefinedRule) && string.IsNullOrEmpty(smartData.DataType.ChangedRule))
                                            ((ISmartDataAdmin)smartData).InternalSetValue(originalData.Value, true);
                                    }
                                }
                            }
                            finally
                            {
                                EndUpdate(this, EventArgs.Empty);
                            }

                        }
                        else
                        {

                            // Reports the stored value and the new value.
                            StepperValueChanged(this, new SmartDataEventArgs(_Value, newValue));

                            // Gere les achats variable - on a le droit de forcer la valeur
                            if (string.IsNullOrEmpty(DataType.DefinedRule) && string.IsNullOrEmpty(DataType.ChangedRule)) this.InternalSetValue(newValue, true);
                         
                        }
                    }
                    else
                    {
                        // maj d'un smartdata avec une smartkey il faut mettre a jour la variable key aussi, ses filles
                        if (useStepper && Name == "Key" && DataType.Parent.SmartKeys.Any())
                        {
                            // With a stepper but no subscriber, the linked fields are converted to
                            // their own kinds and stored with events, without any rule check.
                            foreach (ISmartData data in DataType.GetDataLinkParentRow(this, newValue.ToString()))
                            {
                                var originalData = data;

                                if (Parent.Contains(originalData.Name))
                                {
                                    var smartData = Parent[originalData.Name] as SmartData;
                                    smartData.InternalSetValue(SmartDataHelper.ConvertTosdTypeValue(smartData.DataType.sdType, originalData.Value), true);
                                }
                            }
                        }
                        else
                            InternalSetValue(newValue, true);
                    }
                }
            }
        }

        // IsModifies, valeur par défaut
        public bool IsModified { get { return _IsModified; } }

        // Clone sans parent
        public ISmartData Clone()
        {
            // Clones without a parent keep the name, type and raw value, get a new Id, and throw
            // on writes through Value.
            return new SmartData(null, _Name, _DataType, _Value);
        }

        // Clone avec une nouvelle valeur et sans parent
        public ISmartData Clone(object newValue)
        {
            return new SmartData(null, _Name, _DataType, newValue);
        }

        // Clone avec le même parent
        public ISmartData CloneAndKeepParent()
        {
            // forceValue makes the clone store the value raw without events, even though it has a
            // parent.
            return new SmartData(_Parent, _Name, _DataType, _Value, true);
        }

        // Clone avec une nouvelle valeur et le même parent
        public ISmartData CloneAndKeepParent(object newValue)
        {
            return new SmartData(_Parent, _Name, _DataType, newValue, true);
        }

        // Property de type de données
        public ISmartDataType DataType { get { return _DataType; } set { _DataType = value; if (PropertyChanged != null) PropertyChanged(this, new PropertyChangedEventArgs("DataType")); } }

        /// <summary>
        /// Checks without storing. Returns null when the value is valid or there is no type; a
        /// SmartDataMatchException becomes an error object, and other exceptions propagate.
        /// </summary>
        public ISmartDataMatchError IsValidValue(object value)
        {
            if (_DataType == null) return null;

            try
            {
                _DataType.Match(this, value);
            }
            catch (SmartDataMatchException ex)
            {
                return new SmartDataMatchError(ex.FailedAction, ex.Cause, _DataType.Name, value);
            }

            return null;
        }

#endregion

        #region Extended implementation

        // Parent
        public ISmartDataset Parent { get { return _Parent; } set { _Parent = value; } }

        // Text
        public string Text { get { if (Value.GetType().Name == "String") return Name + " = \"" + Value.ToString() + "\""; else return Name + " = " + Value.ToString(); } }

        // Événément de modification de la valeur
        public event EventHandler ValueChanged
        {
            add { eventValueChanged += value; }
            remove { eventValueChanged -= value; }
        }

        /// <summary>
        /// Parent Uri with the name in brackets: a parent "a/b" and the name "X" give "a/b[X]".
        /// </summary>
        public string Uri
        {
            get
            {
                if (Parent == null)
                    throw new TodoException(Minetec.Common.Properties.Errors.UriNotDisposable, "SmartData.Uri", Minetec.Common.Properties.Errors.SourceError);
                else return Parent.Uri + "[" + Name + "]";
            }
        }

        public ISmartDataset Root
        {
            get { return Parent.Root; }
        }

#endregion

        #region ISmartDataAdmin implementation

        /// <summary>
        /// Stores with no conversion, read-only check or rules. It stores when either side is null
        /// or DBNull, or when the hash codes differ, so writing 5 over 5 leaves _IsModified as it
        /// was. Events still fire whenever EventEnabled is true.
        /// </summary>
        public void InternalSetValue(object newValue, bool EventEnabled)
        {
            object _previousValue = _Value;

            if (_previousValue == DBNull.Value || _previousValue == null || newValue == DBNull.Value || newValue == null || _previousValue.GetHashCode() != newValue.GetHashCode())
            {
                _Value = newValue;
                _IsModified = true;
            }

            // Order: ValueChanged, then the dataset notification, then PropertyChanged.
            if (EventEnabled)
            {
                // Point d'entrée du web design pour le Ping Pong
                if (eventValueChanged != null)
                    eventValueChanged(this, new SmartDataEventArgs(_previousValue, newValue));

                // Event dans le dataset si le SmartData est directement dans le dataset
                OnChanged(SmartChangedAction.ValueChanged);

                // Mets à jour le SmartSet
                if (PropertyChanged != null) PropertyChanged(this, new PropertyChangedEventArgs("Value"));
            }
        }

        // Force la modification d'une valeur sans déclenchement d'Evénément
        public void QuickSetValue(object newValue)
        {
            // With a stepper subscriber it only reports a differing value and stores nothing.
            // Without one it stores silently and unconverted.
            if (StepperValueChanged != null)
            {
                if (!_Value.Equals(newValue)) StepperValueChanged(this, new SmartDataEventArgs(_Value, newValue));
            }
            else
                InternalSetValue(newValue, false);
        }

        // Notification de changement
        private void OnChanged(SmartChangedAction action)
        {
            // The parent is treated as a SmartDataset so its OnChanged can be called.
            if (Parent != null)
            {
                (Parent as SmartDataset).OnChanged(this, action);
            }
        }
#endregion

        #region Extended convertor implementation

        /// <summary>
        /// Each getter reads Value, often several times, and each read raises StepperValueUsed;
        /// each setter goes through the Value setter. Text is lowercased first, so "TRUE" gives
        /// true, while text such as "yes" throws FormatException.
        /// </summary>
        public bool ToBoolean { get { if (Value == null) return false; else if (Value.GetType().Name == "Boolean") return (bool)Value; else return Convert.ToBoolean(Value.ToString().ToLower()); } set { Value = value; } }

        public DateTime ToDateTime
        {
            get
            {
                // Text is parsed as an XML date in local time.
                if (Value == null) return DateTime.MinValue;
                else if (Value.GetType().Name == "DateTime") return (DateTime)Value;
                else
                    return XmlConvert.ToDateTime(Value.ToString(), XmlDateTimeSerializationMode.Local);
            }
            set { Value = value; }
        }

        /// <summary>
        /// Anything other than a byte array gives an empty array.
        /// </summary>
        public byte[] ToBytes { get { if (Value.GetType().Name == "Byte[]") return (byte[])Value; else return new byte[0]; } set { Value = value; } }

        public double ToFloat
        {
            get
            {
                if (Value == null) return 0;
                else if (Value.GetType().Name == "Double") return (double)Value;
                else
                {
                    // Both commas and dots become the current culture's decimal separator before
                    // parsing, so under a comma culture "1.5" becomes "1,5" and yields 1.5.
                    string DecimalSeparator = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator;
                    // '.' by Separator
                    string lRealString = Value.ToString().Replace(",", DecimalSeparator).Replace(".", DecimalSeparator);
                    return Convert.ToDouble(lRealString);
                }
            }
            set { Value = value; }
        }

        /// <summary>
        /// Same conversion as ToFloat.
        /// </summary>
        public double ToDouble
        {
            get
            {
                if (Value == null) return 0;
                else if (Value.GetType().Name == "Double") return (double)Value;
                else
                {
                    string DecimalSeparator = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator;
                    // '.' by Separator
                    string lRealString = Value.ToString().Replace(",", DecimalSeparator).Replace(".", DecimalSeparator);
                    return Convert.ToDouble(lRealString);
                }
            }
            set { Value = value; }
        }

        /// <summary>
        /// Convert.ToInt32 parses text and rounds doubles to the nearest even integer, so 2.5 gives
        /// 2.
        /// </summary>
        public int ToInteger { get { if (Value == null) return 0; else if (Value.GetType().Name == "Int32") return (int)Value; else return Convert.ToInt32(Value); } set { Value = value; } }

        /// <summary>
        /// Empty text for null; otherwise the value's own text.
        /// </summary>
        public string ToString { get { if (Value == null) return ""; else return Value.ToString(); } }

        #endregion

        #region SmartData Members

        /// <summary>
        /// A Key field of a type whose parent has smart keys returns its linked parent rows, and
        /// other fields of such a type get the empty list. A type with its own smart keys returns
        /// its linked rows; anything else returns the empty list.
        /// </summary>
        public IEnumerable<ISmartDataset> GetDataLinkRows()
        {
            if (DataType.Parent.SmartKeys.Any())
            {
                var dc = DataType.GetDataLinkParentRows(this);
                if (Name == "Key") return dc;
            }
            else if (DataType.SmartKeys.Any())
                return DataType.GetDataLinkRows(this);

            return EmptyList;
        }

        /// <summary>
        /// A single empty list shared by every call.
        /// </summary>
        static readonly List<ISmartDataset> EmptyList = new List<ISmartDataset>();

        #endregion
        
		
        #region INotifyPropertyChanged Members

        public event PropertyChangedEventHandler PropertyChanged;

        #endregion

        private string _Id;

        /// <summary>
        /// Fixed at construction and never reassigned.
        /// </summary>
        public string Id
        {
            get { return _Id; }
        }
    }

    #endregion
}
