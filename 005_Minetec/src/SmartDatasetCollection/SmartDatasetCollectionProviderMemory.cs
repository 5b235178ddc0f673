/*
 * Keeps the records of a collection in a list and answers lookups, changes and filtered queries on
 * it. Every key comparison goes through KeyOf, which stamps the provider's primary-key delegate on
 * the record before reading its key, so any record looked up here reports the value of the
 * PrimaryKeyName field as its key. String filters are compiled by Filter on each call and feed
 * Delete, SelectCount, GetMaxValue and the sorted and paged Select overloads. A transaction saves
 * a copy of the list that a rollback puts back.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using Minetec.SmartDataset;
using Properties = Minetec.DataLinks.Properties;

namespace Minetec.SmartDatasetCollection
{
    /// <summary>
    /// The default provider: keeps the records in memory, in the order they were added, keyed by
    /// the primary key field. Filters are dynamic-LINQ over a runtime class of the header fields,
    /// its parameter named after the header (e.g. "Users.UserId = \"BOB\"").
    /// </summary>
    internal class SmartDatasetCollectionProviderMemory : ISmartDatasetCollectionProviderAdmin
    {
        /// <summary>
        /// The records in insertion order; lookups scan the list, so each key search is linear.
        /// </summary>
        private List<ISmartDataset> _Items = new List<ISmartDataset>();
        /// <summary>
        /// Null outside a transaction; otherwise the list as it stood at BeginTransaction.
        /// </summary>
        private List<ISmartDataset> _SavedItems = null;
        private Func<ISmartDataset, KeyValuePair<string, string>> _PrimaryKeyFunc;

        public SmartDatasetCollectionProviderMemory(ISmartSchema smartSchema, string primaryKeyName)
        {
            Schema = smartSchema;
            PrimaryKeyName = primaryKeyName;
            // Reads the field afresh on every call, so a changed field value changes the record's
            // key at once.
            _PrimaryKeyFunc = p => new KeyValuePair<string, string>(PrimaryKeyName, p[PrimaryKeyName].ToString);
        }

        public IDictionary<string, string> TranslatedColumns { get; } = new Dictionary<string, string>();
        public ISmartSchema Schema { get; set; }
        public string PrimaryKeyName { get; set; }
        public int Count { get { return _Items.Count; } }

        private string KeyOf(ISmartDataset smartDataset)
        {
            // Sets the delegate on the record itself, a lasting change: later reads of its
            // PrimaryKey use the provider's key field.
            smartDataset.PrimaryKeyDelegate = _PrimaryKeyFunc;
            return smartDataset.PrimaryKey.Value;
        }

        private int IndexOf(string key, string failedAction)
        {
            int index = _Items.FindIndex(smartDataset => KeyOf(smartDataset) == key);
            // A null failedAction turns the search into a probe that returns -1 instead of
            // throwing; Exists relies on this.
            if (index < 0 && failedAction != null)
                throw new SmartDatasetCollectionException(string.Format(Properties.Resources.SMARTCOLLECTION_ELEMENT_NOT_FOUND_CAUSE, key), failedAction, Properties.Resources.SMARTCOLLECTION_ELEMENT_TODO);
            return index;
        }

        public bool Exists(string key) { return IndexOf(key, null) >= 0; }
        public bool Exists(ISmartDataset smartDataset) { return Exists(KeyOf(smartDataset)); }
        public ISmartDataset Get(string key) { return _Items[IndexOf(key, "GET")]; }
        public IEnumerable<ISmartDataset> All() { return _Items.ToList(); }
        public IEnumerable<ISmartDataset> Select(Func<ISmartDataset, bool> selector) { return _Items.Where(selector).ToList(); }

        public void Add(ISmartDataset element)
        {
            // Duplicates are refused by key: adding a second record with key "A" throws and leaves
            // the list as it was.
            if (Exists(KeyOf(element)))
                throw new SmartDatasetCollectionException(string.Format(Properties.Resources.SMARTCOLLECTION_ELEMENT_EXIST_CAUSE, element.PrimaryKey.Value),
                    Properties.Resources.SMARTCOLLECTION_ADD_FAILEDACTION, Properties.Resources.SMARTCOLLECTION_ELEMENT_TODO);
            _Items.Add(element);
        }

        /// <summary>
        /// Stops at the first duplicate; the records before it stay added.
        /// </summary>
        public void Add(IEnumerable<ISmartDataset> elements) { foreach (var element in elements) Add(element); }
        public void Update(ISmartDataset element) { Update(KeyOf(element), element); }
        public void Update(IEnumerable<ISmartDataset> elements) { foreach (var element in elements) Update(element); }

        /// <summary>
        /// Replaces the record of the old key; the new key may differ but not be taken by another
        /// record. A stored record changed in place is found as itself, its key being already new.
        /// </summary>
        public void Update(string oldPrimaryKey, ISmartDataset smartDataset)
        {
            // Looking up by reference first lets a record edited in place be updated even though
            // its key no longer matches oldPrimaryKey.
            int index = _Items.FindIndex(item => ReferenceEquals(item, smartDataset));
            if (index < 0)
                index = IndexOf(oldPrimaryKey, Properties.Resources.SMARTCOLLECTION_UPDATE_FAILEDACTION);
            string key = KeyOf(smartDataset);
            // Only other positions are checked: keeping the same key is allowed, while moving to
            // key "B" when another record has "B" throws.
            if (_Items.Where((item, i) => i != index).Any(item => KeyOf(item) == key))
                throw new SmartDatasetCollectionException(string.Format(Properties.Resources.SMARTCOLLECTION_ELEMENT_EXIST_CAUSE, key),
                    Properties.Resources.SMARTCOLLECTION_UPDATE_FAILEDACTION, Properties.Resources.SMARTCOLLECTION_ELEMENT_TODO);
            _Items[index] = smartDataset;
        }

        public void Delete(ISmartDataset smartDataset) { Delete(KeyOf(smartDataset)); }
        public void Delete(string key) { _Items.RemoveAt(IndexOf(key, Properties.Resources.SMARTCOLLECTION_DELETE_FAILEDACTION)); }
        /// <summary>
        /// Removes every match; no match removes nothing and does not throw, unlike Delete(key).
        /// </summary>
        public void Delete(Func<ISmartDataset, bool> selector) { _Items.RemoveAll(smartDataset => selector(smartDataset)); }

        public void Delete<TWapper>(string filter) where TWapper : ISmartDataset
        {
            var toDelete = Filter(filter);
            _Items.RemoveAll(smartDataset => toDelete.Contains(smartDataset));
        }

        public void DeleteAll() { _Items.Clear(); }

        public object GetMaxValue(string columName, string selector)
        {
            // The values of the filtered records are compared as objects; an empty match gives
            // null.
            return Filter(selector).Select(smartDataset => smartDataset[columName].Value).Max();
        }

        public IEnumerable<ISmartDataset> Select<TWrapper>(string filter) where TWrapper : ISmartDataset { return Select<TWrapper>(filter, null); }

        public IEnumerable<ISmartDataset> Select<TWrapper>(string filter, IEnumerable<string> sortProperties) where TWrapper : ISmartDataset
        {
            IEnumerable<ISmartDataset> result = Filter(filter);
            IOrderedEnumerable<ISmartDataset> sorted = null;
            // Each name adds a sort level in order, and a leading '-' means descending: {"Date",
            // "-Qty"} sorts by Date, then by Qty from high to low. A null or empty list keeps the
            // filter order.
            foreach (string signedName in sortProperties ?? Enumerable.Empty<string>())
            {
                string name = signedName.TrimStart('-');
                Func<ISmartDataset, object> field = smartDataset => smartDataset[name].Value;
                if (signedName.StartsWith("-"))
                    sorted = sorted == null ? result.OrderByDescending(field) : sorted.ThenByDescending(field);
                else
                    sorted = sorted == null ? result.OrderBy(field) : sorted.ThenBy(field);
            }
            return (sorted ?? result).ToList();
        }

        public IEnumerable<ISmartDataset> Select<TWrapper>(string filter, IEnumerable<string> signedSortPropertyNames, int skip, int take) where TWrapper : ISmartDataset
        {
            // Paging applies after sorting: skip 20, take 10 returns the 21st to 30th sorted
            // records.
            return Select<TWrapper>(filter, signedSortPropertyNames).Skip(skip).Take(take).ToList();
        }

        public int SelectCount(string filter) { return Filter(filter).Count; }

        private List<ISmartDataset> Filter(string filter)
        {
            // No filter means all records.
            if (string.IsNullOrEmpty(filter))
                return _Items.ToList();
            ISmartDataComplexType header = Schema.GetHeader();
            Type type = DynamicHelper.GetDynamicType(header);
            // The lambda's single parameter has the runtime type built from the header and is
            // named after the header, so the filter reaches fields through that name.
            Delegate predicate = System.Linq.Dynamic.DynamicExpression.ParseLambda(new[] { Expression.Parameter(type, header.Name) }, typeof(bool), filter).Compile();
            // Each record is turned into an instance of that runtime type before the predicate
            // sees it.
            return _Items.Where(smartDataset => (bool)predicate.DynamicInvoke(DynamicHelper.CreateInstance(type, smartDataset))).ToList();
        }

        /// <summary>A transaction keeps a copy of the records, put back by a rollback.</summary>
        public void BeginTransaction() { _SavedItems = _Items.ToList(); }
        /// <summary>
        /// Drops the saved copy, keeping the current list.
        /// </summary>
        public void CommintTransaction() { _SavedItems = null; }

        public void RollBackTransaction()
        {
            // Without an open transaction a rollback does nothing. Only the list is restored:
            // records added since are dropped and deleted ones return, but a record changed in
            // place keeps its changes, since both lists hold the same objects.
            if (_SavedItems != null)
                _Items = _SavedItems;
            _SavedItems = null;
        }

        public ISmartDataset CreateNormalized()
        {
            // A new record named after the schema header, with its fields filled in and the
            // provider's key delegate set.
            ISmartDataset smartDataset = SmartDatasetFactory.CreateInstance(Schema.GetHeader().Name, Schema);
            Normalize(smartDataset);
            return smartDataset;
        }

        public void Normalize(ISmartDataset smartDataset)
        {
            smartDataset.Normalize();
            smartDataset.PrimaryKeyDelegate = _PrimaryKeyFunc;
        }
    }
}
