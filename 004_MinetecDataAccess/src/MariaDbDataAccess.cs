using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using MySqlConnector;

namespace Minetec.DataAccess
{
    /// <summary>
    /// MariaDB (DataBaseType_MARIADB) on MySqlConnector. Each connection is put in sql_mode MSSQL
    /// when it opens, so that the program's SQL Server SQL ([names], @parameters) stands.
    /// </summary>
    internal class MariaDbDataAccess : DataAccessBase
    {
        public MariaDbDataAccess(IDataAccessDescription dataAccessDescription)
            : base(dataAccessDescription)
        {
        }

        protected override string GetConnectionString()
        {
            return new MySqlConnectionStringBuilder
            {
                Server = DataAccessDescription.ServerName,
                Database = DataAccessDescription.DatabaseName,
                UserID = DataAccessDescription.UserName,
                Password = DataAccessDescription.Password
            }.ConnectionString;
        }

        public override IDbConnection GetConnectionInstance()
        {
            return GetConnectionInstance<MySqlConnection>();
        }

        /// <summary>Pooled connections come back reset, so the mode is set at every open.</summary>
        protected override void OnConnected()
        {
            using (IDbCommand cmd = _Connection.CreateCommand())
            {
                cmd.CommandText = "SET SESSION sql_mode = 'MSSQL'";
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>INFORMATION_SCHEMA lists every database: the tables are looked for in this one.</summary>
        protected override string DefaultSchema
        {
            get { return DataAccessDescription.DatabaseName; }
        }

        public override DataSet GetDataset(string query, bool readOnly)
        {
            return GetDataset<MySqlDataAdapter>(query, readOnly);
        }

        public override DataSet GetDataset(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            return GetDataset<MySqlDataAdapter>(query, parameters);
        }

        public override IDataSetDbDataAdapter GetDataSetDataAdapter(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            return GetDataSetDataAdapter<MySqlDataAdapter>(query, parameters);
        }

        public override DbCommandBuilder GetCommandBuilder(IDbDataAdapter dbDataAdapter)
        {
            return new MySqlCommandBuilder((MySqlDataAdapter)dbDataAdapter);
        }
    }
}
