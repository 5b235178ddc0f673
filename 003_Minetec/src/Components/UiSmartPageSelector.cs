/*
 * Provides a property-grid drop-down that lists the current project's smart pages and returns the
 * chosen name. EditValue gets the host's editor service and stores it, with the incoming value, in
 * static fields, then shows a nested tiled list that loads page names from the project manager
 * service. Picking an item writes the static selection and closes the drop-down. EditValue then
 * returns that selection unless it equals the Nothing resource.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Minetec.Common;
using Minetec.Projects;

namespace Minetec.Components {
    internal class UiSmartPageSelector : UITypeEditor {

        /// <summary>
        /// This is static so the nested list control can write the pick that EditValue reads after
        /// the drop-down closes; until a pick is made it holds the incoming value.
        /// </summary>
        private static string _SmartPageSelected = Properties.Resources.Nothing;
        private static string _Nothing = Properties.Resources.Nothing;

        public class UiSelectorSmartPage : UserControl {

            private ListView myListboxSmartPage;

            private void InitializeComponent() {

                //***
                // Initialise les composants du controls
                //***

                this.SuspendLayout();

                myListboxSmartPage = new ListView();
                ImageList myImageList = new ImageList();
                myImageList.ColorDepth = ColorDepth.Depth32Bit;
                myImageList.ImageSize = new System.Drawing.Size(22, 22);
                myImageList.Images.Add("SmartPage", new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Minetec.Components.Ressources.Component_SmartPage.png")));

                myListboxSmartPage.FullRowSelect = true;
                myListboxSmartPage.Location = new System.Drawing.Point(0, 0);
                myListboxSmartPage.UseCompatibleStateImageBehavior = false;
                myListboxSmartPage.View = View.Tile;
                myListboxSmartPage.BorderStyle = BorderStyle.None;
                myListboxSmartPage.Dock = DockStyle.Fill;
                myListboxSmartPage.Name = "myListboxSmartPage";
                myListboxSmartPage.TileSize = new System.Drawing.Size(this.Width - 12, 24);
                myListboxSmartPage.LargeImageList = myImageList;
                myListboxSmartPage.SelectedIndexChanged += new EventHandler(myListboxSmartPage_SelectedIndexChanged);

                this.Controls.Add(myListboxSmartPage);

                this.ResumeLayout();

            }

            public UiSelectorSmartPage() {
                //***
                // The Constructor
                //***

                this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);

                InitializeComponent();

                // The list must be built first, because loading adds items to it and reads its
                // tile width.
                Initalizing_ServiceProjectSmartPage();

            }

            private void Initalizing_ServiceProjectSmartPage() {
                //***
                // Inialise et charge les smart-page
                //***

                if (Minetec.Common.Services.ServicesManager.Services.ServiceExists<IProjectManager>()) {
                    IProjectManager _projectManager = Minetec.Common.Services.ServicesManager.Services.GetService<IProjectManager>();
                    // Only files with the VB smart-page extension are fetched; the check below
                    // also requires the smart-page extension just before it.
                    IEnumerable<IProjectFile> _projectSmartPageFiles = _projectManager.GetCurrentProject().GetFiles(CST_ExtensionSmartPageVB);
                    int _maxWidth = myListboxSmartPage.TileSize.Width;

                    foreach (IProjectFile _pageFile in _projectSmartPageFiles) {
                        string smartPagePath = ApplicationPathHelper.Project;
                        string smartPageFilename = _pageFile.Name;
                        if (smartPageFilename.EndsWith(CST_ExtensionSmartPage + CST_ExtensionSmartPageVB)) {
                            // Only the trailing VB extension is stripped, so the shown name keeps
                            // the smart-page extension; every item uses image index 0.
                            string smartPageName = smartPageFilename.Remove(smartPageFilename.Length - CST_ExtensionSmartPageVB.Length);
                            myListboxSmartPage.Items.Add(smartPageName, 0);
                            int _currentTileWidth = TextRenderer.MeasureText(smartPageName, myListboxSmartPage.Font).Width;
                            if (_maxWidth < _currentTileWidth) _maxWidth = _currentTileWidth;
                        }
                    }

                    // Tiles are widened only when some name measured wider than the starting
                    // width; for example, a widest name of 200 pixels gives tiles 240 wide,
                    // leaving room for the icon.
                    if (!(_maxWidth == myListboxSmartPage.TileSize.Width)) {
                        myListboxSmartPage.TileSize = new Size(_maxWidth + 40, myListboxSmartPage.TileSize.Height);
                    }
                }

            }

            private void myListboxSmartPage_SelectedIndexChanged(object sender, System.EventArgs e) {
                // Closing the drop-down lets DropDownControl in EditValue return, and EditValue
                // then reads this selection.
                _SmartPageSelected = myListboxSmartPage.SelectedItems[0].Text;
                myDropDownListBox.CloseDropDown();
            }

            private static string _Nothing = Properties.Resources.Nothing;
            private static string CST_ExtensionSmartPageVB = Properties.Resources.SmartPage_Extension_VB;
            private static string CST_ExtensionSmartPage = Properties.Resources.SmartPage_Extension;

        }

        /// <summary>
        /// Set on each EditValue call and used by the nested control to close the drop-down.
        /// </summary>
        private static IWindowsFormsEditorService myDropDownListBox;

        public UiSmartPageSelector() {

        }

        public override UITypeEditorEditStyle GetEditStyle(System.ComponentModel.ITypeDescriptorContext context) {
            return UITypeEditorEditStyle.DropDown;
        }

        public override object EditValue(System.ComponentModel.ITypeDescriptorContext context, System.IServiceProvider provider, object value) {

            myDropDownListBox = (System.Windows.Forms.Design.IWindowsFormsEditorService)provider.GetService(typeof(System.Windows.Forms.Design.IWindowsFormsEditorService));

            if (myDropDownListBox != null) {

                //create a listbox and add items
                UiSelectorSmartPage ListBox = new UiSelectorSmartPage();

                //show the dropdown
                _SmartPageSelected = value as string ?? _Nothing;
                // Blocks until the drop-down closes; if nothing was picked, the selection still
                // holds the incoming value, so that value comes back unchanged.
                myDropDownListBox.DropDownControl(ListBox);
                ListBox = null;

                if (!(_SmartPageSelected == _Nothing)) {
                    return _SmartPageSelected;
                }

            }

            // Also reached when the host supplies no editor service, so the incoming value is
            // kept.
            return value ?? _Nothing;
        }

    }
}
