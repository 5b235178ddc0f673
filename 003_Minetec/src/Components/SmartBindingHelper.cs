/*
 * Finds a named field in a smart dataset and fills combo boxes and list boxes with key/text
 * entries built from the rows that a field's data type links to. A property name is first looked
 * up as is. If that fails and the name has an underscore, it is rewritten as a path whose last
 * segment becomes a bracketed index. The populate methods choose rows by the same rule: keys on
 * the parent type win over keys on the type itself. The item methods put an empty entry first,
 * while the DataSource methods bind only the linked rows.
 */
#region using

using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Windows.Forms;
using Minetec.Common;
using Minetec.Components.Properties;
using Minetec.Components.Toolkit;
using Minetec.SmartDataset;

#endregion

namespace Minetec.Components
{
    #region Main Class SmartBindingHelper

    public class SmartBindingHelper
    {
        #region Methods

        #region public Methods

        public static ISmartData GetSmartData(ISmartDataset smartDataset, string dataPropertyName)
        {
            ISmartData smartData = null;
            // A direct match wins, so the path form is tried only when the name is not a field of
            // the dataset; with neither, null is returned.
            if (smartDataset.Contains(dataPropertyName)) smartData = smartDataset[dataPropertyName];
            else if (dataPropertyName.Contains('_'))
            {
                var names = dataPropertyName.Split('_');
                // For example "A_B_2" splits into ["A","B","2"] and becomes "A/B[2]": every
                // segment but the last is joined with slashes, and the last is placed in brackets.
                var uri = String.Join("/", names.Take(names.Count() - 1).ToArray()) + "[" + names[names.Count() - 1] + "]";
                smartData = smartDataset.FindData(uri);
            }
            return smartData;
        }

        public static string GetSmartDataUri(ISmartDataset smartDataset, string dataPropertyName)
        {
            // Mirrors GetSmartData, but the path built from an underscore name is returned without
            // checking that it resolves, and an empty string, not null, means no match.
            if (smartDataset.Contains(dataPropertyName)) return smartDataset[dataPropertyName].Uri;
            else if (dataPropertyName.Contains('_'))
            {
                var names = dataPropertyName.Split('_');
                var uri = String.Join("/", names.Take(names.Count() - 1).ToArray()) + "[" + names[names.Count() - 1] + "]";
                return uri;
            }
            return "";
        }

        public static void PopulateItems(ISmartData smartData, ComboBox.ObjectCollection items, ViewKeyText viewKeyText)
        {
            IEnumerable<ISmartDataset> rows = null;
            // When neither the parent type nor the type has smart keys, rows stays null and the
            // existing items are left as they are.
            if (smartData.DataType.Parent.SmartKeys.Any()) rows = smartData.DataType.GetDataLinkParentRows(smartData);
            else if (smartData.DataType.SmartKeys.Any()) rows = smartData.DataType.GetDataLinkRows(smartData);
            if (rows != null)
            {
                items.Clear();
                // The leading entry has an empty key and the Nothing resource text, so the user
                // can pick no value.
                items.Add(new KeyText("", Resources.Nothing));
                // Key and text are passed as lookups into each row's "Key" and "Text" fields
                // through ISmartDataConverter, not as strings fixed now; a row without these
                // fields or converter fails here.
                items.AddRange(rows.Select(smartDataset => new KeyText(() => ((ISmartDataConverter)smartDataset["Key"]).ToString, () => ((ISmartDataConverter)smartDataset["Text"]).ToString, viewKeyText)).ToArray());
            }
        }

        /// <summary>
        /// Unlike PopulateItems, this adds no empty entry and replaces the combo box's data source
        /// instead of clearing items.
        /// </summary>
        public static void PopulateDataSource(ISmartData smartData, MinetecComboBox comboBox, ViewKeyText viewKeyText)
        {
            IEnumerable<ISmartDataset> rows = null;
            if (smartData.DataType.Parent.SmartKeys.Any()) rows = smartData.DataType.GetDataLinkParentRows(smartData);
            else if (smartData.DataType.SmartKeys.Any()) rows = smartData.DataType.GetDataLinkRows(smartData);
            if (rows != null)
            {
                // The stopwatch only feeds the Debug.Print timings and does not affect the result.
                Stopwatch sw1 = new Stopwatch();
                sw1.Start();
                var list = rows.Select(smartDataset => new KeyText(() => ((ISmartDataConverter)smartDataset["Key"]).ToString, () => ((ISmartDataConverter)smartDataset["Text"]).ToString, viewKeyText)).ToList();
                Debug.Print("list = " + sw1.ElapsedMilliseconds);
                // The list is wrapped in a BindingSource rather than bound directly.
                var bindingSource = new BindingSource();
                bindingSource.DataSource = list;
                comboBox.DataSource = bindingSource;
                Debug.Print("DataSource = " + sw1.ElapsedMilliseconds);
                sw1.Stop();
            }
        }

        /// <summary>
        /// Same steps as the MinetecComboBox overload, for a plain ComboBox.
        /// </summary>
        public static void PopulateDataSource(ISmartData smartData, ComboBox comboBox, ViewKeyText viewKeyText)
        {
            IEnumerable<ISmartDataset> rows = null;
            if (smartData.DataType.Parent.SmartKeys.Any()) rows = smartData.DataType.GetDataLinkParentRows(smartData);
            else if (smartData.DataType.SmartKeys.Any()) rows = smartData.DataType.GetDataLinkRows(smartData);
            if (rows != null)
            {
                Stopwatch sw1 = new Stopwatch();
                sw1.Start();
                var list = rows.Select(smartDataset => new KeyText(() => ((ISmartDataConverter)smartDataset["Key"]).ToString, () => ((ISmartDataConverter)smartDataset["Text"]).ToString, viewKeyText)).ToList();
                Debug.Print("list = " + sw1.ElapsedMilliseconds);
                var bindingSource = new BindingSource();
                bindingSource.DataSource = list;
                comboBox.DataSource = bindingSource;
                Debug.Print("DataSource = " + sw1.ElapsedMilliseconds);
                sw1.Stop();
            }
        }

        /// <summary>
        /// ListBox counterpart of the ComboBox PopulateItems, with the same empty first entry.
        /// </summary>
        public static void PopulateItems(ISmartData smartData, ListBox.ObjectCollection items, ViewKeyText viewKeyText)
        {
            IEnumerable<ISmartDataset> rows = null;
            if (smartData.DataType.Parent.SmartKeys.Any()) rows = smartData.DataType.GetDataLinkParentRows(smartData);
            else if (smartData.DataType.SmartKeys.Any()) rows = smartData.DataType.GetDataLinkRows(smartData);
            if (rows != null)
            {
                items.Clear();
                items.Add(new KeyText("", Resources.Nothing));
                items.AddRange(rows.Select(smartDataset => new KeyText(() => ((ISmartDataConverter)smartDataset["Key"]).ToString, () => ((ISmartDataConverter)smartDataset["Text"]).ToString, viewKeyText)).ToArray());
            }
        }

        #endregion

        #endregion
    }

    #endregion
}
