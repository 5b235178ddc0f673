/*
 * Classes that describe a database's schema as a data access reads it (tables, columns, indexes
 * and data types), plus a filled dataset paired with its adapter. Table and index objects copy
 * their catalog, schema and table type or table name from an ADO.NET schema row when one is given.
 * Column objects take only their table's name from the table object; their other properties are
 * left to whoever builds them. Every object starts with the Status Original and returns to it
 * through Update.
 */
using System.Collections.Generic;
using System.Data;
using Minetec.Services.DB.Abs;

namespace Minetec.Services.DB.Abs
{
    /// <summary>State of a schema object against the database it was read from.</summary>
    public enum InfoStatus
    {
        /// <summary>
        /// As the first member, Original is the enum's default value (0), so a freshly built schema
        /// object counts as Original until its Status is set.
        /// </summary>
        Original,
        New,
        Modified,
        Deleted
    }

    /// <summary>
    /// What the schema objects (tables, columns, indexes, procedures, views) have in common.
    /// </summary>
    public abstract class SchemaPropertyCommun
    {
        public string Name { get; set; }
        public string Catalog { get; set; }
        public string Schema { get; set; }
        public InfoStatus Status { get; set; }

        /// <summary>Marks the object as up to date with the database.</summary>
        public virtual void Update()
        {
            Status = InfoStatus.Original;
        }
    }
}

namespace Minetec.DataAccess
{
    /// <summary>
    /// A table as the schema row describes it; DataAccessName names the data access it was read
    /// through.
    /// </summary>
    internal class TableInfos : SchemaPropertyCommun, ITableInfos
    {
        public TableInfos(string dataAccessName, string tableName, DataRow rowSchema)
        {
            DataAccessName = dataAccessName;
            Name = tableName;
            RowSchema = rowSchema;
            // With no schema row, Catalog, Schema and Type stay null; only Name and DataAccessName
            // are set.
            if (rowSchema != null)
            {
                Catalog = DataAccessHelper.TryGetValueStringData(rowSchema, "TABLE_CATALOG");
                Schema = DataAccessHelper.TryGetValueStringData(rowSchema, "TABLE_SCHEMA");
                // TryGetValueStringData reads a column of the row by name, so rows from providers
                // that lack such a column are handled by that helper.
                Type = DataAccessHelper.TryGetValueStringData(rowSchema, "TABLE_TYPE");
            }
        }

        public DataRow RowSchema { get; private set; }
        public string DataAccessName { get; private set; }
        public string Type { get; set; }
    }

    internal class ColumnInfos : SchemaPropertyCommun, IColumnInfos
    {
        public ColumnInfos(ITableInfos tableInfos, string name, DataRow rowSchema)
        {
            TableInfos = tableInfos;
            Name = name;
            RowSchema = rowSchema;
            // The name is copied once, so renaming the table object later does not change
            // TableName; a null table leaves TableName null.
            if (tableInfos != null) TableName = tableInfos.Name;
        }

        public DataRow RowSchema { get; private set; }
        public ITableInfos TableInfos { get; private set; }
        public string TableName { get; set; }
        public string Type { get; set; }
        public string TypeDBName { get; set; }
        public IDataType DataTypeInfo { get; set; }
        public long Length { get; set; }
        public int Precision { get; set; }
        public int Scale { get; set; }
        public bool Nullable { get; set; }
        public string DefaultValue { get; set; }
    }

    internal class IndexInfos : SchemaPropertyCommun, IIndexInfos
    {
        /// <summary>
        /// The caller's list is stored, not copied, so later changes to that list show through
        /// Columns.
        /// </summary>
        public IndexInfos(string name, DataRow rowSchema, List<string> columns)
        {
            Name = name;
            RowSchema = rowSchema;
            Columns = columns;
            if (rowSchema != null)
            {
                Catalog = DataAccessHelper.TryGetValueStringData(rowSchema, "TABLE_CATALOG");
                Schema = DataAccessHelper.TryGetValueStringData(rowSchema, "TABLE_SCHEMA");
                // An index row gives its table's name, not the index's; the index name comes from
                // the name argument.
                TableName = DataAccessHelper.TryGetValueStringData(rowSchema, "TABLE_NAME");
            }
        }

        public DataRow RowSchema { get; private set; }
        public string TableName { get; set; }
        public IList<string> Columns { get; private set; }
    }

    /// <summary>
    /// Plain holder of one data type's description; its values are set by its users, and nothing is
    /// derived here.
    /// </summary>
    internal class DataTypeInfo : IDataType
    {
        public string TypeName { get; set; }
        public string DataType { get; set; }
        public object NativeDataType { get; set; }
        public long ColumnSize { get; set; }
        public string CreateParameters { get; set; }
        public string LiteralPrefix { get; set; }
        public string LiteralSuffix { get; set; }
        public bool IsNullable { get; set; }
        public bool IsCaseSensitive { get; set; }
        public bool IsUnsigned { get; set; }
        public bool IsFixedPrecisionScale { get; set; }
        public int MinimumScale { get; set; }
        public int MaximumScale { get; set; }
        public bool IsLong { get; set; }
        public bool IsBestMatch { get; set; }
        public bool IsFixedLength { get; set; }
    }

    /// <summary>Hands out a new, empty data type description on every call.</summary>
    public class DataTypeInfoFactory
    {
        /// <summary>
        /// The class is internal, so code outside this assembly gets instances of it only through
        /// this public factory, typed as IDataType.
        /// </summary>
        public IDataType DataTypeInfo()
        {
            return new DataTypeInfo();
        }
    }

    /// <summary>A filled dataset and the adapter that can write its changes back.</summary>
    public interface IDataSetDbDataAdapter
    {
        DataSet DataSet { get; }
        IDbDataAdapter DbDataAdapter { get; }
    }

    internal class DataSetDbDataAdapter : IDataSetDbDataAdapter
    {
        public DataSetDbDataAdapter(DataSet dataSet, IDbDataAdapter dbDataAdapter)
        {
            DataSet = dataSet;
            // The adapter may be null; XmlDataAccess passes null because it has no adapter that
            // could write changes back.
            DbDataAdapter = dbDataAdapter;
        }

        public DataSet DataSet { get; private set; }
        public IDbDataAdapter DbDataAdapter { get; private set; }
    }
}
