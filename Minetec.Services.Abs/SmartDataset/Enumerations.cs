using System;

namespace Minetec.SmartDataset
{
    /// <summary>What changed in a dataset. ActionAdd/ActionRemove/ActionClear/ValueChanged are the
    /// names the datasets raise, Add/Remove/Reset/Change the names the bindings read.</summary>
    public enum SmartChangedAction
    {
        Add, ActionAdd = Add,
        Remove, ActionRemove = Remove,
        Reset, ActionClear = Reset,
        Change, ValueChanged = Change,
        NameChanged,
        ReferenceChanged,
        InitTable
    }

    /// <summary>What changed in a schema.</summary>
    public enum SmartSchemaEventType
    {
        Add,
        Remove,
        Clear,
        Rename,
        ComplexTypeChanged,
        ComplexTypeChildChanged,
        ComplexTypeChildRemoved,
        ComplexTypeChildrenCleared,
        ComplexTypeMoved
    }

    /// <summary>How the rules of a schema run (flags).</summary>
    [Flags]
    public enum SmartSchemaExecuteMode
    {
        Defaut = 0,
        CheckSet = 1,
        OptimizedDefinedRule = 2
    }

    /// <summary>Change of a child list; the list raises ItemAdded/ItemRemoved, which the stepper
    /// reads as SmartDatasetAdd/SmartDatasetRemove.</summary>
    public enum SmartDataListChangedType
    {
        ItemAdded, SmartDatasetAdd = ItemAdded,
        ItemRemoved, SmartDatasetRemove = ItemRemoved
    }
}
