/*
 * Contract for one step that maps a parse tree node, given a TranslatorContext.
 */
namespace Minetec.DataAccess.SQLTranslator
{
    internal interface ITranslatorStrategy
    {
        ParseTreeNode Translate(ParseTreeNode p, TranslatorContext ctx);
    }

}
