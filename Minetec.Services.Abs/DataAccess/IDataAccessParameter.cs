using System.Data;

namespace Minetec.DataAccess
{
    /// <summary>
    /// A value bound to @Name in a data access's SQL (Name is written without the @).
    /// </summary>
    public interface IDataAccessParameter
    {
        string Name { get; }
        object Value { get; }
        DbType DbType { get; }
    }
}
