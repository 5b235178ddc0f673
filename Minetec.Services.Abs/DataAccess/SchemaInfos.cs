/*
 * Property contracts for database metadata: provider types, tables, columns, indexes, procedures
 * and views. A column points to its table through TableInfos and to its provider type through
 * DataTypeInfo. Every property is settable except DataAccessName, TableInfos and Columns, so a
 * reader fills most fields by assignment and gets those three from the implementation.
 */
using System.Collections.Generic;

namespace Minetec.DataAccess
{
    /// <summary>A type of the database (a PROVIDER_TYPES row).</summary>
    public interface IDataType
    {
        string TypeName { get; set; }
        string DataType { get; set; }
        /// <summary>
        /// Typed object, so callers must cast it to whatever the provider stored.
        /// </summary>
        object NativeDataType { get; set; }
        long ColumnSize { get; set; }
        string CreateParameters { get; set; }
        string LiteralPrefix { get; set; }
        string LiteralSuffix { get; set; }
        bool IsNullable { get; set; }
        bool IsCaseSensitive { get; set; }
        bool IsUnsigned { get; set; }
        bool IsFixedPrecisionScale { get; set; }
        int MinimumScale { get; set; }
        int MaximumScale { get; set; }
        bool IsLong { get; set; }
        bool IsBestMatch { get; set; }
        bool IsFixedLength { get; set; }
    }

    public interface ITableInfos
    {
        string Name { get; set; }
        string Catalog { get; set; }
        string Schema { get; set; }
        string DataAccessName { get; }
        string Type { get; set; }
    }

    public interface IColumnInfos
    {
        string Name { get; set; }
        string Catalog { get; set; }
        string Schema { get; set; }
        string TableName { get; set; }
        ITableInfos TableInfos { get; }
        string Type { get; set; }
        string TypeDBName { get; set; }
        IDataType DataTypeInfo { get; set; }
        long Length { get; set; }
        int Precision { get; set; }
        int Scale { get; set; }
        bool Nullable { get; set; }
        string DefaultValue { get; set; }
    }

    public interface IIndexInfos
    {
        string Name { get; set; }
        string Catalog { get; set; }
        string Schema { get; set; }
        string TableName { get; set; }
        /// <summary>
        /// Get-only list: callers add names to it rather than replacing it.
        /// </summary>
        IList<string> Columns { get; }
    }

    public interface IProcedureInfos
    {
        string Name { get; set; }
        string Catalog { get; set; }
        string Schema { get; set; }
        string Description { get; set; }
        string Definition { get; set; }
        string Type { get; set; }
        /// <summary>
        /// Created and Modified are strings, not dates, so callers parse them themselves.
        /// </summary>
        string Created { get; set; }
        string Modified { get; set; }
    }

    public interface IViewInfos
    {
        string Name { get; set; }
        string Catalog { get; set; }
        string Schema { get; set; }
        string Guid { get; set; }
        string Type { get; set; }
        string Created { get; set; }
        string Modified { get; set; }
    }
}
