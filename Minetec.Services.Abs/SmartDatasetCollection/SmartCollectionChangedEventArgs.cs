using System;

namespace Minetec.SmartDatasetCollection
{
    public enum SmartCollectionChangedAction
    {
        Add,
        Update,
        Remove,
        /// <summary>Several records went at once (Clear, deletes by filter or key); the item is null.</summary>
        RecCountChange
    }

    public class SmartCollectionChangedEventArgs : EventArgs
    {
        public SmartCollectionChangedEventArgs(object itemChanged, SmartCollectionChangedAction action)
        {
            ItemChanged = itemChanged;
            Action = action;
        }

        public object ItemChanged { get; private set; }
        public SmartCollectionChangedAction Action { get; private set; }
    }
}
