/*
 * Checks ParamsStartUp.ParseCommandLine on switch lists built the way the process receives them.
 * ParamsStartUp keeps its results in public static fields, so Parse resets every field before each
 * parse. It then prefixes an executable path, sets both CommandLineArgs and CommandLine, and
 * returns the parser's result.
 */
using System;
using System.Linq;
using System.Reflection;
using Minetec.Common;
using Xunit;

namespace Minetec.Tests
{
    /// <summary>The command line as Program.Main reads it: each switch and its value in one argument.</summary>
    public class ParamsStartUpTests
    {
        static bool Parse(params string[] switches)
        {
            // Const fields are skipped because they cannot be set; strings reset to "", value
            // types to their default and the rest to null, so no earlier parse leaks into the
            // next.
            foreach (FieldInfo field in typeof(ParamsStartUp).GetFields(BindingFlags.Public | BindingFlags.Static).Where(f => !f.IsLiteral))
                field.SetValue(null, field.FieldType == typeof(string) ? "" : field.FieldType.IsValueType ? Activator.CreateInstance(field.FieldType) : null);
            // The first argument is the executable path, as in the real argument list.
            ParamsStartUp.CommandLineArgs = new[] { "/opt/app/BusinessProject.exe" }.Concat(switches).ToArray();
            ParamsStartUp.CommandLine = string.Join(" ", ParamsStartUp.CommandLineArgs);
            return ParamsStartUp.ParseCommandLine();
        }

        [Fact]
        public void FormSwitchesSelectTheDocumentLineAndMode()
        {
            Assert.True(Parse("/F Echafaudage2", "/D 2024-001", "/L 3", "/M M", "/U admin", "/LOGIN", "/AUTOVALIDATION"));
            Assert.Equal("Echafaudage2", ParamsStartUp.FormName);
            Assert.True(ParamsStartUp.IsEstimateEdit);
            Assert.Equal("2024-001", ParamsStartUp.EstimateId);
            Assert.Equal(3, ParamsStartUp.LineNumber);
            // "/M M" selects ModificationMode.
            Assert.Equal(ParamsStartUp.ModificationMode, ParamsStartUp.OperationMode);
            Assert.Equal("admin", ParamsStartUp.UserName);
            Assert.True(ParamsStartUp.Login && ParamsStartUp.AutoValidation);
            // Without /C no order is set and OrderId stays "".
            Assert.Equal("", ParamsStartUp.OrderId);

            Assert.True(Parse("/F Echafaudage2", "/C 55", "/M A"));
            Assert.True(ParamsStartUp.IsOrderEdit);
            Assert.Equal("55", ParamsStartUp.OrderId);

            // A line number that is not an integer makes the parse fail.
            Assert.False(Parse("/L trois"));
        }

        [Fact]
        public void ErpCallReadsNatureSoucheNumber()
        {
            // In ERP mode /C carries three parts separated by ';'; the last part (1001) becomes
            // the estimate id.
            Assert.True(Parse("/ERP PGI", "/C DE;GDC;1001", "/CC CC;GCC;2002", "/L 2", "/LC 5", "/M D"));
            Assert.Equal("1001", ParamsStartUp.EstimateId);
            Assert.True(ParamsStartUp.IsEstimateEdit);
            // /CC is read the same way, giving the target id 2002.
            Assert.Equal("2002", ParamsStartUp.OrderTargetId);
            Assert.Equal("DE;GDC;1001", ParamsStartUp.LineErpC);
            // The first part of /C is its nature, DE.
            Assert.Equal("DE", ParamsStartUp.NaturePieceC);
            // Program.Main opens the duplicate's target by this nature.
            Assert.Equal("CC", ParamsStartUp.NaturePiece);
            // /LC gives the line on the target piece.
            Assert.Equal(5, ParamsStartUp.LineTargetNumber);

            // A temporary piece is named by its whole ERP reference.
            Assert.True(Parse("/ERP PGI", "/C TMP;GCC;7"));
            Assert.Equal("TMP;GCC;7", ParamsStartUp.OrderId);

            // Assert.Throws requires exactly System.Exception, not a derived type, for an ERP call
            // in mode R.
            Assert.Throws<Exception>(() => Parse("/ERP PGI", "/M R"));
        }
    }
}
