namespace Minetec.DataAccess
{
    /// <summary>
    /// Kind of database a data access description points at. The data access factory names the
    /// kinds MsSql, Oracle...; the SQL translator DataBaseType_MSSQL, DataBaseType_ORACLE...: the
    /// second names are aliases (same value) of the first where both name one kind.
    /// </summary>
    public enum IDataBaseType
    {
        None,
        Unknown,
        MsSql,
        MsAccess,
        MsExcel,
        Oracle,
        XML,
        MsSqlServerCe,
        MsOleDb,
        Harmony,
        DataBaseType_DB2,
        DataBaseType_MSSQL_2005,
        DataBaseType_MSSQL_2008,
        /// <summary>MariaDB (MySQL protocol), its connections in sql_mode MSSQL.</summary>
        DataBaseType_MARIADB,

        SQL = MsSql,
        DataBaseType_NONE = None,
        DataBaseType_MSSQL = MsSql,
        DataBaseType_MSACCESS = MsAccess,
        DataBaseType_ORACLE = Oracle,
        DataBaseType_HARMONY = Harmony,
    }
}
