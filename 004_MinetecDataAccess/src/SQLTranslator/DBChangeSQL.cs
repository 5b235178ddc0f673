/*
 * Turns SQL text into the dialect of one database by pairing a Parser with an SQLGenerator picked
 * by the constructor. ChangeSQL is the main path: it loads caller parameters into a shared
 * TranslatorContext and tokenizes the text. DELETE, INSERT, SELECT and UPDATE statements are
 * parsed into a tree that the generator translates. Any other statement goes through
 * token-by-token translation instead. The parser, generator and context are kept across calls, so
 * the parameters and the last parsed tree from one call stay in place for the next.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Minetec.DataAccess.SQLTranslator.MSSQL;
using Minetec.Services.DB.Abs;

namespace Minetec.DataAccess.SQLTranslator
{
    [Guid("FCB8DC20-DD65-4BDA-B3EC-37ECD5AA71C5")]
    [ComDefaultInterface(typeof(IDBChangeSQL))]
    [ComVisible(false)]
    public class DBChangeSQL : IDBChangeSQL
    {
        /// <summary>
        /// syntax analyzer
        /// </summary>
        private Parser parser = new Parser();

        /// <summary>
        /// translator
        /// </summary>
        private SQLGenerator _translator = null;

        /// <summary>
        /// Tree from the most recent ChangeSQL call, kept for DumpLastParsedTree; it is null when
        /// that call did not parse a DML statement.
        /// </summary>
        private ParseTreeNode _LastParsedTree = null;

        /// <summary>
        /// Every translation goes through here, so a null generator falls back to the MSSQL one
        /// instead of failing.
        /// </summary>
        private SQLGenerator getTranslator()
        {
            // Get a default translator if none hase been parametrized
            if (_translator == null) _translator = MSSQLGenerator.instance();
            return _translator;
        }

        /// <summary>
        /// Set by SetDebug; when true, ChangeSQL dumps each parsed tree.
        /// </summary>
        private bool _bDebug = false;

        /// <summary>
        /// Contexte de traduction
        /// </summary>
        private TranslatorContext _MyChangeSQLContext = new TranslatorContext();
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public DBChangeSQL()
        {
            _MyChangeSQLContext = new TranslatorContext();
            _translator = MSSQLGenerator.instance();
        }

        /// <summary>
        /// Constructeur avec le type de base de données
        /// </summary>
        public DBChangeSQL(IDataBaseType databaseType)
        {
            _MyChangeSQLContext = new TranslatorContext();
            // For DB2 and MariaDB no generator is assigned here, so getTranslator later falls back
            // to the MSSQL generator. A value matching no case does the same.
            switch (databaseType)
            {
                case IDataBaseType.DataBaseType_NONE:
                    throw new Exception("Base inconnue !");
                case IDataBaseType.DataBaseType_MSSQL:
                    _translator = MSSQLGenerator.instance();
                    break;
                case IDataBaseType.DataBaseType_MSACCESS:
                    _translator = MSAccess.MSAccessGenerator.instance();
                    break;
                case IDataBaseType.DataBaseType_DB2:
                    break;
                case IDataBaseType.DataBaseType_ORACLE:
                    _translator = ORACLE.ORACLEGenerator.instance();
                    break;
                case IDataBaseType.DataBaseType_MSSQL_2005:
                    _translator = MSSQLGenerator.instance();
                    break;
                case IDataBaseType.DataBaseType_MSSQL_2008:
                    _translator = MSSQLGenerator.instance();
                    break;
                case IDataBaseType.DataBaseType_MARIADB:
                    break;
                case IDataBaseType.DataBaseType_HARMONY:
                    _translator = HARMONY.HARMONYGenerator.instance();
                    break;
            }
        }

        #region IDBChangeSQL Members
        /// <summary>
        /// Erreurs eventuelles
        /// </summary>
        /// <returns></returns>
        public string GetErrorMessage()
        {
            // Passes on the parser's message, so it describes the most recent parse.
            return parser.GetErrorMessage();
        }

        /// <summary>
        /// Set output generator
        /// </summary>
        /// <param name="t"></param>
        private void SetTranslator(SQLGenerator t)
        {
            _translator = t;
        }

        /// <summary>
        /// Set Debug mode
        /// </summary>
        /// <param name="b"></param>
        public void SetDebug(bool b)
        {
            _bDebug = b;
            // Parser and TokenizedStream are called through their type names, so this flag is
            // static and reaches every instance, not just this one.
            Parser.SetDebug(_bDebug);
            TokenizedStream.SetDebug(_bDebug);
        }

        public string Translate(ParseTreeNode parseTreeNode)
        {
            return getTranslator().Translate(parseTreeNode, _MyChangeSQLContext);
        }

        public string ConditionalTranslate(ParseTreeNode parseTreeNode)
        {
            // Reset is called first so earlier output left in the generator does not end up in the
            // condition text that GetOutput returns.
            getTranslator().Reset();
            getTranslator().OutputCondition(parseTreeNode, _MyChangeSQLContext);
            return getTranslator().GetOutput();
        }

        public string ChangeSQL(string expstr)
        {
            return ChangeSQL(expstr, null);
        }

        public string ChangeSQL(string expstr, IEnumerable<IDataAccessParameter> parameters)
        {
            // This marker is the result whenever translation fails, throws or loses a WHERE
            // clause; callers get it instead of an exception.
            string translatedStatement = "oooo";
            try
            {
                //set parameters for translation
                if (parameters != null)
                {
                    // The parameter tables are rebuilt only when a list is passed. Passing null
                    // keeps the parameters from the previous call in the context. Names are stored
                    // in upper case, so lookups by name ignore case.
                    _MyChangeSQLContext.DataAccessParameters.Clear();
                    _MyChangeSQLContext.DataAccessParametersNew.Clear();
                    foreach (IDataAccessParameter dataAccessParameter in parameters)
                    {
                        _MyChangeSQLContext.DataAccessParameters.Add(dataAccessParameter.Name.ToUpper(), dataAccessParameter);
                    }
                }


                // A statement starting with "@@" skips translation. For example, "@@SELECT 1"
                // returns "SELECT 1" unchanged. A bare "@@" has length 2, so it goes to the parser
                // instead.
                if (expstr.Length > 2 && expstr.StartsWith("@@"))
                {
                    translatedStatement = expstr.Substring(2);
                }
                else
                {
                    ParseTreeNode parseTreeNode = null;
                    // get translator
                    SQLGenerator translator = getTranslator();
                    parser.init(expstr);
                    // Only the first token decides whether the full grammar parser is used.
                    switch (parser.FirstToken())
                    {
                        case TokenType.Delete:
                        case TokenType.Insert:
                        case TokenType.Select:
                        case TokenType.Update:
                            parseTreeNode = parser.ParseDML();
                            if (parseTreeNode != null)
                            {
                                translatedStatement = getTranslator().Translate(parseTreeNode, _MyChangeSQLContext);
                            }
                            else
                            {
                                translatedStatement = "oooo";
                            }
                            break;
                        default:
                            // Non-DML statements are never parsed into a tree, so parseTreeNode
                            // stays null and nothing is dumped for them.
                            translatedStatement = getTranslator().SimpleTranslate(parser.GetTokens(), _MyChangeSQLContext);
                            break;
                    }
                    // Assigned on every non-"@@" call, so a simple translation clears the
                    // previously stored tree.
                    _LastParsedTree = parseTreeNode;
                    if (_bDebug)
                    {
                        if (parseTreeNode != null)
                            parseTreeNode.Dump(0);
                    }
                }//end of if "@@"
            }
            catch (Exception)
            {
                // Any parse or generation exception is swallowed here and turned into the failure
                // marker.
                translatedStatement = "oooo";
            }
            finally
            {
                // This check runs after every path, including the "@@" pass-through. For example,
                // "SELECT a FROM t WHERE a=1" translated to text without "WHERE " becomes the
                // failure marker. A WHERE at position 0 is not counted.
                if (expstr.IndexOf("WHERE ", StringComparison.CurrentCultureIgnoreCase) > 0)
                {
                    if (translatedStatement.IndexOf("WHERE ", StringComparison.CurrentCultureIgnoreCase) < 0)
                    {
                        translatedStatement = "oooo";
                    }
                }

            }
            return translatedStatement;
        }

        public void DumpLastParsedTree()
        {
            if (_LastParsedTree != null)
                _LastParsedTree.Dump(0);
        }

        /// <summary>
        /// Expose TranslatorContext to show/manage parameters changes
        /// </summary>
        public TranslatorContext TranslatorContext
        {
            // Returns the live context rather than a copy, so changes made through it affect later
            // translations.
            get { return _MyChangeSQLContext; }
        }
        #endregion IDBChangeSQL Members
    }
}
