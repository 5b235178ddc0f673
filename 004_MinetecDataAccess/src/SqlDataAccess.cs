/*
 * Connects the data access layer to SQL Server. The class builds a SqlClient connection string
 * from the data access description and hands SqlConnection, SqlDataAdapter and SqlCommandBuilder
 * to the generic methods of DataAccessBase, which do the actual work.
 */
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;

namespace Minetec.DataAccess
{
    /// <summary>
    /// SQL Server (MsSql) on System.Data.SqlClient. An empty user name logs in with Windows
    /// authentication.
    /// </summary>
    internal class SqlDataAccess : DataAccessBase
    {
        public SqlDataAccess(IDataAccessDescription dataAccessDescription)
            : base(dataAccessDescription)
        {
        }

        protected override string GetConnectionString()
        {
            var builder = new SqlConnectionStringBuilder
            {
                DataSource = DataAccessDescription.ServerName,
                InitialCatalog = DataAccessDescription.DatabaseName
            };
            // Only a user name that is exactly empty selects Windows authentication; a name made
            // of spaces is sent as an SQL login.
            if (DataAccessDescription.UserName == "")
                builder.IntegratedSecurity = true;
            else
            {
                builder.UserID = DataAccessDescription.UserName;
                builder.Password = DataAccessDescription.Password;
            }
            // The builder quotes values that contain separators such as semicolons, so a password
            // containing one does not break the string.
            return builder.ConnectionString;
        }

        public override IDbConnection GetConnectionInstance()
        {
            return GetConnectionInstance<SqlConnection>();
        }

        public override DataSet GetDataset(string query, bool readOnly)
        {
            return GetDataset<SqlDataAdapter>(query, readOnly);
        }

        public override DataSet GetDataset(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            return GetDataset<SqlDataAdapter>(query, parameters);
        }

        public override IDataSetDbDataAdapter GetDataSetDataAdapter(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            return GetDataSetDataAdapter<SqlDataAdapter>(query, parameters);
        }

        public override DbCommandBuilder GetCommandBuilder(IDbDataAdapter dbDataAdapter)
        {
            // The cast requires a SqlDataAdapter, such as the one this class's
            // GetDataSetDataAdapter creates; any other adapter type throws InvalidCastException.
            return new SqlCommandBuilder((SqlDataAdapter)dbDataAdapter);
        }
    }
}
