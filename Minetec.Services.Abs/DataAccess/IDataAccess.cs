using System;
using System.Collections.Generic;
using System.Data;

namespace Minetec.DataAccess
{
    /// <summary>
    /// One database, reached through a data access description. SQL is the program's: [names]
    /// and @parameters. Names of sort columns that start with "-" sort descending. The manager
    /// hands out one shared instance per name: Dispose closes its connection (unless a
    /// transaction is open) and the next call opens it again.
    /// </summary>
    public interface IDataAccess : IDisposable
    {
        void Connect();
        int Execute(string query);
        int Execute(string query, IEnumerable<IDataAccessParameter> parameters);
        object ExecuteScalar(string query);
        object ExecuteScalar(string query, IEnumerable<IDataAccessParameter> parameters);
        IDataReader GetDataReader(string query);
        IDataReader GetDataReader(string query, IEnumerable<IDataAccessParameter> parameters);
        DataSet GetDataset(string query);
        DataSet GetDataset(string query, IEnumerable<IDataAccessParameter> parameters);
        int UpdateDataSet(DataSet dataSet, IDbDataAdapter dbDataAdapter);

        IDataReader Select(IEnumerable<string> columns, string tableName, string whereClause, IEnumerable<string> signedSortColumns, IEnumerable<IDataAccessParameter> parameters);
        /// <summary>The rows skip..skip+take-1 of the sorted result.</summary>
        IDataReader Select(IEnumerable<string> columns, string tableName, string whereClause, IEnumerable<IDataAccessParameter> parameters, IEnumerable<string> signedSortColumns, int skip, int take);
        int Count(string tableName, string whereClause, IEnumerable<IDataAccessParameter> parameters);
        bool Exists(string columnName, string tableName, string whereClause, IEnumerable<IDataAccessParameter> parameters);
        /// <summary>Inserts one row: each parameter is a column of that name.</summary>
        int Insert(string tableName, IEnumerable<IDataAccessParameter> parameters);
        /// <summary>Sets each parameter's column, but those the where clause names (@Name).</summary>
        int Update(string tableName, string whereClause, IEnumerable<IDataAccessParameter> parameters);
        int Delete(string tableName, string whereClause, IEnumerable<IDataAccessParameter> parameters);

        /// <summary>Transactions nest: the outermost CommitTrans commits, RollBack undoes all.</summary>
        void BeginTrans();
        void CommitTrans();
        void RollBack();
    }

    /// <summary>
    /// What a data access tells of its database's schema.
    /// </summary>
    public interface IDataAccessAdmin
    {
        DataTable GetSchema();
        DataTable GetSchema(string collectionName);
        DataTable GetSchema(string collectionName, string[] restrictionValues);
        IEnumerable<ITableInfos> GetTablesInfos();
        ITableInfos GetTableInfos(string tableName);
        IEnumerable<IColumnInfos> GetColumnsInfos(string tableName, string catalog, string schema);
        /// <summary>The column of that table, or null where it has none.</summary>
        IColumnInfos GetColumnInfos(string columnName, string tableName);
        IEnumerable<IIndexInfos> GetIndexesInfos(string tableName, string catalog, string schema);
        IEnumerable<IProcedureInfos> GetProceduresInfos(string catalog, string schema);
        IEnumerable<IViewInfos> GetViewsInfos(string catalog, string schema);
        IEnumerable<string> GetDataTypes();
        IDataType GetDataType(string typeId, long columnSize, int columnFlag);
        string GetDBTypeName(string typeId, long columnSize, int columnFlag);
    }
}
