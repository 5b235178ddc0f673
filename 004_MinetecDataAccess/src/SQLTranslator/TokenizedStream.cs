/*
 * Turns an SQL text into a list of typed tokens, then hands them to a parser through a movable
 * cursor. init copies the text into a character buffer, and split calls ReadToken repeatedly,
 * appending each text/type pair until ReadToken reports None; that None entry is stored too, as
 * the last element. The parser walks the list with GetToken, GetTokenText and UngetToken, saves
 * and restores its position with GetContext and BackTo, and can drop empty WHERE or parenthesised
 * conditions in place with vireAndAndAndCo. A static keyword table is loaded once into two
 * dictionaries: one maps upper-cased words to token types, the other maps token types back to
 * their text.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Threading;

namespace Minetec.DataAccess.SQLTranslator
{
    public class TokenizedStream
    {
        /// <summary>
        /// Scan position in _cExpr used by ReadToken; each branch advances it past the characters
        /// it consumed.
        /// </summary>
        int _ixExp;
        /// <summary>
        /// Start index of the token being scanned; quoted, braced, bracketed, parameter and
        /// identifier texts are cut from the buffer starting here.
        /// </summary>
        int _ixStart;
        string _strToken;
        /// <summary>
        /// Character copy of the text being tokenised; it is empty, never null, after init(null).
        /// </summary>
        char[] _cExpr;
        /// <summary>
        /// Buffer length, carried through GetContext and BackTo; ReadToken reads _cExpr.Length
        /// directly.
        /// </summary>
        int _iLength;
        TokenType _tokType;
        /// <summary>
        /// Cursor into tokens: the index of the next token GetToken returns, so ixtoken - 1 is the
        /// last token returned.
        /// </summary>
        int ixtoken;
        /// <summary>
        /// Token list filled by split and consumed through the cursor; vireAndAndAndCo also edits
        /// it in place.
        /// </summary>
        IList<Ttp> tokens = new List<Ttp>(256);

        /// <summary>
        /// Upper-cased keyword text to entry; used by GetKP when an identifier is scanned.
        /// </summary>
        static Dictionary<string, Ttp> _hKeywords;
        /// <summary>
        /// Token type to entry; used by GetStrToken to turn a type back into text.
        /// </summary>
        static Dictionary<TokenType, Ttp> _hTokens;

        /// <summary>
        /// Text/type pairs ended by a null sentinel, which stops the static constructor's loop.
        /// Entries whose text holds spaces or marker characters cannot come out of the identifier
        /// scan, which stops at the first character that is not a letter, digit, '_' or '$'. Those
        /// entries only serve GetStrToken when it names a type.
        /// </summary>
        static readonly Ttp[] _Keywords =
      {
        new Ttp("ABS", TokenType.Abs),
        new Ttp("ALL", TokenType.All),
        new Ttp("AND", TokenType.And),
        new Ttp("AS", TokenType.As),
        new Ttp("ASC", TokenType.Asc),
        new Ttp("AVG", TokenType.Avg),
        new Ttp("BETWEEN", TokenType.Between),
        new Ttp("NOT BETWEEN", TokenType.NotBetween),
        new Ttp("BY", TokenType.By),
        new Ttp("CASE", TokenType.Case),
        new Ttp("CAST", TokenType.Cast),
        new Ttp("CHR", TokenType.Chr),
        new Ttp("COUNT", TokenType.Count),
        new Ttp("DATE", TokenType.Date),
        new Ttp("DAY", TokenType.Day),
        new Ttp("DECIMAL", TokenType.Decimal),
        new Ttp("DELETE", TokenType.Delete),
        new Ttp ("DESC", TokenType.Desc),
        new Ttp("##",      TokenType.Dd),
        new Ttp("##DP##",  TokenType.Dddp),
        new Ttp("##TOP ",  TokenType.Ddtop),
        new Ttp("##UNION##",TokenType.Ddunion),
        new Ttp ("DISTINCT", TokenType.Distinct),
        new Ttp ("ELSE", TokenType.Else),
        new Ttp ("END", TokenType.End),
        new Ttp ("ESCAPE", TokenType.Escape),
        new Ttp ("EXISTS", TokenType.Exists),
        new Ttp ("FROM", TokenType.From),
        new Ttp ("FULL", TokenType.Full),
        new Ttp ("GROUP", TokenType.Group),
        new Ttp ("HAVING", TokenType.Having),
        new Ttp ("HOUR", TokenType.Hour),
        new Ttp("IIF", TokenType.Iif),
        new Ttp ("IN", TokenType.In),
        new Ttp ("INNER", TokenType.Inner),
        new Ttp ("INSERT", TokenType.Insert),
        new Ttp ("INTEGER", TokenType.Integer),
        new Ttp ("INTO", TokenType.Into),
        new Ttp ("IS", TokenType.Is),
        new Ttp ("IS NOT", TokenType.Isnot),
        new Ttp ("IS NOT NULL", TokenType.IsnotnullKeyword),
        new Ttp ("IS NULL", TokenType.IsnullKeyword),
        new Ttp ("IsnullFunction", TokenType.IsnullFunction),
        new Ttp ("JOIN", TokenType.Join),
        new Ttp ("LEFT", TokenType.Left),
        new Ttp ("LEN", TokenType.Len),
        new Ttp ("LIKE", TokenType.Like),
        new Ttp ("NOT LIKE", TokenType.NotLike),
        new Ttp("MAX", TokenType.Max),
        new Ttp ("MONTH", TokenType.Month),
        new Ttp ("MIN", TokenType.Min),
        new Ttp (" * ", TokenType.Mul),
        new Ttp ("NOT", TokenType.Not),
        new Ttp ("NOT IN", TokenType.NotIn),
        new Ttp ("NOW", TokenType.Now),
        new Ttp ("NULL", TokenType.Null),
        new Ttp ("NUMERIC", TokenType.Numeric),
        new Ttp ("ON", TokenType.On),
        new Ttp ("OR", TokenType.Or),
        new Ttp ("ORDER", TokenType.Order),
        new Ttp ("OUTER", TokenType.Outer),
        new Ttp("PGIGUID",TokenType.Pgiguid),
        new Ttp ("RIGHT", TokenType.Right),
        new Ttp ("SELECT", TokenType.Select),
        new Ttp ("SET", TokenType.Set),
        new Ttp ("SIGN", TokenType.Sign),
        new Ttp ("STR", TokenType.Str),
        new Ttp ("SUBSTRING", TokenType.Substring),
        new Ttp ("SUM", TokenType.Sum),
        new Ttp ("THEN", TokenType.Then),
        new Ttp ("TRIM", TokenType.Trim),
        new Ttp ("TRUNC", TokenType.Trunc),
        new Ttp ("UPDATE", TokenType.Update),
        new Ttp ("UNION", TokenType.Union),
        new Ttp ("UNION ALL", TokenType.UnionAll),
        new Ttp ("UNIQUE", TokenType.Unique),
        new Ttp ("VALUES", TokenType.Values),
        new Ttp ("WDAY", TokenType.WDay),
        new Ttp ("WEEK", TokenType.Week),
        new Ttp ("WHEN", TokenType.When),
        new Ttp ("WHERE", TokenType.Where),
        new Ttp ("YDAY", TokenType.YDay),
        new Ttp ("YEAR", TokenType.Year),

        new Ttp (",", TokenType.Comma),
        new Ttp ("||", TokenType.Concat),
        new Ttp (")", TokenType.Cpar),
        new Ttp ("Dot", TokenType.Dot),
        new Ttp ("-", TokenType.Minus),
        new Ttp ("(", TokenType.Opar),
        new Ttp ("*", TokenType.Star),

        new Ttp ("<", TokenType.Lt),
        new Ttp ("<=", TokenType.Le),
        new Ttp (">", TokenType.Gt),
        new Ttp (">=", TokenType.Ge),
        new Ttp ("<>", TokenType.Ne),
        new Ttp ("=", TokenType.Eq),

        new Ttp ("/", TokenType.Div),
        new Ttp ("+", TokenType.Plus),
        new Ttp ("%", TokenType.Mod),
        new Ttp ("^", TokenType.Pow),

        new Ttp("CHAR", TokenType.Char),
        new Ttp("NCHAR", TokenType.Nchar),
        new Ttp("VARCHAR", TokenType.Varchar),
        new Ttp("NVARCHAR", TokenType.Nvarchar),

        /* Virtual tokens */
        new Ttp ("**IdentList**", TokenType.IdentList),
        new Ttp ("**ExprList**", TokenType.ExprList),
        new Ttp ("**SelectList**", TokenType.SelectList),
        new Ttp ("**Ident**", TokenType.Ident),
        new Ttp ("**TableIdent**", TokenType.TableIdent),
        new Ttp ("**FunctionCall**", TokenType.FunctionCall),
        new Ttp ("**String", TokenType.String),
        new Ttp ("**Number", TokenType.Number),
        new Ttp ("**None**", TokenType.None),
        new Ttp("XX_PREDEFINI", TokenType.XXPredefini),
        new Ttp("AND_XX_PREDEFINI", TokenType.AndXXPredefini),
        null
  };

        /// <summary>
        /// Shared by every instance and switched with SetDebug; when true, token reads are written
        /// through Parser.Debug.
        /// </summary>
        static bool bDebug = false;
        #region Public Methods
        /// <summary>
        /// With no text, the token list stays empty and has no None entry, so GetToken returns None
        /// at once.
        /// </summary>
        public TokenizedStream()
        {
            init(null);
        }

        /// <summary>
        /// Tokenises s immediately, so the list is ready for GetToken.
        /// </summary>
        internal TokenizedStream(string s)
        {
            init(s);
        }

        /// <summary>
        /// Static field initialisers run before this body, so _Keywords is already filled.
        /// Dictionary.Add throws on a duplicate key, so each text and each token type may appear
        /// only once in _Keywords.
        /// </summary>
        static TokenizedStream()
        {
            _hKeywords = new Dictionary<string, Ttp>(131);
            _hTokens = new Dictionary<TokenType, Ttp>(131);
            int ix = 0;
            while (_Keywords[ix] != null)
            {
                _hKeywords.Add(_Keywords[ix].getText(), _Keywords[ix]);
                _hTokens.Add(_Keywords[ix].getToken(), _Keywords[ix]);
                ix++;
            }
        }
        #endregion Public Methods
        #region Tokenizer methods
        public void init(string s)
        {
            // A null string becomes an empty buffer so that the length checks in ReadToken still
            // hold.
            _cExpr = s != null ? s.ToCharArray() : new char[0];
            _iLength = _cExpr.Length;
            _ixExp = _ixStart = 0;
            // Only a real string is split; the cursor goes back to the start either way.
            if (s != null)
                split();
            ixtoken = 0;
        }


        /// <summary>
        /// Rescans the buffer from index 0. The loop ends only after the None result has been
        /// appended, so a split list always ends with an entry of type None and empty text.
        /// vireAndAndAndCo depends on that entry when it reads tokens[ix + 1].
        /// </summary>
        void split()
        {
            tokens.Clear();
            _ixExp = 0;
            TokenType tokType;
            do
            {
                tokType = ReadToken(out tokType, out string strToken);

                tokens.Add(new Ttp(strToken, tokType));
            }
            while (tokType != TokenType.None);
            ixtoken = 0;
        }

        /// <summary>
        /// Peeks at the first token without moving the cursor; returns None for an empty list.
        /// </summary>
        internal TokenType FirstToken()
        {
            if (tokens.Count == 0)
                return TokenType.None;
            return tokens[0].getToken();
        }
        /// <summary>
        /// Edits the list in place. After each removal, max shrinks and ix is decremented, so the
        /// for loop's ix++ lands on whatever element now sits at ix and that element is examined
        /// next.
        /// </summary>
        public void vireAndAndAndCo()
        {
            int ix = 0;
            int max = tokens.Count;
            TokenType token;
            // le but est de virer les , (condition vide)  
            // where and =>  where       
            // where or =>  where
            // where or or => where or => where
            // where and and  => where and => where 
            // where and order by => order by 
            // ( and => ( 
            // ( or => ( 

            // let's do it !  
            for (ix = 0; ix < max; ix++)
            {
                Ttp t = tokens[ix];
                token = t.getToken();
                // where
                if (token == TokenType.Where)
                {
                    // WHERE followed by AND or OR: the connector is dropped and WHERE is examined
                    // again, so "WHERE AND AND x" becomes "WHERE x".
                    if (ix < max + 1 && ((token = tokens[ix + 1].getToken()) == TokenType.And || token == TokenType.Or))
                    {
                        // supprimer 2e mot
                        tokens.RemoveAt(ix + 1); max--;
                        ix--;
                    }
                    else if (ix < max + 2 && tokens[ix + 1].getToken() == TokenType.Group && tokens[ix + 2].getToken() == TokenType.By)
                    {
                        // supprimer le where
                        tokens.RemoveAt(ix);
                        // The slot now holds GROUP, so "WHERE GROUP BY" becomes "GROUP BY".
                        // tokens[ix + 2] is read only when tokens[ix + 1] is GROUP, which is never
                        // the final None entry, so that index exists.
                        max--; ix--;
                    }
                    else if (ix < max + 2 && tokens[ix + 1].getToken() == TokenType.Order && tokens[ix + 2].getToken() == TokenType.By)
                    {
                        // supprimer le where
                        tokens.RemoveAt(ix);
                        // Same as the GROUP BY case: "WHERE ORDER BY" becomes "ORDER BY".
                        max--; ix--;
                    }
                }
                // opar
                else if (token == TokenType.Opar)
                {
                    // "( AND x" and "( OR x" become "( x"; the parenthesis is examined again,
                    // which removes a whole run of connectors.
                    if (ix < max + 1 && ((token = tokens[ix + 1].getToken()) == TokenType.And || token == TokenType.Or))
                    {

                        // supprimer 2e mot
                        tokens.RemoveAt(ix + 1); max--;
                        ix--;
                    }
                    else if (ix < max + 1 && (token = tokens[ix + 1].getToken()) == TokenType.Cpar)
                    {
                        // supprimer 2 mots
                        tokens.RemoveAt(ix);
                        // Both RemoveAt calls use ix because the first shifts ')' down into that
                        // slot. The token after the pair is examined next, not the one before '('.
                        tokens.RemoveAt(ix);
                        max -= 2; ix--;
                    }
                }
                // or/and
                else if (token == TokenType.Or || token == TokenType.And)
                {
                    // In a run of connectors the first is dropped and the survivor is compared
                    // with its own successor, so only the last one remains: "a AND OR b" becomes
                    // "a OR b".
                    if (ix < max + 1 && ((token = tokens[ix + 1].getToken()) == TokenType.Or || token == TokenType.And))
                    {
                        // supprimer 1 mots
                        tokens.RemoveAt(ix);
                        max--;
                        ix--;
                    }
                }
            }

        }
        #endregion Tokenzier methods

        #region tokenizer iterator
        /// <summary>
        /// Returns the live list, not a copy; changes made through it affect later GetToken calls.
        /// </summary>
        internal IList<Ttp> GetTokens()
        {
            return (tokens);
        }

        /// <summary>
        /// Copies the tokens already handed out by GetToken, indexes 0 to ixtoken - 1.
        /// </summary>
        internal List<Ttp> GetTokensRead()
        {
            List<Ttp> li = new List<Ttp>(ixtoken);
            for (int ix = 0; ix < ixtoken; ix++)
            {
                li.Add(tokens[ix]);
            }
            return (li);
        }

        /// <summary>
        /// Copies the tokens not yet handed out, including the trailing None entry.
        /// </summary>
        internal List<Ttp> GetTokensToRead()
        {
            List<Ttp> li = new List<Ttp>(tokens.Count - ixtoken + 1);
            for (int ix = ixtoken; ix < tokens.Count; ix++)
            {
                li.Add(tokens[ix]);
            }
            return (li);
        }


        /// <summary>
        /// At the end of the list it returns None without advancing, so repeated calls stay at the
        /// end. The stored None entry is itself returned once and does advance the cursor.
        /// </summary>
        public TokenType GetToken()
        {
            if (ixtoken >= tokens.Count)
            {
                if (bDebug)
                {
                    Parser.Debug("GetToken()=None");
                }
                return TokenType.None;
            }
            TokenType tok = tokens[ixtoken++].getToken();
            if (bDebug)
            {
                Parser.Debug("GetToken()=" + GetStrToken(tok) + " text=" + GetTokenText());
            }
            return tok;
        }
        //-----------------------------------------
        public string GetTokenText()
        {
            // Precondition: GetToken has been called at least once. With ixtoken at 0, the index
            // is -1 and List throws ArgumentOutOfRangeException.
            return tokens[ixtoken - 1].getText();
        }
        //-----------------------------------------
        public void UngetToken()
        {
            if (bDebug)
            {
                Parser.Debug("UngetToken\n");
            }
            // Steps back exactly one token per call and stops at 0, so extra calls at the start do
            // nothing.
            if (ixtoken > 0)
                ixtoken--;
        }
        //-----------------------------------------
        TokenType ReadToken(out TokenType tokType, out string strToken)
        {
            // These defaults are returned at the end of the input, and also when no branch below
            // sets a type.
            tokType = TokenType.None;
            strToken = string.Empty;
            int iLength = _cExpr.Length;
            if (_ixExp >= iLength)
            {
                return tokType;
            }
            // Leading whitespace is skipped, so no token's text starts with a space.
            while (_ixExp < iLength && char.IsWhiteSpace(_cExpr[_ixExp]))
                _ixExp++;
            if (_ixExp >= iLength)
            {
                return tokType;
            }
            // Fixed single-character operators come first and get constant texts.
            _ixStart = _ixExp;
            if (_cExpr[_ixExp] == '(')
            {
                tokType = TokenType.Opar;
                strToken = "(";
                _ixExp++;
            }
            else if (_cExpr[_ixExp] == ')')
            {
                tokType = TokenType.Cpar;
                strToken = ")";
                _ixExp++;
            }
            else if (_cExpr[_ixExp] == '*')
            {
                tokType = TokenType.Star;
                strToken = "*";
                _ixExp++;
            }
            else if (_cExpr[_ixExp] == '-')
            {
                tokType = TokenType.Minus;
                strToken = "-";
                _ixExp++;
            }
            else if (_cExpr[_ixExp] == '.')
            {
                tokType = TokenType.Dot;
                strToken = ".";
                _ixExp++;
            }
            else if (_cExpr[_ixExp] == '+')
            {
                tokType = TokenType.Plus;
                strToken = "+";
                _ixExp++;
            }
            else if (_cExpr[_ixExp] == '/')
            {
                tokType = TokenType.Div;
                strToken = "/";
                _ixExp++;
            }
            else if (_cExpr[_ixExp] == '%')
            {
                tokType = TokenType.Mod;
                strToken = "%";
                _ixExp++;
            }
            else if (_cExpr[_ixExp] == '^')
            {
                tokType = TokenType.Pow;
                strToken = "^";
                _ixExp++;
            }
            else if (_cExpr[_ixExp] == ',')
            {
                tokType = TokenType.Comma;
                strToken = ",";
                _ixExp++;
            }
            else if (_cExpr[_ixExp] == '|' && _ixExp < iLength - 1 && _cExpr[_ixExp + 1] == '|')
            {
                // A single '|' fails this test and is picked up later by IsDelim as a Delimiter.
                tokType = TokenType.Concat;
                strToken = "||";
                _ixExp += 2;
            }
            else if (_cExpr[_ixExp] == '<')
            {
                // "<=" and "<>" are read as single tokens; "< =" with a space in between gives Lt
                // followed by Eq.
                if (_ixExp < iLength - 1 && _cExpr[_ixExp + 1] == '=')
                {
                    tokType = TokenType.Le;
                    strToken = "<=";
                    _ixExp += 2;
                }
                else if (_ixExp < iLength - 1 && _cExpr[_ixExp + 1] == '>')
                {
                    tokType = TokenType.Ne;
                    strToken = "<>";
                    _ixExp += 2;
                }
                else
                {
                    tokType = TokenType.Lt;
                    strToken = "<";
                    _ixExp++;
                }
            }
            else if (_cExpr[_ixExp] == '>')
            {
                if (_ixExp < iLength - 1 && _cExpr[_ixExp + 1] == '=')
                {
                    tokType = TokenType.Ge;
                    strToken = ">=";
                    _ixExp += 2;
                }
                else
                {
                    tokType = TokenType.Gt;
                    strToken = ">";
                    _ixExp++;
                }
            }
            else if (_cExpr[_ixExp] == '!' && _ixExp < iLength - 1 && _cExpr[_ixExp + 1] == '=')
            {
                // accept !=
                tokType = TokenType.Ne;
                // "!=" is stored with the text "<>", so later stages see a single spelling for Ne.
                strToken = "<>";
                _ixExp += 2;
            }
            else if (_cExpr[_ixExp] == '=')
            {
                tokType = TokenType.Eq;
                strToken = "=";
                _ixExp++;
            }
            else if (_ixExp < iLength - 5 && char.ToUpper(_cExpr[_ixExp]) == 'T' && char.ToUpper(_cExpr[_ixExp + 1]) == 'O' && char.ToUpper(_cExpr[_ixExp + 2]) == 'P' && char.ToUpper(_cExpr[_ixExp + 3]) == ' ')
            {
                // This test needs at least six characters left (_ixExp < iLength - 5) and runs
                // before identifier scanning, case-insensitively. In "top 10 x", index 0 < 3, so
                // the result is Ddtop with text " TOP " and the scan moves to '1'. For "TOP 5"
                // (length 5), 0 < 0 fails, so TOP is scanned as an ordinary identifier.
                tokType = TokenType.Ddtop;
                _ixExp += 4;
                strToken = " TOP ";
            }

            else if (_cExpr[_ixExp] == '#' && _ixExp < iLength - 1 && _cExpr[_ixExp + 1] == '#')
            {
                // Case-insensitive "##DP##" marker, given a fixed upper-case text.
                if (_ixExp < iLength - 6 && char.ToUpper(_cExpr[_ixExp + 2]) == 'D' && char.ToUpper(_cExpr[_ixExp + 3]) == 'P' && char.ToUpper(_cExpr[_ixExp + 4]) == '#' && char.ToUpper(_cExpr[_ixExp + 5]) == '#')
                {
                    tokType = TokenType.Dddp;
                    _ixExp += 6;
                    strToken = "##DP##";
                }
                else if (_ixExp < iLength - 9 && char.ToUpper(_cExpr[_ixExp + 2]) == 'U' && char.ToUpper(_cExpr[_ixExp + 3]) == 'N' && char.ToUpper(_cExpr[_ixExp + 4]) == 'I' && char.ToUpper(_cExpr[_ixExp + 5]) == 'O' && char.ToUpper(_cExpr[_ixExp + 6]) == 'N' && char.ToUpper(_cExpr[_ixExp + 7]) == '#' && char.ToUpper(_cExpr[_ixExp + 8]) == '#')
                {
                    // The "##UNION##" marker is given the text "Union All", not the marker itself.
                    tokType = TokenType.Ddunion;
                    _ixExp += 9;
                    strToken = "Union All";
                }
                else if (_ixExp < iLength - 5 && char.ToUpper(_cExpr[_ixExp + 2]) == 'T' && char.ToUpper(_cExpr[_ixExp + 3]) == 'O' && char.ToUpper(_cExpr[_ixExp + 4]) == 'P' && char.ToUpper(_cExpr[_ixExp + 5]) == ' ')
                {
                    // "##TOP" followed by a space consumes six characters, the space included.
                    tokType = TokenType.Ddtop;
                    _ixExp += 6;
                    strToken = "##TOP ";
                }
                else
                {
                    // Any other "##" consumes only the two hashes; a single '#' followed by
                    // something else falls to the identifier branch below.
                    tokType = TokenType.Dd;
                    strToken = "##";
                    _ixExp += 2;
                }
            }
            else if (IsDelim(_cExpr[_ixExp]))
            {
                // Every IsDelim character except '|' is matched by an earlier branch, and spaces
                // are skipped, so only a lone '|' reaches here.
                strToken = new string(_cExpr[_ixExp], 1);
                _ixExp++;
                tokType = TokenType.Delimiter;
            }

            else if (_cExpr[_ixExp] == '"')        // String
            {

                // Double-quoted string. The text keeps both quotes, and a doubled quote stays
                // inside it without ending the string. For "a""b" the inner loop sees the first
                // quote, finds a second quote next, skips it and loads 'b', and scanning goes on
                // to the closing quote, giving one 6-character token. An unclosed string runs to
                // the end of the buffer.
                char c = _cExpr[_ixExp];

                _ixExp++;
                do
                {
                    do
                    {
                        c = _cExpr[_ixExp++];
                        if (_ixExp == iLength)
                        {
                            break;
                        }
                        if (c == '"')
                        {
                            // A doubled quote: step over the second one and load the following
                            // character so that the inner loop ends and scanning goes on.
                            if (_ixExp < iLength && _cExpr[_ixExp] == '"')
                            {
                                _ixExp++;
                                c = _cExpr[_ixExp];
                            }
                            else
                                break;
                        }
                    }
                    while (c == '"');
                }
                while (c != '"' && _ixExp < iLength);
                strToken = new string(_cExpr, _ixStart, _ixExp - _ixStart);
                tokType = TokenType.String;
            }

            else if (_cExpr[_ixExp] == '\'')        // String
            {
                // Single-quoted string with the same rules, so 'it''s' is one String token of 7
                // characters, quotes included.
                char c = _cExpr[_ixExp];
                _ixExp++;
                do
                {
                    do
                    {
                        c = _cExpr[_ixExp++];
                        if (_ixExp == iLength)
                        {
                            break;
                        }
                        if (c == '\'')
                        {
                            if (_ixExp < iLength && _cExpr[_ixExp] == '\'')
                            {
                                _ixExp++;
                                c = _cExpr[_ixExp];
                            }
                            else
                                break;
                        }
                    }
                    while (c == '\'');
                }
                while (c != '\'' && _ixExp < iLength);
                strToken = new string(_cExpr, _ixStart, _ixExp - _ixStart);
                tokType = TokenType.String;
            }
            else if (_cExpr[_ixExp] == '{')        // String between {}
            {
                // Braced text. It has no escape; the first '}' ends it, and both braces are kept
                // in the text.
                char c;
                _ixExp++;
                do
                {
                    c = _cExpr[_ixExp++];
                }
                while (c != '}' && _ixExp < iLength);
                strToken = new string(_cExpr, _ixStart, _ixExp - _ixStart);
                tokType = TokenType.Bracket;
            }

            else if (_cExpr[_ixExp] == '[')        // Identifier
            {
                // Bracketed identifier. The brackets are left out of the text, so "[a b]" gives
                // Ident "a b". No keyword lookup is made, so "[FROM]" stays an Ident.
                char c;
                _ixExp++;
                do
                {
                    c = _cExpr[_ixExp++];
                }
                while (c != ']' && _ixExp < iLength);
                if (_ixExp <= iLength)
                {
                    strToken = new string(_cExpr, _ixStart + 1, _ixExp - _ixStart - 2);
                    tokType = TokenType.Ident;
                }
            }

            else if (_cExpr[_ixExp] == '?')        // Parameter interrogation
            {

                // A '?' counts as a positional parameter only when it is the last character or is
                // followed by a space, a comma or a closing parenthesis.
                if (_ixExp == iLength - 1 || (_ixExp < iLength - 1 && " ,)".IndexOf(_cExpr[_ixExp + 1]) != -1))
                {
                    // The token text stays empty. When the test above fails, the type stays None
                    // and _ixExp does not move, so split stops at that '?' as if the input had
                    // ended (for example "?x").
                    tokType = TokenType.ParamWithInterrogation;
                    _ixExp++;
                }
            }


            else if (_cExpr[_ixExp] == '@')        // check parameter
            {

                // Named parameter. The text is the name without '@' and stops at the first
                // character that is not a letter, digit, '_' or '$': "@id," gives Param "id", and
                // a lone "@" gives an empty name.
                char c = _cExpr[_ixExp];
                do
                {
                    _ixExp++;
                    if (_ixExp < iLength) c = _cExpr[_ixExp];
                }
                while (_ixExp < iLength && (char.IsLetterOrDigit(c) || c == '_' || c == '$'));
                strToken = new string(_cExpr, _ixStart + 1, _ixExp - _ixStart - 1);
                tokType = TokenType.Param;
            }
            else if (char.IsLetter(_cExpr[_ixExp]) || _cExpr[_ixExp] == '#')   // identifier, or a temporary table's #name
            {
                char c = _cExpr[_ixExp];
                do
                {
                    _ixExp++;
                    if (_ixExp < iLength) c = _cExpr[_ixExp];
                }
                while (_ixExp < iLength && (char.IsLetterOrDigit(c) || c == '_' || c == '$'));

                strToken = new string(_cExpr, _ixStart, _ixExp - _ixStart);
                // look for a keyword
                Ttp kw = GetKP(strToken);
                // The keyword test comes before the function test, so "COUNT(" yields Count rather
                // than FunctionCall.
                if (kw != null)
                {
                    tokType = kw.getToken();
                }

                else
                {
                    // The '(' must come right after the name: "f(x)" gives FunctionCall, "f (x)"
                    // gives Ident.
                    if (_ixExp < iLength)
                    {
                        c = _cExpr[_ixExp];
                        if (c == '(')
                        {
                            tokType = TokenType.FunctionCall;
                        }
                        else
                            tokType = TokenType.Ident;
                    }
                    else
                        tokType = TokenType.Ident;
                }
            }
            else if (char.IsDigit(_cExpr[_ixExp]))
            {
                // Digits and dots are taken together, so "1.5" and even "1.2.3" are each one
                // Number. A leading '.' goes to the Dot branch, and a sign is a separate Minus
                // token.
                do
                {
                    _ixExp++;
                }
                while (_ixExp < iLength &&
                        (
                            char.IsDigit(_cExpr[_ixExp]) || _cExpr[_ixExp] == '.'
                        )
                      );
                strToken = new string(_cExpr, _ixStart, _ixExp - _ixStart);
                tokType = TokenType.Number;
            }
            else
            {
                // Any other character becomes a one-character Char token.
                strToken = new string(_cExpr[_ixExp], 1);
                _ixExp++;
                tokType = TokenType.Char;
                // We don't know the token
                // Possible error
            }
            if (bDebug)
            {
                string strTok = GetStrToken(tokType);
                // The text is printed only when it differs from the type's name.
                Parser.Debug("ReadToken : " + strTok + " " + (!strToken.Equals(strTok) ? strToken : "\n"));
            }

            return tokType;
        }
        #endregion tokenizer iterator
        #region internal methods
        /// <summary>
        /// Upper-cases with the current culture before the lookup; returns null for a word that is
        /// not a keyword.
        /// </summary>
        static Ttp GetKP(string s)
        {
            if (_hKeywords.TryGetValue(s.ToUpper(), out var t))
                return t;
            return null;
        }
        /// <summary>
        /// A token type that has no _Keywords entry, for example Delimiter, Param or Bracket, gives
        /// its own name.
        /// </summary>
        internal static string GetStrToken(TokenType t)
        {
            // For example, Star gives "*" and Mul gives " * ", while Param, which has no entry,
            // gives "Param".
            return _hTokens.TryGetValue(t, out Ttp kt) ? kt.getText() : t.ToString();
        }
        #endregion internal methods

        /// <summary>
        /// Part of the tokenising rules: when ReadToken reaches its IsDelim test, a match makes the
        /// character a one-character Delimiter token.
        /// </summary>
        internal bool IsDelim(char c)
        {
            if (" +-/*%^=(),.|".IndexOf(c) != -1)
                return true;
            return false;
        }

        /// <summary>
        /// Static, so it turns tracing on or off for every instance at once.
        /// </summary>
        public static void SetDebug(bool b)
        {
            bDebug = b;
        }

        /// <summary>
        /// The scalar fields are copied, but cExpr and tokens are references to the same array and
        /// list. Later in-place edits, such as those from vireAndAndAndCo, therefore show up in the
        /// snapshot too; BackTo restores the cursor, not earlier list contents.
        /// </summary>
        internal TokenizerContext GetContext()
        {
            TokenizerContext ctx = new TokenizerContext();
            ctx.ixExp = _ixExp;
            ctx.ixStart = _ixStart;
            ctx.strToken = _strToken;
            ctx.tokType = _tokType;
            ctx.cExpr = _cExpr;
            ctx.iLength = _iLength;
            ctx.ixtoken = ixtoken;
            ctx.tokens = tokens;
            return ctx;
        }

        /// <summary>
        /// Puts back every field saved by GetContext; restoring ixtoken rewinds the parser to the
        /// saved token.
        /// </summary>
        internal void BackTo(TokenizerContext ctx)
        {
            _ixExp = ctx.ixExp;
            _ixStart = ctx.ixStart;
            _strToken = ctx.strToken;
            _tokType = ctx.tokType;
            _cExpr = ctx.cExpr;
            _iLength = ctx.iLength;
            ixtoken = ctx.ixtoken;
            tokens = ctx.tokens;
        }
        /// <summary>
        /// IList wrapper that records the thread that created it and rejects access to mutating
        /// members, the indexer and enumeration from any other thread.
        /// </summary>
        class MyList<T> : IList<T>
        {
            int _ThId = 0;
            List<T> _List = new List<T>();

            /// <summary>
            /// Conditional("DEBUG") drops calls to this method when the calling code is compiled
            /// without the DEBUG symbol, so the check then never runs.
            /// </summary>
            [Conditional("DEBUG")]
            private void TraceThreadInfo()
            {
                int id = Thread.CurrentThread.ManagedThreadId;
                if (_ThId != id)
                {
                    // The message carries both the owning and the calling thread ids.
                    throw new Exception(string.Format("thread <> : owner: {0}, access : {1}", _ThId, id));
                }
            }

            /// <summary>
            /// The creating thread becomes the owner that every later checked call is compared
            /// against.
            /// </summary>
            public MyList(int capacity)
            {
                _ThId = Thread.CurrentThread.ManagedThreadId;
            }
            /// <summary>
            /// IndexOf, Contains, CopyTo and Count forward directly to the inner list without the
            /// thread check.
            /// </summary>
            public int IndexOf(T item)
            {
                return _List.IndexOf(item);
            }
            public void Insert(int index, T item)
            {
                TraceThreadInfo();
                _List.Insert(index, item);
            }
            public void RemoveAt(int index)
            {
                TraceThreadInfo();
                _List.RemoveAt(index);
            }
            public T this[int index]
            {
                get
                {
                    TraceThreadInfo();
                    return _List[index];
                }
                set
                {
                    TraceThreadInfo();
                    _List[index] = value;
                }
            }
            public void Add(T item)
            {
                TraceThreadInfo();
                _List.Add(item);
            }
            public void Clear()
            {
                TraceThreadInfo();
                _List.Clear();
            }
            public bool Contains(T item)
            {
                return _List.Contains(item);
            }
            public void CopyTo(T[] array, int arrayIndex)
            {
                _List.CopyTo(array, arrayIndex);
            }
            public int Count
            {
                get { return _List.Count; }
            }
            public bool IsReadOnly
            {
                // Always writable, so callers may use Add, Insert and Remove.
                get { return false; }
            }
            public bool Remove(T item)
            {
                TraceThreadInfo();
                return _List.Remove(item);
            }
            public IEnumerator<T> GetEnumerator()
            {
                TraceThreadInfo();
                return _List.GetEnumerator();
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                TraceThreadInfo();
                return _List.GetEnumerator();
            }
        }
    }
}
