/*
 * Lets the user bind properties of one component to SmartData entries and choose how each bound
 * value is updated and formatted, then hands the edited binding set back to the caller. On load,
 * reflection reads the component's public properties and sorts them into a tree with three roots:
 * root 0 mirrors the bound properties under keys suffixed with Cst_EndListPropertyBindings, root 1
 * holds the common properties and root 2 the remaining browsable ones. The incoming SmartBindings
 * is cloned into _SmartBindings2. Each selection in either tree, and each Validating event on the
 * format controls, rewrites the entry for the selected property in that working copy. Only the OK
 * button copies the working set back into SmartBindings, so closing any other way leaves the
 * caller's bindings as they were.
 */
using System;
using System.Reflection;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Collections.Generic;
using Minetec.SmartDataset;
using Minetec.Components.Toolkit;
using Minetec.Common;

namespace Minetec.Components
{
    /// <summary>
    /// Formulaire de gestion établissant les options de propriété SmartDataSetBinding du composant liaison.
    /// </summary>
    internal partial class UiSmartDataSetBindingSetupForm : MinetecForm
    {
        /// <summary>
        /// Caractérise le noeud de fin.
        /// </summary>
        private const string Cst_EndListPropertyBindings = "_BindingKey";
        /// <summary>
        /// Component whose properties are listed. Only the two-argument constructors set it, and
        /// only when the passed object is a Component; otherwise it stays null.
        /// </summary>
        private Component _Control = null;
        /// <summary>
        /// Variable contenant la liste des propriétés "non browsable", "uniques" pour le control utilisé.
        /// </summary>
        private List<string> myPropertiesList = null;
        /// <summary>
        /// Variable contenant la liste des propriétés "browsable" "communes" pour tous les controls.
        /// </summary>
        private List<string> myCommunList = null;

        /// <summary>
        /// Arbre des SmartData disponibles pour la liaison.
        /// </summary>
        private UiTreeViewSmartDataSet myTreeViewSmartData;

        #region Header

        /// <summary>Contient la source de donnée.
        /// </summary>
        private string _DataSourceName = string.Empty;

        /// <summary>Contient la source de donnée.
        /// </summary>
        private ISmartDataset _DataSetName = null;

        /// <summary>Contient les propriétés déjà définies pour le contrôle actif.
        /// </summary>
        private SmartBindings _SmartBindings = new SmartBindings();

        /// <summary>Contient les propriétés Temporaire déjà définies pour le contrôle actif.
        /// </summary>
        private SmartBindings _SmartBindings2 = null;

        /// <summary>
        /// Contient l'uri à masquer sur l'affichagDataSet de l'arbre.
        /// </summary>
        private string _DataMemberUri = string.Empty;

        #endregion

        #region Constructor

        /// <summary>
        /// Initializes a new instance of the UiSmartDataSetBindingSetupForm class.
        /// </summary>
        public UiSmartDataSetBindingSetupForm()
        {
            // The designer builds every control here; the other constructors chain to this one, so
            // the controls exist before their own fields are set.
            InitializeComponent();
        }      

        /// <summary>
        /// Initializes a new instance of the UiSmartDataSetBindingSetupForm class.
        /// </summary>
        /// <param name="control">composant lié</param>
        public UiSmartDataSetBindingSetupForm(object control, ISmartDataset dataSetName)
            : this()
        {
            // A non-Component argument leaves _Control, the data source fields and _DataMemberUri
            // at their defaults. For a Component, the cast to IComponentBindable throws if the
            // component does not implement it. The stored URI is "/" plus the member URI, so an
            // empty member gives "/", which is the value BindingManagerManage tests to decide
            // whether to keep full SmartData URIs.
            if (control is Component)
            {
                //Composant concerné par la classe
                _Control = (Component)control;

                //Source de données
                _DataSetName = dataSetName;

                //Pattern a masquer
                _DataMemberUri = "/" + ((IComponentBindable)_Control).SmartDataSetBinding.DataMemberUri;
            }
        }
        /// <summary>
        /// Initializes a new instance of the UiSmartDataSetBindingSetupForm class.
        /// </summary>
        /// <param name="control">composant lié</param>
        public UiSmartDataSetBindingSetupForm(object control, string dataSetSourceName): this()
        {
            // Same as the dataset overload, but only the source name is kept.
            // Populate_List_BindingSmartData builds the SmartData tree from this name when it is
            // not empty, and otherwise from _DataSetName.
            if (control is Component)
            {
                //Composant concerné par la classe
                _Control = (Component)control;

                //Source de données
                _DataSourceName = dataSetSourceName;

                //Pattern a masquer
                _DataMemberUri = "/" + ((IComponentBindable)_Control).SmartDataSetBinding.DataMemberUri;
            }
        }

        #endregion

        #region Property
        /// <summary>
        /// Bindings the form starts from and, after OK, the edited result. Assign it before the
        /// form loads, because Load marks the bound properties from it and clones it. Reading it
        /// after Cancel returns the object as it was assigned.
        /// </summary>
        public SmartBindings SmartBindings
        {
            get
            {
                return _SmartBindings;
            }
            set
            {
                _SmartBindings = value;
            }
        }

        /// <summary>
        /// Read-only "/"-prefixed member URI built in the constructor. BindingManagerManage
        /// compares it with "/" to choose between full URIs and URIs with the tree root stripped.
        /// </summary>
        public string DataMemberUri
        {
            get
            {
                return _DataMemberUri;
            }
        }

        #endregion

        #region Events

        /// <summary>
        /// Method de initialisation du Form
        /// </summary>
        private void Initializing_Form()
        {
            // Loads the images for the buttons, headers and menu items from resources embedded in
            // the executing assembly, by manifest name. A missing name makes
            // GetManifestResourceStream return null and the Bitmap constructor throw; the catch
            // below rewraps that error.
            try
            {
                this.myHeaderGroupButtonExpand.Image = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.Button_ExpandAll.png"));

                this.myHeaderGroupButtonExpand.ToolTipImage = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.ToolTip_Help.png"));

                this.myHeaderGroupButtonCollapse.Image = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.Button_CollapseAll.png"));

                this.myHeaderGroupButtonCollapse.ToolTipImage = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.ToolTip_Help.png"));

                this.myHeaderGroupButtonDelete.Image = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.Menu_Property_Delete_mini.png"));

                this.myHeaderGroupButtonDelete.ToolTipImage = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.ToolTip_Help.png"));

                this.myHeaderGroupButtonDeleteAll.Image = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.Menu_Property_DeleteAll_mini.png"));

                this.myHeaderGroupButtonDeleteAll.ToolTipImage = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.ToolTip_Help.png"));

                myHeaderGroup.ValuesPrimary.Image = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.Property_Bindings.png"));

                myHeaderSmartData.ValuesPrimary.Image = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.Component_BindingSetup2.png"));

                minetecContextMenuItem2.Image = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.Menu_Property_Delete.png"));

                minetecContextMenuItem3.Image = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.Menu_Property_DeleteAll.png"));

                this.Btn_NbDecimalsDown.Image = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.bullet_toggle_minus.png"));

                this.Btn_NbDecimalsDown.ToolTipImage = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.ToolTip_Help.png"));

                this.Btn_NbDecimalsUp.Image = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.bullet_toggle_plus.png"));

                this.Btn_NbDecimalsUp.ToolTipImage = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.ToolTip_Help.png"));

                this.btn_DeleteNullValue.Image = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.Button_Delete.png"));

                this.btn_DeleteNullValue.ToolTipImage = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.ToolTip_Help.png"));
            }
            catch (Exception Ex)
            {
                // The original error is kept as InnerException and the method name becomes the
                // message; most handlers in this form follow the same pattern.
                throw new Exception("Initializing_Form", Ex);
            }
        }

        /// <summary>
        /// Méthode lors de l'ouveture de Form
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void UiSmartDataSetBindingSetupForm_Load(object sender, EventArgs e)
        {
            //Initialisation form
            Initializing_Form();
            //Extraction des propriétés
            Initializing_Properties_Control(_Control);
            //Arbre recevant les propriétés
            this.myTreeViewProperty.BeginUpdate();
            //Peuplage de l'arbre
            Populate_Treeview_Propeties();
            //Fin de Peuplage de l'arbre
            this.myTreeViewProperty.EndUpdate();
            //Listed des valeurs SmartData
            Populate_List_BindingSmartData();
            //Listed des valeurs de mise à jour du control
            Populate_List_Update_BindingSource();
            //Listed des valeurs de formattage de valeurs
            Populate_List_Format_BindingSource();
            //Listed des valeurs de formattage spécifique pour le type "Date"
            Populate_List_FormatDate_BindingSource();

            // Load depends on this order: the property lists must exist before the tree is filled,
            // the SmartData tree before any node is selected, and these three selections before
            // the bindings are refreshed. Setting the format list to 0 raises its
            // SelectedIndexChanged handler, which shows the unformatted example and hides the
            // decimal and date controls.
            lstFormatBindingSource.SelectedIndex = 0;
            // Index 0 is the first SDBindingUpdateType name, the default update mode that
            // BindingManagerManage casts back to the enum for a new binding.
            lstUpdateBindingSource.SelectedIndex = 0;
            // The first date entry is the current time rendered with the first
            // SDBindingUpdateFormatDate name.
            lstFormatDateBindingSource.SelectedIndex = 0;

            //Peuplage de l'arbre Icone Binding
            Refresh_TreeViewProperty__For_Image();

            // Selecting root 0 runs myTreeViewProperty_AfterSelect. Because the root carries a
            // Tag, it takes the branch that disables deletion and the SmartData panel, and that
            // branch needs myTreeViewSmartData and _SmartBindings2 to exist already.
            myTreeViewProperty.SuspendLayout();
            myTreeViewProperty.SelectedNode = myTreeViewProperty.Nodes[0];
            myTreeViewProperty.ResumeLayout();
        }

        #endregion

        #region Logic

        /// <summary>
        /// Méthode pour extraire les property du composant.
        /// </summary>
        private void Initializing_Properties_Control(Component _myControl)
        {
            //Collection des propriétés spécifique
            myPropertiesList = new List<string>();
            //Collection des propriété commune
            myCommunList = new List<string>();

            // Each public property that has a setter, or is named DataSource, is classified by two
            // attributes: BrowsableAttribute, taken as true when absent, and BindableAttribute,
            // kept as an empty string when absent and as "True" or "False" otherwise. Attribute
            // types are compared exactly, so subclasses of these attributes are not recognised.
            try
            {
                foreach (PropertyInfo info in _myControl.GetType().GetProperties())
                {
                    //si propriété avec setter
                    if (info.CanWrite || info.Name == "DataSource")
                    {
                        bool _propertyBrowsable = true;
                        string _propertyBindable = string.Empty;

                        //Récupération des attributs
                        foreach (Attribute myAttribute in info.GetCustomAttributes(true))
                        {
                            //Propriété visible par le composant
                            if (myAttribute.GetType().Equals(typeof(BrowsableAttribute)))
                                _propertyBrowsable = ((BrowsableAttribute)myAttribute).Browsable;

                            //Propriété visible pour le composant BindingContainner
                            if (myAttribute.GetType().Equals(typeof(BindableAttribute)))
                                _propertyBindable = ((BindableAttribute)myAttribute).Bindable.ToString();
                        }

                        // Text and DataSource go to the common list unless they are marked
                        // Bindable(false), and so does any property marked Bindable(true).
                        // Browsable properties with no Bindable attribute go to the specific list,
                        // except DataSource and Site. Anything else appears in neither list, for
                        // example a Bindable(false) property other than Text, or a non-browsable
                        // property without Bindable.
                        if ((info.Name == "Text" || info.Name == "DataSource") && !(_propertyBindable == bool.FalseString))
                        {
                            myCommunList.Add(info.Name);
                        }
                        else if ((_propertyBindable == bool.TrueString))
                        {
                            myCommunList.Add(info.Name);
                        }
                        else if (_propertyBrowsable && _propertyBindable == string.Empty && info.Name != "DataSource")
                        {
                            // The name is compared upper-cased, so Site is excluded whatever its
                            // casing.
                            if (info.Name.ToUpper() != "SITE")
                                myPropertiesList.Add(info.Name);
                        }
                        
                    }
                }
            }
            catch (Exception Ex)
            {
                // Wrapped with the method name as message; the reflection error stays as
                // InnerException.
                throw new Exception("Initializing_Properties_Control", Ex);
            }
        }

        /// <summary>
        /// Méthode pour peupler l'arbre des propriétés.
        /// </summary>
        private void Populate_Treeview_Propeties()
        {
            // Both lists are sorted alphabetically. Specific properties become children of root 2
            // and common ones children of root 1; each node uses the property name as both key and
            // text, with image 0. The plain-name key is what lets Delete_Binding and
            // Update_TreeviewProperty_SelectedNodeImage find the original node with
            // Nodes.Find(text).
            try
            {
                //Ordonne les propriétés spécifique
                myCommunList.Sort();

                //Peuple la liste des propriétés spécifique 
                myPropertiesList.Sort();

                IEnumerator<string> myPropertiesEnumerator = (IEnumerator<string>)myPropertiesList.GetEnumerator();

                while (myPropertiesEnumerator.MoveNext())
                {
                    // Child nodes get no Tag, unlike the three designer roots, whose Tag is "0".
                    // myTreeViewProperty_AfterSelect relies on this to tell a property from a
                    // root.
                    this.myTreeViewProperty.Nodes[2].Nodes.Add(myPropertiesEnumerator.Current, myPropertiesEnumerator.Current, 0, 0);
                }


                //Peuple la liste des propriétés commune
                myPropertiesEnumerator = (IEnumerator<string>)myCommunList.GetEnumerator();

                while (myPropertiesEnumerator.MoveNext())
                {
                    this.myTreeViewProperty.Nodes[1].Nodes.Add(myPropertiesEnumerator.Current, myPropertiesEnumerator.Current, 0, 0);
                }
            }
            catch (Exception Ex)
            {
                throw new Exception("Populate_Treeview_Propeties", Ex);
            }
        }

        /// <summary>
        /// Méthode pour peupler la liste de configuration du binding.
        /// </summary>
        private void Populate_List_Update_BindingSource()
        {
            string _Item;

            // Adds each SDBindingUpdateType name in enum order. BindingManagerManage casts the
            // selected index to this enum and BindingManagerRetrieve casts the enum back to an
            // index. A list position therefore has to equal the underlying value, which holds when
            // the members run from zero without gaps.
            string[] _Items = System.Enum.GetNames(typeof(TypeBindingUpdate.SDBindingUpdateType));

            for (int i = 0; i < _Items.Length; i++)
            {
                _Item = _Items[i];

                this.lstUpdateBindingSource.Items.Add(_Item);
            }
        }

        /// <summary>
        /// Méthode pour peupler la liste de configuration du binding.
        /// </summary>
        private void Populate_List_BindingSmartData()
        {
            // A non-empty source name takes precedence, and only that path passes _DataMemberUri
            // to the tree. Otherwise the tree is built from the dataset object, which is still
            // null if the constructor did not receive a Component.
            if (_DataSourceName != string.Empty)
                myTreeViewSmartData = new UiTreeViewSmartDataSet(_DataSourceName, _DataMemberUri);
            else
                myTreeViewSmartData = new UiTreeViewSmartDataSet(_DataSetName);

            myTreeViewSmartData.Dock =  DockStyle.Fill;

            // The tree's AfterSelect drives myTreeViewSmartData_AfterSelect, which writes the
            // selected SmartData into the working binding of the selected property.
            myTreeViewSmartData.AfterSelect += new UiTreeViewSmartDataSet.AfterSelectHandler(myTreeViewSmartData_AfterSelect);

            this.myHeaderSmartData.Panel.Controls.Add(myTreeViewSmartData);
        }

        /// <summary>
        /// Méthode pour peupler la liste de configuration du binding.
        /// </summary>
        private void Populate_List_Format_BindingSource()
        {
            string _Item, _ItemDisplay;

            // Only the five names handled below get a French label, and any other
            // SDBindingUpdateFormat name is skipped, so list positions follow enum order among
            // these five. Elsewhere the form treats index 0 as no formatting and index 3 as date
            // and time, and lstFormatBindingSource_SelectedIndexChanged converts the index
            // straight into an enum value.
            string[] _Items = System.Enum.GetNames(typeof(TypeBindingFormat.SDBindingUpdateFormat));

            for (int i = 0; i < _Items.Length; i++)
            {
                _Item = _Items[i];

                _ItemDisplay = string.Empty;

                switch (_Item)
                {
                    case "Default":
                        _ItemDisplay = "Aucune mise en forme";
                        break;
                    case "C":
                        _ItemDisplay = "Monnaie";
                        break;
                    case "E":
                        _ItemDisplay = "Scientifique";
                        break;
                    case "N":
                        _ItemDisplay = "Numérique";
                        break;
                    case "Date":
                        _ItemDisplay = "Date et Heure";
                        break;
                }

                // A name with no label leaves _ItemDisplay empty and is not added.
                if (_ItemDisplay != string.Empty)
                    this.lstFormatBindingSource.Items.Add(_ItemDisplay);
            }
        }

        /// <summary>
        /// Méthode pour peupler la liste de configuration de la mize en forme date et heure du binding.
        /// </summary>
        private void Populate_List_FormatDate_BindingSource()
        {
            string _Item;
            
            // Each SDBindingUpdateFormatDate name is used as a DateTime format string, so the list
            // shows the current moment in each format rather than the names. BindingManagerManage
            // turns the selected index back into the enum name that it stores as FormatString.
            string[] _Items = System.Enum.GetNames(typeof(TypeBindingFormat.SDBindingUpdateFormatDate));

            for (int i = 0; i < _Items.Length; i++)
            {
                _Item = _Items[i];

                this.lstFormatDateBindingSource.Items.Add(System.DateTime.Now.ToString(_Item));
            }
        }

        /// <summary>
        /// Méthode pour changer l'image de l'arbre si une propriete est liée.
        /// </summary>
        private void Refresh_TreeViewProperty__For_Image()
        {
            try
            {
                // Skipped entirely when no bindings were assigned, which leaves _SmartBindings2
                // null. Otherwise each bound property is marked, then _SmartBindings is cloned
                // into _SmartBindings2; all later edits go to that clone, so the assigned set
                // stays untouched until OK.
                if (_SmartBindings != null)
                {
                    TreeNode myPropertyBindable;

                    //Test existance du binding sur les propriétés communes
                    foreach (TreeNode myProperty in myTreeViewProperty.Nodes[1].Nodes)
                    {
                        myPropertyBindable = ((TreeNode)myProperty);

                        // A property that is already bound gets image 1 in its own branch and a
                        // mirror child under root 0, keyed by the name plus the suffix.
                        if (_SmartBindings.Contains(myPropertyBindable.Text))
                        {
                            myPropertyBindable.ImageIndex = 1;
                            myPropertyBindable.SelectedImageIndex = 1;
                            Populate_PropertyListBindings(myPropertyBindable);
                        }
                    }

                    //Test existance du binding sur les propriétés spécifiques
                    foreach (TreeNode myProperty in myTreeViewProperty.Nodes[2].Nodes)
                    {
                        myPropertyBindable = ((TreeNode)myProperty);

                        if (_SmartBindings.Contains(myPropertyBindable.Text))
                        {
                            myPropertyBindable.ImageIndex = 1;
                            myPropertyBindable.SelectedImageIndex = 1;
                            Populate_PropertyListBindings(myPropertyBindable);
                        }
                    }

                    //Sauvegarde des bindings communs
                    _SmartBindings2 = _SmartBindings.Clone();
                }
                // Expanding shows every property, including the mirrors just added.
                myTreeViewProperty.ExpandAll();
            }
            catch (Exception Ex)
            {
                throw new Exception("Refresh_TreeViewProperty__For_Image", Ex);
            }
        }

        /// <summary>
        /// Méthode pour remplacer le node avec binding dans l'arbre.
        /// </summary>
        /// <param name="myPropertyBindable">node</param>
        private void Populate_PropertyListBindings(TreeNode myPropertyBindable)
        {
            // The mirror's key is the property name plus Cst_EndListPropertyBindings while its
            // text is the bare name, e.g. key "Text_BindingKey", text "Text". The suffix is how
            // other methods tell a mirror from the original node.
            myTreeViewProperty.Nodes[0].Nodes.Add(myPropertyBindable.Text + Cst_EndListPropertyBindings, myPropertyBindable.Text, 1, 1);
        }

        /// <summary>
        /// Mise à jour de la gestion des bindings
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Validating_BindingManager(object sender, CancelEventArgs e)
        {
            try
            {
                // Runs when focus leaves the update mode list, the format list, the null value
                // box, the decimal count box or the date list. It writes their current values into
                // the binding of the selected property through BindingManagerManage, creating the
                // binding if it does not exist yet.
                if (myTreeViewProperty.SelectedNode != null)
                    BindingManagerManage(myTreeViewProperty.SelectedNode.Text);
            }
            catch (Exception Ex)
            {
                throw new Exception("lstFormatBindingSource_Validating", Ex);
            }
        }

        #endregion

        #region Node Event

        /// <summary>
        /// Execution quand un node est sélectionné
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void myTreeViewProperty_AfterSelect(object sender, TreeViewEventArgs e)
        {
            try
            {
                // A null Tag marks a property node, original or mirror; the designer roots carry
                // Tag "0". For a property, the controls are loaded from its existing binding, if
                // it has one.
                if (e.Node.Tag == null)
                {
                    myHeaderGroup.ValuesSecondary.Heading = e.Node.Text;
                    myHeaderGroupButtonDelete.Enabled = ButtonEnabled.True;
                    minetecContextMenuItem2.Enabled = true;

                    myHeaderSmartData.Enabled = true;
                    BindingManagerRetrieve(e.Node.Text);
                }
                else
                {
                    myHeaderGroup.ValuesSecondary.Heading = string.Empty;
                    myHeaderGroupButtonDelete.Enabled = ButtonEnabled.False;
                    minetecContextMenuItem2.Enabled = false;

                    myHeaderSmartData.Enabled = false;
                    // Clearing the SmartData selection for a root keeps the right panel from
                    // showing a URI that belongs to the previously selected property.
                    myTreeViewSmartData.SelectedNode(string.Empty);
                }
                // Called directly in both branches so the URI heading, info box and group boxes
                // are refreshed for the new node. If nothing is selected in the SmartData tree,
                // this also removes the property's working binding.
                myTreeViewSmartData_AfterSelect(sender, System.EventArgs.Empty);
            }
            catch (Exception Ex)
            {
                throw new Exception("myTreeViewProperty_AfterSelect", Ex);
            }
        }

        #endregion

        #region Button Event

        /// <summary>
        /// Méthode lorsque l'un des boutons est sélectionné.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void myHeaderGroupButton_Click(object sender, EventArgs e)
        {
            myTreeViewProperty.BeginUpdate();

            // The Tag is upper-cased, so the designer tags "Expand", "Collapse", "Delete" and
            // "DeleteAll" match these cases. BeginUpdate and EndUpdate around the switch batch the
            // node changes into one repaint. Collapse then reselects root 0, which disables
            // deletion.
            switch (((ButtonSpecHeaderGroup)sender).Tag.ToString().ToUpper())
            {
                case "EXPAND": 
                    myTreeViewProperty.ExpandAll();
                    break;
                case "COLLAPSE":  
                    myTreeViewProperty.CollapseAll();
                    myTreeViewProperty.SelectedNode = myTreeViewProperty.Nodes[0];
                    break;
                case "DELETEALL":
                    Delete_AllBinding();
                    break;
                case "DELETE":
                    Delete_Binding();
                    break;
            }

            myTreeViewProperty.EndUpdate();
        }

        /// <summary>
        /// The context menu's delete item; it acts like the header's Delete button on the node
        /// selected by the right click.
        /// </summary>
        private void minetecContextMenuItem2_Click(object sender, EventArgs e)
        {
            Delete_Binding();
        }

        /// <summary>
        /// The context menu's delete-all item; it acts like the header's DeleteAll button.
        /// </summary>
        private void minetecContextMenuItem3_Click(object sender, EventArgs e)
        {
            Delete_AllBinding();
        }

        /// <summary>
        /// Execute la deletion de tous les bindings
        /// </summary>
        private void Delete_AllBinding()
        {
            try
            {
                if (MessageBox.Show("Voulez vous supprimer toutes les liaisons actuellement paramétrées ?", this.Text,
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
                {
                    // After confirmation, the working copy is emptied and every mirror under root
                    // 0 is removed, while the original nodes in roots 1 and 2 go back to image 0.
                    _SmartBindings2.Clear();

                    myTreeViewProperty.Nodes[0].Nodes.Clear();

                    foreach (TreeNode myProperty in myTreeViewProperty.Nodes[1].Nodes)
                    {
                        myProperty.ImageIndex = 0;
                        myProperty.SelectedImageIndex = 0;
                    }

                    foreach (TreeNode myProperty in myTreeViewProperty.Nodes[2].Nodes)
                    {
                        myProperty.ImageIndex = 0;
                        myProperty.SelectedImageIndex = 0;
                    }
                }
            }
            catch (Exception Ex)
            {
                throw new Exception("myHeaderGroupButton_Click : DELETEALL", Ex);
            }
        }

        /// <summary>
        /// Execute la deletion des données du binding
        /// </summary>
        private void Delete_Binding()
        {
            try
            {
                // Does nothing when the selected node's text has no working binding, e.g. a root
                // or an unbound property.
                if (_SmartBindings2.Contains(this.myTreeViewProperty.SelectedNode.Text))
                {
                    _SmartBindings2.Remove(this.myTreeViewProperty.SelectedNode.Text);

                    //update image
                    this.myTreeViewProperty.SelectedNode.ImageIndex = 0;
                    this.myTreeViewProperty.SelectedNode.SelectedImageIndex = 0;

                    //update noeud si on est dans la liste des nodes avec binding
                    if (myTreeViewProperty.SelectedNode.Name.EndsWith(Cst_EndListPropertyBindings))
                    {
                        // For a mirror, the original node is found by its plain-name key and reset
                        // before the mirror is removed. These lookups read SelectedNode.Text, so
                        // they must run before Remove changes the selection.
                        this.myTreeViewProperty.Nodes.Find(this.myTreeViewProperty.SelectedNode.Text, true)[0].SelectedImageIndex = 0;
                        this.myTreeViewProperty.Nodes.Find(this.myTreeViewProperty.SelectedNode.Text, true)[0].ImageIndex = 0;

                        this.myTreeViewProperty.SelectedNode.Remove();
                    }
                    else
                    {
                        // For an original node, the matching mirror is found by the name plus the
                        // suffix and removed. Indexing [0] expects it to exist;
                        // BindingManagerManage and Refresh_TreeViewProperty__For_Image add a
                        // mirror whenever they mark a node bound.
                        this.myTreeViewProperty.Nodes.Find(this.myTreeViewProperty.SelectedNode.Text + Cst_EndListPropertyBindings, true)[0].Remove();
                    }
                }
            }
            catch (Exception Ex)
            {
                throw new Exception("myHeaderGroupButton_Click : DELETE", Ex);
            }
        }

        #endregion

        #region Tree View SmartData

        private void myTreeViewSmartData_AfterSelect(object sender, EventArgs e)
        {
            try
            {
                // DataSource is matched case-insensitively and binds to a whole SmartDataSet
                // rather than a single SmartData. It therefore uses SmartDataSetSelected, keeps
                // formatting disabled and enables only the update mode.
                if (myTreeViewProperty.SelectedNode.Text.ToUpper() == "DATASOURCE")
                {
                    // Selecting the dataset root counts as no selection, as does selecting
                    // nothing.
                    if (myTreeViewSmartData.SmartDataSetSelected != null && myTreeViewSmartData.SmartDataSetSelected != myTreeViewSmartData.SmartDataSetSelected.Root)
                    {
                        myHeaderSmartData.ValuesSecondary.Heading = "URI : " + myTreeViewSmartData.SmartDataSetSelected.Uri;

                        txt_ValueSmartDataSet.Text = string.Empty;

                        myGroupBoxFormat.Enabled = false;

                        myGroupBoxUpdateMode.Enabled = true;

                        BindingManagerManage(myTreeViewProperty.SelectedNode.Text);

                        
                    }
                    else
                    {
                        myHeaderSmartData.ValuesSecondary.Heading = "URI : " ;

                        txt_ValueSmartDataSet.Text = string.Empty;

                        myGroupBoxFormat.Enabled = false;

                        myGroupBoxUpdateMode.Enabled = false;

                        // Without a valid selection, the property's working binding is dropped and
                        // its tree images are reset. The null check covers a form loaded without
                        // initial bindings.
                        if (_SmartBindings2 != null)
                        {
                            _SmartBindings2.Remove(myTreeViewProperty.SelectedNode.Text);
                            Update_TreeviewProperty_SelectedNodeImage(); 
                        }
                    }
                }
                else
                {
                    if (myTreeViewSmartData.SmartDataSelected != null)
                    {
                        myHeaderSmartData.ValuesSecondary.Heading = "URI : " + myTreeViewSmartData.SmartDataSelected.Uri;

                        // The info box lists the SmartData's text, its sdType and its rule
                        // summary, separated by blank lines.
                        txt_ValueSmartDataSet.Text = myTreeViewSmartData.SmartDataSelected.Text +
                            "\r\n\r\nSmartDataType : " + myTreeViewSmartData.SmartDataSelected.DataType.sdType +
                            "\r\n\r\nDescription : " + myTreeViewSmartData.SmartDataSelected.DataType.DefinedRuleSummary;
                    
                        myGroupBoxFormat.Enabled = true;

                        myGroupBoxUpdateMode.Enabled = true;

                        // Both group boxes are enabled before writing, and BindingManagerManage
                        // reads the current control values, so a new binding starts with whatever
                        // format and update mode are on screen.
                        BindingManagerManage(myTreeViewProperty.SelectedNode.Text);
                    }
                    else
                    {
                        myHeaderSmartData.ValuesSecondary.Heading = "URI : ";

                        txt_ValueSmartDataSet.Text = string.Empty;

                        myGroupBoxFormat.Enabled = false;

                        myGroupBoxUpdateMode.Enabled = false;
                        if (_SmartBindings2 != null)
                        {
                            _SmartBindings2.Remove(myTreeViewProperty.SelectedNode.Text);
                            Update_TreeviewProperty_SelectedNodeImage();
                        }
                    }
                }
            }
            catch (Exception Ex)
            {
                throw new Exception("myTreeViewSmartData_AfterSelect", Ex);
            }
        }

        private void Update_TreeviewProperty_SelectedNodeImage()
        {
            // Acts only when the selected node shows image 1, i.e. it was marked bound. For a
            // mirror, the original node is reset and the mirror removed; for an original node, its
            // images are reset and its mirror removed. Unlike Delete_Binding, it leaves
            // _SmartBindings2 alone, because its callers have already removed the entry.
            if (myTreeViewProperty.SelectedNode.ImageIndex == 1)
            {
                if (myTreeViewProperty.SelectedNode.Name.EndsWith(Cst_EndListPropertyBindings))
                {
                    myTreeViewProperty.Nodes.Find(myTreeViewProperty.SelectedNode.Text, true)[0].SelectedImageIndex = 0;
                    myTreeViewProperty.Nodes.Find(myTreeViewProperty.SelectedNode.Text, true)[0].ImageIndex = 0;

                    myTreeViewProperty.SelectedNode.Remove();
                }
                else
                {
                    myTreeViewProperty.SelectedNode.ImageIndex = 0;
                    myTreeViewProperty.SelectedNode.SelectedImageIndex = 0;

                    myTreeViewProperty.Nodes.Find(myTreeViewProperty.SelectedNode.Text + Cst_EndListPropertyBindings, true)[0].Remove();
                }
            }
        }

        #endregion

        #region gestion options

        private void myTreeViewProperty_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            try
            {
                // A right click first selects the clicked node, which runs
                // myTreeViewProperty_AfterSelect and sets the delete item's enabled state before
                // the menu opens.
                if (e.Button == MouseButtons.Right)
                {
                    //Sélection du node sous la souris
                    myTreeViewProperty.SelectedNode = e.Node;

                    //affichage et position du menu
                    PropertyContextMenu.Show(sender);
                }
            }
            catch (Exception Ex)
            {
                throw new Exception("myTreeViewProperty_AfterSelect", Ex);
            }
        }

        private void PropertyContextMenu_Opening(object sender, CancelEventArgs e)
        {
            // A node with no descendants shows its text in the heading. A property such as "Text"
            // shows its name and the "Propriétés communes" root shows nothing, but root 0 with no
            // bindings has no children either, so it shows its own label.
            if (myTreeViewProperty.SelectedNode.GetNodeCount(true) == 0)
                minetecContextMenuHeading1.ExtraText = myTreeViewProperty.SelectedNode.Text;
            else
                minetecContextMenuHeading1.ExtraText = string.Empty;
        }

        private void lstFormatBindingSource_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // The index is converted straight into SDBindingUpdateFormat, which expects the
                // list position to equal the enum value.
                TypeBindingFormat.SDBindingUpdateFormat _Value = (TypeBindingFormat.SDBindingUpdateFormat)System.Enum.ToObject(typeof(TypeBindingFormat.SDBindingUpdateFormat), lstFormatBindingSource.SelectedIndex);

                switch (_Value)
                {
                    case TypeBindingFormat.SDBindingUpdateFormat.Default:
                        // Default shows the sample number with the current culture and no format
                        // string.
                        Txt_FormatExemple.Text = myFormatString.ToString();
                        Txt_NbDecimales.Visible = false;
                        Lbl_TitleNbDecimal.Visible = false;
                        lstFormatDateBindingSource.Visible = false;
                        Lbl_TitleFormatDH.Visible = false;
                        break;
                    case TypeBindingFormat.SDBindingUpdateFormat.Date:
                        Txt_FormatExemple.Text = string.Empty;
                        Txt_NbDecimales.Visible = false;
                        Lbl_TitleNbDecimal.Visible = false;
                        lstFormatDateBindingSource.Visible = true;
                        Lbl_TitleFormatDH.Visible = true;
                        break;
                    default:
                        // Adding a string to the enum concatenates the member name and the decimal
                        // count. For example N and "2" give "N2", so 1234.5 shows as "1,234.50"
                        // under en-US, while E and "2" give "1.23E+003".
                        Txt_FormatExemple.Text = myFormatString.ToString(_Value + Txt_NbDecimales.Text);
                        Txt_NbDecimales.Visible = true;
                        Lbl_TitleNbDecimal.Visible = true;
                        lstFormatDateBindingSource.Visible = false;
                        Lbl_TitleFormatDH.Visible = false;
                        break;
                }


            }
            catch (Exception Ex)
            {
                throw new Exception("lstFormatBindingSource_SelectedIndexChanged", Ex);
            }
        }
        private void myTextBoxButtonClick(object sender, System.EventArgs e)
        {
            try
            {
                // Focus moves to the count box first, so its Validating handler saves the new
                // count into the binding when focus later leaves it.
                this.Txt_NbDecimales.Focus();

                // Text that is not a number throws here, and the catch resets the box to "0".
                int i = Convert.ToInt32(Txt_NbDecimales.Text);

                switch (((ButtonSpecAny)sender).Tag.ToString().ToUpper())
                {
                    case "UP":
                        i++;
                        break;
                    case "DOWN":
                        // Down stops at zero and Up has no upper limit, e.g. "2" goes down to "1",
                        // while "0" stays "0".
                        if (i != 0)
                            i--;
                        break;
                }
                Txt_NbDecimales.Text = i.ToString();
                // Re-run so the example box reflects the new decimal count.
                lstFormatBindingSource_SelectedIndexChanged(sender, EventArgs.Empty);
            }
            catch
            {
                Txt_NbDecimales.Text = "0";
            }
        }

        private void myTextBoxNullValueButtonClick(object sender, System.EventArgs e)
        {
            try
            {
                // Focus is placed on the box so that leaving it runs Validating_BindingManager,
                // which stores the now empty text as the null value. The catch throws a new
                // Exception without the original as inner exception.
                this.Txt_NullValue.Focus();
                Txt_NullValue.Text = string.Empty;
            }
            catch
            {
                throw new Exception("myTextBoxNullValueButtonClick");
            }
        }

        #endregion

        #region Gestion binding

        private void BindingManagerRetrieve(string myPropertySelected)
        {
            try
            {
                // The new SmartBinding is only a placeholder; TryGetValue overwrites the out
                // variable.
                ISmartBinding _ISmartBinding = new SmartBinding();

                if (_SmartBindings2.TryGetValue(myPropertySelected, out _ISmartBinding))
                {
                    // Casting the stored update mode to int expects the enum value to equal the
                    // list position.
                    lstUpdateBindingSource.SelectedIndex = (int)_ISmartBinding.DataSourceUpdateMode;

                    Txt_NullValue.Text = _ISmartBinding.NullValue.ToString();

                    if (_ISmartBinding.FormattingEnabled)
                    {
                        string _FormatString = _ISmartBinding.FormatString;

                        // A format string that starts with E, C or N is split into the letter and
                        // the decimal count: "C3" selects the C entry and puts "3" in the count
                        // box. Any other string is taken as a whole SDBindingUpdateFormatDate name
                        // and selects the date entry at index 3.
                        if (_FormatString.StartsWith("E") ||
                            _FormatString.StartsWith("C") ||
                            _FormatString.StartsWith("N"))
                        {
                            // Parsing the first letter and casting the enum to int expects its
                            // value to equal the position in the format list.
                            lstFormatBindingSource.SelectedIndex = (int)System.Enum.Parse(typeof(TypeBindingFormat.SDBindingUpdateFormat), _FormatString.Substring(0, 1));
                            Txt_NbDecimales.Text = _FormatString.Substring(1);
                            Txt_FormatExemple.Text = myFormatString.ToString(_FormatString);
                        }
                        else
                        {
                            // Setting index 3 raises SelectedIndexChanged, which shows the date
                            // list before its own index is set on the next line.
                            lstFormatBindingSource.SelectedIndex = 3;
                            lstFormatDateBindingSource.SelectedIndex = (int)System.Enum.Parse(typeof(TypeBindingFormat.SDBindingUpdateFormatDate), _FormatString);
                        }
                    }
                    else lstFormatBindingSource.SelectedIndex = 0;

                    // Selecting the stored URI in the SmartData tree lets the following
                    // myTreeViewSmartData_AfterSelect call show that SmartData and rewrite the
                    // binding from the controls just loaded.
                    myTreeViewSmartData.SelectedNode(_ISmartBinding.DataSourceUri);
                }
                else
                {
                    // For a property with no binding, the SmartData selection is cleared.
                    myTreeViewSmartData.SelectedNode(string.Empty);
                }
            }
            catch (Exception Ex)
            {
                throw new Exception("BindingManager(string myPropertySelected)", Ex);
            }

        }

        private void BindingManagerManage(string propertyName)
        {
            try
            {
                //Nouvelle propriété
                if (!_SmartBindings2.Contains(propertyName))
                    _SmartBindings2.Add(propertyName);

                // The entry is created on first use, then every field is overwritten from the
                // current controls, so the working binding matches what is on screen.
                ISmartBinding _ISmartBinding = _SmartBindings2[propertyName];

                //Nom de property
                _ISmartBinding.PropertyName = propertyName;

                //Adresse du smartData
                if (myTreeViewSmartData.SmartDataSelected != null)
                {   
                    // With an empty data member ("/"), the full SmartData URI is stored. Otherwise
                    // the tree's root URI is removed from it with Replace, which strips every
                    // occurrence of that text. With no SmartData but a SmartDataSet selected, as
                    // for DataSource, the dataset URI is stored; with neither, the previous URI is
                    // kept.
                    if(DataMemberUri == "/")
                        _ISmartBinding.DataSourceUri = myTreeViewSmartData.SmartDataSelected.Uri;
                    else
                        _ISmartBinding.DataSourceUri = myTreeViewSmartData.SmartDataSelected.Uri.Replace(myTreeViewSmartData.RootTreeViewSmartDataset, string.Empty);
                }
                else
                    if (myTreeViewSmartData.SmartDataSetSelected != null)
                        _ISmartBinding.DataSourceUri = myTreeViewSmartData.SmartDataSetSelected.Uri;

                // DataMember is set to "Value" for every binding this form writes.
                _ISmartBinding.DataMember = "Value";

                //mode de mise à jour et type de formattage
                _ISmartBinding.FormattingEnabled = !(lstFormatBindingSource.SelectedIndex == 0);

                // The cast expects the list position to equal the SDBindingUpdateType value, as
                // filled by Populate_List_Update_BindingSource.
                _ISmartBinding.DataSourceUpdateMode = (TypeBindingUpdate.SDBindingUpdateType)lstUpdateBindingSource.SelectedIndex;
                _ISmartBinding.NullValue = Txt_NullValue.Text;

                //Mise en forme
                if (_ISmartBinding.FormattingEnabled)
                {
                    // Index 3 stores the date enum name chosen in lstFormatDateBindingSource.
                    // Other formatted indexes store the format enum name plus the decimal count,
                    // e.g. "N2", which BindingManagerRetrieve splits back apart.
                    if (lstFormatBindingSource.SelectedIndex == 3)
                        _ISmartBinding.FormatString = ((TypeBindingFormat.SDBindingUpdateFormatDate)lstFormatDateBindingSource.SelectedIndex).ToString();
                    else
                        _ISmartBinding.FormatString = ((TypeBindingFormat.SDBindingUpdateFormat)lstFormatBindingSource.SelectedIndex).ToString() + Txt_NbDecimales.Text.ToString();
                }
                else _ISmartBinding.FormatString = string.Empty;

                //update image
                myTreeViewProperty.SelectedNode.ImageIndex = 1;
                // Marks the selected node bound. When a mirror is selected, its original already
                // shows image 1 from when the mirror was added.
                myTreeViewProperty.SelectedNode.SelectedImageIndex = 1;

                //update noeud si on est dans la liste des nodes avec binding
                if (!myTreeViewProperty.Nodes[0].Nodes.ContainsKey(propertyName + Cst_EndListPropertyBindings))
                {
                    // The mirror is added only if no node keyed by the name plus the suffix
                    // exists, so saving again, or saving from the mirror itself, never duplicates
                    // it.
                    myTreeViewProperty.Nodes[0].Nodes.Add(propertyName + Cst_EndListPropertyBindings, propertyName, 1, 1);
                    myTreeViewProperty.Nodes[0].ExpandAll();
                }
            }
            catch (Exception Ex)
            {
                throw new Exception("BindingManagerAdd(string myPropertySelected)", Ex);
            }
        }

        private int RetrieveIndexFormat(string myValue)
        {
            string _Item;

            // Maps a SDBindingUpdateFormat name to a list position: N gives 1, C 2, Date 3 and E
            // 4, while Default, other members and non-member strings give 0. For example "E"
            // returns 4 and "X" returns 0; the loop only checks that the value is an enum name.
            string[] _Items = System.Enum.GetNames(typeof(TypeBindingFormat.SDBindingUpdateFormat));

            for (int i = 0; i < _Items.Length; i++)
            {
                _Item = _Items[i];

                if (_Item == myValue)
                {
                    switch (_Item)
                    {

                        case "C": 
                            return 2;
                        case "E": 
                            return 4;
                        case "N": 
                            return 1;
                        case "Date":
                            return 3;
                    }
                }
            }
            return 0;
        }

        #endregion

        private void Btn_Ok_Click(object sender, EventArgs e)
        {
            // The working copy replaces SmartBindings, and setting DialogResult closes a form
            // shown with ShowDialog, reporting OK. Btn_Cancel is set up in the designer with
            // DialogResult.Cancel and never copies the working copy.
            this.SmartBindings = _SmartBindings2;
            DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Sample number formatted into the example box. Being static, it is shared by every
        /// instance of the form.
        /// </summary>
        private static double myFormatString = 1234.5;
    }
}
