// Stand-in for Microsoft SQL Server Compact's System.Data.SqlServerCe, which is not served here. It
// holds only the types Minetec.DataAccess's SqlServerCeDataAccess uses, so that it compiles; there
// is no SQL Server Compact engine: opening a connection throws NotSupportedException.
using System.Data.Common;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeConnection : DbConnection
    {
        public override string ConnectionString { get; set; }
        public override string Database { get { return ""; } }
        public override string DataSource { get { return ""; } }
        public override string ServerVersion { get { return ""; } }
        public override ConnectionState State { get { return ConnectionState.Closed; } }
        public override void Open() { throw new NotSupportedException("SQL Server Compact is not available."); }
        public override void Close() { }
        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { throw new NotSupportedException(); }
        /// <summary>
        /// CreateDbCommand throws here, so CreateCommand fails; the real SqlCeConnection returns a
        /// SqlCeCommand bound to itself.
        /// </summary>
        protected override DbCommand CreateDbCommand() { throw new NotSupportedException(); }
    }

    public sealed class SqlCeDataAdapter : DbDataAdapter
    {
    }

    public sealed class SqlCeCommandBuilder : DbCommandBuilder
    {
        public SqlCeCommandBuilder(SqlCeDataAdapter adapter) { DataAdapter = adapter; }
        protected override void ApplyParameterInfo(DbParameter parameter, DataRow row, StatementType statementType, bool whereClause) { }
        protected override string GetParameterName(int parameterOrdinal) { return "@p" + parameterOrdinal; }
        protected override string GetParameterName(string parameterName) { return "@" + parameterName; }
        protected override string GetParameterPlaceholder(int parameterOrdinal) { return "@p" + parameterOrdinal; }
        /// <summary>
        /// Empty here; the real builder hooks the adapter's RowUpdating event so that it can
        /// generate commands for updates.
        /// </summary>
        protected override void SetRowUpdatingHandler(DbDataAdapter adapter) { }
    }
}
