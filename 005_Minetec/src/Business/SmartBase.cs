/*
 * Business objects that each edit one row of a named collection from
 * ISmartDatasetCollectionManager and write it back through Add, Update and Delete. SmartBase
 * stamps who and when, and renames the stored row when its key has changed since loading.
 * SmartDocument (estimates, orders) recomputes its amounts from its lines before each write and
 * carries its lines along on a rename or delete. SmartLine prices itself from its technical data
 * and, after each write, has its document update itself, so a line change flows into the
 * document's totals and into the collection's current row.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using Minetec.Common;
using Minetec.Common.Services;
using Minetec.SmartDataset;
using Minetec.SmartDatasetCollection;

namespace Minetec.Business
{
    /// <summary>
    /// A row of a collection (of ISmartDatasetCollectionManager) and its writes. The key the row had
    /// when the object was made is kept, so that Update can rename it.
    /// </summary>
    internal abstract class SmartBase : ISmartBase
    {
        /// <summary>
        /// LoadData swaps this row without resetting _OriginalKey or _IsNew, which still describe
        /// the row given at construction.
        /// </summary>
        private ISmartDataset _SmartDataset;
        private bool _IsNew;
        /// <summary>
        /// The key as last loaded or saved; null for a new object, which means Update never treats
        /// it as a rename.
        /// </summary>
        private string _OriginalKey;

        protected SmartBase(string collectionName, ISmartDataset smartDataset, bool isNew)
        {
            Collection = GetCollection(collectionName);
            _SmartDataset = smartDataset;
            _IsNew = isNew;
            // Collection is set first because Key reads Collection.PrimaryKeyName; the row must
            // already hold its key field.
            _OriginalKey = isNew ? null : Key;
        }

        protected static ISmartDatasetCollection GetCollection(string name)
        {
            return ServicesManager.Services.GetService<ISmartDatasetCollectionManager>().Get(name);
        }

        protected ISmartDatasetCollection Collection { get; private set; }
        protected bool IsNew { get { return _IsNew; } }
        protected string Key { get { return this[Collection.PrimaryKeyName]; } }

        protected string this[string field]
        {
            // Text view of a field; the setter stores the string as the field's value.
            get { return _SmartDataset[field].ToString; }
            set { _SmartDataset[field].Value = value; }
        }

        protected ISmartData Field(string name) { return _SmartDataset[name]; }

        public void LoadData(ISmartDataset smartDataset) { _SmartDataset = smartDataset; }

        public virtual void Add()
        {
            // A new row gets both stamps, so its Modified values start equal to, or a moment
            // after, its Created values.
            Stamp("Created");
            Stamp("Modified");
            Collection.Add(_SmartDataset);
            Saved();
        }

        public virtual void Update()
        {
            Stamp("Modified");
            string key = Key;
            // Example: an object loaded with key "E1" and then changed to "E2" updates the stored
            // row "E1" and calls OnRenamed("E1", "E2"); an unchanged or empty original key is a
            // plain update.
            if (!string.IsNullOrEmpty(_OriginalKey) && _OriginalKey != key)
            {
                Collection.Update(_OriginalKey, _SmartDataset);
                OnRenamed(_OriginalKey, key);
            }
            else
                Collection.Update(_SmartDataset);
            // From here on the current key counts as the original one, so a second Update with no
            // further change is not treated as a rename.
            Saved();
        }

        public virtual void Delete() { Collection.Remove(_SmartDataset); }

        protected virtual void OnRenamed(string oldKey, string newKey) { }

        /// <summary>Who and when (CreatedBy/CreatedDate, ModifiedBy/ModifiedDate), as the program's own copies write them.</summary>
        private void Stamp(string change)
        {
            // Rows without a CreatedBy or ModifiedBy field are not stamped; when that field
            // exists, the matching Date field is expected as well.
            if (!_SmartDataset.Contains(change + "By")) return;
            this[change + "By"] = ParamsStartUp.UserName;
            Field(change + "Date").Value = DateTime.Now;
        }

        private void Saved()
        {
            _OriginalKey = Key;
            _IsNew = false;
        }
    }

    /// <summary>An estimate or an order: its lines follow it when it is renamed or deleted.</summary>
    internal abstract class SmartDocument : SmartBase
    {
        private readonly string _LinesCollectionName;

        protected SmartDocument(string collectionName, string linesCollectionName, ISmartDataset smartDataset, bool isNew)
            : base(collectionName, smartDataset, isNew)
        {
            _LinesCollectionName = linesCollectionName;
        }

        /// <summary>
        /// The lines' parent column is taken to have the same name as the document's primary key,
        /// e.g. EstimateId for estimates.
        /// </summary>
        private string LinesFilter(ISmartDatasetCollection lines, string key)
        {
            return lines.Schema.GetHeader().Name + "." + Collection.PrimaryKeyName + " = " + key.DoubleQuotes();
        }

        public override void Add()
        {
            // Amounts are computed before the row is written, so they are stored with it.
            Reckon();
            base.Add();
        }

        public override void Update()
        {
            Reckon();
            base.Update();
        }

        /// <summary>SubTotal (Montant HT) is the sum of its lines' Price; Total (Montant TTC) = SubTotal + Taxe + Freight.</summary>
        private void Reckon()
        {
            ISmartDatasetCollection lines = GetCollection(_LinesCollectionName);
            // Example: lines priced 100 and 50.5, with Taxe 20 and Freight 10, give SubTotal 150.5
            // and Total 180.5.
            double subTotal = lines.Select(LinesFilter(lines, Key)).Sum(line => line["Price"].Value.ValDouble());
            Field("SubTotal").Value = subTotal;
            Field("Total").Value = subTotal + Field("Taxe").Value.ValDouble() + Field("Freight").Value.ValDouble();
        }

        protected override void OnRenamed(string oldKey, string newKey)
        {
            ISmartDatasetCollection lines = GetCollection(_LinesCollectionName);
            // The matches are listed first, because changing each line's key while enumerating the
            // selection could change what it returns.
            foreach (ISmartDataset line in lines.Select(LinesFilter(lines, oldKey)).ToList())
            {
                line[Collection.PrimaryKeyName].Value = newKey;
                lines.Update(line);
            }
        }

        public override void Delete()
        {
            ISmartDatasetCollection lines = GetCollection(_LinesCollectionName);
            // The lines go first, then the document's own row.
            lines.DeleteSelect(LinesFilter(lines, Key));
            base.Delete();
        }
    }

    /// <summary>A line of an estimate or an order, keyed by its Guid; ParentKeyName names its document.</summary>
    internal abstract class SmartLine : SmartBase, ISmartLine
    {
        private readonly string _ParentKeyName;
        private readonly string _DocumentCollectionName;

        protected SmartLine(string collectionName, string documentCollectionName, string parentKeyName, ISmartDataset smartDataset, bool isNew)
            : base(collectionName, smartDataset, isNew)
        {
            _DocumentCollectionName = documentCollectionName;
            _ParentKeyName = parentKeyName;
        }

        /// <summary>The business object of the line's estimate or order over its stored row.</summary>
        protected abstract SmartDocument Document(ISmartDataset document);

        /// <summary>
        /// The line's column that holds its document's key (EstimateId or OrderId).
        /// </summary>
        protected string ParentId { get { return this[_ParentKeyName]; } set { this[_ParentKeyName] = value; } }

        public string Guid { get { return this["Guid"]; } }
        public int Line { get { return Field("Line").ToInteger; } set { Field("Line").ToInteger = value; } }
        public string FormName { get { return this["FormName"]; } set { this["FormName"] = value; } }
        public string ConfigurationName { get { return this["ConfigurationName"]; } set { this["ConfigurationName"] = value; } }
        public string ConfigurationData { get { return this["ConfigurationData"]; } set { this["ConfigurationData"] = value; } }
        public string TechnicalDataName { get { return this["TechnicalDataName"]; } set { this["TechnicalDataName"] = value; } }
        public string TechnicalData { get { return this["TechnicalData"]; } set { this["TechnicalData"] = value; } }

        public int GetNewNumberLine()
        {
            // Example: when the same document's lines are numbered 1, 2 and 5, the next number is
            // 6.
            string filter = Collection.Schema.GetHeader().Name + "." + _ParentKeyName + " = " + ParentId.DoubleQuotes();
            return Collection.GetMaxValue("Line", filter).ValInteger() + 1;
        }

        /// <summary>A new line (also a copy of another line) gets a Guid of its own.</summary>
        public override void Add()
        {
            // A row that is not new and already has a Guid keeps it.
            if (IsNew || string.IsNullOrEmpty(Guid))
                this["Guid"] = System.Guid.NewGuid().ToString();
            // The price is set before the write so it is stored with the row; the document is
            // updated afterwards, so its recomputation sees this line.
            SetPrice();
            base.Add();
            DocumentChanged();
        }

        public override void Update()
        {
            SetPrice();
            base.Update();
            DocumentChanged();
        }

        public override void Delete()
        {
            // Removed first, so the document's recomputation no longer counts this line.
            base.Delete();
            DocumentChanged();
        }

        /// <summary>
        /// Price is the net total of the technical data (its LIGNES' Total_Prix_Net summed, to the
        /// cent, as the reports sum it), for a Quantity of 1 at that UnitPrice.
        /// </summary>
        private void SetPrice()
        {
            // Every Total_Prix_Net under any LIGNES element is summed, with empty ones skipped;
            // the XElement cast reads XML number format. Example: 10.25 and 2.333 sum to 12.583,
            // which rounds to 12.58.
            double net = string.IsNullOrEmpty(TechnicalData) ? 0 : Math.Round(XDocument.Parse(TechnicalData).Descendants("LIGNES").Elements("Total_Prix_Net")
                .Where(total => total.Value != "").Sum(total => (double)total), 2);
            // With a quantity of 1, UnitPrice and Price are the same amount.
            Field("Quantity").ToInteger = 1;
            Field("UnitPrice").Value = net;
            Field("Price").Value = net;
        }

        /// <summary>
        /// The line's estimate or order reckons its amounts again; the current row of its
        /// collection, when it is that one, takes them too (the forms show that row).
        /// </summary>
        private void DocumentChanged()
        {
            ISmartDatasetCollection documents = GetCollection(_DocumentCollectionName);
            ISmartDataset document = documents.Get(ParentId);
            // A line whose document is not found leaves every document untouched.
            if (document == null) return;
            // A non-new object whose key has not changed, so its Update recomputes and writes the
            // amounts without a rename.
            Document(document).Update();
            ISmartDataset current = documents.SmartDatasetCurrent;
            // The current row can be a separate object from the stored one, so only its two
            // amounts are refreshed, from the row just written.
            if (current != null && current[documents.PrimaryKeyName].ToString == ParentId)
                foreach (string amount in new[] { "SubTotal", "Total" })
                    current[amount].Value = document[amount].Value;
        }
    }

    internal class SmartEstimate : SmartDocument, ISmartEstimate
    {
        public SmartEstimate(ISmartDataset smartDataset, bool isNew) : base("Estimates", "EstimatesLines", smartDataset, isNew) { }
        public string EstimateId { get { return this["EstimateId"]; } set { this["EstimateId"] = value; } }
    }

    internal class SmartOrder : SmartDocument, ISmartOrder
    {
        public SmartOrder(ISmartDataset smartDataset, bool isNew) : base("Orders", "OrdersLines", smartDataset, isNew) { }
        public string OrderId { get { return this["OrderId"]; } set { this["OrderId"] = value; } }
    }

    internal class SmartEstimateLine : SmartLine, ISmartEstimateLine
    {
        /// <summary>
        /// EstimateId must also be the primary key name of Estimates, since LinesFilter looks lines
        /// up by the document's key name.
        /// </summary>
        public SmartEstimateLine(ISmartDataset smartDataset, bool isNew) : base("EstimatesLines", "Estimates", "EstimateId", smartDataset, isNew) { }
        protected override SmartDocument Document(ISmartDataset document) { return new SmartEstimate(document, false); }
        public string EstimateId { get { return ParentId; } set { ParentId = value; } }
    }

    internal class SmartOrderLine : SmartLine, ISmartOrderLine
    {
        /// <summary>
        /// OrderId must also be the primary key name of Orders, for the same reason as EstimateId
        /// for estimate lines.
        /// </summary>
        public SmartOrderLine(ISmartDataset smartDataset, bool isNew) : base("OrdersLines", "Orders", "OrderId", smartDataset, isNew) { }
        protected override SmartDocument Document(ISmartDataset document) { return new SmartOrder(document, false); }
        public string OrderId { get { return ParentId; } set { ParentId = value; } }
    }

    internal class SmartCustomer : SmartBase, ISmartCustomer
    {
        public SmartCustomer(ISmartDataset smartDataset, bool isNew) : base("Customers", smartDataset, isNew) { }
    }

    internal class SmartUser : SmartBase, ISmartUser
    {
        public SmartUser(ISmartDataset smartDataset, bool isNew) : base("Users", smartDataset, isNew) { }
        /// <summary>
        /// These fields are read-only here; changes reach the row only through the dataset itself
        /// and Add or Update.
        /// </summary>
        public string UserId { get { return this["UserId"]; } }
        public string Password { get { return this["Password"]; } }
        public string Region { get { return this["Region"]; } }
        public string Country { get { return this["Country"]; } }
    }
}
