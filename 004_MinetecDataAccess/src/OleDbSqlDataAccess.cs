/*
 * Provides SQL Server access through the SQLOLEDB provider, reusing all OLE DB behaviour and
 * supplying only the connection string built from the description.
 */
using System.Data.OleDb;

namespace Minetec.DataAccess
{
	internal class OleDbSqlDataAccess : DataAccessOleDbBase, IDataAccess
	{
		public OleDbSqlDataAccess( IDataAccessDescription dataAccessDescription ):base( dataAccessDescription ){}

		#region Protected attribute accessor
		protected override string GetConnectionString()
		{
			string ConnectionString;
			// An empty user name selects Windows integrated security (SSPI); otherwise a SQL login
			// with user id and password is used.
			if ( DataAccessDescription.UserName == "" )
			{
				ConnectionString = string.Format( "Provider=SQLOLEDB;Data Source={0};Initial Catalog={1};Integrated Security=SSPI;", 
												     DataAccessDescription.ServerName,
												     DataAccessDescription.DatabaseName );
			}
			else
			{
				ConnectionString = string.Format( "Provider=SQLOLEDB;Data Source={0};Initial Catalog={1};User ID={2};Password={3}",
													 DataAccessDescription.ServerName,
													 DataAccessDescription.DatabaseName,
													 DataAccessDescription.UserName,
													 DataAccessDescription.Password );
			}
			return ConnectionString;
		}
		#endregion
	}
}
