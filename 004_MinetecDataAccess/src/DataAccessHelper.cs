/*
 * Reads typed values out of DataRow cells without throwing, splits dotted column expressions into
 * catalog, table and column parts, forwards DataSet updates to a data access looked up by name,
 * and maps SDType or .NET types to DbType. Every typed reader goes through one of the two
 * TryGetValueData overloads, which turn a missing column, a bad index or any exception into null.
 * Each typed reader then maps both null and DBNull to its own default: an empty string, 0 or
 * false. The class holds no state, so its methods can be called in any order.
 */
using System;
using System.Data;
using System.Linq;
using Minetec.Common;
using Minetec.Common.Services;
using Minetec.Common.Sql;
using Minetec.Services;
using Minetec.SmartDataset;
using Minetec.DataAccess.SQLTranslator;

namespace Minetec.DataAccess
{
    /// <summary>
    /// Classe helper 'DataTable'
    /// </summary>
    static class DataAccessHelper
    {
        /// <summary>
        /// Convenience overload for callers that need only the token kind; the split parts land in
        /// throwaway locals and are discarded.
        /// </summary>
        public static TokenType ParserColumnExpression(string expression)
        {
            string tableName = "";
            string columnName = "";
            string catalog = "";
            return ParserColumnExpression(expression, ref tableName, ref columnName, ref catalog);
        }
        /// <summary>
        /// The outputs start as columnName = whole expression with an empty catalog and table, so
        /// any path that fails or does not match keeps those defaults. Traced with the layout noted
        /// below, "Db.Orders.Id" parsed into three children gives catalog Db, table Orders, column
        /// Id and returns Dot, while "Orders.Id" with two children gives table Orders and column
        /// Id.
        /// </summary>
        public static TokenType ParserColumnExpression(string expression, ref string tableName, ref string columnName, ref string catalog)
        {
            TokenType tokenType = TokenType.None;
            columnName = expression;
            catalog = "";
            tableName = "";
            Parser parse = new Parser();
            parse.init(expression);
            // Any parse exception is swallowed and the method returns whatever tokenType held at
            // that point, which is None if the parse itself threw.
            try
            {
                ParseTreeNode root = parse.ParseExpr();
                if (root != null)
                {
                    tokenType = root.GetToken();
                    if (tokenType == TokenType.Dot)
                    {
                        // Failures while reading sub-nodes are swallowed; outputs assigned before
                        // the failure keep their new values and the result stays Dot.
                        try
                        {
                            // A Dot root with a child count other than 2 or 3 still returns Dot
                            // but leaves the default outputs in place.
                            if (root.GetChildCount() == 3)
                            {
                                // Catalog[0] .Table[1] .Column[2]
                                catalog = root.GetSubNodes()[0].GetTokenText();
                                tableName = root.GetSubNodes()[1].GetTokenText();
                                columnName = root.GetSubNodes()[2].GetTokenText();
                            }
                            else if (root.GetChildCount() == 2)
                            {   // Table [0] . Column[1]
                                catalog = "";
                                tableName = root.GetSubNodes()[0].GetTokenText();
                                columnName = root.GetSubNodes()[1].GetTokenText();
                            }
                        }
                        catch (Exception)
                        {
                        }
                    }
                    else
                    {   // column name ident 
                        // Any root that is not a Dot, whatever token it carried, is reported as
                        // Ident with the full expression as the column name.
                        columnName = expression;
                        tokenType = TokenType.Ident;
                    }
                }
            }
            catch (Exception)
            {
            }
            return tokenType;
        }

        /// <summary>
        /// Returns null both when the column is absent and when the row access throws; a DBNull
        /// cell is returned as DBNull, so callers must test for both.
        /// </summary>
        public static object TryGetValueData(DataRow datarow, string columnName)
        {
            try
            {
                if (datarow.Table.Columns.Contains(columnName))
                    return datarow[columnName];
                else
                    return null;
            }
            catch (Exception)
            {
                return null;
            }
        }
        /// <summary>
        /// An out-of-range index lands in the catch and yields null rather than an exception.
        /// </summary>
        public static object TryGetValueData(DataRow datarow, int columnIndex)
        {
            try
            {
                return datarow[columnIndex];
            }
            catch (Exception)
            {
                return null;
            }
        }
        /// <summary>
        /// Null and DBNull both become an empty string; any other value uses its ToString form.
        /// </summary>
        public static string TryGetValueStringData(DataRow datarow, string columnName)
        {
            object val = DataAccessHelper.TryGetValueData(datarow, columnName);
            if (val != null && val != System.DBNull.Value)
                return val.ToString();
            else
                return "";
        }
        public static string TryGetValueStringData(DataRow datarow, int columnIndex)
        {
            object val = DataAccessHelper.TryGetValueData(datarow, columnIndex);
            if (val != null && val != System.DBNull.Value)
                return val.ToString();
            else
                return "";
        }
        /// <summary>
        /// Null and DBNull give 0; any other value goes through the ValInteger extension.
        /// </summary>
        public static int TryGetValueIntegerData(DataRow datarow, string columnName)
        {
            object val = DataAccessHelper.TryGetValueData(datarow, columnName);
            if (val != null && val != System.DBNull.Value)
                return val.ValInteger();
            else
                return 0;
        }
        public static int TryGetValueIntegerData(DataRow datarow, int columnIndex)
        {
            object val = DataAccessHelper.TryGetValueData(datarow, columnIndex);
            if (val != null && val != System.DBNull.Value)
                return val.ValInteger();
            else
                return 0;
        }
        /// <summary>
        /// Null and DBNull give 0; any other value goes through the ValDouble extension.
        /// </summary>
        public static double TryGetValueDoubleData(DataRow datarow, string columnName)
        {
            object val = DataAccessHelper.TryGetValueData(datarow, columnName);
            if (val != null && val != System.DBNull.Value)
                return val.ValDouble();
            else
                return 0;
        }
        public static double TryGetValueDoubleData(DataRow datarow, int columnIndex)
        {
            object val = DataAccessHelper.TryGetValueData(datarow, columnIndex);
            if (val != null && val != System.DBNull.Value)
                return val.ValDouble();
            else
                return 0;
        }
        /// <summary>
        /// Text "0" gives false and "-1" gives true, so flags stored with true as -1 are read
        /// correctly. Any other text goes to Boolean.Parse, which accepts only "True" or "False" in
        /// any case and throws otherwise; that exception is not caught here. Null and DBNull give
        /// false.
        /// </summary>
        public static bool TryGetValueBoolData(DataRow datarow, string columnName)
        {
            object val = DataAccessHelper.TryGetValueData(datarow, columnName);
            if (val != null && val != System.DBNull.Value)
            {
                if (val.ToString() == "0")
                    return false;
                else if (val.ToString() == "-1")
                    return true;
                else
                    return Boolean.Parse(val.ToString());
            }
            else
                return false;
        }
        /// <summary>
        /// Same rules as the name-based overload, reading the cell by position instead.
        /// </summary>
        public static bool TryGetValueBoolData(DataRow datarow, int columnIndex)
        {
            object val = DataAccessHelper.TryGetValueData(datarow, columnIndex);
            if (val != null && val != System.DBNull.Value)
            {
                if (val.ToString() == "0")
                    return false;
                else if (val.ToString() == "-1")
                    return true;
                else
                    return Boolean.Parse(val.ToString());
            }
            else
                return false;
        }

        /// <summary>
        /// Resolves the data access registered under dataAccessName through the global service
        /// manager on every call and returns whatever its UpdateDataSet returns.
        /// </summary>
        public static int UpdateDataSet(DataSet dataSet, IDbDataAdapter dbDataAdapter, string dataAccessName)
        {
            IDataAccess dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(dataAccessName);
            return dataAccess.UpdateDataSet(dataSet, dbDataAdapter);
        }

        /// <summary>
        /// Fonction de conversion de typeSD interne à la couche d'accès aux données
        /// </summary>
        /// <param name="sdType"></param>
        /// <returns></returns>
        public static DbType ConvertToDbType(SDType sdType)
        {
            // Object is the fallback for Undefined, Unknown, Array and any SDType value that the
            // switch does not list.
            DbType dbType = DbType.Object;  // Object
            switch (sdType)
            {
                case Minetec.SmartDataset.SDType.Undefined: //None
                    break;
                case Minetec.SmartDataset.SDType.Unknown: //Object
                    break;
                case Minetec.SmartDataset.SDType.Number: //Int64
                    dbType = DbType.Int64;
                    break;
                case Minetec.SmartDataset.SDType.Float: //Double
                    dbType = DbType.Double;
                    break;
                case Minetec.SmartDataset.SDType.Date: //DateTime
                    dbType = DbType.DateTime;
                    break;
                case Minetec.SmartDataset.SDType.Bool: //Boolean
                    dbType = DbType.Boolean;
                    break;
                case Minetec.SmartDataset.SDType.Text: //String
                    dbType = DbType.String;
                    break;
                case Minetec.SmartDataset.SDType.Binary: //Byte
                    dbType = DbType.Binary;
                    break;
                // Record maps to Boolean, the same DbType as Bool.
                case Minetec.SmartDataset.SDType.Record: //Boolean
                    dbType = DbType.Boolean;
                    break;
                case Minetec.SmartDataset.SDType.Array: //Object
                    break;
            }
            return dbType;
        }

        /// <summary>
        /// Fonction de conversion d'un .Net.Type en DbType
        /// </summary>
        /// <param name="type"></param>
        /// <returns></returns>
        public static DbType ConvertToDbType(Type type)
        {
            //Non exhaustif
            if (type.Equals(typeof(string)))
                return DbType.String;
            else if (type.Equals(typeof(bool)))
                return DbType.Boolean;
            else if (type.Equals(typeof(int)))
                return DbType.Int32;
            else if (type.Equals(typeof(uint)))
                return DbType.UInt32;
            else if (type.Equals(typeof(float)))
                return DbType.Single;
            else if (type.Equals(typeof(double)))
                return DbType.Double;
            else if (type.Equals(typeof(byte[])))
                return DbType.Binary;
            else if (type.Equals(typeof(DateTime)))
                return DbType.DateTime;
            else if (type.Equals(typeof(Int16)))
                return DbType.Int16;
            else if (type.Equals(typeof(UInt16)))
                return DbType.UInt16;
            else if (type.Equals(typeof(Int64)))
                return DbType.Int64;
            else if (type.Equals(typeof(UInt64)))
                return DbType.UInt64;
            else if (type.Equals(typeof(byte)))
                return DbType.Byte;
            else if (type.Equals(typeof(sbyte)))
                return DbType.SByte;
            else if (type.Equals(typeof(char)))
                return DbType.String;
            else
                return DbType.Object;
        }

    }



}
