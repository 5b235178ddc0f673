/*
 * Tests controls and binding sources shown on WinForms forms. One test binds a text box to a field
 * of a dataset loaded from a file; another has a binding source that lists a collection with a
 * bound filter and a sort. The remaining two check a ribbon button's click and a tree grid
 * expanding and collapsing a node. The static constructor runs the static setup of DataLinksTests
 * first, because the binding source test needs the collection manager that setup provides.
 */
using System;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Minetec.Common.Services;
using Minetec.Components;
using Minetec.Components.RibbonBar;
using Minetec.SmartDataset;
using Minetec.SmartDatasetCollection;
using Xunit;

namespace Minetec.Tests.Components
{
    /// <summary>The controls and binding sources of 003 on their forms (one class: the forms share one UI thread).</summary>
    public class ComponentsTests
    {
        static ComponentsTests()
        {
            // The registry and program folder of the test run, with the collection manager of 005.
            RuntimeHelpers.RunClassConstructor(typeof(DataLinks.DataLinksTests).TypeHandle);
        }

        /// <summary>
        /// Depth-first search: each child is returned if it matches; otherwise its own subtree is
        /// searched before its next sibling. Gives null when nothing matches.
        /// </summary>
        private static Control Find(Control parent, Func<Control, bool> match)
        {
            foreach (Control child in parent.Controls)
            {
                Control found = match(child) ? child : Find(child, match);
                if (found != null) return found;
            }
            return null;
        }

        [Fact]
        public void TextBoxBoundThroughSmartBindingsShowsAndWritesTheFieldTyped()
        {
            // Orders.xsds is read from the Data folder relative to the working folder. Its Qty
            // starts at 2, as the first assertion shows.
            var source = new SmartDataSetBindingSource { SmartDatasetFileLoad = true, SmartDataSetSource = Path.Combine("Data", "Orders.xsds") };
            var bindings = new SmartBindings();
            ISmartBinding qty = bindings.Add("Text");
            qty.PropertyName = "Text";
            // [Qty] selects the field and Value its value. OnPropertyChanged writes each Text
            // change back at once, stored typed: 4 as a number, not the string "4".
            qty.DataSourceUri = "[Qty]";
            qty.DataMember = "Value";
            qty.DataSourceUpdateMode = TypeBindingUpdate.SDBindingUpdateType.OnPropertyChanged;
            using (var form = new Form())
            {
                var textBox = new Minetec.Components.TextBox { SmartDataSetBinding = source, SmartBindings = bindings };
                form.Controls.Add(textBox);
                form.Show();
                Assert.Equal("2", textBox.Text);

                textBox.Text = "4";
                Assert.Equal(4, source.SmartDataset["Qty"].Value);
                Assert.Equal(42.0, source.SmartDataset["Total"].Value); // the schema's rule ran

                // The binding also works the other way: setting the field shows 5 in the text box
                // with no further call.
                source.SmartDataset["Qty"].Value = 5;
                Assert.Equal("5", textBox.Text);
            }
        }

        [Fact]
        public void SmartBindingSourceListsACollectionAndMovesItsCurrentRow()
        {
            var manager = ServicesManager.Services.GetService<ISmartDatasetCollectionManager>();
            // T003Codes is registered once per process, reusing the schema of the T005Codes
            // description with Code as its key. Later runs find it and only clear it.
            if (!manager.Exists("T003Codes"))
            {
                ISmartSchema schema = manager.GetSmartDatasetCollectionDescription("T005Codes").SmartSchema;
                ISmartDatasetCollectionDescription description = manager.CreateSmartDatasetCollectionDescription("T003Codes", schema.Name, schema);
                description.SmartProviderDescription.DataKeyName = "Code";
                manager.Register(description);
            }
            ISmartDatasetCollection codes = manager.Get("T003Codes");
            // Clear leaves only the three rows added below: A with Rank 1, B and C with Rank 3.
            codes.Clear();
            foreach (var code in new[] { "A", "B", "C" })
            {
                ISmartDataset row = codes.CreateNormalized();
                row["Code"].Value = code;
                row["Rank"].Value = code == "A" ? 1 : 3;
                codes.Add(row);
            }

            // The filter comes from a field of a filter dataset, as the list forms bind it.
            var filter = new SmartDataSetBindingSource { SmartDatasetFileLoad = true, SmartDataSetSource = Path.Combine("Data", "Orders.xsds") };
            // The filter Codes.Rank > 1 keeps B and C. With the sort Code desc, the list is C then
            // B, and C is current until MoveNext.
            filter.SmartDataset["Note"].Value = "Codes.Rank > 1";
            var bindings = new SmartBindings();
            bindings.Add("Filter").PropertyName = "Filter";
            bindings["Filter"].DataSourceUri = "[Note]";
            var source = new SmartBindingSource { SmartBindings = bindings, SmartDataSetBinding = filter, SmartDatasetCollection = "T003Codes", Sort = "Code desc" };
            Assert.Equal(new object[] { "C", "B" }, source.List.Cast<ISmartDataset>().Select(row => row["Code"].Value));
            Assert.Equal("C", ((ISmartDataset)source.Current)["Code"].Value);
            source.MoveNext();
            Assert.Equal("B", ((ISmartDataset)source.Current).PrimaryKey.Value);

            // Emptying the bound filter field lifts the filter, so all three rows come back
            // without the source being touched.
            filter.SmartDataset["Note"].Value = "";
            Assert.Equal(3, source.Count);
        }

        [Fact]
        public void RibbonButtonClickReachesItsHandler()
        {
            var button = new MinetecRibbonGroupButton { TextLine1 = "Nouveau" };
            var triple = new MinetecRibbonGroupTriple();
            triple.Items.Add(button);
            var group = new MinetecRibbonGroup { TextLine1 = "Devis" };
            group.Items.Add(triple);
            var tab = new MinetecRibbonTab { Text = "Accueil" };
            tab.Groups.Add(group);
            var ribbon = new Ribbon();
            ribbon.RibbonTabs.Add(tab);
            int clicks = 0;
            button.Click += (sender, e) => clicks++;
            using (var form = new Form())
            {
                form.Controls.Add(ribbon);
                form.Show();
                // DoEvents processes pending messages after Show, before Find searches the ribbon
                // for the WinForms Button whose text is Nouveau.
                Application.DoEvents();
                var view = (System.Windows.Forms.Button)Find(ribbon, control => control is System.Windows.Forms.Button && control.Text == "Nouveau");
                view.PerformClick();
            }
            // One PerformClick on the WinForms button reaches the ribbon item's Click handler
            // exactly once.
            Assert.Equal(1, clicks);
        }

        [Fact]
        public void TreeDatagridViewExpandsANode()
        {
            using (var form = new Form())
            {
                // With AllowUserToAddRows off, Rows counts only node rows: one for the root while
                // it is collapsed.
                var grid = new TreeDatagridView { AllowUserToAddRows = false };
                grid.Columns.Add(new TreeDatagridColumn { HeaderText = "Nom" });
                form.Controls.Add(grid);
                form.Show();
                TreeDatagridNode root = grid.Nodes.Add("Devis");
                root.Nodes.Add("Ligne 1");
                root.Nodes.Add("Ligne 2");
                int expanded = 0;
                grid.NodeExpanded += (sender, e) => expanded++;
                Assert.Equal(1, grid.Rows.Count);

                // Expanding raises NodeExpanded once and shows the two children as rows under the
                // root; Collapse hides them again.
                root.Expand();
                Assert.Equal(1, expanded);
                Assert.Equal(new object[] { "Devis", "Ligne 1", "Ligne 2" }, grid.Rows.Cast<DataGridViewRow>().Select(row => row.Cells[0].Value));

                root.Collapse();
                Assert.Equal(1, grid.Rows.Count);
            }
        }
    }
}
