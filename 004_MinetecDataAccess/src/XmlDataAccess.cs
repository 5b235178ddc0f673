/*
 * One DataSet, loaded lazily from the file by Connect, is the shared state that every read and
 * write works on, so unsaved changes are visible to later queries on the same instance. The
 * transaction counter only delays the file write: each change calls Save, and Save writes only
 * when no transaction is open. A RollBack discards the in-memory DataSet, so the next Connect
 * reloads the file as it was last saved. Queries and where clauses pass through the SQL parser,
 * and the nested generator renders conditions as DataView expressions.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.IO;
using System.Linq;
using Minetec.Common;
using Minetec.DataAccess.SQLTranslator;

namespace Minetec.DataAccess
{
    /// <summary>
    /// A database that is one XML file: a DataSet written with its schema (DatabaseName, found as
    /// FileHelper finds files). A SELECT is read by the SQL parser: its FROM table, WHERE (the
    /// parameters written in as values) and ORDER BY make a DataView, and COUNT/MAX/MIN/SUM/AVG
    /// are computed on it. Insert, Update and Delete change the tables and save the file, inside a
    /// transaction at the outermost CommitTrans; RollBack drops the changes.
    /// </summary>
    internal class XmlDataAccess : DataAccessBase
    {
        /// <summary>
        /// Any of these in the select list switches Query to a single computed result row.
        /// </summary>
        private static readonly TokenType[] Aggregates = { TokenType.Count, TokenType.Max, TokenType.Min, TokenType.Sum, TokenType.Avg };
        private DataSet _DataSet;
        /// <summary>
        /// Depth of nested BeginTrans calls; while it is above 0, Save leaves the file as it is.
        /// </summary>
        private int _Transactions;

        public XmlDataAccess(IDataAccessDescription dataAccessDescription)
            : base(dataAccessDescription)
        {
        }

        protected override string GetConnectionString()
        {
            return FileHelper.GetFullNameFile(DataAccessDescription.DatabaseName, "");
        }

        /// <summary>
        /// Nothing here runs free SQL or has an ADO.NET connection; only SELECT text and the
        /// Insert, Update and Delete methods are supported.
        /// </summary>
        public override IDbConnection GetConnectionInstance() { throw new NotSupportedException(); }
        public override DbCommandBuilder GetCommandBuilder(IDbDataAdapter dbDataAdapter) { throw new NotSupportedException(); }
        public override int Execute(string query, IEnumerable<IDataAccessParameter> parameters) { throw new NotSupportedException(); }

        public override void Connect()
        {
            // Loads only once per instance, or again after a RollBack. A missing file gives an
            // empty DataSet with no tables.
            if (_DataSet != null) return;
            _DataSet = new DataSet();
            if (File.Exists(GetConnectionString()))
                _DataSet.ReadXml(GetConnectionString(), XmlReadMode.ReadSchema);
        }

        private void Save()
        {
            if (_Transactions == 0)
                _DataSet.WriteXml(GetConnectionString(), XmlWriteMode.WriteSchema);
        }

        public override void BeginTrans() { Connect(); _Transactions++; }
        /// <summary>
        /// Nested example: two BeginTrans calls raise the count to 2; the first CommitTrans lowers
        /// it to 1 and saves nothing; the second lowers it to 0 and writes the file. A CommitTrans
        /// with no open transaction does nothing.
        /// </summary>
        public override void CommitTrans() { if (_Transactions > 0 && --_Transactions == 0) Save(); }
        /// <summary>
        /// Ends every nesting level at once and drops all unsaved changes; the next operation's
        /// Connect rereads the file.
        /// </summary>
        public override void RollBack() { _Transactions = 0; _DataSet = null; }

        private static TranslatorContext Context(IEnumerable<IDataAccessParameter> parameters)
        {
            var ctx = new TranslatorContext();
            // Names are upper-cased here and in Param, so parameter lookup ignores case; of two
            // parameters with the same name, the last one wins. Null parameters give an empty
            // context.
            foreach (IDataAccessParameter parameter in parameters ?? new IDataAccessParameter[0])
                ctx.DataAccessParameters[parameter.Name.ToUpper()] = parameter;
            return ctx;
        }

        /// <summary>A where clause as a DataView row filter.</summary>
        private static string Filter(string whereClause, IEnumerable<IDataAccessParameter> parameters)
        {
            // An empty filter makes DataTable.Select return every row, so Update and Delete
            // without a where clause touch the whole table.
            if (string.IsNullOrEmpty(whereClause)) return "";
            var parser = new Parser();
            parser.init(whereClause);
            return XmlGenerator.Instance.Translate(parser.ParseCondition(), Context(parameters));
        }

        /// <summary>The rows a SELECT reads, as a table of its columns.</summary>
        private DataTable Query(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            Connect();
            var parser = new Parser();
            parser.init(query);
            List<ParseTreeNode> clauses = parser.ParseSelect().GetSubNodes();
            Func<TokenType, ParseTreeNode> clause = token => clauses.FirstOrDefault(n => n.GetToken() == token);
            TranslatorContext ctx = Context(parameters);
            // The table is the text of the first child of the FROM clause; only that one table is
            // read.
            DataTable table = _DataSet.Tables[clause(TokenType.From)[0].GetTokenText()];
            string filter = clause(TokenType.Where) == null ? "" : XmlGenerator.Instance.Translate(clause(TokenType.Where)[0], ctx);
            // The generator renders the order clause starting with " ORDER BY ", which is cut off
            // to leave a DataView sort, e.g. " ORDER BY Name DESC" becomes "Name DESC".
            string sort = clause(TokenType.Order) == null ? "" : XmlGenerator.Instance.Translate(clause(TokenType.Order), ctx).Substring(" ORDER BY ".Length);
            // CurrentRows leaves out rows that Delete has only marked as Deleted.
            var view = new DataView(table, filter, sort, DataViewRowState.CurrentRows);
            List<ParseTreeNode> items = clause(TokenType.SelectList).GetSubNodes();
            // A star anywhere in the list returns all columns, even if other items are listed too.
            if (items.Any(item => item.GetToken() == TokenType.Star))
                return view.ToTable();
            if (!items.Any(item => Aggregates.Contains(item.GetToken())))
                return view.ToTable(false, items.Select(item => item.GetTokenText()).ToArray());
            var result = new DataTable(table.TableName);
            DataRow row = result.NewRow();
            // Example: "SELECT COUNT(*), MAX(Price) ..." gives one row with Column0 = the view's
            // row count and Column1 = the table's Compute of the MAX expression under the same
            // filter.
            for (int i = 0; i < items.Count; i++)
            {
                result.Columns.Add("Column" + i, typeof(object));
                row[i] = items[i][0].GetToken() == TokenType.Star ? view.Count : table.Compute(XmlGenerator.Instance.Translate(items[i], ctx), filter);
            }
            result.Rows.Add(row);
            return result;
        }

        private DataSet DataSetOf(DataTable table)
        {
            var dataSet = new DataSet();
            // The table is always newly created by Query, so it belongs to no other DataSet;
            // adding a table that did would throw.
            dataSet.Tables.Add(table);
            return dataSet;
        }

        public override DataSet GetDataset(string query, bool readOnly) { return DataSetOf(Query(query, null)); }
        public override DataSet GetDataset(string query, IEnumerable<IDataAccessParameter> parameters) { return DataSetOf(Query(query, parameters)); }
        public override IDataReader GetDataReader(string query, IEnumerable<IDataAccessParameter> parameters) { return Query(query, parameters).CreateDataReader(); }

        public override IDataSetDbDataAdapter GetDataSetDataAdapter(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            return new DataSetDbDataAdapter(GetDataset(query, parameters), null);
        }

        public override object ExecuteScalar(string query, IEnumerable<IDataAccessParameter> parameters)
        {
            DataTable table = Query(query, parameters);
            // The first column of the first row, or null when there are no rows; an aggregate
            // query always yields one row.
            return table.Rows.Count > 0 ? table.Rows[0][0] : null;
        }

        public override int Insert(string tableName, IEnumerable<IDataAccessParameter> parameters)
        {
            Connect();
            DataTable table = _DataSet.Tables[tableName];
            DataRow row = table.NewRow();
            // Each parameter fills the column of the same name, and null is stored as DBNull;
            // columns without a parameter keep their defaults.
            foreach (IDataAccessParameter parameter in parameters)
                row[parameter.Name] = parameter.Value ?? DBNull.Value;
            table.Rows.Add(row);
            Save();
            // Reports one row inserted.
            return 1;
        }

        public override int Update(string tableName, string whereClause, IEnumerable<IDataAccessParameter> parameters)
        {
            Connect();
            DataRow[] rows = _DataSet.Tables[tableName].Select(Filter(whereClause, parameters));
            // Parameters written as "@Name" in the where clause only select rows and are not
            // written to them; e.g. "Id = @Id" with Id = 5 and Name = 'x' sets only Name, on the
            // rows whose Id is 5.
            foreach (DataRow row in rows)
                foreach (IDataAccessParameter parameter in parameters.Where(p => whereClause == null || !whereClause.Contains("@" + p.Name)))
                    row[parameter.Name] = parameter.Value ?? DBNull.Value;
            Save();
            return rows.Length;
        }

        public override int Delete(string tableName, string whereClause, IEnumerable<IDataAccessParameter> parameters)
        {
            Connect();
            DataRow[] rows = _DataSet.Tables[tableName].Select(Filter(whereClause, parameters));
            // Rows are only marked as Deleted; Query's views skip them.
            foreach (DataRow row in rows)
                row.Delete();
            Save();
            return rows.Length;
        }

        /// <summary>SQL Server's text with the parameters written in as DataView literals.</summary>
        private class XmlGenerator : SQLGenerator
        {
            /// <summary>
            /// A single shared instance; Param reads only its arguments.
            /// </summary>
            internal static readonly XmlGenerator Instance = new XmlGenerator();

            protected override string Param(string name, TranslatorContext ctx)
            {
                // A parameter name that is missing from the context makes the dictionary throw
                // KeyNotFoundException.
                object value = ctx.DataAccessParameters[name.ToUpper()].Value;
                if (value == null) return "NULL";
                // Embedded quotes are doubled, e.g. it's becomes 'it''s'.
                if (value is string) return "'" + ((string)value).Replace("'", "''") + "'";
                // DataView expressions read dates between # signs as month/day/year, with
                // invariant digits.
                if (value is DateTime) return "#" + ((DateTime)value).ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture) + "#";
                // Invariant culture keeps "." as the decimal point, e.g. 2.5 stays "2.5" whatever
                // the machine's culture.
                return Convert.ToString(value, CultureInfo.InvariantCulture);
            }
        }
    }
}
