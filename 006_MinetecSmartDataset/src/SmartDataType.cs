using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using Minetec.Common;
using Minetec.Common.Services;
using Minetec.DataLinks;

namespace Minetec.SmartDataset
{
    /// <summary>
    /// A field of a complex type. Facets left at their markers (-1, double.MinValue/MaxValue, "")
    /// are no constraint. Its smart keys (or those of its complex type) tie it to a data link.
    /// </summary>
    internal class SmartDataType : ISmartDataType, ISmartDataTypeAdmin
    {
        private SDType _sdType;
        private IObservableKeyList<ISmartKey> _SmartKeys;

        public SmartDataType(string name, SDType sdType) : this(name, sdType, -1) { }

        public SmartDataType(string name, SDType sdType, int maxLength)
        {
            Name = name;
            _sdType = sdType;
            MaxLength = maxLength;
            _Default = SmartDataHelper.GetDefaultValue(sdType);
        }

        public string Name { get; set; }

        /// <summary>A new kind converts a given default, or takes the kind's own default.</summary>
        public SDType sdType
        {
            get { return _sdType; }
            set
            {
                if (_sdType == value) return;
                _sdType = value;
                object given = _KindsDefault ? null : SmartDataHelper.ConvertTosdTypeValue(value, _Default);
                _KindsDefault = given == null;
                _Default = given ?? SmartDataHelper.GetDefaultValue(value);
            }
        }

        private object _Default;
        private bool _KindsDefault = true;

        /// <summary>
        /// The given default, or the kind's own; a date's own is taken at each read: the time at which a row is made. The
        /// value just read, set back (as the schema readers convert it), stays the kind's own.
        /// </summary>
        public object Default
        {
            get { return _KindsDefault && _sdType == SDType.sdDateTime ? (_Default = SmartDataHelper.GetDefaultValue(_sdType)) : _Default; }
            set
            {
                _KindsDefault = _KindsDefault && object.Equals(value, _Default);
                _Default = value;
            }
        }
        public int MinLength { get; set; } = -1;
        public int MaxLength { get; set; }
        public double MinInclusive { get; set; } = double.MinValue;
        public double MaxInclusive { get; set; } = double.MaxValue;
        public string Pattern { get; set; } = "";
        /// <summary>Tolerance when two numbers of different runtime types are compared; -1 for none.</summary>
        public double RoundDigits { get; set; } = -1;
        public int MinOccurs { get; set; } = 0;
        public int MaxOccurs { get; set; } = -1;
        public string Summary { get; set; } = "";
        public string DefinedRule { get; set; } = "";
        public string DefinedRuleSummary { get; set; } = "";
        public string ChangedRule { get; set; } = "";
        public string ChangedRuleSummary { get; set; } = "";
        public bool ForceExecutionRule { get; set; }
        public ISmartDataComplexType Parent { get; set; }

        public IObservableKeyList<ISmartKey> SmartKeys
        {
            get { return _SmartKeys ?? (_SmartKeys = new ObservableKeyListBase<ISmartKey>()); }
        }

        public bool IsContraints()
        {
            return MinLength != -1 || MaxLength != -1 || MinInclusive != double.MinValue || MaxInclusive != double.MaxValue || Pattern != "";
        }

        /// <summary>Throws SmartDataMatchException for a value outside the facets.</summary>
        public void Match(ISmartData smartData, object value)
        {
            string cause = Check(value);
            if (cause != null) throw new SmartDataMatchException(cause, string.Format("Valeur de '{0}'", Name));
        }

        /// <summary>Numbers are brought within MinInclusive..MaxInclusive and text cut to MaxLength.</summary>
        public object Apply(ISmartData smartData, object value)
        {
            if (value == null) return value;
            if (value is double) return Math.Min(Math.Max((double)value, MinInclusive), MaxInclusive);
            if (value is int) return (int)Math.Min(Math.Max((int)value, MinInclusive), MaxInclusive);
            string text = value as string;
            if (text != null && MaxLength >= 0 && text.Length > MaxLength) return text.Substring(0, MaxLength);
            return value;
        }

        string Check(object value)
        {
            if (value is double || value is int)
            {
                double d = Convert.ToDouble(value);
                if (d < MinInclusive || d > MaxInclusive) return string.Format("{0} est hors de l'intervalle [{1} ; {2}]", d, MinInclusive, MaxInclusive);
            }
            string text = value as string;
            if (text != null)
            {
                if (MaxLength >= 0 && text.Length > MaxLength) return string.Format("'{0}' dépasse {1} caractères", text, MaxLength);
                if (MinLength >= 0 && text.Length < MinLength) return string.Format("'{0}' a moins de {1} caractères", text, MinLength);
                if (Pattern != "" && !Regex.IsMatch(text, "^(" + Pattern + ")$")) return string.Format("'{0}' ne suit pas le motif {1}", text, Pattern);
            }
            return null;
        }

        public bool Equals(ISmartDataType dataType, bool withoutRules)
        {
            if (Name != dataType.Name || sdType != dataType.sdType || MinLength != dataType.MinLength || MaxLength != dataType.MaxLength
                || MinInclusive != dataType.MinInclusive || MaxInclusive != dataType.MaxInclusive || Pattern != dataType.Pattern
                || MinOccurs != dataType.MinOccurs || MaxOccurs != dataType.MaxOccurs || Summary != dataType.Summary
                || ForceExecutionRule != dataType.ForceExecutionRule
                || !(object.Equals(Default, dataType.Default) || _KindsDefault && (dataType as SmartDataType)?._KindsDefault == true)
                || !SmartKeyHelper.Equals(SmartKeys, dataType.SmartKeys))
                return false;
            return withoutRules || (SmartDataHelper.SnippetEquals(DefinedRule, dataType.DefinedRule) && SmartDataHelper.SnippetEquals(ChangedRule, dataType.ChangedRule)
                                    && DefinedRuleSummary == dataType.DefinedRuleSummary && ChangedRuleSummary == dataType.ChangedRuleSummary);
        }

        public ISmartDataType Clone()
        {
            var clone = (SmartDataType)MemberwiseClone();
            clone._SmartKeys = null;
            clone.Parent = null;
            if (_SmartKeys != null)
                foreach (ISmartKey key in _SmartKeys) clone.SmartKeys.Add(new SmartKey { DataLinkName = key.DataLinkName, MasterKeyUri = key.MasterKeyUri });
            return clone;
        }

        #region Data links

        public IEnumerable<ISmartDataset> GetDataLinkRows(ISmartData smartData)
        {
            return GetRows(SmartKeys, smartData);
        }

        public IEnumerable<ISmartDataset> GetDataLinkParentRows(ISmartData smartData)
        {
            return GetRows(Parent.SmartKeys, smartData);
        }

        /// <summary>The row of the complex type's link whose Key is key (the link's default row when none is).</summary>
        public ISmartDataset GetDataLinkParentRow(ISmartData smartData, string key)
        {
            ISmartKey smartKey = Parent.SmartKeys.First();
            IDataLink dataLink = GetDataLink(smartKey);
            if (smartKey.IsKeyLinked) return dataLink.GetSlaveRow(MasterKey(smartData, smartKey), key);
            return dataLink.GetMasterRow(key);
        }

        /// <summary>Master rows of the first key's link, or its slave rows of the master key read at MasterKeyUri.</summary>
        static IEnumerable<ISmartDataset> GetRows(IEnumerable<ISmartKey> smartKeys, ISmartData smartData)
        {
            ISmartKey smartKey = smartKeys.First();
            IDataLink dataLink = GetDataLink(smartKey);
            if (smartKey.IsKeyLinked) return dataLink.GetSlaveRows(MasterKey(smartData, smartKey));
            return dataLink.GetMasterRows();
        }

        static IDataLink GetDataLink(ISmartKey smartKey)
        {
            return ServicesManager.Services.GetService<IDataLinkManager>().GetDataLink(smartKey.DataLinkName);
        }

        /// <summary>MasterKeyUri is read from the field's dataset (e.g. "..[Key]" for the parent's Key).</summary>
        static string MasterKey(ISmartData smartData, ISmartKey smartKey)
        {
            ISmartData master;
            return smartData.Parent.TryFindData(smartKey.MasterKeyUri, out master) ? master.ToString : "";
        }

        #endregion
    }
}
