/*
 * Checks the table, whole-dataset and memory collections, the named queries and the data links.
 * Each is reached through the shared ServicesManager registry and configured from its Data/005_*
 * file. The static constructor makes sure Services.xml exists, then registers each service under
 * its interface. The instance constructor rebuilds the three tables before every test, so every
 * test starts from three customers, two countries and no estimates. Collection fields such as
 * CustomerId, Name, Country and Amount are read and written through the collections, while Db
 * checks the rows directly in SQL on the "System" access.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using Minetec.Common.Services;
using Minetec.DataAccess;
using Minetec.DataLinks;
using Minetec.SmartDataset;
using Minetec.SmartDatasetCollection;
using Xunit;

namespace Minetec.Tests.DataLinks
{
    /// <summary>
    /// Collections, named queries and data links of 005, reached through ServicesManager and read
    /// from their files (Data/005_*.xml), against the MariaDB of .ci/run.
    /// </summary>
    public class DataLinksTests
    {
        /// <summary>
        /// Registration happens once per test run, before the first test of this class.
        /// </summary>
        static DataLinksTests()
        {
            // The registry of the test run reads the Services.xml that ServicesManagerTests writes;
            // the services of 005 are added to it under their interface names, as Services.xml names them.
            RuntimeHelpers.RunClassConstructor(typeof(ServicesManagerTests).TypeHandle);
            Register<IDataAccessManager>(new DataAccessManager { ConfigurationFileName = "Data/005_DataAccess" });
            // This type name carries its own assembly after the comma, so Create uses it
            // unchanged.
            Register<ISmartDatasetAdapter>(Create("Minetec.DataAccess.SmartDatasetAdapter, Minetec.DataAccess", null));
            Register<ISmartDatasetCollectionProviderFactory>(Create("Minetec.SmartDatasetCollection.SmartDatasetCollectionProviderFactory", null));
            // The collection manager, query manager and link managers get their configuration file
            // names, given without an extension.
            Register<ISmartDatasetCollectionManager>(Create("Minetec.SmartDatasetCollection.SmartDatasetCollectionManager", "Data/005_SmartDatasetCollections"));
            Register<IDbQueryManager>(Create("Minetec.DataLinks.DbQueryManager", "Data/005_DbQuery"));
            Register<IDataViewManager>(Create("Minetec.DataLinks.DataViewManager", "Data/005_DataLinks"));
            Register<IDataLinkManager>(Create("Minetec.DataLinks.DataLinkManager", "Data/005_DataLinks"));
        }

        /// <summary>A service of 005 (or another part) by its type name, on its configuration file.</summary>
        private static object Create(string typeName, string configurationFileName)
        {
            // A type name without a comma is looked up in Minetec.DataLinks, and GetType is told
            // to throw if the type cannot be loaded rather than return null.
            object service = Activator.CreateInstance(Type.GetType(typeName.Contains(",") ? typeName : typeName + ", Minetec.DataLinks", true));
            // Only services given a file are cast to IRunableApplicationService; a type that does
            // not implement it would throw InvalidCastException here.
            if (configurationFileName != null)
                ((IRunableApplicationService)service).ConfigurationFileName = configurationFileName;
            return service;
        }

        private static void Register<T>(object service)
        {
            ServicesManager.Services.RegisterService(typeof(T), service);
        }

        /// <summary>
        /// Looked up through the registry on each use, so it always goes through the registered
        /// manager.
        /// </summary>
        private static IDataAccess Db { get { return ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess("System"); } }

        /// <summary>Each test starts on the same rows.</summary>
        public DataLinksTests()
        {
            // DROP TABLE IF EXISTS lets this run on a first start as well as after a test left
            // rows or tables behind.
            foreach (string sql in new[] {
                "DROP TABLE IF EXISTS [T005_Customers], [EST005_Estimates], [T005_Countries]",
                "CREATE TABLE [T005_Customers] ([CUS_ID] VARCHAR(20) PRIMARY KEY, [CUS_NAME] VARCHAR(50), [CUS_COUNTRY] VARCHAR(10), [CUS_AMOUNT] INT)",
                "INSERT INTO [T005_Customers] VALUES ('C1', 'Alpha', 'FR', 10), ('C2', 'Beta', 'DE', 20), ('C3', 'Gamma', 'FR', 30)",
                "CREATE TABLE [EST005_Estimates] ([EST005_ID] VARCHAR(20) PRIMARY KEY, [EST005_SIGN] TEXT, [EST005_XMLDATA] LONGTEXT)",
                "CREATE TABLE [T005_Countries] ([CTR_CODE] VARCHAR(5) PRIMARY KEY, [CTR_NAME] VARCHAR(50))",
                "INSERT INTO [T005_Countries] VALUES ('FR', 'France'), ('DE', 'Allemagne')" })
                Db.Execute(sql);
        }

        private static ISmartDatasetCollection Collection(string name)
        {
            return ServicesManager.Services.GetService<ISmartDatasetCollectionManager>().Get(name);
        }

        private static IEnumerable<object> Values(IEnumerable<ISmartDataset> rows, string field)
        {
            // ToList materialises the values so that Assert.Equal compares contents in order.
            return rows.Select(row => row[field].Value).ToList();
        }

        [Fact]
        public void TableCollectionReadsAndWritesItsTable()
        {
            ISmartDatasetCollection customers = Collection("T005Customers");
            var actions = new List<SmartCollectionChangedAction>();
            int currentChanges = 0;
            // Changed records the action of each change; SmartDatasetCurrentChanged is only
            // counted.
            customers.Changed += (sender, e) => actions.Add(e.Action);
            customers.SmartDatasetCurrentChanged += (sender, e) => currentChanges++;

            Assert.Equal(3, customers.Count);
            Assert.True(customers.Exists("C2"));
            Assert.False(customers.Exists("C9"));
            Assert.Equal("Gamma", customers.Get("C3")["Name"].Value);
            // The FR customers are Alpha (10) and Gamma (30); "-Amount" puts Gamma first.
            Assert.Equal(new object[] { "Gamma", "Alpha" }, Values(customers.Select("Customers.Country = \"FR\"", new[] { "-Amount" }), "Name"));
            // Ordered by CustomerId C1, C2, C3, skipping 1 and taking 1 gives C2.
            Assert.Equal(new object[] { "C2" }, Values(customers.Select("", new[] { "CustomerId" }, 1, 1), "CustomerId"));

            ISmartDataset delta = customers.CreateNormalized();
            delta["CustomerId"].Value = "C4";
            delta["Name"].Value = "Delta";
            delta["Country"].Value = "FR";
            delta["Amount"].Value = 40;
            customers.Add(delta);
            // After the add the FR customers are C1, C3 and C4, so 3.
            Assert.Equal(3, customers.SelectCount("Customers.Country = \"FR\""));

            ISmartDataset changed = customers.Get("C4");
            changed["Amount"].Value = 45;
            changed["CustomerId"].Value = "C5";
            // Update is keyed by the old key, so it can also change the key: C4 becomes C5.
            customers.Update("C4", changed);
            Assert.False(customers.Exists("C4"));
            Assert.Equal(45, customers.Get("C5")["Amount"].Value);
            Assert.Equal(45, Convert.ToInt32(customers.GetMaxValue("Amount", "Customers.Country = \"FR\"")));
            // Below 40 the amounts are 10, 20 and 30, so the maximum is 30.
            Assert.Equal(30, Convert.ToInt32(customers.GetMaxValue("Amount", "Customers.Amount < 40")));

            customers.SmartDatasetCurrent = customers.Get("C5");
            Assert.Equal("Delta", customers.SmartDatasetCurrent["Name"].Value);
            customers.Remove(customers.Get("C5"));
            // Removing the current row sets the current row to null; the count below shows this
            // raises no second SmartDatasetCurrentChanged.
            Assert.Null(customers.SmartDatasetCurrent);
            Assert.False(customers.Exists("C5"));
            // One Changed event each for Add, Update and Remove, in that order.
            Assert.Equal("Add Update Remove", string.Join(" ", actions));
            Assert.Equal(1, currentChanges);
            // The table itself is back to the three starting rows.
            Assert.Equal(3, Convert.ToInt32(Db.ExecuteScalar("SELECT COUNT(*) FROM [T005_Customers]")));
        }

        [Fact]
        public void DbdCollectionStoresTheWholeDataset()
        {
            // A collection that stores the whole dataset, child lines included, in one row of
            // EST005_Estimates.
            ISmartDatasetCollection estimates = Collection("T005Estimates");
            ISmartDataset estimate = estimates.CreateNormalized();
            estimate["EstimateId"].Value = "D1";
            estimate["Customer"].Value = "C1";
            ISmartDataset line = estimate.Childs.Add("Line");
            line["Article"].Value = "Poteau";
            line["Qty"].Value = 3;
            estimates.Add(estimate);
            Assert.Equal("D1", Db.ExecuteScalar("SELECT [EST005_ID] FROM [EST005_Estimates]"));
            // The SIGN column is filled when a row is added.
            Assert.NotEqual("", Db.ExecuteScalar("SELECT [EST005_SIGN] FROM [EST005_Estimates]").ToString());

            ISmartDataset read = estimates.Select("Estimates.EstimateId = \"D1\"").Single();
            Assert.Equal("C1", read["Customer"].Value);
            // The child line comes back with its Qty after the row is read again.
            Assert.Equal(3, read.Childs.Single()["Qty"].Value);

            read["Customer"].Value = "C2";
            read["EstimateId"].Value = "D2";
            // The key changes from D1 to D2 and the child line is kept.
            estimates.Update("D1", read);
            Assert.False(estimates.Exists("D1"));
            Assert.Equal("C2", estimates.Get("D2")["Customer"].Value);
            Assert.Equal("Poteau", estimates.Get("D2").Childs.Single()["Article"].Value);

            ISmartDataset other = estimates.CreateNormalized();
            other["EstimateId"].Value = "D3";
            estimates.Add(other);
            // "-EstimateId" sorts descending, so D3 comes before D2.
            Assert.Equal(new object[] { "D3", "D2" }, estimates.Select("", new[] { "-EstimateId" }).Select(e => e["EstimateId"].Value));
        }

        [Fact]
        public void MemoryCollectionServesWithoutTable()
        {
            ISmartDatasetCollection codes = Collection("T005Codes");
            // This collection has a memory provider and no table.
            Assert.Equal("SmartDatasetCollectionProviderMemory", codes.ProviderName);
            // Clear starts from an empty collection whatever an earlier use left in it.
            codes.Clear();
            foreach (var code in new[] { "A", "B", "C" })
            {
                ISmartDataset item = codes.CreateNormalized();
                item["Code"].Value = code;
                // Rank is the letter's place: A is 1, B is 2 and C is 3.
                item["Rank"].Value = code[0] - 'A' + 1;
                codes.Add(item);
            }
            // Rank > 1 keeps B (2) and C (3); "-Rank" puts C first.
            Assert.Equal(new object[] { "C", "B" }, Values(codes.Select("Codes.Rank > 1", new[] { "-Rank" }), "Code"));
            Assert.Equal(3, codes.GetMaxValue("Rank", ""));
            ISmartDataset b = codes.Get("B");
            b["Code"].Value = "Z";
            codes.Update("B", b);
            codes.Delete("A");
            // Enumerating the collection itself shows the renamed row Z still ahead of C, with A
            // gone.
            Assert.Equal(new object[] { "Z", "C" }, Values(codes, "Code"));
        }

        [Fact]
        public void NamedQueryRunsWithItsArgumentsAndIsSavedAsRead()
        {
            IDbQueryManager queries = ServicesManager.Services.GetService<IDbQueryManager>();
            string query = queries.GetQuery("Q005_Country", "FR", "Q005_Positive");
            // The named conditions and the "FR" argument are joined with AND into one SQL
            // statement.
            Assert.Equal("SELECT COUNT(*) FROM [T005_Customers] WHERE [CUS_COUNTRY] = 'FR' AND [CUS_AMOUNT] > 0", query);
            // The FR customers have amounts 10 and 30, both above 0, so 2.
            Assert.Equal(2, Convert.ToInt32(Db.ExecuteScalar(query)));

            string saved = Path.Combine(Path.GetTempPath(), "005_DbQuerySaved");
            // The copy is not started; it is only filled by Register and written by
            // SaveDbQueryList.
            var copy = (IDbQueryManager)Create("Minetec.DataLinks.DbQueryManager", saved);
            foreach (IDbQueryDescription description in queries.dbQueryDescriptions)
                copy.Register(description);
            copy.SaveDbQueryList();
            var reread = (IDbQueryManager)Create("Minetec.DataLinks.DbQueryManager", saved);
            ((IRunableApplicationService)reread).Start(null);
            Assert.Equal(query, reread.GetQuery("Q005_Country", "FR", "Q005_Positive"));
        }

        [Fact]
        public void DataLinkFindsTheParentRowOfAKey()
        {
            IDataLink country = ServicesManager.Services.GetService<IDataLinkManager>().GetDataLink("L005Country");
            // Master rows are looked up by key and expose Key and Text fields.
            Assert.Equal("France", country.GetMasterRow("FR")["Text"].Value);
            Assert.Equal(new object[] { "DE" }, Values(country.GetMasterRows("Text", "Allemagne"), "Key"));
            // A key with no master row gives a row whose Key is empty, not null.
            Assert.Equal("", country.GetMasterRow("XX")["Key"].Value);
            // An unknown link name throws instead of returning null.
            Assert.Throws<DataLinkManagerException>(() => ServicesManager.Services.GetService<IDataLinkManager>().GetDataLink("Missing"));
        }
    }
}
