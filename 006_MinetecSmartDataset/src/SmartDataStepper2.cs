/*
 * Runs generated rule methods over a tree of smart datasets whenever their data change, and
 * repeats cycles until no change is left. Start subscribes to value, update, read-only and child
 * add/remove events on every dataset in the tree and records which data carry a definition rule. A
 * change is queued in a per-cycle stack and in a batch-wide global stack. When the outermost
 * EndUpdate is reached, ApplyChangedRules writes the queued values, calls each changed data's
 * "ChangedRule" method, then calls the "DefinedRule" methods. Values those rules set are queued
 * for the next cycle. In OptimizedDefinedRule mode, the data each definition rule reads are
 * recorded, so the rule is skipped when none of them changed.
 */
namespace Minetec.SmartDataset {
    using System;
    using System.Text;
    using System.Linq;
    using System.Diagnostics;
    using System.Collections.Generic;
    using System.Reflection;
    using Minetec.Common;
    using Minetec.Common.Properties;

    /// <summary>
    /// Definition d'un exécutant
    /// </summary>
    public class SmartDataStepper2 : ISmartDataStepper {
        #region Propriétés
        /// <summary>
        /// Read once in the constructor from the schema; the OptimizedDefinedRule flag in it
        /// decides whether dependency tracking runs.
        /// </summary>
        private SmartSchemaExecuteMode _ExecuteMode = SmartSchemaExecuteMode.Defaut;
        /// <summary>
        /// Méthode d'execution des règles
        /// </summary>
        public SmartSchemaExecuteMode ExecuteMode {
            get { return this._ExecuteMode; }
        }

        /// <summary>
        /// Mode d'optimisation d'exécution des règles de définition
        /// </summary>
        private bool IsModeOptimizedDefinedRule {
            // Bit-flag test, so other mode flags may be combined with OptimizedDefinedRule without
            // affecting the result.
            get { return (this._ExecuteMode & SmartSchemaExecuteMode.OptimizedDefinedRule) == SmartSchemaExecuteMode.OptimizedDefinedRule; }
        }

        /// <summary>
        /// None means a change starts a new batch at once; CollectRules, set by the first
        /// BeginUpdate, means changes are only queued until the outermost EndUpdate.
        /// </summary>
        private StepperState _State = StepperState.None;

        /// <summary>
        /// Wrapper instances from the generated CreateInstance, keyed by dataset Id, so rules on
        /// one dataset reuse one instance across cycles and batches.
        /// </summary>
        private Dictionary<int, object> _InstancesSmartDatasetCache = new Dictionary<int, object>();
        private ISmartDataset _SmartDataset;
        private SmartSchemaAssembly _SmartSchemaAssembly;
        private Type _Type;
        private Object _Object;
        /// <summary>
        /// Set by ForceUpdate so the cycle loop runs at least once even when no value was queued;
        /// the loop clears it on its first pass.
        /// </summary>
        private bool _ForceExecute = false;
        /// <summary>
        /// True while ApplyChangedRules runs, which turns BeginUpdate and EndUpdate into no-ops so
        /// rules that raise update events cannot start a nested batch.
        /// </summary>
        private bool _InWork = false;
        private SmartDataHistory _SmartDataHistory;
        /// <summary>
        /// Nesting depth of BeginUpdate; only the transition 0 to 1 opens a batch and only 1 to 0
        /// applies the rules.
        /// </summary>
        private int _UpdateCountRef = 0;
        /// <summary>
        /// Changes waiting for the next cycle; it is created by BeginUpdate and replaced by a fresh
        /// stack at each cycle, not in Start.
        /// </summary>
        private SmartDataStack _SmartDataStack;
        /// <summary>
        /// Every data changed during the whole batch, flushed once after the cycle loop ends; it
        /// exists only between Start and Stop.
        /// </summary>
        private SmartDataStack _GlobalSmartDataStack;
        /// <summary>
        /// Non-null only while a definition rule runs in optimized mode; smartData_ValueUsed
        /// collects into it the data that rule touched.
        /// </summary>
        private Dictionary<string, ISmartData> _UsedSmartDataStack = null;
        private Dictionary<string, MethodInfo> _RuleMethodInfo = new Dictionary<string, MethodInfo>();
        
        #region Mode d'optimisation d'exécution des règles de définition 'SmartSchemaExecuteMode.OptimizedDefinedRule'
        /// <summary>
        /// Incremented once per pass of the cycle loop and reset by EndUpdate before each run; it
        /// also feeds the stop limit of 10000 cycles.
        /// </summary>
        private int _CycleCount;
        /// <summary>
        /// Contient 100% des variables
        /// </summary>
        private int _TotalDefinedRules;
        /// <summary>
        /// Contient les variables executées
        /// </summary>
        private int _ExecuteDefinedRules;
        /// <summary>
        /// Contient les variables avec une règle de définition
        /// </summary>
        private Dictionary<string, ISmartData> _SmartDataDefinedList;
        /// <summary>
        /// Contient les variables de dépendances de chaque variable avec une règle de définition
        /// </summary>
        private Dictionary<string, Dictionary<string, ISmartData>> _SmartDataDependency;
        #endregion
        
        /// <summary>
        /// Guards Start and Stop so that calling either twice neither doubles nor removes event
        /// subscriptions.
        /// </summary>
        private bool _IsStarting = false;
        /// <summary>
        /// Exception
        /// </summary>
        private bool _OldMatchException;
        /// <summary>
        /// Replaced by a new list at each ApplyChangedRules, so it only holds the errors of the
        /// latest run.
        /// </summary>
        private List<SmartDataStepperError> _SmartDataStepperErrors;
        /// <summary>
        /// Start 
        /// </summary>
        public bool IsStarting { get { return this._IsStarting; } }
        #endregion

        #region Evéments
        private EventHandler _EndApplyRules;

        /// <summary>
        /// Evenement de fin d'execution des règles
        /// </summary>
        public event EventHandler EndApplyRules {
            add { this._EndApplyRules += value; }
            remove { this._EndApplyRules -= value; }
        }
        #endregion

        #region Méthodes publiques
        /// <summary>
        /// Liste des erreurs des règles
        /// </summary>
        public IEnumerable<SmartDataStepperError> SmartDataStepperErrors {
            get {
                // Lazily created so callers get an empty sequence before any run instead of null.
                if (this._SmartDataStepperErrors == null)
                    this._SmartDataStepperErrors = new List<SmartDataStepperError>();

                return this._SmartDataStepperErrors;
            }
        }

        /// <summary>
        /// SmartDataset associé
        /// </summary>
        public ISmartDataset SmartDataSet { get { return _SmartDataset; } }

        /// <summary>
        /// Initialize la classe
        /// </summary>
        /// <param name="smartDataset">SmartDataset associé</param>
        public SmartDataStepper2(ISmartDataset smartDataset) {
            // A wrapper is unwrapped to its inner dataset, which is the object whose events are
            // wired and whose stepper is set in Start.
            if (smartDataset is WrapSmartDataset) {
                _SmartDataset = (smartDataset as WrapSmartDataset).Instance;
                _SmartSchemaAssembly = SmartSchemaAssemblyCaches.GetSmartSchemaAssembly(this._SmartDataset.Schema);
            }
            else {
                _SmartDataset = smartDataset;
                _SmartSchemaAssembly = SmartSchemaAssemblyCaches.GetSmartSchemaAssembly(smartDataset.Schema);
            }
            // The execute mode is taken from the dataset passed in, even when it is a wrapper.
            _ExecuteMode = smartDataset.Schema.ExecuteMode;
        }

        /// <summary>
        /// Démarre les connexions
        /// </summary>
        public void Start() {
            // A second Start call while already started does nothing.
            if (!_IsStarting) {
                _IsStarting = true;
                _State = StepperState.None;

                // Si on a un temps de chargement trop long, il faut initialiser la liste avec le nombre de variables
                _SmartDataDefinedList = new Dictionary<string, ISmartData>();
                // Si on est en mode d'optimisation, on initialize le cache
                if (IsModeOptimizedDefinedRule)
                    _SmartDataDependency = new Dictionary<string, Dictionary<string, ISmartData>>();


                // All four connections walk the whole dataset tree recursively; ChildsChanged
                // repeats the same four calls for a subtree added later.
                ConnectReadOnlyEvents(_SmartDataset);
                ConnectAddEvents(_SmartDataset);
                ConnectDefinedRuleEvents(_SmartDataset);
                ConnectChangedRuleEvents(_SmartDataset);

                // History and global stack are created after the wiring; the per-cycle stack is
                // only created by BeginUpdate, which the None path of the value handler calls
                // first.
                _SmartDataHistory = new SmartDataHistory();
                _GlobalSmartDataStack = new SmartDataStack();
                (_SmartDataset as SmartDataset).SmartDataStepper = this;
            }
        }
        /// <summary>
        /// Arrête les connexions
        /// </summary>
        public void Stop() {
            // Only undoes a previous Start; the calls mirror Start in reverse so no handler still
            // points at this stepper afterwards.
            if (_IsStarting) {
                (_SmartDataset as SmartDataset).SmartDataStepper = null;

                _SmartDataHistory = null;
                _GlobalSmartDataStack = null;

                // The read-only handlers wired by Start are detached here as well.
                UnconnectReadOnlyEvents(_SmartDataset);
                UnconnectChildsChangedEvents(_SmartDataset);
                // Must run before the defined list is set to null, because it removes entries from
                // that list.
                UnconnectChangedRuleEvents(_SmartDataset);

                // The dependency dictionary is dropped as well in optimized mode, so a later Start
                // begins with no recorded dependencies.
                _SmartDataDefinedList = null;
                // Si on est en mode d'optimisation, on libère le cache
                if (IsModeOptimizedDefinedRule)
                    _SmartDataDependency = null;

                _IsStarting = false;
            }
        }

        #region On vérifie s'il a des variables avec des règles de définitions qui peuvent s'executer
        private void ConnectDefinedRuleEvents(ISmartDataset smartDataset) {

            if (!smartDataset.ReadOnly) {
                var type = _SmartSchemaAssembly.GetSmartDatasetType(smartDataset.Name);
                if (type == null)
                    throw new TodoException(
                        string.Format("La classe {0}  associée à '{1}' n'est pas définie  !",
                                      _SmartSchemaAssembly.GetSmartDatasetTypeName(smartDataset.Name),
                                      smartDataset.Name), "SmartDataStepper.ConnectDefinedRuleEvents");

                foreach (ISmartData obj in smartDataset) {
                    // A data is kept unless all three hold: its type has no DefinedRule text, its
                    // first SmartKey is missing or has an empty DataLinkName or MasterKeyUri, and
                    // it is not a "Key" whose parent type has a first SmartKey with both fields
                    // set. So any one of these qualifies it: rule text, a complete first key, or a
                    // parent's complete key.
                    if (!(string.IsNullOrEmpty(obj.DataType.DefinedRule) && (obj.DataType.SmartKeys == null || !obj.DataType.SmartKeys.Any() || obj.DataType.SmartKeys.First().DataLinkName == "" || obj.DataType.SmartKeys.First().MasterKeyUri == "") && !(obj.DataType.Name == "Key" && obj.DataType.Parent != null && obj.DataType.Parent.SmartKeys != null && obj.DataType.Parent.SmartKeys.Any() && obj.DataType.Parent.SmartKeys.First().DataLinkName != "" && obj.DataType.Parent.SmartKeys.First().MasterKeyUri != ""))) {
                        // Indexer assignment, so visiting the same data twice leaves one entry.
                        _SmartDataDefinedList[obj.Id] = obj;
                    }
                }
            }

            foreach (ISmartDataset childsmartdataset in smartDataset.Childs) {
                ConnectDefinedRuleEvents(childsmartdataset);
            }
        }

        private void smartData_BeginUpdate(object sender, EventArgs e) {
            // Lets a data bracket several of its own changes so they are applied as one batch.
            BeginUpdate();
        }

        private void smartData_EndUpdate(object sender, EventArgs e) {
            EndUpdate();
        }

        #endregion

        /// <summary>
        /// Wires every data of the dataset and the Childs.SmartCount data, then recurses;
        /// StepperValueUsed is attached only in optimized mode and never to SmartCount.
        /// </summary>
        private void ConnectChangedRuleEvents(ISmartDataset smartDataset) {
            foreach (ISmartData obj in smartDataset) {
                (obj as SmartData).StepperValueChanged += smartData_StepperValueChanged;

                if (IsModeOptimizedDefinedRule)
                    (obj as SmartData).StepperValueUsed += smartData_ValueUsed;

                (obj as SmartData).BeginUpdate += smartData_BeginUpdate;
                (obj as SmartData).EndUpdate += smartData_EndUpdate;
            }
            (smartDataset.Childs.SmartCount as SmartData).StepperValueChanged += smartData_StepperValueChanged;
            (smartDataset.Childs.SmartCount as SmartData).BeginUpdate += smartData_BeginUpdate;
            (smartDataset.Childs.SmartCount as SmartData).EndUpdate += smartData_EndUpdate;

            // childs
            foreach (ISmartDataset childsmartdataset in smartDataset.Childs) {
                ConnectChangedRuleEvents(childsmartdataset);
            }
        }

        /// <summary>
        /// Attribution des evénements des règles
        /// </summary>
        /// <param name="smartDataset"></param>
        private void ConnectReadOnlyEvents(ISmartDataset smartDataset) {
            (smartDataset as SmartDataset).ReadOnlyChanged += smartDataset_ReadOnlyChanged;

            // childs
            foreach (ISmartDataset childsmartdataset in smartDataset.Childs) {
                ConnectReadOnlyEvents(childsmartdataset);
            }
        }

        /// <summary>
        /// Recursive counterpart of ConnectReadOnlyEvents, used by Stop and when a subtree is
        /// removed.
        /// </summary>
        private void UnconnectReadOnlyEvents(ISmartDataset smartDataset) {
            (smartDataset as SmartDataset).ReadOnlyChanged -= smartDataset_ReadOnlyChanged;

            // childs
            foreach (ISmartDataset childsmartdataset in smartDataset.Childs) {
                UnconnectReadOnlyEvents(childsmartdataset);
            }
        }

        /// <summary>
        /// Supprime la variable qui ne servent plus
        /// Si on supprime on a plus aucun évenements de défini sur les variables
        /// </summary>
        /// <param name="smartDataset"></param>
        private void CleanSmartDataStack(ISmartDataset smartDataset) {
            // Only the Keys of both stacks are pruned, so the removed data is not written back
            // later. Any exception stops the walk for this subtree and is only printed.
            try {
                foreach (ISmartData obj in smartDataset) {
                    if (_SmartDataStack != null && _SmartDataStack.Keys.Contains(obj.Id))
                        _SmartDataStack.Keys.Remove(obj.Id);
                    if (_GlobalSmartDataStack != null && _GlobalSmartDataStack.Keys.Contains(obj.Id))
                        _GlobalSmartDataStack.Keys.Remove(obj.Id);
                }

                // childs
                foreach (ISmartDataset childsmartdataset in smartDataset.Childs) {
                    CleanSmartDataStack(childsmartdataset);
                }
            }
            catch {
                Debug.Print("CleanSmartDataStack smartDataset {0}", smartDataset.Uri);
            }
        }

        /// <summary>
        /// Each dataset in the tree has its own subscription, so this updates only the data
        /// directly in the sender.
        /// </summary>
        private void smartDataset_ReadOnlyChanged(object sender, SmartChangedEventArgs e) {
            ISmartDataset smartDataset = (sender as ISmartDataset);

            if (!smartDataset.ReadOnly) {
                #region ConnectDefinedRuleEvents
                // Same type requirement as ConnectDefinedRuleEvents, but here the rule is detected
                // by looking up a public method named Name + "DefinedRule" instead of the
                // DefinedRule text.
                var type = _SmartSchemaAssembly.GetSmartDatasetType(smartDataset.Name);
                if (type == null)
                    throw new TodoException(string.Format("La classe associée à '{0}' n'est pas définie !", smartDataset.Name), "SmartDataStepper.ConnectDefinedRuleEvents");

                foreach (ISmartData obj in smartDataset) {
                    var sd = obj;
                    // Already registered data are skipped, which keeps Add from throwing on a
                    // duplicate key.
                    if (!_SmartDataDefinedList.ContainsKey(sd.Id)) {
                        if (!(type.GetMethod(sd.Name + "DefinedRule") == null 
                            && (sd.DataType.SmartKeys == null || !sd.DataType.SmartKeys.Any() || sd.DataType.SmartKeys.First().DataLinkName == "" || sd.DataType.SmartKeys.First().MasterKeyUri == "")
                            && !(sd.DataType.Name == "Key" && sd.DataType.Parent != null && sd.DataType.Parent.SmartKeys != null && sd.DataType.Parent.SmartKeys.Any() && sd.DataType.Parent.SmartKeys.First().DataLinkName != "" && sd.DataType.Parent.SmartKeys.First().MasterKeyUri != "" )))
                            _SmartDataDefinedList.Add(sd.Id, sd);
                    }
                }
                #endregion
            }
            else {
                #region On supprime les variables avec une règle de définition de la liste
                // Becoming read-only removes its data from the defined list, so its definition
                // rules stop running; the null check covers an event arriving after Stop.
                foreach (ISmartData obj in smartDataset) {
                    var sd = obj;
                    if (_SmartDataDefinedList != null && _SmartDataDefinedList.ContainsKey(sd.Id))
                        _SmartDataDefinedList.Remove(sd.Id);
                }
                #endregion
            }
        }

        /// <summary>
        /// Also removes each data from the defined list, so a removed subtree no longer takes part
        /// in the definition pass.
        /// </summary>
        private void UnconnectChangedRuleEvents(ISmartDataset smartDataset) {
            foreach (ISmartData obj in smartDataset) {
                if (_SmartDataDefinedList.ContainsKey(obj.Id))
                    _SmartDataDefinedList.Remove(obj.Id);

                (obj as SmartData).StepperValueChanged -= smartData_StepperValueChanged;
                if (IsModeOptimizedDefinedRule)
                    (obj as SmartData).StepperValueUsed -= smartData_ValueUsed;

                (obj as SmartData).BeginUpdate -= smartData_BeginUpdate;
                (obj as SmartData).EndUpdate -= smartData_EndUpdate;
            }
            (smartDataset.Childs.SmartCount as SmartData).StepperValueChanged -= smartData_StepperValueChanged;
            if (IsModeOptimizedDefinedRule)
                (smartDataset.Childs.SmartCount as SmartData).StepperValueUsed -= smartData_ValueUsed;

            (smartDataset.Childs.SmartCount as SmartData).BeginUpdate -= smartData_BeginUpdate;
            (smartDataset.Childs.SmartCount as SmartData).EndUpdate -= smartData_EndUpdate;

            // childs
            foreach (ISmartDataset childsmartdataset in smartDataset.Childs) {
                UnconnectChangedRuleEvents(childsmartdataset);
            }
        }

        /// <summary>
        /// Fires only while a definition rule runs in optimized mode, because that is when the
        /// stack is non-null. Only the first use of each Id is kept.
        /// </summary>
        private void smartData_ValueUsed(object sender, EventArgs e) {
            ISmartData smartdata = (ISmartData)sender;
            if (_UsedSmartDataStack != null && !_UsedSmartDataStack.ContainsKey(smartdata.Id))
                _UsedSmartDataStack.Add(smartdata.Id, smartdata);
        }

        /// <summary>
        /// Any state other than None and CollectRules ignores the change.
        /// </summary>
        private void smartData_StepperValueChanged(object sender, SmartDataEventArgs e) {
            ISmartData currentSmartData = (ISmartData)sender;

            switch (_State) {
                case StepperState.None:
                    System.Diagnostics.Debug.WriteLine(string.Format("SmartData '{0}' démarre l'inférence avec la valeur '{1}'", currentSmartData.Name, e.NewValue.ToString()));

                    // A lone change outside a batch opens and closes one at once. BeginUpdate must
                    // come first because it creates the stack the change is added to, and
                    // EndUpdate then runs the cycles.
                    BeginUpdate();
                    try {
                        _SmartDataStack.Add(currentSmartData, e.NewValue);
                        _GlobalSmartDataStack.Add(currentSmartData);
                    }
                    finally {
                        EndUpdate();
                    }

                    break;
                case StepperState.CollectRules:
                    // Inside a batch, including changes made by rules during ApplyChangedRules,
                    // the new value only waits for the next cycle.
                    _SmartDataStack.Add(currentSmartData, e.NewValue);
                    _GlobalSmartDataStack.Add(currentSmartData);

                    break;
            }
        }

        /// <summary>
        /// Démarre la boucle sur les changements de variables observé.
        /// Pour ne pas lancer l'execution des règles de changements
        /// sur toutes les données changées, appelez la méthode 'BeginUpdate'
        /// avant les étapes d'initialisation.
        /// </summary>
        public void BeginUpdate() {
            // While rules run this is a no-op, so the update bracket a rule raises cannot reset
            // the stacks of the running batch.
            if (!_InWork) {
                _UpdateCountRef++;

                // Only the outermost call resets history and global stack, creates the per-cycle
                // stack and switches to CollectRules.
                if (_UpdateCountRef == 1) {
                    if (_SmartDataHistory != null)
                        _SmartDataHistory.Clear();

                    if (_GlobalSmartDataStack != null)
                        _GlobalSmartDataStack.Clear();
                    _SmartDataStack = new SmartDataStack(false);
                    // The schema's MatchException is saved and forced off for the whole batch;
                    // EndUpdate restores it in a finally block even if rules throw.
                    _OldMatchException = this._SmartSchemaAssembly.Schema.MatchException;
                    this._SmartSchemaAssembly.Schema.MatchException = false;
                    _State = StepperState.CollectRules;
                }
            }
        }

        /// <summary>
        /// Termine la boucle, et applique tous les changements.
        /// </summary>
        public void EndUpdate() {
            if (!_InWork) {
                _UpdateCountRef--;

                // Rules are applied once for a whole nesting; for example two nested Begin/End
                // pairs give counts 1, 2, 1, 0, and only the last EndUpdate runs
                // ApplyChangedRules.
                if (_UpdateCountRef == 0) {
                    try {
                        var tickstart = Environment.TickCount;

                        // On démarre la boucle d'application des règles de changement
                        _CycleCount = 0;
                        ApplyChangedRules();
                        System.Diagnostics.Debug.WriteLine(string.Format("Arrêt de l'inférence après {0} cycles en {1} ms", _CycleCount, (Environment.TickCount - tickstart).ToString()));

                        if (IsModeOptimizedDefinedRule) {
                            System.Diagnostics.Debug.WriteLine(string.Format("Optimisation d'exécution des définition {0}/{1}", _ExecuteDefinedRules, _TotalDefinedRules));
                        }

                        // On met à jour les valeurs de variables sauvegardées dans le steak
                        object oldvalue;
                        // Each data changed during the batch is written once more with its current
                        // value, this time with true as the second argument, unlike the false used
                        // inside the cycle loop.
                        foreach (var sd in _GlobalSmartDataStack) {
                            oldvalue = sd.Value;
                            (sd as SmartData).InternalSetValue(sd.Value, true);
                        }

                        System.Diagnostics.Debug.WriteLine(string.Format("Fin des mises à jour après {0} ms", (Environment.TickCount - tickstart).ToString()));
                    }
                    finally {
                        this._SmartSchemaAssembly.Schema.MatchException = _OldMatchException;
                        // Returning to None in finally makes the next change start a fresh batch
                        // even after a rule failure escaped.
                        _State = StepperState.None;
                    }
                }
            }
        }

        /// <summary>
        /// Execute les code de la logique executée par les evénements
        /// même si aucune valeur de données n'ont changées
        /// </summary>
        public void ForceUpdate() {
            // Works because BeginUpdate only opens a batch, then the flag makes the loop run one
            // pass with an empty stack. If an outer batch is open, the flag waits until the
            // outermost EndUpdate.
            BeginUpdate();
            _ForceExecute = true;
            EndUpdate();
        }

        private bool RuleContainsExpressionAggregate(string rule) {
            // Searches the rule text, case-insensitively under the current culture, for a
            // FUNCTION(, SUM( or GetChilds( call.
            if (rule.IndexOf("FUNCTION(", StringComparison.CurrentCultureIgnoreCase) > 0)
                return true;
            else if (rule.IndexOf("SUM(", StringComparison.CurrentCultureIgnoreCase) > 0)
                return true;
            else if (rule.IndexOf("GetChilds(", StringComparison.CurrentCultureIgnoreCase) > 0)
                return true;
            return false;
        }

        private void ApplyChangedRules() {
            // A new list each run means errors from a previous batch are dropped here.
            this._SmartDataStepperErrors = new List<SmartDataStepperError>();

            // Pour éviter le StackOverFlow
            _InWork = true;

            // On reinitialize l'optimisation d'exécution des règles de définition
            if (this.IsModeOptimizedDefinedRule) {
                this._TotalDefinedRules = 0;
                this._ExecuteDefinedRules = 0;
            }

            try {
                // on boucle tant que l'on est toujours en évolution
                while (_SmartDataStack.Count > 0 || _ForceExecute) {
                    _ForceExecute = false;
                    _CycleCount++;

                    if (_SmartDataStack.IsConnected)
                        _SmartDataStack.Disconnect();

                    #region On set les données
                    // This reference still points at this cycle's input after the field is
                    // replaced below, and the definition pass tests dependencies against it.
                    SmartDataStack localSmartDataStack = _SmartDataStack;
                    foreach (string k in localSmartDataStack.Keys) {
                        string key = k;
                        string uri = localSmartDataStack[key].Uri;
                        try {
                            // Le stack contient les anciennes données, il faut les recupérer dans le smartdataset
                            SmartData smartdata = _SmartDataset.FindData(uri) as SmartData;

                            // Pour les données on fait pas Majsc()
                            object value = localSmartDataStack[key].Value;
                            // The stack holds the queued values; they are written into the live
                            // data found by Uri, and into the global stack's copy when it has the
                            // same key. A failure for one key, such as a Uri that does not resolve
                            // to a SmartData, is printed and the others go on.
                            smartdata.InternalSetValue(value, false);
                            if (_GlobalSmartDataStack.Keys.Contains(key))
                                (_GlobalSmartDataStack[key] as SmartData).InternalSetValue(value, false);

                        }
                        catch (Exception ex) {
                            Debug.Print("Uri {0} erreur {1}", uri, ex.Message);
                        }
                    }
                    #endregion

                    #region On ajoute un smartDataHistory sinon on boucle pas
                    // The loop ends as soon as the history refuses this cycle's stack.
                    if (!_SmartDataHistory.Add(_SmartDataStack)) {
                        break;
                    }
                    #endregion

                    // S'il y a boucle infini
                    if (_CycleCount > 10000) {
                        StringBuilder sb = new StringBuilder();
                        foreach (ISmartData sd in _SmartDataStack)
                            sb.AppendLine(sd.Uri);
                        Debug.Print("Boucle sur \n: " + sb);
                        break;
                    }

                    #region On passe les rules Changed
                    SmartDataStack localSmartDataStack2 = _SmartDataStack;
                    // A fresh stack is set before any rule runs, so every change a rule makes
                    // lands in the next cycle's stack.
                    _SmartDataStack = new SmartDataStack(false);
                    foreach (string k in localSmartDataStack2.Keys) {
                        string key = k;
                        string uri = localSmartDataStack2[key].Uri;

                        ISmartData smartdata = null;
                        if (this._SmartDataset.TryFindData(uri, out smartdata)) {
                            ISmartDataset parentSmartDataset = smartdata.Parent;

                            string methodname = smartdata.Name + "ChangedRule";
                            // The method is looked up on the generated type of the data's parent
                            // dataset; a data without a public Name + "ChangedRule" method is
                            // skipped.
                            var methodInfo = GetMethodInfo(parentSmartDataset, smartdata, methodname);
                            if (methodInfo != null) {
                                object instance = GetInstanceWrapSmartDataset(parentSmartDataset);

                                try {
                                    // The rule gets the parent dataset and the data's current
                                    // value; its return value is ignored.
                                    methodInfo.Invoke(instance, new object[] { parentSmartDataset, smartdata.Value });
                                }
                                catch (Exception ex) {
                                    // A failing rule is recorded with its innermost exception
                                    // message and the remaining rules still run; the errors are
                                    // reported through EndApplyRules.
                                    _SmartDataStepperErrors.Add(new SmartDataStepperError {
                                        RuleType = "ChangedRule",
                                        SmartDataName = smartdata.Name,
                                        SmartUri = smartdata.Uri,
                                        Message = ex.GetBaseException().Message
                                    });
                                    Debug.WriteLine(string.Format("ChangedRule Error : \n  SmartDataName = {0}\n  SmartUri = {1}\n  Message = {2}\n",smartdata.Name,smartdata.Uri,ex.GetBaseException().Message));
                                }

                            }
                        }
                    }
                    #endregion

                    // Pour optimiser l'execution des règles de définition
                    if (this.IsModeOptimizedDefinedRule)
                        this._TotalDefinedRules += this._SmartDataDefinedList.Count();

                    #region On passe les règles de définition de variables
                    // Iterates over a copy because rules may add or remove datasets or toggle
                    // read-only, and those handlers change the defined list during the loop.
                    List<ISmartData> localSmartDataDefinedList = this._SmartDataDefinedList.Values.ToList();
                    foreach (ISmartData obj in localSmartDataDefinedList) {
                        if (obj.Parent == null) {
                            Debug.WriteLine("Parent == null");
                            continue;
                        }

                        bool Executed = false;
                        // A rule runs when optimization is off, when its type forces execution,
                        // when it has never run, or when one of its recorded dependencies is in
                        // this cycle's stack. For example, if A's rule read B and C, a cycle with
                        // only D skips it and a cycle with C runs it.
                        if (!this.IsModeOptimizedDefinedRule || obj.DataType.ForceExecutionRule)
                            Executed = true;
                        else if (!_SmartDataDependency.ContainsKey(obj.Id))
                            Executed = true;
                        else if (localSmartDataStack.Intersects(_SmartDataDependency[obj.Id].Keys))
                            Executed = true;

                        if (Executed) {

                            #region Execution des règles de définition
                            // Optimisation
                            if (this.IsModeOptimizedDefinedRule) {
                                // A fresh collector per rule, so the recorded dependencies are
                                // exactly what this run touched.
                                this._UsedSmartDataStack = new Dictionary<string, ISmartData>();
                            }

                            this._ExecuteDefinedRules++;

                            ISmartDataset parentSmartDataset = obj.Parent;

                            string methodname = obj.Name + "DefinedRule";

                            var methodInfo = GetMethodInfo(parentSmartDataset, obj, methodname);
                            if (methodInfo != null) {
                                object instance = GetInstanceWrapSmartDataset(parentSmartDataset);

                                try {
                                    // The result is assigned through the Value setter; the change
                                    // it reports is queued for the next cycle because the state is
                                    // still CollectRules.
                                    obj.Value = methodInfo.Invoke(instance, new object[] { parentSmartDataset, obj.Value });
                                }
                                catch (Exception ex) {
                                    _SmartDataStepperErrors.Add(new SmartDataStepperError {
                                        RuleType = "DefineRule",
                                        SmartDataName = obj.Name,
                                        SmartUri = obj.Uri,
                                        Message = ex.GetBaseException().Message
                                    });
                                    Debug.WriteLine(string.Format("DefineRule Error : \n  SmartDataName = {0}\n  SmartUri = {1}\n  Message = {2}\n", obj.Name, obj.Uri,ex.GetBaseException().Message));  }
                            }
                            else
                                obj.Value = obj.Value;

                            if (this.IsModeOptimizedDefinedRule) {
                                // The SmartCount data of every enclosing dataset is added to the
                                // dependencies, then the collector replaces the old set and is
                                // cleared so later value uses are not recorded.
                                AddSmartCountIn_UsedSmartDataStack(obj);
                                this._SmartDataDependency[obj.Id] = _UsedSmartDataStack;
                                _UsedSmartDataStack = null;
                            }
                            #endregion
                        }
                    }
                    #endregion
                }
            }
            finally {
                _InWork = false;
            }

            // On appel pour afficher les erreurs
            if (_EndApplyRules != null)
                _EndApplyRules(this, EventArgs.Empty);
        }

        private void AddSmartCountIn_UsedSmartDataStack(ISmartData smartdata) {
            ISmartDataset parentsmartdataset = smartdata.Parent;
            // Walks up to the root, adding one SmartCount per ancestor level, keyed by its Id so
            // each is added once.
            while (parentsmartdataset != null) {
                var uri = parentsmartdataset.Childs.SmartCount.Id;
                if (!_UsedSmartDataStack.ContainsKey(uri))
                    _UsedSmartDataStack[uri] = parentsmartdataset.Childs.SmartCount;

                parentsmartdataset = parentsmartdataset.Parent;
            }
        }

        /// <summary>
        /// Attribution des evénements des règles
        /// </summary>
        /// <param name="smartDataset"></param>
        private void ConnectAddEvents(ISmartDataset smartDataset) {
            // Ajout des smartDataset & smartData
            smartDataset.Childs.ChangedEventHandler += ChildsChanged;

            // childs
            foreach (ISmartDataset childsmartdataset in smartDataset.Childs) {
                ConnectAddEvents(childsmartdataset);
            }
        }

        private void UnconnectChildsChangedEvents(ISmartDataset smartDataset) {
            // Ajout des smartDataset & smartDataset
            smartDataset.Childs.ChangedEventHandler -= ChildsChanged;

            // childs
            foreach (ISmartDataset childsmartdataset in smartDataset.Childs) {
                UnconnectChildsChangedEvents(childsmartdataset);
            }
        }

        private void ChildsChanged(object sender, SmartDatasetChildsChangedEventArgs e) {
            // An added subtree gets the same four connections Start makes, so its data take part
            // in later batches.
            if (e.ChangedType == SmartDataListChangedType.SmartDatasetAdd) {
                this.ConnectReadOnlyEvents(e.SmartDataset);
                this.ConnectAddEvents(e.SmartDataset);
                this.ConnectDefinedRuleEvents(e.SmartDataset);
                this.ConnectChangedRuleEvents(e.SmartDataset);
            }
            else if (e.ChangedType == SmartDataListChangedType.SmartDatasetRemove) {
                // A removed subtree loses its handlers and defined-list entries, and its Ids are
                // removed from both pending stacks so they are not written back.
                this.UnconnectReadOnlyEvents(e.SmartDataset);

                this.UnconnectChildsChangedEvents(e.SmartDataset);
                this.UnconnectChangedRuleEvents(e.SmartDataset);
                this.CleanSmartDataStack(e.SmartDataset);
            }
        }

        /// <summary>
        /// Appel d'une méthode publique du code source associé à la méthode.
        /// </summary>
        /// <param name="func">Nom de la fonction</param>
        /// <param name="param">Premier paramètre de la fonction</param>
        /// <returns></returns>
        public object Execute(string func, object param) {
            // Only methods on the stored type are reachable; without a type or with an unknown
            // method name the result is null.
            if (this._Type == null)
                return null;

            MethodInfo methodInfo = this._Type.GetMethod(func);
            if (methodInfo == null)
                return null;

            ParameterInfo[] parameterInfos = methodInfo.GetParameters();
            object[] args;
            // A parameterless method is called with no arguments; otherwise a one-element array
            // holding param is passed.
            if (parameterInfos.Length == 0)
                args = new object[0];
            else {
                args = new object[1];
                args[0] = param;
            }

            // execution de la fonction avec le parametre
            object result = methodInfo.Invoke(this._Object, args);

            return result;
        }
        #endregion

        #region Utilitaire
        private MethodInfo GetMethodInfo(ISmartDataset smartDataset, ISmartData smartData, string methodeName) {
            MethodInfo methodInfo = null;
            var type = this._SmartSchemaAssembly.GetSmartDatasetType(smartDataset.Name);

            if (type == null)
                throw new TodoException(string.Format("Erreur sur SmartData {0} \n La classe associée à '{1}' n'est pas définie !\n Nom de type : {2}", smartData.Uri, smartDataset.Name, _SmartSchemaAssembly.GetSmartDatasetTypeName(smartDataset.Name)), methodeName);
            // Only public methods are found by this lookup; null is returned when none has the
            // name.
            methodInfo = type.GetMethod(methodeName);

            return methodInfo;
        }

        /// <summary>
        /// Callers always resolve the method first, so the type lookup here has already succeeded
        /// for the same dataset.
        /// </summary>
        private IWrapSmartDataset GetInstanceWrapSmartDataset(ISmartDataset smartdatset) {
            IWrapSmartDataset instance = null;

            var type = this._SmartSchemaAssembly.GetSmartDatasetType(smartdatset.Name);
            // Without a static CreateInstance the result is null and the rule method is invoked
            // with a null target.
            MethodInfo methodInfocreateinstance = type.GetMethod("CreateInstance");
            if (methodInfocreateinstance != null) {
                // A cached non-null wrapper is reused; otherwise CreateInstance is called with the
                // dataset and its result, null or not, is stored for that Id.
                if (this._InstancesSmartDatasetCache.ContainsKey(smartdatset.Id))
                    instance = this._InstancesSmartDatasetCache[smartdatset.Id] as IWrapSmartDataset;

                if (instance == null)
                    instance = methodInfocreateinstance.Invoke(null, new object[] { smartdatset }) as IWrapSmartDataset;

                this._InstancesSmartDatasetCache[smartdatset.Id] = instance;
            }

            return instance;
        }

        #endregion
    }
}
