/*
 * Kinds of edit change actions and kinds of schema code rules.
 */
namespace Minetec.SmartDataset
{
    public enum SmartEditChangedAction
    {
        BeginEdit,
        CancelEdit,
        EndEdit
    }
    
    public enum SmartSchemaCodeType
    {
        DefinedRule,
        ChangedRule,
        HelperRule
    }
}
