using System;

namespace Minetec.DataAccess.SQLTranslator
{
    /// <summary>
    /// Dialect output sink for the generator. Output text accumulates until Reset, so Reset is
    /// needed between separate translations.
    /// </summary>
    internal interface IBasicSQLGeneratorOutputSupport
    {
        // Reset the output buffer
        void Reset();
        // Output a string, and return it for convenience
        String Output(string s);
        // Output a char, and return the string for convenience
        String Output(char c);
        // Different output varient depending on the way fields are formated
        String OutputExpr(ParseTreeNode n, TranslatorContext ctx);
        /// <summary>
        /// Function calls and expression lists each get their own formatting entry point, so a
        /// dialect can change them independently.
        /// </summary>
        String OutputFunc1(ParseTreeNode n, TranslatorContext ctx);
        String OutputFunc2(ParseTreeNode n, TranslatorContext ctx);
        String OutputFuncn(ParseTreeNode n, TranslatorContext ctx);
        String OutputExprList(ParseTreeNode n, TranslatorContext ctx);

        // Format string around table names
        String BracketOpen { get; }
        String BracketClose { get; }
    }

}
