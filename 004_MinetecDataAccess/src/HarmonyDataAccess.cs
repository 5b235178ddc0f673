/*
 * Connects to a Harmony ODBC data source. Before a query runs, it is rewritten by the Harmony
 * translator, and the caller's parameters are replaced with the translator's positional list.
 */
using System.Collections.Generic;
using System.Data;
using System.Data.Odbc;
using System.Linq;
using Minetec.DataAccess.SQLTranslator;

namespace Minetec.DataAccess
{
    /// <summary>
    /// Divalto Harmony through its ODBC driver: ServerName is the ODBC data source. The program's
    /// SQL goes through the Harmony translator, whose parameters are positional.
    /// </summary>
    internal class HarmonyDataAccess : DataAccessODBCBase
    {
        public HarmonyDataAccess(IDataAccessDescription dataAccessDescription)
            : base(dataAccessDescription)
        {
        }

        protected override string GetConnectionString()
        {
            // The description's four values are put into the ODBC keywords as they are, with no
            // quoting.
            return string.Format("DSN={0};DATABASE={1};UID={2};PWD={3};", DataAccessDescription.ServerName,
                                 DataAccessDescription.DatabaseName, DataAccessDescription.UserName, DataAccessDescription.Password);
        }

        public override IDbConnection GetConnectionInstance()
        {
            return GetConnectionInstance<OdbcConnection>();
        }

        protected override string TranslateQuery(string query, ref IEnumerable<IDataAccessParameter> parameters)
        {
            var changeSql = new DBChangeSQL(IDataBaseType.DataBaseType_HARMONY);
            // A null parameter set becomes an empty array, so the translator always gets a
            // sequence.
            string sql = changeSql.ChangeSQL(query, parameters ?? new IDataAccessParameter[0]);
            // The new list holds the parameters in the order of the "?" marks in the returned SQL,
            // because ODBC binds by position, not by name.
            parameters = changeSql.TranslatorContext.DataAccessParametersNew.ToList();
            return sql;
        }
    }
}
