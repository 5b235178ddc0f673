/*
 * Defines the dialects, one SQLGenerator subclass each, each with a single shared instance
 * returned by instance(). A dialect sets its differences in its constructor by overwriting entries
 * in the inherited Templates. Tokens left alone keep the base text. The shared instance also holds
 * one output buffer, which every call made through it uses.
 */
namespace Minetec.DataAccess.SQLTranslator.MSSQL
{
    /// <summary>
    /// SQL Server's dialect: the base generator's. MariaDB in sql_mode MSSQL takes it too.
    /// </summary>
    internal class MSSQLGenerator : SQLGenerator
    {
        private static readonly MSSQLGenerator _Instance = new MSSQLGenerator();
        public static SQLGenerator instance() { return _Instance; }
    }
}

namespace Minetec.DataAccess.SQLTranslator.MSAccess
{
    /// <summary>
    /// Access (Jet/ACE over OLE DB): [names], positional parameters, VBA functions.
    /// </summary>
    internal class MSAccessGenerator : SQLGenerator
    {
        private static readonly MSAccessGenerator _Instance = new MSAccessGenerator();
        public static SQLGenerator instance() { return _Instance; }

        private MSAccessGenerator()
        {
            // Replacing entries keeps the dictionary's token set. Templates not replaced here,
            // such as Year, Len and Left, keep the base text.
            Templates[TokenType.Iif] = "IIF({0}, {1}, {2})";
            Templates[TokenType.Now] = "NOW()";
            Templates[TokenType.Week] = "DATEPART('ww', {0})";
            Templates[TokenType.Hour] = "HOUR({0})";
            Templates[TokenType.Trim] = "TRIM({0})";
            // The first argument appears twice in this template: ISNULL(a) with b gives
            // IIF(ISNULL(a), b, a).
            Templates[TokenType.IsnullFunction] = "IIF(ISNULL({0}), {1}, {0})";
            Templates[TokenType.Substring] = "MID({0})";
            // Access joins strings with &.
            Templates[TokenType.Concat] = "{0} & {1}";
        }

        /// <summary>
        /// Parameters become "?" and are listed in mark order for positional binding.
        /// </summary>
        protected override string Param(string name, TranslatorContext ctx) { return PositionalParam(name, ctx); }
    }
}

namespace Minetec.DataAccess.SQLTranslator.ORACLE
{
    /// <summary>
    /// Oracle: "quoted" names, :parameters, Oracle's functions.
    /// </summary>
    internal class ORACLEGenerator : SQLGenerator
    {
        private static readonly ORACLEGenerator _Instance = new ORACLEGenerator();
        public static SQLGenerator instance() { return _Instance; }

        private ORACLEGenerator()
        {
            Templates[TokenType.Now] = "SYSDATE";
            Templates[TokenType.Pgiguid] = "SYS_GUID()";
            Templates[TokenType.Year] = "EXTRACT(YEAR FROM {0})";
            Templates[TokenType.Month] = "EXTRACT(MONTH FROM {0})";
            Templates[TokenType.Day] = "EXTRACT(DAY FROM {0})";
            Templates[TokenType.Week] = "TO_NUMBER(TO_CHAR({0}, 'IW'))";
            Templates[TokenType.Hour] = "TO_NUMBER(TO_CHAR({0}, 'HH24'))";
            Templates[TokenType.Str] = "TO_CHAR({0})";
            Templates[TokenType.Len] = "LENGTH({0})";
            Templates[TokenType.Trim] = "TRIM({0})";
            Templates[TokenType.Left] = "SUBSTR({0}, 1, {1})";
            // A negative start counts from the end, so this returns the last {1} characters.
            Templates[TokenType.Right] = "SUBSTR({0}, -{1})";
            Templates[TokenType.IsnullFunction] = "NVL({0}, {1})";
            Templates[TokenType.Substring] = "SUBSTR({0})";
            Templates[TokenType.Concat] = "{0} || {1}";
        }

        /// <summary>
        /// Names are wrapped in double quotes, for example "my col".
        /// </summary>
        public override string BracketOpen { get { return "\""; } }
        public override string BracketClose { get { return "\""; } }
        /// <summary>
        /// For example, id is written as :id.
        /// </summary>
        protected override string Param(string name, TranslatorContext ctx) { return ":" + name; }
    }
}

namespace Minetec.DataAccess.SQLTranslator.HARMONY
{
    /// <summary>
    /// Divalto Harmony through its ODBC driver: plain names, positional parameters, ODBC's
    /// scalar functions.
    /// </summary>
    internal class HARMONYGenerator : SQLGenerator
    {
        private static readonly HARMONYGenerator _Instance = new HARMONYGenerator();
        public static SQLGenerator instance() { return _Instance; }

        private HARMONYGenerator()
        {
            // Doubled braces are string.Format escapes. With x, YEAR becomes {fn YEAR(x)}, an ODBC
            // escape sequence.
            Templates[TokenType.Now] = "{{fn NOW()}}";
            Templates[TokenType.Year] = "{{fn YEAR({0})}}";
            Templates[TokenType.Month] = "{{fn MONTH({0})}}";
            Templates[TokenType.Day] = "{{fn DAYOFMONTH({0})}}";
            Templates[TokenType.Week] = "{{fn WEEK({0})}}";
            Templates[TokenType.Hour] = "{{fn HOUR({0})}}";
            Templates[TokenType.Len] = "{{fn LENGTH({0})}}";
            // The nested escape trims both ends: x becomes {fn LTRIM({fn RTRIM(x)})}.
            Templates[TokenType.Trim] = "{{fn LTRIM({{fn RTRIM({0})}})}}";
            Templates[TokenType.Left] = "{{fn LEFT({0}, {1})}}";
            Templates[TokenType.Right] = "{{fn RIGHT({0}, {1})}}";
            Templates[TokenType.IsnullFunction] = "{{fn IFNULL({0}, {1})}}";
            Templates[TokenType.Substring] = "{{fn SUBSTRING({0})}}";
            Templates[TokenType.Concat] = "{{fn CONCAT({0}, {1})}}";
        }

        /// <summary>
        /// Empty brackets leave every name bare, including names SimpleTranslate would otherwise
        /// bracket.
        /// </summary>
        public override string BracketOpen { get { return ""; } }
        public override string BracketClose { get { return ""; } }
        /// <summary>
        /// This is the positional list that HarmonyDataAccess gives back to its caller.
        /// </summary>
        protected override string Param(string name, TranslatorContext ctx) { return PositionalParam(name, ctx); }
    }
}
