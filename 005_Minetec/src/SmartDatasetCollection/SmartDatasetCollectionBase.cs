/*
 * Keeps a named collection of ISmartDataset records and hands all storage, lookup, selection and
 * deletion to an ISmartDatasetCollectionProvider. The provider is either passed in or created as
 * an in-memory provider through a factory from ServicesManager. Add and both Update overloads
 * reject a record whose primary key value is empty, then call the provider and raise Changed with
 * the matching action. Clear and the bulk and key-based deletes raise Changed with a null item and
 * RecCountChange. A separate "current" record is tracked, cleared when a record with the same key
 * is removed, and announced through SmartDatasetCurrentChanged.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Minetec.SmartDataset;
using Minetec.Common;
using System.Xml.Linq;
using Minetec.Common.Services;
using Minetec.Services.DB.Abs;
using Minetec.SmartDatasetCollection;
using Properties = Minetec.DataLinks.Properties;

namespace Minetec.SmartDatasetCollection
{
    internal class SmartDatasetCollectionBase : ISmartDatasetCollectionAdmin
    {
        private string _Name = "";
        /// <summary>
        /// Set once by either constructor. Remove compares keys with this stored copy, while the
        /// PrimaryKeyName property reads the provider each time, so assigning PrimaryKeyName later
        /// leaves this field unchanged.
        /// </summary>
        private string _PrimaryKeyName = "";

        private ISmartDatasetCollectionProvider _SmartDatasetCollectionProvider = null;
        /// <summary>
        /// Null means no current record; it is set only through SmartDatasetCurrent and reset to
        /// null by Remove.
        /// </summary>
        private ISmartDataset _SmartDatasetCurrent = null;

        /// <summary>
        /// Builds an in-memory provider from the schema and key name, which needs an
        /// ISmartDatasetCollectionProviderFactory registered with ServicesManager.Services.
        /// </summary>
        public SmartDatasetCollectionBase(string name, ISmartSchema smartSchema, string primaryKeyName)
        {
            _Name = name;
            _PrimaryKeyName = primaryKeyName;

            _SmartDatasetCollectionProvider =
                ServicesManager.Services.GetService<ISmartDatasetCollectionProviderFactory>().CreateInstanceOfProviderMemory(smartSchema, primaryKeyName);
        }

        /// <summary>
        /// Uses the supplied provider as is and takes the key name from it, so the provider must
        /// not be null.
        /// </summary>
        public SmartDatasetCollectionBase(string name, ISmartDatasetCollectionProvider smartDatasetCollectionProvider)
        {
            _Name = name;
            _SmartDatasetCollectionProvider = smartDatasetCollectionProvider;
            _PrimaryKeyName = _SmartDatasetCollectionProvider.PrimaryKeyName;
        }

        /// <summary>
        /// Find Smartclass with same primary key. and replaces with new one
        /// </summary>
        /// <param name="item"></param>
        public void Update(ISmartDataset item)
        {
            // The empty-key check runs before the provider is touched, so a rejected record
            // neither reaches storage nor raises Changed.
            if (string.IsNullOrEmpty(item[PrimaryKeyName].ToString))
                throw new SmartDatasetCollectionException
                    (Properties.Resources.SMARTCOLLECTION_PRIMARYKEY_EMTPY_CAUSE,
                    Properties.Resources.SMARTCOLLECTION_UPDATE_FAILEDACTION,
                    Properties.Resources.SMARTCOLLECTION_ADD_TODO);

            _SmartDatasetCollectionProvider.Update(item);
            // Changed is raised only after the provider call returns; if the provider throws, no
            // event fires.
            OnChange(item, SmartCollectionChangedAction.Update);
        }

        /// <summary>
        /// Overload for changing a record's key: oldPrimaryKeyValue locates the stored record and
        /// item carries the new key, so both must be non-empty.
        /// </summary>
        public void Update(string oldPrimaryKeyValue, ISmartDataset item)
        {
            if (string.IsNullOrEmpty(oldPrimaryKeyValue))
                throw new SmartDatasetCollectionException
                    (Properties.Resources.SMARTCOLLECTION_PRIMARYKEY_EMTPY_CAUSE,
                    Properties.Resources.SMARTCOLLECTION_UPDATE_FAILEDACTION,
                    Properties.Resources.SMARTCOLLECTION_ADD_TODO);

            if (string.IsNullOrEmpty(item[PrimaryKeyName].ToString))
                throw new SmartDatasetCollectionException
                    (Properties.Resources.SMARTCOLLECTION_PRIMARYKEY_EMTPY_CAUSE,
                    Properties.Resources.SMARTCOLLECTION_UPDATE_FAILEDACTION,
                    Properties.Resources.SMARTCOLLECTION_ADD_TODO);

            _SmartDatasetCollectionProvider.Update(oldPrimaryKeyValue, item);
            OnChange(item, SmartCollectionChangedAction.Update);
        }

        public ISmartDataset Get(string primaryKeyValue)
        {
            // Checking Exists first makes a missing key return null, at the cost of two provider
            // lookups for a key that is present.
            if (_SmartDatasetCollectionProvider.Exists(primaryKeyValue))
                return _SmartDatasetCollectionProvider.Get(primaryKeyValue);
            else
                return null;
        }

        public bool Exists(string primaryKeyValue)
        {
            return _SmartDatasetCollectionProvider.Exists(primaryKeyValue);
        }

        public object GetMaxValue(string columName, string selector)
        {
            return _SmartDatasetCollectionProvider.GetMaxValue(columName, selector);
        }

        public void Add(ISmartDataset item)
        {
            if (string.IsNullOrEmpty(item[PrimaryKeyName].ToString))
                throw new SmartDatasetCollectionException
                    (Properties.Resources.SMARTCOLLECTION_PRIMARYKEY_EMTPY_CAUSE,
                    Properties.Resources.SMARTCOLLECTION_ADD_FAILEDACTION,
                    Properties.Resources.SMARTCOLLECTION_ADD_TODO);

            _SmartDatasetCollectionProvider.Add(item);
            OnChange(item, SmartCollectionChangedAction.Add);
        }

        public void Clear()
        {
            _SmartDatasetCollectionProvider.DeleteAll();
            // A null item with RecCountChange tells listeners that several records may have gone,
            // not one specific record.
            OnChange(null, SmartCollectionChangedAction.RecCountChange);
        }

        public bool Contains(ISmartDataset item)
        {
            return _SmartDatasetCollectionProvider.Exists(item);
        }

        public void CopyTo(ISmartDataset[] array, int arrayIndex)
        {
        }


        public int Count
        {
            get 
            {
                return _SmartDatasetCollectionProvider.Count;
            }
        }

        public bool IsReadOnly
        {
            get { return false; }
        }

        public bool Remove(ISmartDataset item)
        {
            // Remove does not report whether anything was deleted; it returns true whatever the
            // provider did.
            _SmartDatasetCollectionProvider.Delete(item);

            // Clears the current record when the removed one has the same key string. Example:
            // current key "7" and removed key "7" sets current to null. Only Changed is raised
            // here, not SmartDatasetCurrentChanged.
            if ((_SmartDatasetCurrent != null) && 
                (item[_PrimaryKeyName].ToString == _SmartDatasetCurrent[_PrimaryKeyName].ToString))
                _SmartDatasetCurrent = null;
            OnChange(item, SmartCollectionChangedAction.Remove);

            return true;
        }

        public ISmartDataset SmartDatasetCurrent
        {
            get { return _SmartDatasetCurrent; }
            set 
            {
                // If the store already holds a record with the value's key, the stored instance
                // becomes current instead of the passed object; otherwise the passed object is
                // used. SmartDatasetCurrentChanged fires on every assignment, even one with the
                // same value.
                if (value != null)
                    _SmartDatasetCurrent = Exists(value[PrimaryKeyName].ToString) ? Get(value[PrimaryKeyName].ToString) : value;
                else
                    _SmartDatasetCurrent = null;
                OnSmartDatasetCurrentChanged();
            }
        }


        #region Events
        public event EventHandler<SmartCollectionChangedEventArgs> Changed;
        private void OnChange(object itemChanged, SmartCollectionChangedAction action)
        {
            // The null check lets events be raised when nobody has subscribed.
            if (Changed != null)
                Changed(this, new SmartCollectionChangedEventArgs(itemChanged, action));
        }

        public event EventHandler SmartDatasetCurrentChanged;
        private void OnSmartDatasetCurrentChanged()
        {
            if (SmartDatasetCurrentChanged != null)
                SmartDatasetCurrentChanged(this, EventArgs.Empty);
        }
        #endregion Events

        public IEnumerable<ISmartDataset> Select(string selector)
        {
            return _SmartDatasetCollectionProvider.Select<ISmartDataset>(selector);
        }

        public IEnumerable<ISmartDataset> Select(string selector, IEnumerable<string> sortProperties)
        {
            return _SmartDatasetCollectionProvider.Select<ISmartDataset>(selector, sortProperties);
        }

        public void DeleteSelect(string selector)
        {
            _SmartDatasetCollectionProvider.Delete<ISmartDataset>(selector);
            OnChange(null, SmartCollectionChangedAction.RecCountChange);
        }

        public void Delete(Func<ISmartDataset, bool> selector)
        {
            _SmartDatasetCollectionProvider.Delete(selector);
            OnChange(null, SmartCollectionChangedAction.RecCountChange);
        }

        public void Delete(string primaryKeyValue)
        {
            // Unlike Get, this does not call Exists first, so a missing key gets whatever the
            // provider's Get and Delete do with it.
            _SmartDatasetCollectionProvider.Delete(_SmartDatasetCollectionProvider.Get(primaryKeyValue));
            OnChange(null, SmartCollectionChangedAction.RecCountChange);
        }

        public ISmartDataset CreateNormalized()
        {
            return _SmartDatasetCollectionProvider.CreateNormalized();
        }
        
        public void Normalize(ISmartDataset smartDataset)
        {
            _SmartDatasetCollectionProvider.Normalize(smartDataset);
        }

        public string ProviderName
        {
            // Gives the provider's runtime class name without its namespace.
            get { return _SmartDatasetCollectionProvider.GetType().Name; }
        }


        #region IEnumerable<ISmartDataset> Members

        public IEnumerator<ISmartDataset> GetEnumerator()
        {
            // Each enumeration calls All() again, so it reflects the provider's contents at that
            // moment.
            return _SmartDatasetCollectionProvider.All().GetEnumerator();        
        }

        #endregion

        #region IEnumerable Members

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return _SmartDatasetCollectionProvider.All().GetEnumerator();
        }

        #endregion

        #region ISmartDatasetCollectionAdmin Members

        public string Name
        {
            get { return _Name; }
            set
            {
                string newName = value;
                ISmartDatasetCollectionManager sdcManager = ServicesManager.Services.GetService<ISmartDatasetCollectionManager>();

                // When the new name is already taken, the assignment is ignored without an error
                // and the old name stays.
                if (!sdcManager.Exists(newName))
                {
                    // The manager renames first, and the field changes only after that, so a
                    // throwing Rename leaves _Name as it was.
                    sdcManager.Rename(_Name, newName);
                    _Name = newName;
                }
            }
        }

        public Minetec.SmartDataset.ISmartSchema Schema
        {
            get { return _SmartDatasetCollectionProvider.Schema; }
        }

        public string PrimaryKeyName
        {
            get { return _SmartDatasetCollectionProvider.PrimaryKeyName; }
            // The cast needs the provider to implement ISmartDatasetCollectionProviderAdmin; any
            // other provider throws InvalidCastException here.
            set { ((ISmartDatasetCollectionProviderAdmin)_SmartDatasetCollectionProvider).PrimaryKeyName = value; }
        }

        #endregion

        #region ISmartDatasetCollection Members

        public ISmartSchema SmartSchema
        {
            // Alias for Schema, so both properties read the same provider schema.
            get { return Schema; }
        }

        [System.Obsolete]
        public string DataKeyName
        {
            // Kept as an alias of PrimaryKeyName and marked obsolete.
            get { return PrimaryKeyName; }
        }

        #endregion



        #region ISmartDatasetCollection Members


        public IEnumerable<ISmartDataset> Select(string selector, IEnumerable<string> signedSortPropertyNames, int skip, int take)
        {
            // Paging is done by the provider: skip and take and the signed sort names are passed
            // through unchanged.
            return _SmartDatasetCollectionProvider.Select<ISmartDataset>(selector, signedSortPropertyNames, skip, take);
        }

        public int SelectCount(string selector)
        {
            // Counts matches in the provider without returning the records.
            return _SmartDatasetCollectionProvider.SelectCount(selector);
        }


        #endregion
    }
}
