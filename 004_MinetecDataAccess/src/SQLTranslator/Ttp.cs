using System.Collections.Generic;

namespace Minetec.DataAccess.SQLTranslator
{
    /// <summary>
    /// One token of a statement: its text and its kind (also the keyword table's entries).
    /// </summary>
    public class Ttp
    {
        private readonly string _text;
        private readonly TokenType _token;

        public Ttp(string text, TokenType token)
        {
            _text = text;
            _token = token;
        }

        public string getText() { return _text; }
        public TokenType getToken() { return _token; }
    }

    /// <summary>
    /// Snapshot of a TokenizedStream's cursor, taken by GetContext and restored by BackTo.
    /// </summary>
    internal class TokenizerContext
    {
        internal int ixExp;
        internal int ixStart;
        internal string strToken;
        internal TokenType tokType;
        internal char[] cExpr;
        internal int iLength;
        internal int ixtoken;
        internal IList<Ttp> tokens;
    }

    /// <summary>
    /// Parameters of one translation: DataAccessParameters by upper-cased name, as given;
    /// DataAccessParametersNew in the order in which a positional dialect ("?") binds them.
    /// </summary>
    public class TranslatorContext
    {
        private readonly Dictionary<string, IDataAccessParameter> _DataAccessParameters = new Dictionary<string, IDataAccessParameter>();
        private readonly List<IDataAccessParameter> _DataAccessParametersNew = new List<IDataAccessParameter>();

        public Dictionary<string, IDataAccessParameter> DataAccessParameters
        {
            get { return _DataAccessParameters; }
        }

        public List<IDataAccessParameter> DataAccessParametersNew
        {
            get { return _DataAccessParametersNew; }
        }
    }
}
