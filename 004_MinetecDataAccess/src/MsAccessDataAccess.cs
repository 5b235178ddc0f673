/*
 * Builds OLE DB connection strings for Access database files, choosing the Jet 4.0 provider for
 * .mdb and ACE 12.0 for .accdb, and truncates DateTime parameters to their date. When a server
 * name is set, a database name starting with a backslash becomes a UNC path on that server. The
 * extension test always uses the configured name, not the resolved path.
 */
using System;
using Minetec.Services.DB.Abs;

namespace Minetec.DataAccess
{
    class MsAccessDataAccess : DataAccessOleDbBase, IDataAccess
    {
        public MsAccessDataAccess(IDataAccessDescription dataAccessDescription)
            : base(dataAccessDescription)
        {
        }

        protected override string GetConnectionString()
        {
            string databaseName= this.DataAccessDescription.DatabaseName;
            // With ServerName null the configured name is used unchanged; for example, server
            // "srv" with name "\data\app.mdb" gives "\\srv\data\app.mdb".
            if (this.DataAccessDescription.ServerName != null)
            {
                databaseName= this.DataAccessDescription.DatabaseName;
                if (this.DataAccessDescription.DatabaseName.StartsWith("\\"))
                {
                    databaseName = "\\\\" + this.DataAccessDescription.ServerName + databaseName;
                }
                else
                {
                    databaseName = Minetec.Common.FileHelper.GetFullNameFile(this.DataAccessDescription.DatabaseName, "");
                }
            }
            // The extension check ignores case and surrounding whitespace; any extension other
            // than .mdb or .accdb throws DataAccessException.
            if (this.DataAccessDescription.DatabaseName.Trim().ToUpper().EndsWith(".MDB"))
            {
                return
                    string.Format(
                        "Provider=MICROSOFT.JET.OLEDB.4.0;Data Source={0}; {1}",
                        databaseName,
                        (!string.IsNullOrEmpty(this.DataAccessDescription.UserName))
                            ? string.Format("User ID={0};Password={1};", this.DataAccessDescription.UserName,
                                            this.DataAccessDescription.Password)
                            : "Persist Security Info=False;");
            }
            else if(this.DataAccessDescription.DatabaseName.Trim().ToUpper().EndsWith(".ACCDB"))
            {
                // For .accdb only the password is written, as a database password; a non-empty
                // UserName just switches it on.
                return
                    string.Format(
                        "Provider=Microsoft.ACE.OLEDB.12.0;Data Source={0};{1}",
                        databaseName,
                        (!string.IsNullOrEmpty(this.DataAccessDescription.UserName))
                            ? string.Format("Jet OLEDB:Database Password={0};", 
                                            this.DataAccessDescription.Password)
                            : "Persist Security Info=False;");
            }
            else throw new DataAccessException("Fichier de données  non valide","Connection","");
        }

        /// <summary>
        /// Filtre bizarird date/time en parameter
        /// </summary>
        /// <param name="datetime"></param>
        /// <returns></returns>
        public override DateTime GetDateTimeToParameter(object datetime)
        {
            // Drops the time of day, so 14:30 on a given day is sent as midnight of that day; a
            // non-DateTime argument makes the cast throw.
            return ((DateTime)datetime).Date;
        }

    }
}
