/*
 * Holds the settings of one data binding as plain read/write properties: target property name,
 * data source URI, data member, formatting switch, update mode, null value, format string and
 * format provider. Clone copies every setting into a new instance. Custom serialization writes the
 * same eight settings by name in GetObjectData and reads them back through the protected
 * constructor. Setters only assign, so any setting may be null or empty.
 */
using System;
using System.Runtime.Serialization;

namespace Minetec.Components
{
    /// <summary>
    /// Formatters that honour ISerializable need this attribute; they call GetObjectData when
    /// saving and the protected constructor when loading.
    /// </summary>
    [Serializable]
    internal class SmartBinding : ISmartBinding, ISerializable
    {
        #region Fields

        private string propertyName;
        private string dataSourceUri;
        private string dataMember;
        private bool formattingEnabled;
        private TypeBindingUpdate.SDBindingUpdateType dataSourceUpdateMode;
        private object nullValue;
        private string formatString;
        private IFormatProvider formatInfo;

        #endregion

        #region Initialization

        /// <summary>
        /// Leaves every setting at its default: strings, NullValue and FormatInfo null,
        /// FormattingEnabled false and the update mode at the enum's zero value.
        /// </summary>
        public SmartBinding()
        {
        }

        protected SmartBinding(SerializationInfo info, StreamingContext context)
        {
            // Delegates to SetObjectData, which keeps every key name used for reading next to
            // GetObjectData.
            SetObjectData(info, context);
        }

        #endregion

        #region ISmartBinding Members

        public string PropertyName
        {
            get { return propertyName; }
            set { propertyName = value; }
        }

        public string DataSourceUri
        {
            get { return dataSourceUri; }
            set { dataSourceUri = value; }
        }

        public string DataMember
        {
            get { return dataMember; }
            set { dataMember = value; }
        }

        public bool FormattingEnabled
        {
            get { return formattingEnabled; }
            set { formattingEnabled = value; }
        }

        public TypeBindingUpdate.SDBindingUpdateType DataSourceUpdateMode
        {
            get { return dataSourceUpdateMode; }
            set { dataSourceUpdateMode = value; }
        }

        public Object NullValue
        {
            get { return nullValue; }
            set { nullValue = value; }
        }

        public string FormatString
        {
            get { return formatString; }
            set { formatString = value; }
        }

        public IFormatProvider FormatInfo
        {
            get { return formatInfo; }
            set { formatInfo = value; }
        }

        #endregion

        #region ICloneable Members

        /// <summary>
        /// Makes a shallow copy: the clone refers to the same NullValue and FormatInfo objects as
        /// this instance, so a change made inside one of those objects is seen through both.
        /// </summary>
        public ISmartBinding Clone()
        {
            return new SmartBinding
                       {
                           DataMember = DataMember,
                           DataSourceUpdateMode = DataSourceUpdateMode,
                           DataSourceUri = DataSourceUri,
                           FormatInfo = FormatInfo,
                           FormatString = FormatString,
                           FormattingEnabled = FormattingEnabled,
                           NullValue = NullValue,
                           PropertyName = PropertyName
                       };
        }

        #endregion

        #region ISerializable Members

        /// <summary>
        /// Key names here must match those in GetObjectData exactly, since SerializationInfo throws
        /// when a requested key is absent.
        /// </summary>
        private void SetObjectData(SerializationInfo info, StreamingContext context)
        {
            PropertyName = info.GetString("PropertyName");
            DataSourceUri = info.GetString("DataSourceUri");
            DataMember = info.GetString("DataMember");
            FormattingEnabled = info.GetBoolean("FormattingEnabled");
            // The update mode is read back as an Int32 and cast, so it is restored by its numeric
            // value.
            DataSourceUpdateMode = (TypeBindingUpdate.SDBindingUpdateType)info.GetInt32("DataSourceUpdateMode");
            // Returns whatever object was stored, including null.
            NullValue = info.GetValue("NullValue", typeof(object));
            FormatString = info.GetString("FormatString");
            FormatInfo = (IFormatProvider)info.GetValue("FormatInfo", typeof(IFormatProvider));
        }

        /// <summary>
        /// Stores each setting under its property name; a new field needs a matching key here and
        /// in SetObjectData, or it is lost on a round trip.
        /// </summary>
        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("PropertyName", PropertyName);
            info.AddValue("DataSourceUri", DataSourceUri);
            info.AddValue("DataMember", DataMember);
            info.AddValue("FormattingEnabled", FormattingEnabled);
            info.AddValue("DataSourceUpdateMode", DataSourceUpdateMode);
            info.AddValue("NullValue", NullValue);
            info.AddValue("FormatString", FormatString);
            info.AddValue("FormatInfo", FormatInfo);
        }

        #endregion
    }
}
