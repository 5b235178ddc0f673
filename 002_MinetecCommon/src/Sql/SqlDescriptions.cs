namespace Minetec.Common
{
    public enum JoinType
    {
        Inner,
        Left,
        Right,
        Full
    }

    /// <summary>Table d'une requête SQL.</summary>
    public interface ITableDescription
    {
    }

    /// <summary>Colonne d'une requête SQL.</summary>
    public interface IColumnDescription
    {
    }

    /// <summary>Jointure entre deux tables d'une requête SQL.</summary>
    public interface IRelationTableDescription
    {
        ITableDescription LeftTable { get; set; }
        ITableDescription RigthTable { get; set; }
        IColumnDescription LeftColumn { get; set; }
        IColumnDescription RightColumn { get; set; }
        JoinType JoinType { get; set; }
        IRelationTableDescription Clone();
    }

    /// <summary>Condition de comparaison d'une requête SQL.</summary>
    public interface IConditonDescription
    {
        string LeftExpression { get; set; }
        string RightExpression { get; set; }
        string Operator { get; set; }
        string ConditionType { get; set; }
    }
}
