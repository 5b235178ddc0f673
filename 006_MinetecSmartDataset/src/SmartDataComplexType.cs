using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Text;
using Minetec.Common;
using Minetec.Common.Properties;
using Minetec.SmartDataset.Properties;

namespace Minetec.SmartDataset
{
    /// <summary>
    /// Fields are kept in insertion order, keyed by their Name, so no two fields in one type share
    /// a name.
    /// </summary>
    internal class SmartDataComplexType : ISmartDataComplexType, ISmartDictionaryUse<ISmartDataType>, ISmartDataComplexTypeAdmin
    {
        /// <summary>
        /// Damit der Eintrag ggf. in die Schema zurück geschrieben werden kann
        /// </summary>
        private ISmartSchema _Parent;

        /// <summary>
        /// Liste der enthaltenen Datentypen
        /// </summary>
        private OrderedDictionary List
        {
            get
            {
                // The dictionary is created on the first read of List; _List stays null until
                // then.
                if (_List == null) _List = new OrderedDictionary();
                return _List;
            }
        }

        private OrderedDictionary _List;

        #region ISmartDataComplexType Members

        /// <summary>
        /// Der zusammengesetzte Datentyp kann von anderen Datentypen referenziert werden. Der Wert _Name gibt dabei grundsätzlich die Bezeichnung an.
        /// In der Xsd Datei wirkt sich eine Bezeichnungsänderung auf die Bezeichnung des elements aus.
        /// </summary>
        private string _Name = ""; // Sinnvoller Name wird verlangt
        /// <summary>
        /// The constructor leaves Parent unset; the schema has to assign it before any change that
        /// raises OnChanged.
        /// </summary>
        public SmartDataComplexType(string Name) { _Name = Name; }

        /// <summary>
        /// Der zusammengesetzte Datentyp kann von anderen Datentypen referenziert werden. Der Wert _Name gibt dabei grundsätzlich die Bezeichnung an.
        /// In der Xsd Datei wirkt sich eine Bezeichnungsänderung auf die Bezeichnung des elements aus.
        /// </summary>
        public string Name
        {
            get { return _Name; }
            set
            {
                _Name = value;
                // Parent must be set before Name is changed. The same holds for Add, Insert, Move,
                // Clear and Remove, which all dereference Parent.
                if (Parent.OnChangedActive) Parent.OnChanged(this, new SmartSchemaEventArgs() { Name = "Name", EventType = SmartSchemaEventType.ComplexTypeChanged, SmartSchema = Parent, ComplexType = this });
            }
        }

        #region Liste der verwendeten Datentypsn

        /// <summary>
        /// Fügt einen weiteren Datentyp hinzu. 
        /// Im gleichen Komplexen Datentyp dürfen keine Datentypschemas mit gleichen Namen auftreten.
        /// </summary>
        /// <param name="Item">Der Datentyp wird hinzugefügt.</param>
        public void Add(ISmartDataType Item)
        {
            if (Contains(Item.Name))
                throw new SmartSchemaException(String.Format(Errors.COMMON_DUPLICATE_NAME_CAUSE, Item.Name, Name),
                                               Resources.SCHEMA_ADD_DATATYPE_FAILEDACTION, Errors.COMMON_VERIFY_CODE_TODO);
            // The dictionary key is the field's Name at this moment. Key and Name must stay equal,
            // which is why Rename replaces the entry instead of only setting Name.
            List.Add(Item.Name, Item);
            (Item as SmartDataType).Parent = this;
            if (Parent.OnChangedActive) Parent.OnChanged(this, new SmartSchemaEventArgs() { Name = "Add", EventType = SmartSchemaEventType.ComplexTypeChildChanged, SmartSchema = Parent, ComplexType = this, DataType = Item });
        }

        /// <summary>
        /// Ein neuer Datentyp wird hinzugefügt. Es wird der angegebene Name und der Datentyp SDType.REFERENCE verwendet.
        /// </summary>
        /// <param name="name">Name des Datentypen.</param>
        /// <returns>Der eben erstellte Datentyp als ISmartDataType</returns>
        public ISmartDataType Add(string name)
        {
            return Add(name, SDType.REFERENCE, -1);
        }

        /// <summary>
        /// Ein neuer Datentyp wird hinzugefügt. Es wird der Name automatisch gewählt, dementsprechend dem Datentyp sdType.
        /// </summary>
        /// <param name="sdtype">Datentyp, der gewählt werden soll.</param>
        /// <returns>Der eben erstellte Datentyp als ISmartDataType</returns>
        public ISmartDataType Add(SDType sdtype)
        {
            return Add(GetNewName(sdtype), sdtype, -1);
        }

        /// <summary>
        /// Erstellt einen neuen Datentyp mit den angegeben Werten.
        /// </summary>
        /// <param name="name">Name des Datentypen.</param>
        /// <param name="type">Datentyp des neuen Datentypen.</param>
        /// <returns>Der eben erstellte Datentyp als ISmartDataType</returns>
        public ISmartDataType Add(string name, SDType type)
        {
            return Add(name, type, -1);
        }

        /// <summary>
        /// Erstellt einen neuen Datentyp mit den angegeben Werten.
        /// </summary>
        public ISmartDataType Add(string name, SDType sdType, int maxLength)
        {
            SmartDataType smartDataType = new SmartDataType(name, sdType, maxLength);
            Add(smartDataType);
            return smartDataType;
        }

        /// <summary>
        /// ein neuer Datentyp wird hinzugefügt min- und maxOccurs werden auf 1 gesetzt
        /// Es wird der angegebene Name und der Datentyp SDType.REFERENCE verwendet.
        /// </summary>
        /// <param name="name">Name des Datentypen.</param>
        /// <returns>Der eben erstellte Datentyp als ISmartDataType</returns>
        public ISmartDataType AddOne(string name)
        {
            // The Add event is raised before MinOccurs and MaxOccurs are set to 1.
            ISmartDataType res = Add(name, SDType.REFERENCE, -1);
            res.MinOccurs = 1;
            res.MaxOccurs = 1;
            return res;
        }

        /// <summary>
        /// Compares each item's Name, while IndexOf walks the keys. Both return -1 when nothing
        /// matches.
        /// </summary>
        private int GetIndex(string name)
        {
            for (int i = 0; i < _List.Count; i++)
            {
                if ((_List[i] as ISmartDataType).Name == name) return i;
            }
            return -1;
        }

        /// <summary>
        /// Der Datentyp mit dem alten Namen wird umbenannt. Existiert bereits ein Datentyp mit dem neuen Namen, wird eine SmartSchemaException ausgelöst.
        /// </summary>
        /// <param name="oldName">Bisheriger Name des Datentyps</param>
        /// <param name="newName">Neuer Name des Datentyps</param>
        public void Rename(string oldName, string newName)
        {
            // Without this early return, Contains(newName) would be true for an unchanged name and
            // the rename would throw.
            if (oldName == newName) return;
            if (Contains(newName)) throw new SmartSchemaException(String.Format(Errors.COMMON_DUPLICATE_NAME_CAUSE, newName, Name),
                                                                  Resources.SCHEMA_RENAME_DATATYPE_FAILEDACTION, Errors.COMMON_VERIFY_CODE_TODO);
            ISmartDataType dataType = this[oldName];
            // The position must be read before Remove so the renamed field keeps its place. The
            // dictionary key is the name, so the entry has to be removed and inserted again under
            // newName.
            int index = GetIndex(oldName);
            _List.Remove(oldName);
            _List.Insert(index, newName, dataType);
            (dataType as ISmartDataTypeAdmin).Name = newName;
        }

        /// <summary>
        /// Das neue Element wird an der angegebenen Position eingefügt
        /// </summary>
        /// <param name="index">Position des neuen Elements</param>
        /// <param name="name">Name des Datentypen</param>
        /// <returns>neuer Datentyp</returns>
        public ISmartDataType Insert(int index, string name, SDType sdType)
        {
            if (Contains(name)) throw new SmartSchemaException(String.Format(Errors.COMMON_DUPLICATE_NAME_CAUSE, name, Name),
                                                                  Resources.SCHEMA_INSERT_DATATYPE_FAILEDACTION, Errors.COMMON_VERIFY_CODE_TODO);
            ISmartDataType smartDataType = new SmartDataType(name, sdType);
            // OrderedDictionary.Insert throws ArgumentOutOfRangeException for index below 0 or
            // above Count; index equal to Count appends.
            List.Insert(index, smartDataType.Name, smartDataType);
            (smartDataType as SmartDataType).Parent = this;
            if (Parent.OnChangedActive) Parent.OnChanged(this, new SmartSchemaEventArgs() { Name = "Insert", EventType = SmartSchemaEventType.ComplexTypeChildChanged, SmartSchema = Parent, ComplexType = this, DataType = smartDataType });
            return smartDataType;
        }

        private string GetNewName(SDType sdType)
        {
            // The base text comes from the resource key "TYPE_" plus the upper-case enum name, so
            // SDType.REFERENCE reads TYPE_REFERENCE. The current field names are passed along with
            // it.
            return Minetec.Common.StringHelper.GetNewName(Minetec.SmartDataset.Properties.Resources.ResourceManager.GetString("TYPE_" + sdType.ToString().ToUpper(), Minetec.SmartDataset.Properties.Resources.Culture),
                                                           from s in List.Keys.Cast<string>() select s
                                                          );
        }

        /// <summary>
        /// Das neue Element wird an der angegebenen Position eingefügt
        /// </summary>
        /// <param name="index">Position des neuen Elements</param>
        /// <returns>neuer Datentyp</returns>
        public ISmartDataType Insert(int index, SDType sdType)
        {
            return Insert(index, GetNewName(sdType), sdType);
        }

        public int IndexOf(string name)
        {
            // The Contains check avoids walking all keys for a missing name. With keys A,B,C,
            // IndexOf("C") returns 2.
            if (List.Contains(name))
            {
                int i = 0;
                foreach (object key in List.Keys)
                {
                    if ((string)key == name) return i;
                    i++;
                }
            }
            return -1;
        }

        /// <summary>
        /// Das neue  Elemente wird vor das angegebene einfügt
        /// </summary>
        /// <param name="searchName">das vorhandene zu suchendes  Element</param>
        /// <param name="name">Name Datentyps</param>
        /// <param name="type">Datentyp eines neuen  Elements</param>
        /// <returns>neues  Element</returns>
        public ISmartDataType Insert(string searchName, string name, SDType type)
        {
            int index = IndexOf(searchName);
            // When searchName is found, the new field takes its index and pushes it one place
            // back. A,B,C with searchName B gives A,new,B,C.
            if (index < 0) return Add(name, type); // fals nicht gefunden, dann hinten dran hängen
            else return Insert(index, name, type);
        }


        /// <summary>
        /// Das neue  Elemente wird an der Position eingefügt
        /// </summary>
        /// <param name="searchName">das vorhandene zu suchendes  Element</param>
        /// <param name="type">Datentyp eines neuen  Elements</param>
        /// <returns>neues  Element</returns>
        public ISmartDataType Insert(string searchName, SDType type)
        {
            int index = IndexOf(searchName);
            if (index < 0) return Add(type); // fals nicht gefunden, dann hinten dran hängen
            else return Insert(index, type);
        }

        /// <summary>
        /// Das Element wird an die Position des Zielelements verschoben.
        /// </summary>
        /// <param name="sourceName">Name des zu verschiebenden Elements</param>
        /// <param name="destinationName">Name des Zielelements</param>
        public void Move(string sourceName, string destinationName)
        {
            int sourceIndex = IndexOf(sourceName);
            if (sourceIndex == -1) throw new SmartSchemaException(String.Format(Errors.COMMON_NOT_FOUND_CAUSE, sourceName, Name),
                                      Resources.SCHEMA_MOVE_DATATYPE_FAILEDACTION, Errors.COMMON_VERIFY_CODE_TODO);
            int destinationIndex = IndexOf(destinationName);
            if (destinationIndex == -1) throw new SmartSchemaException(String.Format(Errors.COMMON_NOT_FOUND_CAUSE, destinationName, Name),
                                      Resources.SCHEMA_MOVE_DATATYPE_FAILEDACTION, Errors.COMMON_VERIFY_CODE_TODO);
            Move(sourceIndex, destinationIndex);
        }

        /// <summary>
        /// Das Element wird an die Position des Zielelements verschoben.
        /// </summary>
        /// <param name="sourceIndex">Position des zu verschiebenden Elements</param>
        /// <param name="destinationIndex">Zielposition</param>
        public void Move(int sourceIndex, int destinationIndex)
        {
            if (sourceIndex < 0 || sourceIndex >= Count) throw new SmartSchemaException(
                        String.Format(Errors.COMMON_OUT_OF_RANGE_CAUSE, sourceIndex.ToString(), Name), Resources.SCHEMA_MOVE_DATATYPE_FAILEDACTION, Errors.COMMON_VERIFY_CODE_TODO);
            // Both indexes are checked against Count before the removal. destinationIndex Count-1
            // stays valid because inserting at the end of the shortened list appends.
            if (destinationIndex < 0 || destinationIndex >= Count) throw new SmartSchemaException(
                       String.Format(Errors.COMMON_OUT_OF_RANGE_CAUSE, destinationIndex.ToString(), Name), Resources.SCHEMA_MOVE_DATATYPE_FAILEDACTION, Errors.COMMON_VERIFY_CODE_TODO);
            ISmartDataType sourceDataType = (ISmartDataType)_List[sourceIndex];
            _List.RemoveAt(sourceIndex);
            // Insert works on the list already shortened by RemoveAt, so the item always lands at
            // destinationIndex. With A,B,C,D, Move(0,2) gives B,C,A,D (after the target), and
            // Move(3,1) gives A,D,B,C (before it).
            _List.Insert(destinationIndex, sourceDataType.Name, sourceDataType);
            if (Parent.OnChangedActive) Parent.OnChanged(this, new SmartSchemaEventArgs() { Name = "Move", EventType = SmartSchemaEventType.ComplexTypeMoved, SmartSchema = Parent, ComplexType = this });
        }

        #endregion

        private void PropertyChanged(string name)
        {
            // Summary and key changes, unlike the list operations, are ignored while no Parent is
            // set.
            if (Parent == null) return;
            if (Parent.OnChangedActive) Parent.OnChanged(this, new SmartSchemaEventArgs() { Name = name, EventType = SmartSchemaEventType.ComplexTypeChanged, SmartSchema = Parent, ComplexType = this });
        }

        /// <summary>
        /// Detailed beschreibung
        /// </summary>
        public string Summary
        {
            get { return _Summary; }
            set
            {
                _Summary = value;
                PropertyChanged("Summary");
            }
        }

        private string _Summary = "";

        /// <summary>
        /// Prüft rekursiv die geladenen Parent Schemas und ermittelt die maximalle Verstrickungstiefe plus eins.
        /// </summary>
        /// <returns>Gibt die maximalle Verstrickungstiefe plus eins an.</returns>
        public int Proof(List<string> skips)
        {
            // skips is one list shared through the whole recursion, and the caller's list is
            // changed too. A name visited in one branch is skipped in later branches, which also
            // stops cycles between types.
            if (skips == null) skips = new List<string>();
            if (!skips.Contains(Name)) skips.Add(Name);
            IEnumerable<ISmartDataComplexType> parents
                = from ct in Parent
                  where !skips.Contains(ct.Name) && ct.Contains(Name)
                  select ct;
            // A type that no other type contains gives 0. If A contains a field named B and B
            // contains one named C, then A gives 0, B gives 1 and C gives 2.
            if (parents.Any()) return parents.Max(p => p.Proof(skips)) + 1; else return 0;
        }

        /// <summary>
        /// Liste der Schlüssel des zusammengesetzten Datentyps.
        /// </summary>
        public IObservableKeyList<ISmartKey> SmartKeys
        {
            get
            {
                if (_SmartKeys == null)
                {
                    _SmartKeys = new ObservableKeyListBase<ISmartKey>();
                    // Changes to the key list and to single keys are reported to the schema as
                    // ComplexTypeChanged under the name carried by the event.
                    _SmartKeys.KeyListChanged += (sender, e) => { PropertyChanged(e.Name); };
                    _SmartKeys.PropertyChanged += (sender, e) => { PropertyChanged(e.Name); };
                }
                return _SmartKeys;
            }
        }

        private IObservableKeyList<ISmartKey> _SmartKeys = null;

        /// <summary>
        /// Vergleicht den zusammengesetzten Datentyp mit einem anderen.
        /// </summary>
        /// <param name="complexType">Der zu vergleichende Datentyp</param>
        /// <param name="withoutRules">Gibt an, ob die Regeln beim Vergleich der Datentypen ausgelassen werden.</param>
        /// <returns>Gibt true zurück, wenn beide Datentypen gleich sind.</returns>
        public bool Equals(ISmartDataComplexType complexType, bool withoutRules)
        {
            // Field order is not compared. Each field is looked up by name, so the same fields in
            // another order count as equal. Equal Count plus every name found means both sides
            // hold the same names.
            if (_Name != complexType.Name || _Summary != complexType.Summary) return false;
            else if (!SmartKeyHelper.Equals(SmartKeys, complexType.SmartKeys)) return false;
            else if (Count != complexType.Count) return false;
            else
            {
                foreach (ISmartDataType dataType in List.Values)
                {
                    if (!complexType.Contains(dataType.Name)) return false;
                    if (!dataType.Equals(complexType[dataType.Name], withoutRules)) return false;
                }
                return true;
            }
        }

        #region ISmartDictionaryUse<ISmartDataType> Members

        /// <summary>
        /// Indexer
        /// </summary>
        /// <param name="name">Name des Datentyps der gesucht werden soll.</param>
        /// <returns>Gibt den gesuchten Datentyp zurück wenn dieser existiert ansonst wird null zurückgegeben.</returns>
        public ISmartDataType this[string name]
        {
            get
            {
                // A missing name yields null, and any exception from the lookup is also turned
                // into null.
                try { return List[name] as ISmartDataType; }
                catch { return null; }
            }
        }

        /// <summary>
        /// Gibt an ob ein Datentyp mit dem angegebenen Namen vorhanden ist.
        /// </summary>
        /// <param name="name">Name des Datentyps</param>
        /// <returns>Gibt true wenn der Datentyp vorhanden ist, ansonst wird false zurückgegeben.</returns>
        public bool Contains(string name)
        {
            return List.Contains(name);
        }

        /// <summary>
        /// Gibt die momentane Anzahl der Datentypen zurück
        /// </summary>
        public int Count
        {
            get { return List.Count; }
        }

        /// <summary>
        /// Entfernt alle enthaltenen Datentypen.
        /// </summary>
        public void Clear()
        {
            List.Clear();
            if (Parent.OnChangedActive) Parent.OnChanged(this, new SmartSchemaEventArgs() { Name = "Clear", EventType = SmartSchemaEventType.ComplexTypeChildrenCleared, SmartSchema = Parent, ComplexType = this });
        }

        /// <summary>
        /// Gibt an ob die Liste der Datentypen leer ist.
        /// </summary>
        public bool Empty { get { return List.Count == 0; } }

        /// <summary>
        /// (Kein Rekursiver Aufruf)
        /// Entfernt den Datentyp mit diesen namen, trotz evtl. zugewiesenem übergeordneten Datentyp.
        /// </summary>
        public void Remove(string name)
        {
            ISmartDataType dataType = this[name];
            // name must exist; a missing name makes this[name] null, and reading sdType then
            // throws. Removefatherless runs only after the field is gone from List.
            List.Remove(name);
            if (dataType.sdType == SDType.REFERENCE) (Parent as SmartSchema).Removefatherless();
            if (Parent.OnChangedActive) Parent.OnChanged(this, new SmartSchemaEventArgs() { Name = "Remove", EventType = SmartSchemaEventType.ComplexTypeChildRemoved, SmartSchema = Parent, ComplexType = this, DataType = dataType });
        }

        /// <summary>
        /// Damit der Eintrag ggf. in die Schema zurück geschrieben werden kann
        /// </summary>
        public ISmartSchema Parent { get { return _Parent; } set { _Parent = value; } }

        #endregion

        #endregion ISmartDataComplexType Members

        public void AddRange(IEnumerable<ISmartDataType> collection)
        {
            // Items are added without setting their Parent and without raising OnChanged. A
            // duplicate name makes OrderedDictionary throw ArgumentException, and items added
            // before it stay in the list.
            foreach (ISmartDataType dataType in collection) List.Add(dataType.Name, dataType);
        }

        public ISmartDataComplexType Clone()
        {
            ISmartDataComplexType complexType;
            // _Summary is set through the field so the Summary setter and its change notification
            // are not used on the parentless clone.
            complexType = new SmartDataComplexType(Name) { _Summary = _Summary };
            // Only DataLinkName and MasterKeyUri are copied into new SmartKey objects. The check
            // on _SmartKeys avoids creating an empty key list on the source.
            if (_SmartKeys != null) complexType.SmartKeys.AddRange(_SmartKeys.Select(
                smartKey => new SmartKey() { DataLinkName = smartKey.DataLinkName, MasterKeyUri = smartKey.MasterKeyUri }
              ));
            foreach (ISmartDataType dataType in List.Values)
            {
                ISmartDataType clone = dataType.Clone();
                (complexType as SmartDataComplexType).List.Add(dataType.Name, clone);
                (clone as SmartDataType).Parent = complexType;
            }
            return complexType;
        }

        public IEnumerable<ISmartDataComplexType> References
        {
            // A type counts as referencing this one when it holds a field whose name equals this
            // type's Name. The type itself is included if it holds such a field.
            get { return Parent.Cast<ISmartDataComplexType>().Where(smartDataComplexType => smartDataComplexType.Contains(Name)); }
        }


        #region IEnumerable<ISmartDataType> Members

        /// <summary>
        /// Fields are returned in list order, which Insert, Move and Rename preserve or set.
        /// </summary>
        public IEnumerator<ISmartDataType> GetEnumerator()
        {
            foreach (object obj in List.Values)
            {
                yield return obj as ISmartDataType;
            }
        }

        #endregion

        #region IEnumerable Members

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return List.Values.GetEnumerator();
        }

        #endregion
    }


}
