/*
 * Maps a data access description's database type to a concrete data access object, and can also
 * turn a type name string back into a database type. CreateInstance reads the type once and builds
 * the matching implementation from the same description. None yields null instead of an object,
 * while MsExcel, MsOleDb and any value not listed raise a DataAccessManagerException carrying the
 * same unknown-type message.
 */
#region

using System;
using Minetec.DataAccess.Properties;

#endregion

namespace Minetec.DataAccess
{
    public class DataAccessFactory
    {
        /// <summary>
        /// Callers must handle a null result, since a description whose type is None gets no object
        /// rather than an exception.
        /// </summary>
        public IDataAccess CreateInstance(IDataAccessDescription dataAccessDescription)
        {
            IDataBaseType databaseType = dataAccessDescription.DatabaseType;

            IDataAccess result;

            switch (databaseType)
            {
                case IDataBaseType.None:
                    result = null;
                    break;
                case IDataBaseType.MsSql:
                    result = new SqlDataAccess(dataAccessDescription);
                    break;
                case IDataBaseType.MsAccess:
                    result = new MsAccessDataAccess(dataAccessDescription);
                    break;
                // MsExcel has an enum value but no implementation here, so it fails the same way
                // as an unrecognised type.
                case IDataBaseType.MsExcel:
                    throw new DataAccessManagerException(Resources.UNKNOWN_DATABASETYPE,
                        Resources.MANAGER_GET_DATAACCESS_FAILEDACTION, "");
                case IDataBaseType.Oracle:
                    result = new OracleOleDbDataAccess(dataAccessDescription);
                    break;
                case IDataBaseType.XML:
                    result = new XmlDataAccess(dataAccessDescription);
                    break;
                case IDataBaseType.MsSqlServerCe:
                    result = new SqlServerCeDataAccess(dataAccessDescription);
                    break;
                case IDataBaseType.MsOleDb:
                    throw new DataAccessManagerException(Resources.UNKNOWN_DATABASETYPE,
                        Resources.MANAGER_GET_DATAACCESS_FAILEDACTION, "");
                case IDataBaseType.Harmony:
                    result = new HarmonyDataAccess(dataAccessDescription);
                    break;
                case IDataBaseType.DataBaseType_MARIADB:
                    result = new MariaDbDataAccess(dataAccessDescription);
                    break;
                default:
                    throw new DataAccessManagerException(Resources.UNKNOWN_DATABASETYPE,
                        Resources.MANAGER_GET_DATAACCESS_FAILEDACTION, "");
            }

            return result;
        }

        /// <summary>
        /// Compares case-insensitively against the enum member names, checking only MsSql,
        /// MsAccess, Oracle, XML and MsSqlServerCe. For example, "mssql" upper-cases to "MSSQL",
        /// matches MsSql.ToString() upper-cased, and returns MsSql, while "Harmony" or any other
        /// unmatched text falls through to None.
        /// </summary>
        private IDataBaseType ConvertDatabaseType(string typeName)
        {
            if (typeName.ToUpper() == IDataBaseType.MsSql.ToString().ToUpper())
            {
                return IDataBaseType.MsSql;
            }

            if (typeName.ToUpper() == IDataBaseType.MsAccess.ToString().ToUpper())
            {
                return IDataBaseType.MsAccess;
            }

            if (typeName.ToUpper() == IDataBaseType.Oracle.ToString().ToUpper())
            {
                return IDataBaseType.Oracle;
            }

            if (typeName.ToUpper() == IDataBaseType.XML.ToString().ToUpper())
            {
                return IDataBaseType.XML;
            }

            if (typeName.ToUpper() == IDataBaseType.MsSqlServerCe.ToString().ToUpper())
            {
                return IDataBaseType.MsSqlServerCe;
            }
            return IDataBaseType.None;
        }
    }
}
