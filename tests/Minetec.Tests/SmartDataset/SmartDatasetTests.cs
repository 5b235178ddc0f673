/*
 * Checks the SmartDataset library on the order dataset in Data/Orders.xsds. It loads the file,
 * reads and sets fields by name and by path, adds children and checks the date a new line gets. It
 * also runs the schema's rules through SmartDataStepper2, compiles wrapper classes, and
 * round-trips data through files and strings. Some tests rename the schema in the text before
 * deserializing it, so that different rule classes apply; the hand-written SdTest_Wrapped classes
 * below serve one of them.
 */
using System;
using System.CodeDom.Compiler;
using System.IO;
using System.Linq;
using Minetec.SmartDataset;
using Xunit;

namespace Minetec.Tests.SmartDataset
{
    /// <summary>The dataset jobs of part 006, on Data/Orders.xsds (an order with two lines and rules).</summary>
    public class SmartDatasetTests
    {
        static string OrdersFile { get { return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "Orders.xsds"); } }

        static ISmartDataset LoadOrders() { return SmartDatasetXmlSerializer.Load(OrdersFile); }

        [Fact]
        public void SchemaAndDataLoadFromXsds()
        {
            ISmartDataset order = LoadOrders();
            Assert.Equal("SdTest_Orders", order.Schema.Name);
            Assert.Equal("Order", order.Schema.GetHeader().Name);
            Assert.Equal("Order", order.Name);
            Assert.Equal("CMD-001", order["Number"].Value);
            Assert.Equal(2, order["Qty"].Value);
            Assert.Equal(SDType.sdComplexType, order.ComplexType["Line"].sdType);
            Assert.Equal(2, order.Childs.Count);
        }

        [Fact]
        public void FieldsAreReadAndSetByNameAndByPath()
        {
            ISmartDataset order = LoadOrders();
            // A string with a decimal comma is stored in the field as the double 12.5.
            order["Price"].Value = "12,5";
            Assert.Equal(12.5, order.Fields["Price"].Value);
            // Child indexes start at 0, so Line[1] is the second line.
            Assert.Equal("Ecrou", order.FindData("Line[1][Label]").Value);
            // A path set through the header's indexer reaches the child; the integer 7 is stored
            // as the double 7.0.
            order["Line[0][Amount]"].Value = 7;
            Assert.Equal(7.0, order.Childs["Line[0]"]["Amount"].Value);
            Assert.Equal("Line[1]", order.Childs[1].Uri);
            Assert.Equal("Line[1][Label]", order.Childs[1]["Label"].Uri);
        }

        [Fact]
        public void ChildrenAreAddedAndCounted()
        {
            ISmartDataset order = LoadOrders();
            // Add appends a line named after its element, with the order as its parent.
            ISmartDataset line = order.Childs.Add("Line");
            line["Label"].Value = "Rondelle";
            Assert.Equal(3, order.Childs.Count);
            Assert.Equal(3, order.Childs.CountByName("Line"));
            Assert.Same(order, line.Parent);
            Assert.Equal("Rondelle", order.Find("Line[2]")["Label"].Value);
            // A field left unset on a new line holds the double 0.0.
            Assert.Equal(0.0, line["Amount"].Value);
        }

        [Fact]
        public void ANewRowsDateIsTheTimeItIsMade()
        {
            // Adds a dateTime field Made after Label in the schema text, so each new line gets a
            // date.
            string content = File.ReadAllText(OrdersFile).Replace("<xsd:element name=\"Label\" type=\"xsd:string\" minOccurs=\"0\" />",
                "<xsd:element name=\"Label\" type=\"xsd:string\" minOccurs=\"0\" /><xsd:element name=\"Made\" type=\"xsd:dateTime\" minOccurs=\"0\" />");
            ISmartDataset order = SmartDatasetXmlSerializer.DeserializeFromString(content);
            var first = (DateTime)order.Childs.Add("Line")["Made"].Value;
            System.Threading.Thread.Sleep(50);
            var second = (DateTime)order.Childs.Add("Line")["Made"].Value;
            // Lines made 50 ms apart must have dates at least 50 ms apart; the message shows both
            // in round-trip format.
            Assert.True(second >= first.AddMilliseconds(50), first.ToString("O") + " " + second.ToString("O"));
        }

        [Fact]
        public void SchemaRulesAreCompiledAndRunWhenTheirFieldChanges()
        {
            ISmartDataset order = LoadOrders();
            var stepper = new SmartDataStepper2(order);
            // Start must come before the change for the rules to run when Qty is set.
            stepper.Start();
            order["Qty"].Value = 4;
            Assert.Empty(stepper.SmartDataStepperErrors);
            // Total and Note are computed by the rules and data of Orders.xsds.
            Assert.Equal(42.0, order["Total"].Value);
            Assert.Equal("Qty=4", order["Note"].Value);
        }

        [Fact]
        public void WrapperClassRulesRunForTheirSchema()
        {
            // Renaming the schema to SdTest_Wrapped makes the Order class below supply the rule
            // for Total.
            string content = File.ReadAllText(OrdersFile).Replace("Name=\"SdTest_Orders\"", "Name=\"SdTest_Wrapped\"");
            ISmartDataset order = SmartDatasetXmlSerializer.DeserializeFromString(content);
            var stepper = new SmartDataStepper2(order);
            stepper.Start();
            order["Price"].Value = 5.0;
            Assert.Empty(stepper.SmartDataStepperErrors);
            // That rule gives Qty * Price + 1000: 2 * 5.0 + 1000 = 1010.
            Assert.Equal(2 * 5.0 + 1000, order["Total"].Value);
        }

        [Fact]
        public void WrapperClassesCompileUnderAnyNameOfCSharpAndIndexTheirSiblings()
        {
            // A schema name with no hand-written classes, so the generator's own classes are
            // compiled.
            ISmartDataset order = SmartDatasetXmlSerializer.DeserializeFromString(File.ReadAllText(OrdersFile).Replace("Name=\"SdTest_Orders\"", "Name=\"SdTest_Indexed\""));
            CompilerResults results = SmartSchemaCodeGenerator2Factory.CreateInstance("C#").Compile(order.Schema);
            Assert.False(results.Errors.HasErrors, string.Join("\n", results.Errors.Cast<CompilerError>().Select(e => e.ErrorText)));
            Type line = results.CompiledAssembly.GetType("SdTest_Indexed.Line");
            // The int indexer named Item on a Line built on the first line returns a sibling by
            // index: index 1 gives the second line.
            object second = line.GetProperty("Item", line, new[] { typeof(int) }).GetValue(Activator.CreateInstance(line, order.Childs[0]), new object[] { 1 });
            Assert.Equal("Ecrou", ((ISmartDataset)second)["Label"].Value);
        }

        [Fact]
        public void SavedXsdsLoadsAgainEqual()
        {
            ISmartDataset order = LoadOrders();
            order["Note"].Value = "à livrer";
            order.Childs.Add("Line")["Label"].Value = "Rondelle";
            // A unique temporary name; finally deletes the file even when an assertion fails.
            string file = Path.Combine(Path.GetTempPath(), "SdTest_Orders_" + Guid.NewGuid() + ".xsds");
            try
            {
                SmartDatasetXmlSerializer.Save(file, order);
                ISmartDataset loaded = SmartDatasetXmlSerializer.Load(file);
                Assert.True(order.Schema.Equals(loaded.Schema));
                // Equal schemas and equal serialized text, including the accented Note and the
                // added line.
                Assert.Equal(order.SerializeToString(), loaded.SerializeToString());
                Assert.Equal("à livrer", loaded["Note"].Value);
                Assert.Equal(3, loaded.Childs.Count);
            }
            finally { File.Delete(file); }
        }

        [Fact]
        public void DatasetSerializedToStringReadsBackEqual()
        {
            ISmartDataset order = LoadOrders();
            order["Qty"].Value = 9;
            string content = order.SerializeToString();
            ISmartDataset read = SmartDatasetXmlSerializer.DeserializeFromString(content);
            // Serializing what was read must give back the same string.
            Assert.Equal(content, read.SerializeToString());
            Assert.Equal(9, read["Qty"].Value);
            Assert.Equal(new[] { "Vis", "Ecrou" }, read.Childs.Select(line => (string)line["Label"].Value));
        }
    }
}

namespace SdTest_Wrapped
{
    /// <summary>Compiled wrapper classes of the schema SdTest_Wrapped (as the program's SCH_* classes).</summary>
    public sealed class Order : WrapSmartDataset
    {
        /// <summary>
        /// Wraps the dataset through WrapSmartDataset.
        /// </summary>
        public Order(ISmartDataset smartDataset) : base(smartDataset) { }
        /// <summary>
        /// The static factory that takes a dataset and returns a new wrapper.
        /// </summary>
        public static Order CreateInstance(ISmartDataset smartDataset) { return new Order(smartDataset); }
        /// <summary>
        /// The casts throw InvalidCastException if the field does not hold an int or a double.
        /// </summary>
        public int Qty { get { return (int)Fields["Qty"].Value; } }
        public double Price { get { return (double)Fields["Price"].Value; } }
        /// <summary>
        /// Computes Total from Qty and Price alone; root and value are not used.
        /// </summary>
        public double TotalDefinedRule(ISmartDataset root, double value) { return Qty * Price + 1000; }
    }

    /// <summary>
    /// The wrapper for the Line children, with only a constructor and a factory.
    /// </summary>
    public sealed class Line : WrapSmartDataset
    {
        public Line(ISmartDataset smartDataset) : base(smartDataset) { }
        public static Line CreateInstance(ISmartDataset smartDataset) { return new Line(smartDataset); }
    }
}
