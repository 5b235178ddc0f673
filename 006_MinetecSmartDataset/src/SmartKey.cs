/*
 * Pairs a data link name with a master key Uri and raises Changed, carrying the property name, on
 * every assignment to either one, even when the value does not change. Name is an alias for
 * DataLinkName, so setting Name reports a DataLinkName change.
 */
using System;
using Minetec.Common;

namespace Minetec.SmartDataset
{
    internal class SmartKey : ISmartKey, Common.INotifyChanged, INameable
    {
        #region Constructors
        /// <summary>
        /// This assignment raises no event, because no handler can be attached yet.
        /// </summary>
        public SmartKey()
        {
            MasterKeyUri = "";
        }
        #endregion

        #region Fields

        private string _DataLinkName = "";

        private string _MasterKeyUri = "";

        #endregion

        #region Properties

        public string DataLinkName
        {
            get { return _DataLinkName; }
            internal set
            {
                _DataLinkName = value;
                if (Changed != null)
                    Changed(this, new ChangedEventArgs("DataLinkName"));
            }
        }

        public string MasterKeyUri
        {
            get { return _MasterKeyUri; }
            set
            {
                _MasterKeyUri = value;
                if (Changed != null)
                    Changed(this, new ChangedEventArgs("MasterKeyUri"));
            }
        }

        /// <summary>
        /// A key counts as linked whenever MasterKeyUri is not the empty string.
        /// </summary>
        public bool IsKeyLinked
        {
            get
            {
                return MasterKeyUri !="";
            }
        }

        /// <summary>
        /// Compares both strings ordinally; smartKey must not be null.
        /// </summary>
        public bool Equals(ISmartKey smartKey)
        {
            return _DataLinkName == smartKey.DataLinkName && _MasterKeyUri == smartKey.MasterKeyUri;
        }
        #endregion

        #region INameable Members

        public string Name
        {
            get
            {
                return DataLinkName;
            }
            set
            {
                DataLinkName = value;
            }
        }

        #endregion

        #region INotifyChanged Members

        public event EventHandler<ChangedEventArgs> Changed;

        #endregion
    }
}
