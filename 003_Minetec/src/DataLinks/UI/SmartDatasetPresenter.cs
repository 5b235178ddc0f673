using System;
using System.ComponentModel;
using Minetec.SmartDataset;

namespace Minetec.DataLinks.UI
{
    /// <summary>A stage of the edit of a presented row.</summary>
    public class SmartEditChangedEventArgs : EventArgs
    {
        public SmartEditChangedEventArgs(SmartEditChangedAction action)
        {
            Action = action;
        }

        public SmartEditChangedAction Action { get; private set; }
    }

    /// <summary>
    /// A row of a collection binding: the dataset (Inner) seen as an ISmartDataset, with the state
    /// of its edit. Its field changes make it Modified (and PrimaryKeyModified for the key), the
    /// key it had when it came or was last stored is OldPrimaryKeyValue, and the grid's
    /// BeginEdit, EndEdit and CancelEdit are raised as EditChanged for the binding to store it.
    /// </summary>
    public class SmartDatasetPresenter : WrapSmartDataset, IEditableObject
    {
        private bool _Editing;

        public SmartDatasetPresenter(ISmartDataset smartDataset)
        {
            Inner = smartDataset;
        }

        public event EventHandler<SmartEditChangedEventArgs> EditChanged;

        /// <summary>A field of the row changed.</summary>
        public event EventHandler ValueChanged;

        public virtual ISmartDataset Inner
        {
            get { return Instance; }
            set
            {
                if (Instance != null) Instance.Changed -= InnerChanged;
                Instance = value;
                if (value != null) value.Changed += InnerChanged;
                ClearState();
            }
        }

        public bool Added { get; set; }
        public bool Modified { get; set; }
        public bool PrimaryKeyModified { get; set; }
        public string OldPrimaryKeyValue { get; private set; } = "";

        /// <summary>The row is as stored: not added, not modified, its key the stored one.</summary>
        public void ClearState()
        {
            Added = false;
            Modified = false;
            PrimaryKeyModified = false;
            OldPrimaryKeyValue = Instance == null ? "" : PrimaryKey.Value;
        }

        private void InnerChanged(object sender, SmartChangedEventArgs e)
        {
            if (e.Action != SmartChangedAction.Change || !(e.ItemChanged is ISmartData smartData)) return;
            Modified = true;
            if (smartData.Parent == Instance && smartData.Name == PrimaryKey.Key) PrimaryKeyModified = true;
            ValueChanged?.Invoke(this, EventArgs.Empty);
        }

        public void BeginEdit()
        {
            if (_Editing) return;
            _Editing = true;
            EditChanged?.Invoke(this, new SmartEditChangedEventArgs(SmartEditChangedAction.BeginEdit));
        }

        public void EndEdit()
        {
            _Editing = false;
            EditChanged?.Invoke(this, new SmartEditChangedEventArgs(SmartEditChangedAction.EndEdit));
        }

        public void CancelEdit()
        {
            _Editing = false;
            EditChanged?.Invoke(this, new SmartEditChangedEventArgs(SmartEditChangedAction.CancelEdit));
        }
    }
}
