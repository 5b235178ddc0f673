/*
 * Holds an ordered, name-keyed set of complex types that together describe a dataset schema, plus
 * schema-wide settings such as language, rule helper and execute mode. A document-shaped schema
 * starts with a Document type, which holds a SchemaPathName string and a Data member, and with an
 * empty Data type. The first other complex type added through Add is linked under Data and becomes
 * the header. Removing a type strips every member that refers to it, then prunes all types no
 * longer reachable from Document. Setters and collection edits report through the Changed event,
 * which ChangeEnabled can mute.
 */
using System;
using System.Xml.Linq;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using Minetec.Common;
using System.CodeDom.Compiler;

namespace Minetec.SmartDataset
{
    internal class SmartSchema : ISmartSchema, ISmartSchemaAdmin
    {
        #region OrderedDictionary special access

        /// <summary>
        /// Backing store keyed by complex type name; OrderedDictionary keeps insertion order, so
        /// types can also be read by index.
        /// </summary>
        private OrderedDictionary _List;
        private OrderedDictionary List
        {
            get
            {
                if (_List == null)
                    _List = new OrderedDictionary();
                return _List;
            }
        }

        #endregion

        #region Ctor

        public SmartSchema(string name)
            : this(name, true)
        { }

        /// <summary>
        /// Passing asDocument false skips creating Document and Data; Clone uses this because it
        /// copies those types from the source instead.
        /// </summary>
        internal SmartSchema(string name, bool asDocument)
        {
            this._Name = name;
            // Every instance gets its own identity from a fresh Guid, so a clone never shares it.
            this._Identity = Guid.NewGuid().ToString().GetHashCode().ToString();
            if (asDocument)
            {
                // Global complexType
                SmartDataComplexType dataComplType = new SmartDataComplexType("Data");
                // Inserting Data and then Document at index 0 leaves Document at index 0 and Data
                // at index 1; Insert, unlike Add, links neither of them under Data.
                this.Insert(0, dataComplType);

                SmartDataComplexType docComplType = new SmartDataComplexType("Document");
                this.Insert(0, docComplType);

                // The Data member here is a ComplexType member named after the Data complex type;
                // GetUsingComplexType follows this same name-based link.
                docComplType.Add("SchemaPathName", SDType.String);
                SmartDataType dataType = new SmartDataType("Data", SDType.ComplexType);
                docComplType.Add(dataType);

            }
        }

        #endregion

        #region Document properties

        /// <summary>
        /// Unlike the other settings, changing this value raises no Changed event.
        /// </summary>
        private bool _MatchException = false;
        public bool MatchException
        {
            get { return _MatchException; }
            set { _MatchException = value; }
        }

        #endregion

        #region Add ComplexType
        /// <summary>
        /// Picks a name no complex type has taken yet, then goes through Add, so the Data link and
        /// the Add event both apply.
        /// </summary>
        public ISmartDataComplexType Add()
        {
            return Add(GetNewName());
        }

        public ISmartDataComplexType Add(string name)
        {
            ISmartDataComplexType complexType = new SmartDataComplexType(name);
            this.Add(complexType);
            return complexType;
        }
        #endregion

        /// <summary>
        /// Assumes a Data type exists. Example: after Add("Order") on a new document schema, Data
        /// holds a member Order, so the header is the Order type; it is null while Data has no
        /// member.
        /// </summary>
        public ISmartDataComplexType GetHeader()
        {
            if (this["Data"].Empty)
                return null;
            else
                return this[this["Data"].First().Name];
        }

        #region Schema propertie

        private string _Name = "";
        public string Name
        {
            get { return _Name; }
            set
            {
                // Comparing first means assigning the same value raises no event; Name, Summary,
                // RuleHelper, Language and ExecuteMode all report with EventType Rename and the
                // property name.
                if (!(_Name == value))
                {
                    _Name = value;
                    this.OnChanged(this, new SmartSchemaEventArgs() { Name = "Name", EventType = SmartSchemaEventType.Rename, SmartSchema = this });
                }
            }
        }

        private string _Summary = "";
        public string Summary
        {
            get { return _Summary; }
            set
            {
                if (!(_Summary == value))
                {
                    _Summary = value;
                    this.OnChanged(this, new SmartSchemaEventArgs() { Name = "Summary", EventType = SmartSchemaEventType.Rename, SmartSchema = this });
                }
            }
        }

        private string _RuleHelper = "";
        public string RuleHelper
        {
            get { return _RuleHelper; }
            set
            {
                if (!(_RuleHelper == value))
                {
                    _RuleHelper = value;
                    this.OnChanged(this, new SmartSchemaEventArgs() { Name = "RuleHelper", EventType = SmartSchemaEventType.Rename, SmartSchema = this });
                }
            }
        }

        private string _Language = "CSharp";
        public string Language
        {
            get { return _Language; }
            set
            {
                // Checks run in order: the value must be a language CodeDomProvider knows, and it
                // may only change while AsRules is false; either failure throws before anything is
                // stored.
                if (this._Language == value)
                    return;

                if (!CodeDomProvider.IsDefinedLanguage(value))
                    throw new Exception(String.Format("Langage {0} non valide pour le SmartDataset", value));
                if (this.AsRules)
                    throw new Exception("L'on ne peut changer de langage si des règles sont définies");

                this._Language = value;
                this.OnChanged(this, new SmartSchemaEventArgs() { Name = "Language", EventType = SmartSchemaEventType.Rename, SmartSchema = this });
            }
        }

        /// <summary>
        /// True when RuleHelper is set or when any member of any complex type has a non-empty
        /// ChangedRule or DefinedRule; the SelectMany only flattens every type's members into one
        /// sequence.
        /// </summary>
        public bool AsRules
        {
            get
            {
                if (this.RuleHelper != "")
                    return true;
                else
                {
                    var dataTypes = List.Values.Cast<ISmartDataComplexType>().
                        SelectMany(complexType => complexType, (complexType, simpleType) => new { complexType, simpleType }).
                        Where(c => c.simpleType.ChangedRule != "" || c.simpleType.DefinedRule != "").Select(c => c.simpleType);

                    if (dataTypes.Any())
                        return true;
                    else
                        return false;
                }
            }
        }

        private SmartSchemaExecuteMode _ExecuteMode = SmartSchemaExecuteMode.CheckSet;
        public SmartSchemaExecuteMode ExecuteMode
        {
            get
            {
                return this._ExecuteMode;
            }
            set
            {
                if (!(this._ExecuteMode == value))
                {
                    this._ExecuteMode = value;
                    this.OnChanged(this, new SmartSchemaEventArgs() { Name = "ExecuteMode", EventType = SmartSchemaEventType.Rename, SmartSchema = this });
                }
            }
        }
        #endregion

        #region Méthodes

        #region Utilitaires

        public string GetNewName()
        {
            return GetNewName(Properties.Resources.TYPE_SDCOMPLEXTYPE);
        }

        public string GetNewName(string rootName)
        {
            // Passes the current complex type names to StringHelper.GetNewName as the names the
            // result must avoid.
            return StringHelper.GetNewName(rootName, from complexType in _List.Values.Cast<ISmartDataComplexType>() select complexType.Name);
        }

        /// <summary>
        /// Preconditions, checked in this order: oldName is neither Document nor Data, newName is
        /// not taken, and oldName exists; each failure throws TreeDataException before anything
        /// changes.
        /// </summary>
        public void RenameComplexType(string oldName, string newName)
        {
            if (oldName == "Document" || oldName == "Data")
                throw new TreeDataException(String.Format(Properties.Resources.SMARTSCHEMA_COMPLEXTYPENOTMODIFY_FAILEDACTION, oldName));

            if (this._List.Contains(newName))
                throw new TreeDataException(String.Format(Properties.Resources.SMARTSCHEMA_COMPLEXTYPENAMEEXIST_FAILEDACTION, newName));
            
            if (!this._List.Contains(oldName))
                throw new TreeDataException(String.Format(Properties.Resources.SMARTSCHEMA_COMPLEXTYPENAMENOTEXIST_FAILEDACTION, oldName));

            // Finds every complex type that holds a ComplexType member named oldName, which is a
            // reference to the renamed type, and has it rename that member so the links stay
            // valid.
            var usedComplexTypes = _List.Values.Cast<ISmartDataComplexType>().
                SelectMany(complexType => complexType, (complexType, dataType) => new { complexType, dataType }).
                Where(c => c.dataType.sdType == SDType.ComplexType && c.dataType.Name == oldName).Select(c => c.complexType);

            foreach (ISmartDataComplexType item in usedComplexTypes)
                item.Rename(oldName, newName);

            // A key cannot change in place, so the entry is removed and re-added under newName;
            // re-adding appends it, which moves the renamed type to the last position. This method
            // raises no Changed event itself.
            ISmartDataComplexType complexTypeX = (ISmartDataComplexType)this._List[oldName];
            this._List.Remove(oldName);
            (complexTypeX as ISmartDataComplexTypeAdmin).Name = newName;
            this._List.Add(complexTypeX.Name, complexTypeX);
        }

        #endregion

        #region ISmartKeyList<Smart DataComplexType>

        /// <summary>
        /// Returns null for an unknown name, as OrderedDictionary does, instead of throwing.
        /// </summary>
        public ISmartDataComplexType this[string name]
        {
            get { return this.List[name] as ISmartDataComplexType; }
        }
        public ISmartDataComplexType this[int index]
        {
            get { return this.List[index] as ISmartDataComplexType; }
        }
        public bool Constains(string name)
        {
            return this.List.Contains(name);
        }
        public int Count
        {
            get { return this.List.Count; }
        }

        /// <summary>
        /// Removes every type, Document and Data included, without the checks that Remove and
        /// RemoveAt apply.
        /// </summary>
        public void Clear()
        {
            this.List.Clear(); 
            this.OnChanged(this, new SmartSchemaEventArgs() { Name = "Clear", EventType = SmartSchemaEventType.Clear, SmartSchema = this });
        }
        public bool Empty
        {
            get { return this.List.Count == 0; }
        }


        /// <summary>
        /// Rejects a duplicate name with TreeDataException, makes this schema the type's Parent,
        /// and may link the type under Data.
        /// </summary>
        public void Add(ISmartDataComplexType item)
        {
            if(this.Constains(item.Name)) 
                throw new TreeDataException(String.Format(Properties.Resources.SMARTSCHEMA_COMPLEXTYPENAMEEXIST_FAILEDACTION, item.Name));

            this.List.Add(item.Name, item);
            (item as SmartDataComplexType).Parent = this;
            
            // Only the first non-Document type added while Data is empty gets linked and so
            // becomes the header. Example: on a new document schema, Add(A) then Add(B) links only
            // A, because B finds Data non-empty.
            if (this.Constains("Data") && this["Data"].Empty && item.Name != "Document")
            {
                // This schema's Changed events are muted while the Data member is added, and
                // finally turns them back on even if that add throws.
                this.ChangeEnabled = false;
                try
                {
                    SmartDataType dataType = new SmartDataType(item.Name, SDType.ComplexType);
                    this["Data"].Add(dataType);
                }
                finally
                {
                    this.ChangeEnabled = true;
                }
            }
            this.OnChanged(this, new SmartSchemaEventArgs() { Name = "Add", EventType = SmartSchemaEventType.Add, SmartSchema = this, ComplexType = item });
        }

        /// <summary>
        /// Adds the items one at a time, so a duplicate throws partway through and the earlier
        /// items stay added.
        /// </summary>
        public void AddRange(IEnumerable<ISmartDataComplexType> collection)
        {
            foreach (ISmartDataComplexType item in collection)
                this.Add(item);
        }

        /// <summary>
        /// Same duplicate check and Parent assignment as Add, but at a chosen position and without
        /// linking the type under Data.
        /// </summary>
        public void Insert(int index, ISmartDataComplexType item)
        {
            if (this.Constains(item.Name)) 
                throw new TreeDataException(String.Format(Properties.Resources.SMARTSCHEMA_COMPLEXTYPENAMEEXIST_FAILEDACTION, item.Name));

            this.List.Insert(index, item.Name, item);
            (item as SmartDataComplexType).Parent = this;
            this.OnChanged(this, new SmartSchemaEventArgs() { Name = "Insert", EventType = SmartSchemaEventType.Add, SmartSchema = this, ComplexType = item });
        }

        private static IEnumerable<ISmartDataComplexType> GetUsingComplexType(ISmartDataComplexType complexType)
        {
            return SmartSchema.GetUsingComplexType(complexType, new HashSet<ISmartDataComplexType>());
        }

        /// <summary>
        /// Collects the given type plus every type reachable through its ComplexType members, each
        /// looked up by member name in the type's Parent schema. The visited set stops cycles,
        /// because a type already seen yields nothing. Example: Document to Data to Order returns
        /// Document, Data and Order.
        /// </summary>
        private static IEnumerable<ISmartDataComplexType> GetUsingComplexType(ISmartDataComplexType complexType, HashSet<ISmartDataComplexType> visited)
        {
            if (!visited.Add(complexType))
                return Enumerable.Empty<ISmartDataComplexType>();
            var usingComplexTypes = from c in complexType where c.sdType == SDType.ComplexType select complexType.Parent[c.Name];
            IEnumerable<ISmartDataComplexType> returnValue = new List<ISmartDataComplexType>() { complexType }; 
            returnValue = returnValue.Union(usingComplexTypes);
            foreach(var cType in usingComplexTypes)
                returnValue = returnValue.Union(SmartSchema.GetUsingComplexType(cType, visited));

            return returnValue;
        }


        /// <summary>
        /// Deletes any member named complexName from every complex type, since that is how a type
        /// is referenced.
        /// </summary>
        private void RemoveReference(string complexName)
        {
            foreach (ISmartDataComplexType complexType1 in this)
            {
                if (complexType1.Contains(complexName))
                    complexType1.Remove(complexName);
            }
        }

        /// <summary>
        /// Assumes a Document type exists. Computes the set reachable from Document, removes every
        /// other type straight from the list without raising events, and repeats until a pass finds
        /// nothing to remove.
        /// </summary>
        public void Removefatherless()
        {
            var reference = GetUsingComplexType(this["Document"]);

            var fatherless = this.Except(reference).ToList();

            if (fatherless.Any())
            {
                foreach (var f in fatherless)
                    List.Remove(f.Name);
                Removefatherless();
            }
        }


        /// <summary>
        /// The item is read first so the Remove event can still carry it after it leaves the list.
        /// After that come reference stripping, removal and pruning, then one event, which covers
        /// only this item and not the types pruned with it.
        /// </summary>
        public void RemoveAt(int index)
        {
            var item = this[index];
            if (item.Name == "Document" || item.Name == "Data")
                throw new TreeDataException(String.Format(Properties.Resources.SMARTSCHEMA_COMPLEXTYPENOTMODIFY_FAILEDACTION, item.Name));

            RemoveReference(item.Name);
            this.List.RemoveAt(index);
            
            Removefatherless();

            this.OnChanged(this, new SmartSchemaEventArgs() { Name = "RemoveAt", EventType = SmartSchemaEventType.Remove, SmartSchema = this, ComplexType = item });
        }

        /// <summary>
        /// Same sequence as RemoveAt, located by item.Name; OrderedDictionary.Remove ignores a
        /// missing key, so for an unknown name the references are still stripped and pruning still
        /// runs.
        /// </summary>
        public void Remove(ISmartDataComplexType item)
        {
            if (item.Name == "Document" || item.Name == "Data")
                throw new TreeDataException(String.Format(Properties.Resources.SMARTSCHEMA_COMPLEXTYPENOTMODIFY_FAILEDACTION, item.Name));

            RemoveReference(item.Name);
            this.List.Remove(item.Name);

            Removefatherless();

            this.OnChanged(this, new SmartSchemaEventArgs() { Name = "Remove", EventType = SmartSchemaEventType.Remove, SmartSchema = this, ComplexType = item });
        }

        #endregion

        #region ISmartSchemaAdmin

        /// <summary>
        /// OnChanged raises this only when a handler is attached and ChangeEnabled is true.
        /// </summary>
        public event EventHandler<SmartSchemaEventArgs> Changed;

        private bool _ChangeEnabled = true;
        public bool ChangeEnabled
        {
            get
            { return this._ChangeEnabled; }
            set
            { this._ChangeEnabled = value; }
        }

        /// <summary>
        /// Reports whether any handler is attached, whatever the value of ChangeEnabled.
        /// </summary>
        public bool OnChangedActive
        {
            get { return this.Changed != null; }
        }

        public void OnChanged(object sender, SmartSchemaEventArgs eventArgs)
        {
            if(this.Changed != null && this._ChangeEnabled)
                this.Changed(sender, eventArgs);
        }

        #endregion

        #region ISmartSchema

        /// <summary>
        /// Compares Name, Summary and Language, and RuleHelper through
        /// SmartDataHelper.SnippetEquals, then the counts, then each type by name with
        /// Equals(other, false); type order, Identity, ExecuteMode and MatchException are not
        /// compared.
        /// </summary>
        public bool Equals(ISmartSchema schema)
        {
            if (this._Name != schema.Name || this._Summary != schema.Summary || this._Language != schema.Language
                || !SmartDataHelper.SnippetEquals(this.RuleHelper, schema.RuleHelper))
                return false;

            else if (this.Count != schema.Count)
                return false;
            else
            {
                foreach (ISmartDataComplexType e in this.List.Values)
                {
                    if (!schema.Constains(e.Name))
                        return false;
                    else if (!e.Equals(schema[e.Name], false))
                        return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Settings are copied into the backing fields so no setter runs, which means no Changed
        /// event and no Language check. The clone starts without Document and Data, and each type
        /// is then cloned and added in the source's order, with its Parent set to the clone.
        /// </summary>
        public ISmartSchema Clone()
        {
            // Constructeur interne car non document !
            ISmartSchema clone = new SmartSchema(this.Name, false) 
            { 
                _Language = this._Language, 
                _RuleHelper = this._RuleHelper, 
                _Summary = this._Summary,
                _MatchException = this._MatchException,
                _ExecuteMode = this._ExecuteMode
            };

            foreach (ISmartDataComplexType e in this.List.Values)
            {
                ISmartDataComplexType eClone = ((ISmartClonable<ISmartDataComplexType>)e).Clone();
                (clone as ISmartKeyList<ISmartDataComplexType>).Add(eClone);
                (eClone as ISmartDataComplexTypeAdmin).Parent = clone;
            }

            return clone;
        }
        #endregion

        #region IEnumerable<ISmartDataComplexType> Membres

        /// <summary>
        /// Yields the types in stored order, the same order the index-based indexer uses.
        /// </summary>
        public IEnumerator<ISmartDataComplexType> GetEnumerator()
        {
            foreach (var item in List.Values)
                yield return item as ISmartDataComplexType;
        }

        #endregion

        #region IEnumerable Membres

        IEnumerator IEnumerable.GetEnumerator()
        {
            return (IEnumerator)this.List.Values.GetEnumerator();
        }

        #endregion
        #endregion

        #region ISmartSchemaAdmin

        /// <summary>
        /// Set once in the constructor and exposed only for reading.
        /// </summary>
        private string _Identity;
        public string Identity
        {
            get { return this._Identity; }
        }


        #endregion
        
    }
}
