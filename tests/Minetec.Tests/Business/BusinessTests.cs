/*
 * Tests the business service over two table-backed collections. The static constructor first runs
 * the static setup of DataLinksTests, so the shared services exist. It then writes a collections
 * file for "Estimates" and "EstimatesLines" on the TBIZ_ tables and loads it into the shared
 * collection manager. The first two tests start from NewEstimate, which gives fresh tables and one
 * added estimate, then drive lines and estimates through the business objects. They check line
 * numbers, keys and amounts against the collections and the database. The third test only reads
 * presenters and line kinds from the shipped configuration.
 */
using System;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Xml.Linq;
using Minetec.Business;
using Minetec.Common.Services;
using Minetec.DataAccess;
using Minetec.SmartDataset;
using Minetec.SmartDatasetCollection;
using Minetec.Tests.DataLinks;
using Xunit;

namespace Minetec.Tests.Business
{
    /// <summary>
    /// The business objects of 005 over the collections "Estimates" and "EstimatesLines" (here on
    /// the tables TBIZ_*), and the business service's configuration as 001 ships it.
    /// It runs in the test collection of DataLinksTests (its default name), one test after the other,
    /// as both use the same services and the same connection.
    /// </summary>
    [Collection("Test collection for Minetec.Tests.DataLinks.DataLinksTests")]
    public class BusinessTests
    {
        static BusinessTests()
        {
            // The services of 005 as DataLinksTests registers them; the two collections are added to its manager.
            RuntimeHelpers.RunClassConstructor(typeof(DataLinksTests).TypeHandle);
            // The file goes to the temp folder under a fixed name and is rewritten on every run.
            // Load reads it at once, so the manager knows both collections before the first test
            // instance is built.
            string file = Path.Combine(Path.GetTempPath(), "BusinessTests_Collections.xml");
            new XElement("SmartDatasetCollections",
                TableCollection("Estimates", "EstimateId", "TBIZ_Estimates", "EstimateId", "Designation", "SubTotal", "Taxe", "Freight", "Total"),
                TableCollection("EstimatesLines", "Guid", "TBIZ_EstimatesLines", "Guid", "EstimateId", "Line", "ConfigurationData", "TechnicalData", "Quantity", "UnitPrice", "Price")).Save(file);
            ServicesManager.Services.GetService<ISmartDatasetCollectionManager>().Load(file);
        }

        /// <summary>
        /// Builds one SmartDatasetCollection element: an XSD named BIZ_ plus the name, whose
        /// Document/Data/name element holds one optional element per field, and a table provider on
        /// the System data access keyed by key. The provider maps each field to a column of the
        /// same name. For example ("Estimates", "EstimateId", "TBIZ_Estimates", ...) gives schema
        /// BIZ_Estimates over table TBIZ_Estimates.
        /// </summary>
        private static XElement TableCollection(string name, string key, string table, params string[] fields)
        {
            // The appinfo carries the schema name and the CSharp language as two SmartSchema
            // elements. Names are concatenated into the markup as they are, so they must already
            // be plain XML names.
            string xsd = "<xsd:schema xmlns:xsd=\"http://www.w3.org/2001/XMLSchema\"><xsd:annotation><xsd:appinfo><SmartSchema Name=\"BIZ_" + name + "\" /><SmartSchema Language=\"CSharp\" /></xsd:appinfo></xsd:annotation>"
                + "<xsd:element name=\"Document\"><xsd:complexType><xsd:sequence><xsd:element ref=\"Data\" minOccurs=\"1\" maxOccurs=\"1\" /></xsd:sequence></xsd:complexType></xsd:element>"
                + "<xsd:element name=\"Data\"><xsd:complexType><xsd:sequence><xsd:element ref=\"" + name + "\" minOccurs=\"1\" maxOccurs=\"1\" /></xsd:sequence></xsd:complexType></xsd:element>"
                + "<xsd:element name=\"" + name + "\"><xsd:complexType><xsd:sequence>"
                + string.Concat(fields.Select(f => "<xsd:element name=\"" + f + "\" type=\"xsd:" + XsdType(f) + "\" minOccurs=\"0\" />"))
                + "</xsd:sequence></xsd:complexType></xsd:element></xsd:schema>";
            return new XElement("SmartDatasetCollection", new XAttribute("Name", name),
                new XElement("SmartSchema", new XAttribute("SmartSchemaName", "BIZ_" + name), new XCData(xsd)),
                new XElement("SmartDatasetCollectionProvider", new XAttribute("ImplementationType", "Minetec.SmartDatasetCollection.SmartDatasetCollectionProviderTable"),
                    new XAttribute("DataKeyName", key), new XAttribute("DataAccessName", "System"), new XAttribute("TableName", table),
                    new XElement("TranslatedColumms", fields.Select(f => new XElement("TranslatedColumm", new XAttribute("Name", f), new XAttribute("FieldName", f))))));
        }

        /// <summary>
        /// Line and Quantity map to integer, the six amount fields to double, and anything else to
        /// string. These match the INT, DOUBLE and VARCHAR/LONGTEXT columns that NewEstimate
        /// creates.
        /// </summary>
        private static string XsdType(string field)
        {
            return field == "Line" || field == "Quantity" ? "integer" : new[] { "SubTotal", "Taxe", "Freight", "Total", "UnitPrice", "Price" }.Contains(field) ? "double" : "string";
        }

        /// <summary>
        /// Looked up on each use through the data access manager under the name System, the same
        /// name the provider descriptions give.
        /// </summary>
        private static IDataAccess Db { get { return ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess("System"); } }

        /// <summary>
        /// Loads the service type by name from the Minetec.DataLinks assembly, throwing if it
        /// cannot be found. The instance gets its configuration file and is started with a null
        /// argument before it is used as ISmartBusinessService. Each call gives a new, separately
        /// started instance.
        /// </summary>
        private static ISmartBusinessService CreateService(string configurationFileName)
        {
            var service = (IRunableApplicationService)Activator.CreateInstance(Type.GetType("Minetec.Business.SmartBusinessService, Minetec.DataLinks", true));
            service.ConfigurationFileName = configurationFileName;
            service.Start(null);
            return (ISmartBusinessService)service;
        }

        private static ISmartDatasetCollection Collection(string name)
        {
            return ServicesManager.Services.GetService<ISmartDatasetCollectionManager>().Get(name);
        }

        /// <summary>Fresh tables and a new estimate, as FormEstimateEdit adds it on a row that knows its key.</summary>
        private static ISmartBusinessService NewEstimate(string estimateId)
        {
            // Dropping and recreating both tables gives each test empty tables whatever ran
            // before. The columns match the fields TableCollection declared for each collection.
            foreach (string sql in new[] {
                "DROP TABLE IF EXISTS [TBIZ_Estimates], [TBIZ_EstimatesLines]",
                "CREATE TABLE [TBIZ_Estimates] ([EstimateId] VARCHAR(20) PRIMARY KEY, [Designation] VARCHAR(50), [SubTotal] DOUBLE, [Taxe] DOUBLE, [Freight] DOUBLE, [Total] DOUBLE)",
                "CREATE TABLE [TBIZ_EstimatesLines] ([Guid] VARCHAR(40) PRIMARY KEY, [EstimateId] VARCHAR(20), [Line] INT, [ConfigurationData] LONGTEXT, [TechnicalData] LONGTEXT, [Quantity] INT, [UnitPrice] DOUBLE, [Price] DOUBLE)" })
                Db.Execute(sql);
            // A configuration file name that does not exist is passed; the tests that use this
            // need only the business objects, not the shipped configuration.
            ISmartBusinessService business = CreateService("NoSuchFile");
            ISmartDataset estimate = Collection("Estimates").CreateNormalized();
            estimate["EstimateId"].Value = estimateId;
            // With true the dataset is handled as a new row, so Add inserts it. The tests pass
            // false for rows read back from the collection, which they then Update or Delete.
            business.CreateInstanceOfSmartEstimate(estimate, true).Add();
            return business;
        }

        [Fact]
        public void EstimateLinesAreNumberedAndFollowTheirEstimate()
        {
            ISmartBusinessService business = NewEstimate("B1");
            ISmartDatasetCollection estimates = Collection("Estimates"), lines = Collection("EstimatesLines");

            // As CommandsHelper.NewEstimateLine does, on rows that know their key.
            for (int i = 0; i < 2; i++)
            {
                // EstimateId is set before GetNewNumberLine is asked for a number; the two lines
                // come out numbered 1 and 2.
                ISmartEstimateLine line = business.CreateInstanceOfSmartEstimateLine(lines.CreateNormalized(), true);
                line.EstimateId = "B1";
                line.Line = line.GetNewNumberLine();
                line.ConfigurationData = "<Document />";
                line.Add();
            }
            // As CommandsHelper.DuplicateEstimateLines does: the stored row, made new.
            ISmartDataset first = lines.Select("EstimatesLines.Line = 1").Single();
            ISmartEstimateLine copy = business.CreateInstanceOfSmartEstimateLine(first, true);
            copy.Line = copy.GetNewNumberLine();
            copy.Add();
            Assert.Equal(new[] { 1, 2, 3 }, lines.Select("EstimatesLines.EstimateId = \"B1\"").Select(l => l["Line"].ToInteger).OrderBy(n => n));
            Assert.Equal(3, lines.Select("").Select(l => l["Guid"].ToString).Distinct().Count());

            // As CommandsHelper.RenameEstimate does.
            ISmartEstimate renamed = business.CreateInstanceOfSmartEstimate(estimates.Get("B1"), false);
            renamed.EstimateId = "B2";
            renamed.Update();
            Assert.False(estimates.Exists("B1"));
            Assert.Equal(3, lines.SelectCount("EstimatesLines.EstimateId = \"B2\""));

            // Deleting the estimate removes its lines as well: the count read directly with SQL is
            // 0.
            business.CreateInstanceOfSmartEstimate(estimates.Get("B2"), false).Delete();
            Assert.Empty(estimates);
            Assert.Equal(0, Convert.ToInt32(Db.ExecuteScalar("SELECT COUNT(*) FROM [TBIZ_EstimatesLines]")));
        }

        /// <summary>A line's Price is its bill of materials' net total; the estimate's SubTotal their sum, Total with Taxe and Freight.</summary>
        [Fact]
        public void EstimateAmountsFollowItsLines()
        {
            ISmartBusinessService business = NewEstimate("B3");
            ISmartDatasetCollection estimates = Collection("Estimates"), lines = Collection("EstimatesLines");
            // The current row is set to B3 so that the later check can show the current row, not
            // only the stored one, receives the new SubTotal.
            estimates.SmartDatasetCurrent = estimates.Get("B3");
            foreach (string net in new[] { "887.4", "100" })
            {
                ISmartEstimateLine line = business.CreateInstanceOfSmartEstimateLine(lines.CreateNormalized(), true);
                line.EstimateId = "B3";
                // Only TechnicalData is set. As the next assertions show, a net of 887.4 gives
                // Quantity 1, UnitPrice 887.4 and Price 887.4.
                line.TechnicalData = "<Document><Data><Liste_Nomenclature><LIGNES><Total_Prix_Net>" + net + "</Total_Prix_Net></LIGNES></Liste_Nomenclature></Data></Document>";
                line.Add();
            }
            ISmartDataset first = lines.Select("EstimatesLines.EstimateId = \"B3\"").Single(l => l["Price"].ToDouble == 887.4);
            Assert.Equal(new[] { 1.0, 887.4 }, new[] { first["Quantity"].ToDouble, first["UnitPrice"].ToDouble });
            // The current row (the one FormEstimateEdit shows) takes the amounts as the stored row does.
            Assert.Equal(987.4, estimates.SmartDatasetCurrent["SubTotal"].ToDouble, 6);

            ISmartDataset stored = estimates.Get("B3");
            stored["Taxe"].Value = 10.0;
            stored["Freight"].Value = 2.6;
            // SubTotal 987.4 + Taxe 10 + Freight 2.6 gives a Total of 1000 after Update.
            business.CreateInstanceOfSmartEstimate(stored, false).Update();
            Assert.Equal(1000.0, estimates.Get("B3")["Total"].ToDouble, 6);

            // Deleting the 887.4 line leaves a SubTotal of 100 and a Total of 100 + 10 + 2.6 =
            // 112.6. The Taxe and Freight stored before still count.
            business.CreateInstanceOfSmartEstimateLine(first, false).Delete();
            Assert.Equal(100.0, estimates.Get("B3")["SubTotal"].ToDouble, 6);
            Assert.Equal(112.6, estimates.Get("B3")["Total"].ToDouble, 6);
            business.CreateInstanceOfSmartEstimate(estimates.Get("B3"), false).Delete();
        }

        [Fact]
        public void ShippedConfigurationGivesThePresentersAndTheLineKinds()
        {
            // The path climbs five folders from the test binaries to reach the shipped
            // SmartBusiness.xml, so it depends on where the build puts its output.
            string file = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../001_BusinessProject/src/SmartBusiness.xml"));
            ISmartBusinessService business = CreateService(file);
            Assert.Equal("FormWorkSpace", business.MainPresenter);
            Assert.Equal("FormCustomerSearch", business.SmartCollectionPresenters["Customers"].SearchPresenter);
            Assert.Equal("FormEstimateEdit", business.SmartCollectionPresenters["Estimates"].EditPresenter);
            // Single requires exactly one detail for EstimatesLines. Its form, configuration and
            // technical data names are compared in that order.
            ISmartConfigurationDetail detail = business.SmartConfigurations["EstimatesLines"].SmartConfigurationDetails.Values.Single();
            Assert.Equal(new[] { "Echafaudage2", "Echafaudage.xsds", "NOMENCLATURE.xsds" },
                new[] { detail.FormName, detail.SmartDatasetConfigurationName, detail.SmartDatasetTechnicalDataName });
        }
    }
}
