/*
 * Turns a parse tree back into SQL text by recursion in Sql, one case per token type. Tokens found
 * in Templates are written through string.Format. Joins, clauses, operators and literals are
 * written by the switch, and the rest fall back to their token text. SimpleTranslate instead walks
 * a flat token list. Both share one output buffer, which Reset empties. Subclasses change the
 * dialect by overriding the brackets, Param and Literal, and by replacing entries in Templates.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace Minetec.DataAccess.SQLTranslator
{
    /// <summary>
    /// Writes a parse tree (see Parser) back as SQL text of one dialect. Subclasses give the
    /// dialect: identifier brackets, parameter marks and the templates of the built-in functions.
    /// The output accumulates until Reset; Translate resets it first.
    /// </summary>
    internal abstract class SQLGenerator : IBasicSQLGeneratorOutputSupport
    {
        /// <summary>
        /// Shared by every call on one generator instance. Translate and SimpleTranslate clear it
        /// first, but the Output* methods only append.
        /// </summary>
        private readonly StringBuilder _Output = new StringBuilder();

        /// <summary>
        /// Templates of the functions and operators that differ between dialects; {0}, {1}, {2}
        /// are the node's children in order.
        /// </summary>
        protected readonly Dictionary<TokenType, string> Templates = new Dictionary<TokenType, string>
        {
            { TokenType.Iif, "CASE WHEN {0} THEN {1} ELSE {2} END" },
            { TokenType.Now, "GETDATE()" },
            { TokenType.Pgiguid, "NEWID()" },
            { TokenType.Year, "YEAR({0})" },
            { TokenType.Month, "MONTH({0})" },
            { TokenType.Day, "DAY({0})" },
            { TokenType.Week, "DATEPART(week, {0})" },
            { TokenType.Hour, "DATEPART(hour, {0})" },
            { TokenType.Str, "STR({0})" },
            { TokenType.Len, "LEN({0})" },
            { TokenType.Trim, "LTRIM(RTRIM({0}))" },
            { TokenType.Left, "LEFT({0}, {1})" },
            { TokenType.Right, "RIGHT({0}, {1})" },
            { TokenType.IsnullFunction, "ISNULL({0}, {1})" },
            { TokenType.Substring, "SUBSTRING({0})" },
            { TokenType.Concat, "{0} + {1}" },
        };

        /// <summary>
        /// Name wraps identifiers in BracketOpen and BracketClose. A dialect that returns empty
        /// strings writes names bare.
        /// </summary>
        public virtual string BracketOpen { get { return "["; } }
        public virtual string BracketClose { get { return "]"; } }

        /// <summary>
        /// Mark of a named parameter. A positional dialect returns "?" and lists the parameter in
        /// the context's DataAccessParametersNew, in the order of the marks.
        /// </summary>
        protected virtual string Param(string name, TranslatorContext ctx)
        {
            // For example, a Param token with text "id" is written as @id.
            return "@" + name;
        }

        protected string PositionalParam(string name, TranslatorContext ctx)
        {
            IDataAccessParameter parameter;
            // The parameter is looked up by its upper-cased name, so the context's keys must be
            // upper-case to match. Parameters are appended in the order the marks are produced,
            // which is the left-to-right order of the text.
            if (ctx.DataAccessParameters.TryGetValue(name.ToUpper(), out parameter))
                ctx.DataAccessParametersNew.Add(parameter);
            return "?";
        }

        public void Reset() { _Output.Length = 0; }
        public string GetOutput() { return _Output.ToString(); }
        /// <summary>
        /// It returns what it appended, so callers can both build output and keep the last piece
        /// written, as SimpleTranslate does.
        /// </summary>
        public string Output(string s) { _Output.Append(s); return s; }
        public string Output(char c) { _Output.Append(c); return c.ToString(); }

        public string Translate(ParseTreeNode n, TranslatorContext ctx)
        {
            // Sql builds the whole text as a string, and the result is appended once to a cleared
            // buffer.
            Reset();
            Output(Sql(n, ctx));
            return GetOutput();
        }

        /// <summary>
        /// These methods all write Sql's text for the node and differ only in the node kind their
        /// callers pass.
        /// </summary>
        public string OutputCondition(ParseTreeNode n, TranslatorContext ctx) { return Output(Sql(n, ctx)); }
        public string OutputExpr(ParseTreeNode n, TranslatorContext ctx) { return Output(Sql(n, ctx)); }
        public string OutputFunc1(ParseTreeNode n, TranslatorContext ctx) { return Output(Sql(n, ctx)); }
        public string OutputFunc2(ParseTreeNode n, TranslatorContext ctx) { return Output(Sql(n, ctx)); }
        public string OutputFuncn(ParseTreeNode n, TranslatorContext ctx) { return Output(Sql(n, ctx)); }
        public string OutputExprList(ParseTreeNode n, TranslatorContext ctx) { return Output(List(n, ctx)); }

        /// <summary>
        /// Token by token, for statements the parser does not build a tree of (EXEC, DDL...):
        /// names are bracketed only where they are not plain words, parameters take the dialect's
        /// mark.
        /// </summary>
        public string SimpleTranslate(IList<Ttp> tokens, TranslatorContext ctx)
        {
            Reset();
            // Starting at "(" means the first token gets no leading space.
            string previous = "(";
            // None tokens carry no text and are skipped.
            foreach (Ttp t in tokens.Where(t => t.getToken() != TokenType.None))
            {
                string text = t.getText();
                switch (t.getToken())
                {
                    case TokenType.Ident:
                        // Plain words stay bare. Anything else is bracketed: "my col" becomes [my
                        // col] in the base dialect.
                        if (!text.All(c => char.IsLetterOrDigit(c) || c == '_')) text = Name(text);
                        break;
                    case TokenType.Param: text = Param(text, ctx); break;
                    case TokenType.ParamWithInterrogation: text = "?"; break;
                    case TokenType.String: text = Literal(text); break;
                }
                // A space goes between tokens except after "(" or ".", or before ")", "," or ".".
                // So EXEC, p, @a, ",", @b gives "EXEC p @a, @b".
                if (previous != "(" && previous != "." && text != ")" && text != "," && text != ".")
                    Output(' ');
                previous = Output(text);
            }
            return GetOutput();
        }

        protected string Name(string name)
        {
            return BracketOpen + name + BracketClose;
        }

        /// <summary>
        /// String constants keep their text; a "double quoted" one becomes a 'quoted' one.
        /// </summary>
        protected virtual string Literal(string text)
        {
            if (text.Length > 1 && text.StartsWith("\"") && text.EndsWith("\""))
                return "'" + text.Substring(1, text.Length - 2).Replace("\"\"", "\"").Replace("'", "''") + "'";
            return text;
        }

        private string List(ParseTreeNode n, TranslatorContext ctx)
        {
            // A null or childless node gives an empty string, so optional lists add no text.
            return n == null || n.GetChildCount() == 0 ? "" : string.Join(", ", n.GetSubNodes().Select(c => Aliased(c, ctx)).ToArray());
        }

        private string Aliased(ParseTreeNode n, TranslatorContext ctx)
        {
            string s = Sql(n, ctx);
            // An alias is written with AS and bracketed: a with alias x gives [a] AS [x].
            return string.IsNullOrEmpty(n?.GetAlias()) ? s : s + " AS " + Name(n.GetAlias());
        }

        private string Child(ParseTreeNode n, int i, TranslatorContext ctx)
        {
            // Out-of-range children give "", so optional operands and template slots vanish
            // instead of throwing.
            return i < n.GetChildCount() ? Sql(n[i], ctx) : "";
        }

        private string Binary(ParseTreeNode n, string op, TranslatorContext ctx)
        {
            // For example, an Eq node with children a and 1 gives [a] = 1.
            return Child(n, 0, ctx) + " " + op + " " + Child(n, 1, ctx);
        }

        private string Template(ParseTreeNode n, TranslatorContext ctx)
        {
            // SUBSTRING's arguments are joined into {0} as one comma list, since their count
            // varies. Other templates get at least three slots, so a {2} in a template never
            // exceeds the argument array. With fewer children, the extra slots are "".
            object[] args = n.GetToken() == TokenType.Substring
                ? new object[] { List(n, ctx) }
                : Enumerable.Range(0, Math.Max(3, n.GetChildCount())).Select(i => (object)Child(n, i, ctx)).ToArray();
            // For example, Left with children s and 3 fills "LEFT({0}, {1})" as LEFT([s], 3).
            return string.Format(Templates[n.GetToken()], args);
        }

        /// <summary>
        /// Text of one node and its subtree.
        /// </summary>
        protected virtual string Sql(ParseTreeNode n, TranslatorContext ctx)
        {
            if (n == null) return "";
            TokenType token = n.GetToken();
            // LEFT and RIGHT name both a join (three children) and a function (two).
            if ((token == TokenType.Left || token == TokenType.Right || token == TokenType.Full) && n.GetChildCount() == 3)
                return Table(n[0], ctx) + " " + n.GetTokenText().ToUpper() + " OUTER JOIN " + Table(n[1], ctx) + " ON " + Child(n, 2, ctx);
            // This test comes before the switch, so a token with a template never reaches its
            // switch case.
            if (Templates.ContainsKey(token)) return Template(n, ctx);
            switch (token)
            {
                case TokenType.Select: return Select(n, ctx);
                case TokenType.Insert:
                    // The column list in n[1] is optional. When it is null, the values or select
                    // in child 2 follow the table directly.
                    return "INSERT INTO " + Child(n, 0, ctx) + (n[1] != null ? " (" + List(n[1], ctx) + ")" : "") + " " + Child(n, 2, ctx);
                case TokenType.Values: return "VALUES (" + List(n, ctx) + ")";
                case TokenType.Update:
                    return "UPDATE " + Child(n, 0, ctx) + " SET " + List(n[1], ctx) + (n.GetChildCount() > 2 ? Child(n, 2, ctx) : "");
                case TokenType.Delete:
                    return "DELETE FROM " + Child(n, 0, ctx) + (n.GetChildCount() > 1 ? Child(n, 1, ctx) : "");
                // WHERE, HAVING, GROUP BY, FROM and ORDER BY begin with a space. Select and the
                // statement cases therefore add their clause children without separators.
                case TokenType.Where: return " WHERE " + Child(n, 0, ctx);
                case TokenType.Having: return " HAVING " + Child(n, 0, ctx);
                case TokenType.Group: return " GROUP BY " + List(n, ctx);
                case TokenType.From: return " FROM " + string.Join(", ", n.GetSubNodes().Select(c => Table(c, ctx)).ToArray());
                case TokenType.SelectList:
                case TokenType.ExprList:
                case TokenType.IdentList: return List(n, ctx);
                case TokenType.Order:
                    // ASC and DESC attach to the key before them, and other keys after the first
                    // get ", ". So a, DESC, b gives " ORDER BY [a] DESC, [b]".
                    return " ORDER BY " + string.Join("", n.GetSubNodes().Select((c, i) =>
                        c.GetToken() == TokenType.Asc || c.GetToken() == TokenType.Desc ? " " + c.GetTokenText()
                        : (i > 0 ? ", " : "") + Sql(c, ctx)).ToArray());
                case TokenType.Union:
                case TokenType.UnionAll:
                    // Each Select child is preceded by the UNION or UNION ALL keyword. Other
                    // children are written as they are.
                    return string.Join("", n.GetSubNodes().Select(c => c.GetToken() == TokenType.Select
                        ? (token == TokenType.Union ? " UNION " : " UNION ALL ") + Sql(c, ctx) : Sql(c, ctx)).ToArray());
                case TokenType.Ident:
                case TokenType.TableIdent: return Name(n.GetTokenText());
                case TokenType.Dot: return string.Join(".", n.GetSubNodes().Select(c => Sql(c, ctx)).ToArray());
                case TokenType.Param: return Param(n.GetTokenText(), ctx);
                case TokenType.ParamWithInterrogation: return "?";
                case TokenType.String: return Literal(n.GetTokenText());
                case TokenType.Star: return "*";
                case TokenType.Opar: return "(" + Child(n, 0, ctx) + ")";
                case TokenType.Minus:
                    return n.GetChildCount() == 1 ? "-" + Child(n, 0, ctx) : Binary(n, "-", ctx);
                case TokenType.Plus: return Binary(n, "+", ctx);
                case TokenType.Mul: return Binary(n, "*", ctx);
                case TokenType.Div: return Binary(n, "/", ctx);
                case TokenType.Lt: return Binary(n, "<", ctx);
                case TokenType.Le: return Binary(n, "<=", ctx);
                case TokenType.Gt: return Binary(n, ">", ctx);
                case TokenType.Ge: return Binary(n, ">=", ctx);
                case TokenType.Eq: return Binary(n, "=", ctx);
                case TokenType.Ne: return Binary(n, "<>", ctx);
                case TokenType.And: return Binary(n, "AND", ctx);
                case TokenType.Or: return Binary(n, "OR", ctx);
                case TokenType.Like: return Binary(n, "LIKE", ctx);
                case TokenType.NotLike: return Binary(n, "NOT LIKE", ctx);
                case TokenType.In: return Child(n, 0, ctx) + " IN (" + Child(n, 1, ctx) + ")";
                case TokenType.Notin: return Child(n, 0, ctx) + " NOT IN (" + Child(n, 1, ctx) + ")";
                case TokenType.Between:
                case TokenType.NotBetween:
                    return Child(n, 0, ctx) + (token == TokenType.Between ? " BETWEEN " : " NOT BETWEEN ") + Child(n, 1, ctx) + " AND " + Child(n, 2, ctx);
                case TokenType.IsNull: return Child(n, 0, ctx) + " IS NULL";
                case TokenType.NotNull: return Child(n, 0, ctx) + " IS NOT NULL";
                case TokenType.Not: return "NOT " + Child(n, 0, ctx);
                case TokenType.Exists: return "EXISTS (" + Child(n, 0, ctx) + ")";
                case TokenType.Count:
                case TokenType.Abs:
                case TokenType.Max:
                case TokenType.Min:
                case TokenType.Sum:
                case TokenType.Avg:
                    // When the first of several children is DISTINCT, COUNT(DISTINCT x) is
                    // written. Otherwise every child goes into the comma list.
                    return n.GetTokenText().ToUpper() + "(" + (n.GetChildCount() > 1 && n[0].GetToken() == TokenType.Distinct ? "DISTINCT " + Child(n, 1, ctx) : List(n, ctx)) + ")";
                case TokenType.FunctionCall:
                    // The function's identifier is written bare, not bracketed, so its name
                    // reaches the database unchanged.
                    return (n[0].GetToken() == TokenType.Ident ? n[0].GetTokenText() : Child(n, 0, ctx)) + "(" + Child(n, 1, ctx) + ")";
                case TokenType.Case:
                    return "CASE" + string.Join("", n.GetSubNodes().Select(c =>
                        c.GetToken() == TokenType.When ? " WHEN " + Child(c, 0, ctx) + " THEN " + Child(c, 1, ctx)
                        : c.GetToken() == TokenType.Else ? " ELSE " + Child(c, 0, ctx) : " " + Sql(c, ctx)).ToArray()) + " END";
                case TokenType.Cast: return "CAST(" + Child(n, 0, ctx) + " AS " + Child(n, 1, ctx) + ")";
                case TokenType.Char:
                case TokenType.Varchar:
                case TokenType.Nchar:
                case TokenType.Nvarchar:
                    return n.GetTokenText().ToUpper() + (n.GetChildCount() > 0 ? "(" + Child(n, 0, ctx) + ")" : "");
                case TokenType.Inner: return Table(n[0], ctx) + " INNER JOIN " + Table(n[1], ctx) + " ON " + Child(n, 2, ctx);
                case TokenType.AndXXPredefini: return Child(n, 0, ctx) + (n.GetChildCount() > 1 ? " " + Child(n, 1, ctx) : "");
                // The name is written back between ## marks unchanged, for later substitution.
                case TokenType.XXPredefini: return "##" + n.GetTokenText() + "##";
                case TokenType.Ddtop: return "TOP " + n.GetTokenText();
                default: return n.GetTokenText();
            }
        }

        /// <summary>
        /// A FROM item: a table (or derived table) with its alias, or a join.
        /// </summary>
        private string Table(ParseTreeNode n, TranslatorContext ctx)
        {
            string s = Sql(n, ctx);
            // Unlike Aliased, a table alias follows with a space and no AS: [t] [x].
            return string.IsNullOrEmpty(n?.GetAlias()) ? s : s + " " + Name(n.GetAlias());
        }

        private string Select(ParseTreeNode n, TranslatorContext ctx)
        {
            var sb = new StringBuilder("SELECT ");
            foreach (ParseTreeNode c in n.GetSubNodes())
            {
                switch (c.GetToken())
                {
                    case TokenType.Distinct:
                    case TokenType.Unique:
                    // These keywords and TOP get a trailing space. Other children supply their own
                    // leading space, as the clause cases do, and the select list directly follows
                    // "SELECT ".
                    case TokenType.All: sb.Append(c.GetTokenText().ToUpper()).Append(' '); break;
                    case TokenType.Ddtop: sb.Append(Sql(c, ctx)).Append(' '); break;
                    default: sb.Append(Sql(c, ctx)); break;
                }
            }
            return sb.ToString();
        }
    }
}
