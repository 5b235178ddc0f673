using System;

namespace Minetec.SmartDataset
{
    /// <summary>A change in a dataset: what changed (a field, a child, a list of children) and how.</summary>
    public class SmartChangedEventArgs : EventArgs
    {
        public SmartChangedEventArgs(object itemChanged, SmartChangedAction action)
        {
            ItemChanged = itemChanged;
            Action = action;
        }
        public object ItemChanged { get; private set; }
        public SmartChangedAction Action { get; private set; }
    }

    /// <summary>A change in a schema.</summary>
    public class SmartSchemaEventArgs : EventArgs
    {
        public string Name { get; set; }
        public SmartSchemaEventType EventType { get; set; }
        public ISmartSchema SmartSchema { get; set; }
        public ISmartDataComplexType ComplexType { get; set; }
        public ISmartDataType DataType { get; set; }
    }

    /// <summary>A child added to or removed from a dataset's child list.</summary>
    public class SmartDatasetChildsChangedEventArgs : EventArgs
    {
        public SmartDataListChangedType ChangedType { get; set; }
        public ISmartDataset Parent { get; set; }
        public ISmartDataset SmartDataset { get; set; }
    }

    /// <summary>A rule that failed while the stepper ran.</summary>
    public class SmartDataStepperError
    {
        public string RuleType { get; set; }
        public string SmartDataName { get; set; }
        public string SmartUri { get; set; }
        public string Message { get; set; }
    }
}
