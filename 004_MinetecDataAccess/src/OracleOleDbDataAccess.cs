/*
 * Provides Oracle access through the ORAOLEDB.ORACLE provider. Tables, columns, procedures and
 * views are limited to the schema owned by the connecting user; other schema collections are read
 * without restrictions.
 */
using System.Data;
using System.Data.Common;
using System.Data.OleDb;

namespace Minetec.DataAccess
{
	internal class OracleOleDbDataAccess : DataAccessOleDbBase, IDataAccess
	{
		public OracleOleDbDataAccess( IDataAccessDescription dataAccessDescription ):base( dataAccessDescription ){}

		#region Protected attribute accessor
		protected override string GetConnectionString()
		{
			// The Data Source is set from DatabaseName, not ServerName.
			return string.Format( "Provider=ORAOLEDB.ORACLE;Data Source={0};User ID={1};Password={2};", 
												     DataAccessDescription.DatabaseName,
													 DataAccessDescription.UserName,
													 DataAccessDescription.Password );
		}

		public override IDbConnection GetConnectionInstance()
		{
			return GetConnectionInstance<OleDbConnection>();
		}

		public override DbCommandBuilder GetCommandBuilder( IDbDataAdapter dbDataAdapter )
		{
			return new OleDbCommandBuilder( ( OleDbDataAdapter )dbDataAdapter );
		}
		#endregion


		public override DataTable GetSchema(string collectionName)
		{
			Connect();
		    DataTable dt = null;
			// Oracle stores unquoted identifiers in upper case, so the user name is upper-cased to
			// match the owner column.
			var dbUserName = DataAccessDescription.UserName.ToUpper();
			Connect();
			// Upper-casing makes the collection name match regardless of the caller's casing.
			switch (collectionName.ToUpper())
			{
				case "TABLES":
				case "COLUMNS":
				case "PROCEDURES":
                    // These collections take four restriction slots, with the owner in the second;
                    // the remaining slots are left null so they do not filter.
                    var tableRestrictions = new string[] { null, dbUserName, null, null };
					dt = (( OleDbConnection )_Connection).GetSchema(collectionName, tableRestrictions);
					break;
				case "VIEWS":
                    // VIEWS takes only three restriction slots, again with the owner second.
                    var viewRestrictions = new string[] { null, dbUserName, null };

					dt = (( OleDbConnection )_Connection).GetSchema(collectionName, viewRestrictions);
				    break;
                default:
					dt = (( OleDbConnection )_Connection).GetSchema( collectionName );
				    break;
			}
			return dt;
		}
	}
}
