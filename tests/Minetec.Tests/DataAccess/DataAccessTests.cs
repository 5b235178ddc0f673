/*
 * Checks the data access layer end to end. It checks that the manager reads a descriptions file
 * and hands out the "System" access, that the MariaDB access runs selects, updates, deletes and
 * counts written with square-bracket names, and that a transaction rolls back. It also checks that
 * the SQL translator rewrites statements per database type. The database tests go through
 * WithTable, which builds a five-row table, runs the test body on one access and drops the table
 * in all cases. The translator tests need no database.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Minetec.DataAccess;
using Minetec.DataAccess.SQLTranslator;
using Xunit;

namespace Minetec.Tests.DataAccess
{
    /// <summary>
    /// The data access layer against the MariaDB of .ci/run (database businessproject, user bp/bp
    /// on 127.0.0.1). Each test makes its own table and drops it.
    /// </summary>
    public class DataAccessTests
    {
        /// <summary>A manager started on a descriptions file beside the binaries, as the program's.</summary>
        private static DataAccessManager StartManager()
        {
            // The file is rewritten on every call, so every manager reads the same single "System"
            // description whatever an earlier test left there.
            string file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestDataAccess.xml");
            new XElement("DataAccesss",
                new XElement("DataAccess", new XAttribute("Name", "System"), new XAttribute("DatabaseType", "DataBaseType_MARIADB"),
                    new XAttribute("ServerName", "127.0.0.1"), new XAttribute("DatabaseName", "businessproject"),
                    new XAttribute("UserName", "bp"), new XAttribute("Password", "bp"))).Save(file);
            var manager = new DataAccessManager { ConfigurationFileName = file };
            // Every caller starts the manager before it asks for a description or an access.
            manager.Start(null);
            return manager;
        }

        /// <summary>
        /// Turns alternating name, value arguments into parameters; with an odd count the last item
        /// is dropped by the integer division (5 items give 2 parameters), and a name that is not a
        /// string throws InvalidCastException.
        /// </summary>
        private static IDataAccessParameter[] Parameters(params object[] nameValues)
        {
            return Enumerable.Range(0, nameValues.Length / 2)
                .Select(i => (IDataAccessParameter)new DataAccessParameter((string)nameValues[2 * i], nameValues[2 * i + 1])).ToArray();
        }

        /// <summary>Runs the test on a new table [table] ([Id] INT key, [Name], [Price]) of rows 1..5.</summary>
        private static void WithTable(string table, Action<IDataAccess> test)
        {
            // A fresh manager per call, so each test body works on its own access.
            IDataAccess dataAccess = StartManager().GetDataAccess("System");
            dataAccess.Execute("CREATE TABLE [" + table + "] ([Id] INT PRIMARY KEY, [Name] VARCHAR(50), [Price] DOUBLE)");
            try
            {
                // Rows are Id 1..5, Name "N1".."N5", Price 1.5, 3.0, 4.5, 6.0, 7.5.
                for (int i = 1; i <= 5; i++)
                    dataAccess.Insert(table, Parameters("Id", i, "Name", "N" + i, "Price", i * 1.5));
                test(dataAccess);
            }
            finally
            {
                // Dropped in finally so a failing test still leaves no table behind; the drop runs
                // before Dispose because it needs the access.
                dataAccess.Execute("DROP TABLE [" + table + "]");
                dataAccess.Dispose();
            }
        }

        [Fact]
        public void ManagerReadsTheDescriptionsFileAndHandsOutSystem()
        {
            DataAccessManager manager = StartManager();
            IDataAccessDescription system = manager.GetDataAccessDescription("System");
            Assert.Equal(IDataBaseType.DataBaseType_MARIADB, system.DatabaseType);
            Assert.Equal("businessproject", system.DatabaseName);
            // One access instance per name: asking twice gives the same object.
            Assert.Same(manager.GetDataAccess("System"), manager.GetDataAccess("System"));
            Assert.Equal("businessproject", manager.GetDataAccess("System").ExecuteScalar("SELECT DATABASE()"));
            // A name absent from the descriptions file throws instead of returning null.
            Assert.Throws<DataAccessManagerException>(() => manager.GetDataAccess("Other"));
        }

        [Fact]
        public void MariaDbRunsTheProgramsSql()
        {
            WithTable("T_DataAccessSql", dataAccess =>
            {
                var names = new List<object>();
                // Price > 3.0 keeps Ids 3, 4, 5 (Id 2 is exactly 3.0), and "-Name" sorts them
                // descending: N5, N4, N3.
                using (var reader = dataAccess.Select(new[] { "Id", "Name" }, "T_DataAccessSql", "[Price] > @Price", new[] { "-Name" }, Parameters("Price", 3.0)))
                    while (reader.Read()) names.Add(reader["Name"]);
                Assert.Equal(new object[] { "N5", "N4", "N3" }, names);
                var page = new List<object>();
                // Over Ids sorted descending (5, 4, 3, 2, 1), skipping 1 and taking 2 gives 4, 3.
                using (var reader = dataAccess.Select(new[] { "Id" }, "T_DataAccessSql", "", null, new[] { "-Id" }, 1, 2))
                    while (reader.Read()) page.Add(reader.GetInt32(0));
                Assert.Equal(new object[] { 4, 3 }, page);

                // OLDKEY only feeds the WHERE, so the key of row 2 becomes 20; one row is
                // affected.
                Assert.Equal(1, dataAccess.Update("T_DataAccessSql", "[Id] = @OLDKEY", Parameters("Id", 20, "Name", "Twenty", "OLDKEY", 2)));
                Assert.Equal("Twenty", dataAccess.ExecuteScalar("SELECT [Name] FROM [T_DataAccessSql] WHERE [Id] = @Id", Parameters("Id", 20)));
                Assert.True(dataAccess.Exists("Id", "T_DataAccessSql", "[Id] = @Id", Parameters("Id", 20)));
                Assert.False(dataAccess.Exists("Id", "T_DataAccessSql", "[Id] = @Id", Parameters("Id", 2)));
                Assert.Equal(1, dataAccess.Delete("T_DataAccessSql", "[Name] = @Name", Parameters("Name", "N1")));
                // Left are Ids 3, 4, 5 and 20 named N3, N4, N5 and Twenty, so LIKE 'N%' matches 3.
                Assert.Equal(3, dataAccess.Count("T_DataAccessSql", "[Name] LIKE @Name", Parameters("Name", "N%")));
                // The column lookup finds "price" for [Price] whatever the case, and returns null
                // for an unknown column.
                Assert.NotNull(((IDataAccessAdmin)dataAccess).GetColumnInfos("price", "T_DataAccessSql"));
                Assert.Null(((IDataAccessAdmin)dataAccess).GetColumnInfos("Missing", "T_DataAccessSql"));
            });
        }

        [Fact]
        public void TransactionRollsBack()
        {
            WithTable("T_DataAccessTransaction", dataAccess =>
            {
                dataAccess.BeginTrans();
                dataAccess.Delete("T_DataAccessTransaction", "", null);
                // Dispose in the middle of the transaction does not end it: the count inside it is
                // 0 and the rollback still brings back all five rows.
                dataAccess.Dispose();
                Assert.Equal(0, dataAccess.Count("T_DataAccessTransaction", "", null));
                dataAccess.RollBack();
                Assert.Equal(5, dataAccess.Count("T_DataAccessTransaction", "", null));
            });
        }

        [Fact]
        public void TranslatorWritesTheStatementInSqlServerSql()
        {
            var changeSql = new DBChangeSQL(IDataBaseType.DataBaseType_MARIADB);
            // For MariaDB the translator brackets every name, writes the column alias as AS [n],
            // keeps the table alias [c] and leaves literals and keywords as they are.
            Assert.Equal("SELECT [Id], COUNT(*) AS [n] FROM [Customers] [c] WHERE [Name] LIKE @Name AND NOT [Id] IN (1, 2) GROUP BY [Id] ORDER BY [Id] DESC",
                changeSql.ChangeSQL("SELECT Id, COUNT(*) n FROM Customers c WHERE Name LIKE @Name AND NOT Id IN (1, 2) GROUP BY Id ORDER BY Id DESC"));
            // A double-quoted literal becomes a single-quoted one.
            Assert.Equal("UPDATE [Compteurs] SET [Valeur] = [Valeur] + 1 WHERE [Type] = 'EstimateId'",
                changeSql.ChangeSQL("UPDATE Compteurs SET Valeur = Valeur + 1 WHERE Type = \"EstimateId\""));
            Assert.Equal("SELECT COUNT(DISTINCT [CustomerId]) FROM [Estimates]",
                changeSql.ChangeSQL("SELECT COUNT(DISTINCT CustomerId) FROM Estimates"));

            var harmony = new DBChangeSQL(IDataBaseType.DataBaseType_HARMONY);
            // For HARMONY names stay unbracketed and each named parameter becomes a positional ?.
            Assert.Equal("DELETE FROM Lines WHERE Id = ? AND Line > ?",
                harmony.ChangeSQL("DELETE FROM Lines WHERE Id = @Id AND Line > @Line", Parameters("Line", 2, "Id", 1)));
            // The parameters given as Line, Id are reordered to their order in the statement, Id
            // then Line.
            Assert.Equal(new[] { "Id", "Line" }, harmony.TranslatorContext.DataAccessParametersNew.Select(p => p.Name));
        }

        [Fact]
        public void TranslatorKeepsTheWholeStatement()
        {
            var changeSql = new DBChangeSQL(IDataBaseType.DataBaseType_MARIADB);
            Assert.Equal("SELECT [Id] FROM [Lines] WHERE [Id] IN (?, ?) AND [Line] > 2", changeSql.ChangeSQL("SELECT Id FROM Lines WHERE Id IN (?, ?) AND Line > 2"));
            // A # prefix stays inside the brackets of the table name.
            Assert.Equal("SELECT [Id] FROM [#Lines] WHERE [Line] > 2", changeSql.ChangeSQL("SELECT Id FROM #Lines WHERE Line > 2"));
            // The debug setting must not change the output; finally turns it off again even when
            // the assertion fails.
            changeSql.SetDebug(true);
            try
            {
                Assert.Equal("SELECT [Id] FROM [Lines] WHERE [Id] = @Id", changeSql.ChangeSQL("SELECT Id FROM Lines WHERE Id = @Id"));
            }
            finally { changeSql.SetDebug(false); }

            // An empty WHERE goes before ORDER BY or GROUP BY, which stay.
            foreach (string clause in new[] { "ORDER BY", "GROUP BY" })
            {
                var stream = new TokenizedStream();
                stream.init("SELECT Id FROM Customers WHERE " + clause + " Id");
                // vireAndAndAndCo takes out a WHERE with nothing after it before ORDER BY or GROUP
                // BY.
                stream.vireAndAndAndCo();
                var words = new List<string>();
                // Tokens are read until TokenType.None and joined with single spaces for the
                // comparison.
                while (stream.GetToken() != TokenType.None)
                    words.Add(stream.GetTokenText());
                Assert.Equal("SELECT Id FROM Customers " + clause + " Id", string.Join(" ", words));
            }
        }
    }
}
