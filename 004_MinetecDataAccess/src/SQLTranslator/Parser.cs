/*
 * Parses a tokenized SQL statement into a tree of ParseTreeNode objects by recursive descent, with
 * one method per grammar rule and a single shared TokenizedStream whose position every method
 * advances. Callers run init with the statement text, then ParseDML, which picks the SELECT,
 * INSERT, UPDATE or DELETE parser from the first token; those parsers call down through clause,
 * table, condition, comparison and expression methods. A method that does not match usually pushes
 * back what it read with UngetToken and returns null, and several callers save a TokenizerContext
 * and rewind with BackTo to try another rule. Errors that cannot be retried go through
 * SyntaxError, which records a message and throws ParserException. Debug tracing is a static
 * switch shared by all instances and by TokenizedStream.
 */
namespace Minetec.DataAccess.SQLTranslator
{
    using Minetec.DataAccess.Properties;
    using System;
    using System.Collections.Generic;
    using System.Data;

    /// <summary>
    /// Holds one token stream, so an instance parses one statement at a time, and calling init
    /// again passes new text to that same stream. Each result tree uses the node's token type to
    /// name the construct and its children to hold the operands in a fixed order, for example a
    /// Select node whose children are the optional modifier, the select list, the From node and
    /// then each clause node that matched.
    /// </summary>
    internal class Parser
    {
        /// <summary>
        /// Shared cursor for every Parse method: GetToken advances it, UngetToken steps back over
        /// the token just read, and GetContext with BackTo saves and restores a position so a
        /// failed alternative can be retried from the same place.
        /// </summary>
        private TokenizedStream _tokenizer = new TokenizedStream();
        /// <summary>
        /// Static, so SetDebug affects every Parser; when true most Parse methods print their name
        /// to the console on entry, and backtracking points print a BackTrack line.
        /// </summary>
        private static bool bDebug = false;
        /// <summary>
        /// Indexed by the int value of ErrorCode in SyntaxError, so its order must match that enum:
        /// E_MISSING_PAR is 0, E_MISSING_EXP is 1, E_MISSING_KWD is 2. The trailing space lets
        /// SyntaxError append a keyword, e.g. E_MISSING_KWD with "By" gives "Expecting By".
        /// </summary>
        private string[] SyntaxErrorMessages = new string[] { "Missing Parenthese ", "Missing expression ", "Expecting " };
        /// <summary>
        /// Set only by SyntaxError just before it throws and not reset by init, so after a
        /// ParserException GetErrorMessage returns the latest formatted message, and before any
        /// error it returns null.
        /// </summary>
        private string errorMessage;

        /// <summary>
        /// Must run before any Parse call; the text is given to the stream first and
        /// vireAndAndAndCo is then run on that same stream, so every Parse method sees the stream
        /// as left by both calls.
        /// </summary>
        internal void init(string expstr)
        {
            this._tokenizer.init(expstr);
            this._tokenizer.vireAndAndAndCo();
        }

        /// <summary>
        /// Gives callers the same first-token check that ParseDML switches on, without building any
        /// tree.
        /// </summary>
        internal TokenType FirstToken()
        {
            return this._tokenizer.FirstToken();
        }

        /// <summary>
        /// Exposes the stream's token list as returned by TokenizedStream.GetTokens, so callers can
        /// inspect it after init.
        /// </summary>
        internal IList<Ttp> GetTokens()
        {
            return this._tokenizer.GetTokens();
        }

        /// <summary>
        /// Diagnostic dump of the tokens already consumed, each followed by a space. Debug writes
        /// unconditionally, so this prints even when bDebug is false; dumpTokensToRead does the
        /// same for the tokens still ahead of the cursor.
        /// </summary>
        internal void dumpTokensRead()
        {
            foreach (Ttp ttp in this._tokenizer.GetTokensRead())
            {
                Debug(ttp.getText());
                Debug(" ");
            }
        }

        internal void dumpTokensToRead()
        {
            foreach (Ttp ttp in this._tokenizer.GetTokensToRead())
            {
                Debug(ttp.getText());
                Debug(" ");
            }
        }

        /// <summary>
        /// Entry point after init: chooses the statement parser from the first token and returns
        /// its tree, or null when the first token is none of SELECT, INSERT, UPDATE or DELETE or
        /// when the chosen parser fails softly.
        /// </summary>
        internal ParseTreeNode ParseDML()
        {
            if (bDebug)
            {
                Debug("ParseSelect\n");
            }
            // Each chosen parser starts by reading the same keyword with GetToken and returns null
            // if it is not there, so this dispatch relies on FirstToken leaving the cursor where
            // it was.
            switch (this._tokenizer.FirstToken())
            {
                case TokenType.Select:
                    return this.ParseSelect();

                case TokenType.Insert:
                    return this.ParseInsert();

                case TokenType.Update:
                    return this.ParseUpdate();

                case TokenType.Delete:
                    return this.ParseDelete();
            }
            return null;
        }

        /// <summary>
        /// Parses DELETE [FROM] table [WHERE condition] into a Delete node with the table as its
        /// first child and, when present, a Where node wrapping the condition as its second. For
        /// "DELETE FROM t WHERE a = 1" the result is Delete(TableIdent t, Where(Eq(Ident a, Number
        /// 1))).
        /// </summary>
        internal ParseTreeNode ParseDelete()
        {
            if (bDebug)
            {
                Debug("ParseDelete\n");
            }
            TokenType tokenType = this._tokenizer.GetToken();
            if (tokenType != TokenType.Delete)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            // Despite its name this variable is the Delete root, to which the table and the
            // optional Where node are added.
            ParseTreeNode tableName = new ParseTreeNode(tokenType);
            // FROM is optional; when the next token is anything else it is pushed back so
            // ParseTableName sees it.
            if ((tokenType = this._tokenizer.GetToken()) != TokenType.From)
            {
                this._tokenizer.UngetToken();
            }
            ParseTreeNode node2 = this.ParseTableName();
            if (node2 == null)
            {
                return null;
            }
            tableName.Add(node2);
            // The token after the table is read here; a WHERE leads into ParseCondition, and a
            // failed condition makes the whole statement null.
            if ((tokenType = this._tokenizer.GetToken()) == TokenType.Where)
            {
                ParseTreeNode node3 = this.ParseCondition();
                if (node3 == null)
                {
                    return null;
                }
                tableName.Add(new ParseTreeNode(TokenType.Where, node3));
            }
            return tableName;
        }

        /// <summary>
        /// Parses INSERT [INTO] table [(columns)] followed by VALUES (list), a bare SELECT, or a
        /// SELECT in parentheses. The Insert node always receives three children in the order
        /// table, column list, source, and the column list or source is null when absent or not
        /// recognised. For "INSERT INTO t (a, b) VALUES (1, 2)" the children are TableIdent t,
        /// IdentList(Ident a, Ident b) and Values(Number 1, Number 2).
        /// </summary>
        internal ParseTreeNode ParseInsert()
        {
            if (bDebug)
            {
                Debug("ParseInsert\n");
            }
            TokenType tokenType = this._tokenizer.GetToken();
            if (tokenType != TokenType.Insert)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            ParseTreeNode item = new ParseTreeNode(tokenType);
            // INTO is optional; any other token is pushed back for ParseTableName.
            if (this._tokenizer.GetToken() != TokenType.Into)
            {
                this._tokenizer.UngetToken();
            }
            ParseTreeNode node2 = this.ParseTableName();
            // Returns null without consuming anything when no "(" follows the table, so the column
            // list is optional.
            ParseTreeNode node3 = this.ParseIdentList();
            ParseTreeNode node4 = null;
            // A bare SELECT is pushed back because ParseSelect re-reads its own keyword; after "("
            // the parenthesis is already consumed, so ParseSelect starts on the SELECT inside it.
            if ((tokenType = this._tokenizer.GetToken()) == TokenType.Values)
            {
                node4 = this.ParseValueList();
            }
            else if (tokenType == TokenType.Select)
            {
                this._tokenizer.UngetToken();
                node4 = this.ParseSelect();
            }
            else if (tokenType == TokenType.Opar)
            {
                // Position just after "("; if the subquery fails or is not closed by ")", the
                // cursor returns here and the statement is rejected with null.
                TokenizerContext context = this._tokenizer.GetContext();
                ParseTreeNode node5 = this.ParseSelect();
                if ((node5 == null) || (this._tokenizer.GetToken() != TokenType.Cpar))
                {
                    if (bDebug)
                    {
                        Debug("BackTrack \n");
                    }
                    this._tokenizer.BackTo(context);
                    return null;
                }
                // The parenthesized subquery is wrapped in an Opar node so the parentheses survive
                // in the tree.
                node4 = new ParseTreeNode(TokenType.Opar, node5);
            }
            item.Add(node2);
            item.Add(node3);
            item.Add(node4);
            return item;
        }

        /// <summary>
        /// Reads a possibly qualified table name. A plain identifier becomes a TableIdent node and
        /// a Dddp token keeps its own type; each following dot wraps the tree so far in a Dot node
        /// and adds the next identifier as an Ident child. For "db.s.t" the result is
        /// Dot(Dot(TableIdent db, Ident s), Ident t). Returns null when the first token is neither
        /// Ident nor Dddp.
        /// </summary>
        private ParseTreeNode ParseTableName()
        {
            if (bDebug)
            {
                Debug("ParseTableName\n");
            }
            ParseTreeNode node = null;
            TokenType tokenType = this._tokenizer.GetToken();
            if ((tokenType == TokenType.Ident) || (tokenType == TokenType.Dddp))
            {
                if (tokenType == TokenType.Ident)
                {
                    tokenType = TokenType.TableIdent;
                }
                node = new ParseTreeNode(tokenType, this._tokenizer.GetTokenText());
                // The loop reads one token beyond the last name part; a token that is not a dot
                // ends the loop and is pushed back below.
                for (tokenType = this._tokenizer.GetToken(); tokenType == TokenType.Dot; tokenType = this._tokenizer.GetToken())
                {
                    node = new ParseTreeNode(TokenType.Dot, node, this._tokenizer.GetTokenText());
                    tokenType = this._tokenizer.GetToken();
                    if (tokenType == TokenType.Ident)
                    {
                        node.Add(new ParseTreeNode(TokenType.Ident, this._tokenizer.GetTokenText()));
                    }
                }
                this._tokenizer.UngetToken();
            }
            return node;
        }

        private ParseTreeNode ParseIdentList()
        {
            ParseTreeNode item = null;
            TokenType tokenType = this._tokenizer.GetToken();
            if (tokenType != TokenType.Opar)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            item = new ParseTreeNode(TokenType.IdentList);
            do
            {
                if ((tokenType = this._tokenizer.GetToken()) == TokenType.Ident)
                {
                    ParseTreeNode node = new ParseTreeNode(TokenType.Ident, this._tokenizer.GetTokenText());
                    item.Add(node);
                }
                else if (tokenType == TokenType.Param)
                {
                    ParseTreeNode node3 = new ParseTreeNode(TokenType.Param, this._tokenizer.GetTokenText());
                    item.Add(node3);
                }
                // The token after each entry decides the loop: a comma continues, anything else
                // ends the list and must be ")".
                tokenType = this._tokenizer.GetToken();
            }
            while (tokenType == TokenType.Comma);
            if (tokenType != TokenType.Cpar)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            return item;
        }

        /// <summary>
        /// Parses "(expr, ...)" after VALUES and relabels the ExprList node as Values, keeping its
        /// children. Returns null when either parenthesis is missing.
        /// </summary>
        private ParseTreeNode ParseValueList()
        {
            TokenType tokenType = this._tokenizer.GetToken();
            if (tokenType != TokenType.Opar)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            ParseTreeNode node = this.ParseExprList();
            if ((tokenType = this._tokenizer.GetToken()) != TokenType.Cpar)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            node.SetToken(TokenType.Values);
            return node;
        }

        /// <summary>
        /// Parses UPDATE table SET col = expr [, ...] [WHERE condition] into Update(table,
        /// Set(assignments...), [Where(condition)]). For "UPDATE t SET a = 1, b = 2" the Set node
        /// holds Eq(Ident a, Number 1) and Eq(Ident b, Number 2). A missing table, a missing SET, a
        /// failed assignment or a failed WHERE condition makes the whole result null.
        /// </summary>
        internal ParseTreeNode ParseUpdate()
        {
            if (bDebug)
            {
                Debug("ParseUpdate\n");
            }
            TokenType tokenType = this._tokenizer.GetToken();
            if (tokenType != TokenType.Update)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            // Despite its name this variable is the Update root, to which the table, the Set node
            // and the optional Where node are added.
            ParseTreeNode tableName = new ParseTreeNode(tokenType);
            ParseTreeNode node2 = this.ParseTableName();
            if (node2 == null)
            {
                return null;
            }
            tableName.Add(node2);
            // SET is required; without it the token is pushed back and the statement is rejected.
            if ((tokenType = this._tokenizer.GetToken()) != TokenType.Set)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            ParseTreeNode item = new ParseTreeNode(TokenType.Set);
            do
            {
                if ((node2 = this.ParseAffectation()) == null)
                {
                    return null;
                }
                item.Add(node2);
                // The token after each assignment is both the loop test and, once the loop ends,
                // the candidate WHERE keyword checked below.
                tokenType = this._tokenizer.GetToken();
            }
            while (tokenType == TokenType.Comma);
            tableName.Add(item);
            if (tokenType == TokenType.Where)
            {
                ParseTreeNode node3 = this.ParseCondition();
                if (node3 == null)
                {
                    return null;
                }
                tableName.Add(new ParseTreeNode(TokenType.Where, node3));
            }
            return tableName;
        }

        /// <summary>
        /// Parses one "column = expression" pair of a SET list into an Eq node whose first child is
        /// the column as an Ident and whose second is the expression. Only a single unqualified
        /// identifier is accepted on the left; any mismatch returns null, and ParseUpdate then
        /// rejects the statement.
        /// </summary>
        private ParseTreeNode ParseAffectation()
        {
            TokenType tokenType;
            if ((tokenType = this._tokenizer.GetToken()) != TokenType.Ident)
            {
                return null;
            }
            ParseTreeNode item = new ParseTreeNode(tokenType, this._tokenizer.GetTokenText());
            if ((tokenType = this._tokenizer.GetToken()) != TokenType.Eq)
            {
                return null;
            }
            ParseTreeNode node = this.ParseExpr();
            if (node == null)
            {
                return null;
            }
            ParseTreeNode node2 = new ParseTreeNode(TokenType.Eq, item);
            node2.Add(node);
            return node2;
        }

        /// <summary>
        /// Parses a full query: SELECT, an optional DISTINCT, UNIQUE, ALL or Ddtop modifier, the
        /// select list, a required FROM with one or more table references, then WHERE, GROUP BY,
        /// HAVING, any number of UNION parts and ORDER BY, each optional and checked only in that
        /// order. The Select node gets one child per part that matched, so child positions after
        /// the select list depend on which clauses were present. Returns null when the SELECT
        /// keyword, FROM or a table reference is missing.
        /// </summary>
        internal ParseTreeNode ParseSelect()
        {
            if (bDebug)
            {
                Debug("ParseSelect\n");
            }
            TokenType tokenType = this._tokenizer.GetToken();
            if (tokenType != TokenType.Select)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            ParseTreeNode parseTree = new ParseTreeNode(TokenType.Select);
            // Only one modifier is taken; DISTINCT and UNIQUE each produce a node of the token
            // read, so a later stage can still tell them apart.
            if (((tokenType = this._tokenizer.GetToken()) == TokenType.Distinct) || (tokenType == TokenType.Unique))
            {
                parseTree.Add(new ParseTreeNode(tokenType));
            }
            else if (tokenType == TokenType.All)
            {
                parseTree.Add(new ParseTreeNode(tokenType));
            }
            else if (tokenType == TokenType.Ddtop)
            {
                // The Ddtop form must be followed by a Number, whose text is stored on the Ddtop
                // node itself; any other token throws through SyntaxError with "##TOP n##"
                // appended to the message.
                ParseTreeNode node = new ParseTreeNode(tokenType);
                if ((tokenType = this._tokenizer.GetToken()) != TokenType.Number)
                {
                    this.SyntaxError(ErrorCode.E_MISSING_EXP, "##TOP n##");
                    return null;
                }
                node.SetTokenText(this._tokenizer.GetTokenText());
                if ((tokenType = this._tokenizer.GetToken()) != TokenType.Dd)
                {
                }
                parseTree.Add(node);
            }
            else
            {
                // No modifier: the token belongs to the select list and is returned to the stream.
                this._tokenizer.UngetToken();
            }
            ParseTreeNode node2 = this.ParseSelectList();
            if (node2 == null)
            {
                return null;
            }
            parseTree.Add(node2);
            // FROM is mandatory; without it the token is pushed back and the query is rejected.
            tokenType = this._tokenizer.GetToken();
            if (tokenType != TokenType.From)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            ParseTreeNode node3 = new ParseTreeNode(TokenType.From);
            // On the first pass tokenType holds From, so nothing is pushed back. On later passes a
            // join keyword that ended the previous pass is pushed back so that ParseTableReference
            // can read it again.
            do
            {
                if ((tokenType == TokenType.Inner) || (tokenType == TokenType.Left) || (tokenType == TokenType.Right) || (tokenType == TokenType.Full))
                {
                    this._tokenizer.UngetToken();
                }
                ParseTreeNode node4 = this.ParseTableReference();
                if (node4 == null)
                {
                    return null;
                }
                node3.Add(node4);
                tokenType = this._tokenizer.GetToken();
            }
            while ((tokenType == TokenType.Comma) || (tokenType == TokenType.Inner) || (tokenType == TokenType.Left) || (tokenType == TokenType.Right) || (tokenType == TokenType.Full));
            // The token that stopped the loop, such as WHERE, ORDER or ")", is pushed back for the
            // clause parsers below or for the caller.
            this._tokenizer.UngetToken();
            parseTree.Add(node3);
            // Each clause parser pushes back its first token when it does not match, so a missing
            // clause costs nothing and the next parser sees the same token.
            ParseTreeNode node5 = this.ParseWhereClause();
            if (node5 != null)
            {
                parseTree.Add(node5);
            }
            ParseTreeNode node6 = this.ParseGroupByClause();
            if (node6 != null)
            {
                parseTree.Add(node6);
            }
            ParseTreeNode node7 = this.ParseHavingClause();
            if (node7 != null)
            {
                parseTree.Add(node7);
            }
            ParseTreeNode node8 = null;
            // ParseUnionClause returns null once no UNION or Ddunion follows. The right-hand query
            // of a union is itself parsed by ParseSelect, so when that query is not in parentheses
            // any later UNION and ORDER BY are taken by the inner call and end up in its tree.
            while ((node8 = this.ParseUnionClause()) != null)
            {
                parseTree.Add(node8);
            }
            ParseTreeNode node9 = this.ParseOrderByClause();
            if (node9 != null)
            {
                parseTree.Add(node9);
            }
            return parseTree;
        }

        /// <summary>
        /// Parses comma-separated select items into a SelectList node. Each item is "*" or an
        /// expression, optionally followed by [AS] alias, and the alias text is stored on the item
        /// node with SetAlias. An item whose expression fails is skipped rather than added. For "a
        /// AS x, b y, *" the list holds Ident a with alias x, Ident b with alias y, and Star. It
        /// never returns null, so an empty list is possible.
        /// </summary>
        private ParseTreeNode ParseSelectList()
        {
            if (bDebug)
            {
                Debug("ParseSelectList\n");
            }
            ParseTreeNode item = new ParseTreeNode(TokenType.SelectList);
            TokenType tokenType;
            do
            {
                ParseTreeNode node = null;
                tokenType = this._tokenizer.GetToken();
                if (tokenType == TokenType.Star)
                {
                    node = new ParseTreeNode(TokenType.Star);
                }
                else
                {
                    this._tokenizer.UngetToken();
                    node = this.ParseExpr();
                }
                // AS is optional: after it, or directly after the item, an identifier is taken as
                // the alias; any other token is returned to the stream.
                tokenType = this._tokenizer.GetToken();
                if (tokenType == TokenType.As)
                {
                    tokenType = this._tokenizer.GetToken();
                }
                if (tokenType == TokenType.Ident)
                {
                    if (node != null)
                    {
                        node.SetAlias(this._tokenizer.GetTokenText());
                    }
                }
                else
                {
                    this._tokenizer.UngetToken();
                }
                if (node != null)
                {
                    item.Add(node);
                }
                // A comma continues the list; the first other token ends it and is pushed back
                // after the loop, typically FROM.
                tokenType = this._tokenizer.GetToken();
            }
            while (tokenType == TokenType.Comma);
            this._tokenizer.UngetToken();
            return item;
        }

        /// <summary>
        /// Parses operands joined by *, /, +, - or the concatenation operator into binary nodes.
        /// All five operators share one level and group from the left, so "a + b * c" becomes
        /// Mul(Plus(a, b), c), not a + (b * c). Multiplication is tagged Mul rather than Star,
        /// keeping it apart from a select-list "*". Returns null only when the first operand fails;
        /// the first token that is not one of these operators is pushed back.
        /// </summary>
        public ParseTreeNode ParseExpr()
        {
            ParseTreeNode node;
            TokenType tokenType;
            if (bDebug)
            {
                Debug("ParseExpr\n");
            }
            if ((node = this.ParseExpr2()) == null)
            {
                return null;
            }
            while (((tokenType = this._tokenizer.GetToken()) == TokenType.Star) || (tokenType == TokenType.Div) || (tokenType == TokenType.Plus) || (tokenType == TokenType.Minus) || (tokenType == TokenType.Concat))
            {
                ParseTreeNode node2 = this.ParseExpr2();
                if (tokenType == TokenType.Star)
                {
                    tokenType = TokenType.Mul;
                }
                ParseTreeNode item = new ParseTreeNode(tokenType);
                item.Add(node);
                item.Add(node2);
                node = item;
            }
            this._tokenizer.UngetToken();
            return node;
        }

        /// <summary>
        /// Parses one operand: a parenthesized subquery or expression, a unary minus, an
        /// identifier, Dddp or parameter with optional dotted parts and optional call arguments, a
        /// string, bracket or number literal, CAST, CASE, an aggregate or a built-in function.
        /// Returns null when none of these starts at the current token.
        /// </summary>
        private ParseTreeNode ParseExpr2()
        {
            ParseTreeNode node2;
            if (bDebug)
            {
                Debug("ParseExpr2\n");
            }
            TokenType tokenType = this._tokenizer.GetToken();
            ParseTreeNode node = null;
            // After "(" a subquery is tried first; if ParseSelect fails the cursor goes back to
            // just after "(" and an ordinary expression is parsed instead. Either way the result
            // is wrapped in an Opar node, so "(a + 1)" gives Opar(Plus(a, 1)), and a missing ")"
            // yields null.
            if (tokenType == TokenType.Opar)
            {
                TokenizerContext context = this._tokenizer.GetContext();
                node = this.ParseSelect();
                if (node == null)
                {
                    if (bDebug)
                    {
                        Debug("BackTrack ParseExpr2\n");
                    }
                    this._tokenizer.BackTo(context);
                    node = this.ParseExpr();
                }
                if (this._tokenizer.GetToken() != TokenType.Cpar)
                {
                    return null;
                }
                node = new ParseTreeNode(TokenType.Opar, node);
            }
            else if (tokenType == TokenType.Minus)
            {
                // Unary minus takes a whole ParseExpr as its operand, so "-a + b" becomes
                // Minus(Plus(a, b)), negating the sum rather than just a.
                node = new ParseTreeNode(tokenType, this._tokenizer.GetTokenText());
                ParseTreeNode node3 = this.ParseExpr();
                node.Add(node3);
            }
            else if (((tokenType == TokenType.Ident) || (tokenType == TokenType.Dddp)) || ((tokenType == TokenType.Param) || (tokenType == TokenType.ParamWithInterrogation)))
            {
                // Unlike table names, all dotted parts become children of a single Dot node:
                // "s.t.c" gives Dot(Ident s, Ident t, Ident c) and "t.*" gives Dot(Ident t, Star).
                // A dot followed by anything but an identifier or "*" throws through SyntaxError.
                node = new ParseTreeNode(tokenType, this._tokenizer.GetTokenText());
                if ((tokenType = this._tokenizer.GetToken()) == TokenType.Dot)
                {
                    node = new ParseTreeNode(TokenType.Dot, node, this._tokenizer.GetTokenText());
                    bool flag = false;
                    while (tokenType == TokenType.Dot)
                    {
                        tokenType = this._tokenizer.GetToken();
                        if ((tokenType != TokenType.Ident) && (tokenType != TokenType.Star))
                        {
                            this.SyntaxError(ErrorCode.E_MISSING_EXP);
                            return null;
                        }
                        node.Add(new ParseTreeNode(tokenType, this._tokenizer.GetTokenText()));
                        // After "*" tokenType stays Star, which ends the loop without reading
                        // ahead. After an Ident one extra token is read, and the flag records that
                        // it must be pushed back.
                        if (tokenType == TokenType.Ident)
                        {
                            tokenType = this._tokenizer.GetToken();
                            flag = true;
                        }
                    }
                    if (flag)
                    {
                        this._tokenizer.UngetToken();
                    }
                }
                else
                {
                    // No dot: the token after the name goes back so the call check below reads it.
                    this._tokenizer.UngetToken();
                }
                // A "(" right after the name makes it a call: the name node and the ParseParamList
                // result become children of a FunctionCall node, so "f(x, 1)" gives
                // FunctionCall(Ident f, ExprList(Ident x, Number 1)). A call not closed by ")"
                // yields null.
                if ((tokenType = this._tokenizer.GetToken()) == TokenType.Opar)
                {
                    ParseTreeNode node4 = this.ParseParamList();
                    if ((tokenType = this._tokenizer.GetToken()) != TokenType.Cpar)
                    {
                        this._tokenizer.UngetToken();
                        return null;
                    }
                    node = new ParseTreeNode(TokenType.FunctionCall, node);
                    node.Add(node4);
                }
                else
                {
                    this._tokenizer.UngetToken();
                }
            }
            else if (tokenType == TokenType.String)
            {
                // Literal tokens become leaf nodes that keep their token text.
                node = new ParseTreeNode(TokenType.String, this._tokenizer.GetTokenText());
            }
            else if (tokenType == TokenType.Bracket)
            {
                node = new ParseTreeNode(TokenType.Bracket, this._tokenizer.GetTokenText());
            }
            else if (tokenType == TokenType.Number)
            {
                node = new ParseTreeNode(TokenType.Number, this._tokenizer.GetTokenText());
            }
            else if (tokenType == TokenType.Cast)
            {
                // The keyword is pushed back because ParseCast and ParseCaseExpression each begin
                // by reading it themselves.
                this._tokenizer.UngetToken();
                return this.ParseCast();
            }
            else if (tokenType == TokenType.Case)
            {
                this._tokenizer.UngetToken();
                return this.ParseCaseExpression();
            }
            else
            {
                // Keywords with their own grammar are tried last: first aggregates, then built-in
                // functions. Both push the token back when it is not theirs, so a null result here
                // leaves the cursor where this method started.
                this._tokenizer.UngetToken();
                if ((node2 = this.ParseAggregat()) != null)
                {
                    return node2;
                }
                if ((node2 = this.ParseFunction()) != null)
                {
                    return node2;
                }
                return null;
            }
            return node;
        }

        /// <summary>
        /// Parses COUNT, ABS, MAX, MIN, SUM or AVG followed by a parenthesized argument into a node
        /// of that function's token type. "COUNT(*)" gives Count(Star); "SUM(DISTINCT x)" gives
        /// Sum(Distinct, Ident x), with the Distinct marker as the first child. A missing
        /// parenthesis or argument throws through SyntaxError; any other first token is pushed back
        /// and null is returned.
        /// </summary>
        private ParseTreeNode ParseAggregat()
        {
            if (bDebug)
            {
                Debug("ParseAggregat\n");
            }
            ParseTreeNode item = null;
            TokenType type = this._tokenizer.GetToken();
            if (((((type == TokenType.Count) || (type == TokenType.Abs)) || (type == TokenType.Max)) || (type == TokenType.Min)) || ((type == TokenType.Sum) || (type == TokenType.Avg)))
            {
                TokenType type2 = type;
                if ((type = this._tokenizer.GetToken()) != TokenType.Opar)
                {
                    this.SyntaxError(ErrorCode.E_MISSING_PAR);
                    return null;
                }
                // The "*" form is accepted for each of the six functions, not only COUNT.
                if ((type = this._tokenizer.GetToken()) == TokenType.Star)
                {
                    ParseTreeNode istar = new ParseTreeNode(TokenType.Star);
                    item = new ParseTreeNode(type2, istar);
                    if ((type = this._tokenizer.GetToken()) != TokenType.Cpar)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_PAR);
                        return null;
                    }
                    return item;
                }
                item = new ParseTreeNode(type2);
                // With DISTINCT a Distinct child is added before the argument.
                if (type == TokenType.Distinct)
                {
                    item.Add(new ParseTreeNode(TokenType.Distinct));
                }
                else
                {
                    this._tokenizer.UngetToken();
                }
                ParseTreeNode node3 = this.ParseExpr();
                if (node3 == null)
                {
                    this.SyntaxError(ErrorCode.E_MISSING_EXP);
                    return null;
                }
                item.Add(node3);
                if ((type = this._tokenizer.GetToken()) != TokenType.Cpar)
                {
                    this.SyntaxError(ErrorCode.E_MISSING_PAR);
                    return null;
                }
                return item;
            }
            this._tokenizer.UngetToken();
            return item;
        }

        /// <summary>
        /// Parses both CASE forms ending in END. The searched form "CASE WHEN cond THEN expr ...
        /// [ELSE expr] END" gives Case(When(cond, expr)..., [Else(expr)]). The simple form "CASE x
        /// WHEN v THEN r ... [ELSE e] END" gives Case(x, When(v, r)..., [Else(e)]), so a first
        /// child that is not a When node marks the simple form. Any missing THEN, result, ELSE
        /// value or END returns null.
        /// </summary>
        private ParseTreeNode ParseCaseExpression()
        {
            ParseTreeNode node4;
            if (bDebug)
            {
                Debug("ParseCaseExpression\n");
            }
            TokenType type = this._tokenizer.GetToken();
            if (type != TokenType.Case)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            ParseTreeNode parseTree = new ParseTreeNode(type);
            // WHEN right after CASE selects the searched form; otherwise the token is pushed back
            // and parsed as the operand of the simple form.
            if ((type = this._tokenizer.GetToken()) == TokenType.When)
            {
                do
                {
                    // Each WHEN here takes a full condition, so "WHEN a = 1 AND b = 2 THEN ..." is
                    // allowed, unlike the simple form where WHEN takes only an expression.
                    ParseTreeNode node = this.ParseCondition();
                    if ((type = this._tokenizer.GetToken()) != TokenType.Then)
                    {
                        this._tokenizer.UngetToken();
                        return null;
                    }
                    ParseTreeNode node2 = this.ParseExpr();
                    if (node2 == null)
                    {
                        return null;
                    }
                    ParseTreeNode node3 = new ParseTreeNode(TokenType.When, node);
                    node3.Add(node2);
                    parseTree.Add(node3);
                    // The token after each THEN value decides what follows: another WHEN repeats,
                    // ELSE adds the default, anything else is pushed back and must be END.
                    type = this._tokenizer.GetToken();
                }
                while (type == TokenType.When);
                if (type == TokenType.Else)
                {
                    node4 = this.ParseExpr();
                    if (node4 == null)
                    {
                        return null;
                    }
                    parseTree.Add(new ParseTreeNode(TokenType.Else, node4));
                }
                else
                {
                    this._tokenizer.UngetToken();
                }
            }
            else
            {
                this._tokenizer.UngetToken();
                node4 = this.ParseExpr();
                if (node4 == null)
                {
                    return null;
                }
                parseTree.Add(node4);
                while ((type = this._tokenizer.GetToken()) == TokenType.When)
                {
                    ParseTreeNode node6 = this.ParseExpr();
                    if (node6 == null)
                    {
                        return null;
                    }
                    if ((type = this._tokenizer.GetToken()) != TokenType.Then)
                    {
                        this._tokenizer.UngetToken();
                        return null;
                    }
                    ParseTreeNode node7 = this.ParseExpr();
                    if (node7 == null)
                    {
                        return null;
                    }
                    ParseTreeNode node8 = new ParseTreeNode(TokenType.When, node6);
                    node8.Add(node7);
                    parseTree.Add(node8);
                }
                if (type == TokenType.Else)
                {
                    ParseTreeNode node5 = this.ParseExpr();
                    if (node5 == null)
                    {
                        return null;
                    }
                    parseTree.Add(new ParseTreeNode(TokenType.Else, node5));
                }
                else
                {
                    this._tokenizer.UngetToken();
                }
            }
            // END is required in both forms; without it the whole CASE is rejected with null.
            if ((type = this._tokenizer.GetToken()) != TokenType.End)
            {
                return null;
            }
            return parseTree;
        }

        /// <summary>
        /// Parses built-in functions recognised by their own token types. IIF takes a condition and
        /// two expressions, SUBSTRING takes an expression list, Pgiguid and Now take no parentheses
        /// at all, Year through Trim take one expression, and Left, Right and IsnullFunction take
        /// two. Missing parentheses, commas or arguments throw through SyntaxError; an unrecognised
        /// token is pushed back and null is returned.
        /// </summary>
        private ParseTreeNode ParseFunction()
        {
            if (bDebug)
            {
                Debug("ParseFunction\n");
            }
            ParseTreeNode item = null;
            TokenType tokenType = this._tokenizer.GetToken();
            switch (tokenType)
            {
                case TokenType.Iif:
                {
                    // IIF(cond, a, b) becomes Iif(cond, a, b); the function's text is used here
                    // only in error messages.
                    TokenType type10 = tokenType;
                    string tokenText = this._tokenizer.GetTokenText();
                    if ((tokenType = this._tokenizer.GetToken()) != TokenType.Opar)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_PAR);
                        return null;
                    }
                    ParseTreeNode node3 = this.ParseCondition();
                    if (node3 == null)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_EXP, tokenText);
                        return null;
                    }
                    if ((tokenType = this._tokenizer.GetToken()) != TokenType.Comma)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_PAR);
                        return null;
                    }
                    ParseTreeNode node4 = this.ParseExpr();
                    if (node4 == null)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_EXP, tokenText);
                        return null;
                    }
                    if ((tokenType = this._tokenizer.GetToken()) != TokenType.Comma)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_PAR);
                        return null;
                    }
                    ParseTreeNode node5 = this.ParseExpr();
                    if (node5 == null)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_EXP, tokenText);
                        return null;
                    }
                    if ((tokenType = this._tokenizer.GetToken()) != TokenType.Cpar)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_PAR);
                        return null;
                    }
                    item = new ParseTreeNode(type10, node3);
                    item.Add(node4);
                    item.Add(node5);
                    break;
                }
                case TokenType.Substring:
                {
                    TokenType type = tokenType;
                    string text1 = this._tokenizer.GetTokenText();
                    if ((tokenType = this._tokenizer.GetToken()) != TokenType.Opar)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_PAR);
                        return null;
                    }
                    // The argument list keeps its ExprList children but is relabelled Substring
                    // and given the function's text, so "SUBSTRING(s, 1, 3)" becomes
                    // Substring(Ident s, Number 1, Number 3).
                    item = this.ParseExprList();
                    if (item == null)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_EXP, text1);
                        return null;
                    }
                    item.SetToken(type);
                    item.SetTokenText(text1);
                    if ((tokenType = this._tokenizer.GetToken()) != TokenType.Cpar)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_PAR);
                        return null;
                    }
                    break;
                }
                // These produce a bare node from the keyword alone; no "(" is read here.
                case TokenType.Pgiguid:
                    item = new ParseTreeNode(tokenType);
                    break;

                case TokenType.Now:
                    item = new ParseTreeNode(tokenType);
                    break;

                case TokenType.Year:
                case TokenType.Month:
                case TokenType.Day:
                case TokenType.Week:
                case TokenType.Hour:
                case TokenType.Str:
                case TokenType.Len:
                case TokenType.Trim:
                {
                    TokenType type3 = tokenType;
                    string text2 = this._tokenizer.GetTokenText();
                    if ((tokenType = this._tokenizer.GetToken()) != TokenType.Opar)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_PAR);
                        return null;
                    }
                    // One argument only: "YEAR(d)" gives Year(Ident d).
                    ParseTreeNode node6 = this.ParseExpr();
                    if (node6 == null)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_EXP, text2);
                        return null;
                    }
                    if ((tokenType = this._tokenizer.GetToken()) != TokenType.Cpar)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_PAR);
                        return null;
                    }
                    item = new ParseTreeNode(type3, node6);
                    break;
                }
                // Left and Right also serve as join keywords; ParseFunction is reached only from
                // ParseExpr2, and here they need two arguments, so "LEFT(s, 3)" gives Left(Ident
                // s, Number 3).
                case TokenType.Left:
                case TokenType.Right:
                case TokenType.IsnullFunction:
                {
                    TokenType type2 = tokenType;
                    string text3 = this._tokenizer.GetTokenText();
                    if ((tokenType = this._tokenizer.GetToken()) != TokenType.Opar)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_PAR);
                        return null;
                    }
                    ParseTreeNode node = this.ParseExpr();
                    if (node == null)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_EXP, text3);
                        return null;
                    }
                    if ((tokenType = this._tokenizer.GetToken()) != TokenType.Comma)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_PAR);
                        return null;
                    }
                    ParseTreeNode node2 = this.ParseExpr();
                    if (node2 == null)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_EXP, text3);
                        return null;
                    }
                    if ((tokenType = this._tokenizer.GetToken()) != TokenType.Cpar)
                    {
                        this.SyntaxError(ErrorCode.E_MISSING_PAR);
                        return null;
                    }
                    item = new ParseTreeNode(type2, node);
                    item.Add(node2);
                    break;
                }
                // Not a function keyword: the token goes back so ParseExpr2 can return null with
                // the cursor unchanged.
                default:
                    this._tokenizer.UngetToken();
                    break;
            }
            return item;
        }

        /// <summary>
        /// Parses CAST(expr AS type) into Cast(expr, type), with the type node from ParseDataType,
        /// e.g. "CAST(a AS VARCHAR(10))" gives Cast(Ident a, Varchar(Number 10)). A missing "(", AS
        /// or ")" throws through SyntaxError; a missing expression restores the position saved
        /// after "(" and returns null.
        /// </summary>
        private ParseTreeNode ParseCast()
        {
            if (bDebug)
            {
                Debug("ParseCast\n");
            }
            ParseTreeNode item = null;
            TokenType type = this._tokenizer.GetToken();
            if (type != TokenType.Cast)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            if ((type = this._tokenizer.GetToken()) != TokenType.Opar)
            {
                this.SyntaxError(ErrorCode.E_MISSING_PAR);
                return null;
            }
            TokenizerContext context = this._tokenizer.GetContext();
            ParseTreeNode node = this.ParseExpr();
            if (node == null)
            {
                if (bDebug)
                {
                    Debug("BackTrack ParseCast\n");
                }
                this._tokenizer.BackTo(context);
                return null;
            }
            if ((type = this._tokenizer.GetToken()) != TokenType.As)
            {
                this.SyntaxError(ErrorCode.E_MISSING_KWD, " As ");
                return null;
            }
            item = new ParseTreeNode(TokenType.Cast, node);
            ParseTreeNode node2 = this.ParseDataType();
            item.Add(node2);
            if ((type = this._tokenizer.GetToken()) != TokenType.Cpar)
            {
                this.SyntaxError(ErrorCode.E_MISSING_PAR);
                return null;
            }
            return item;
        }

        /// <summary>
        /// Reads a type name. CHAR, VARCHAR, NCHAR and NVARCHAR may carry a parenthesized length
        /// expression that becomes their single child. Any other token is accepted as the type,
        /// keeping its own token type and text, so "INT" gives a leaf of whatever type the
        /// tokenizer assigned. In practice a node is returned or SyntaxError throws.
        /// </summary>
        private ParseTreeNode ParseDataType()
        {
            ParseTreeNode node;
            if (bDebug)
            {
                Debug("ParseDataType\n");
            }
            ParseTreeNode item = null;
            TokenType tokenType = this._tokenizer.GetToken();
            if ((tokenType == TokenType.Char) || (tokenType == TokenType.Varchar) || (tokenType == TokenType.Nchar) || (tokenType == TokenType.Nvarchar))
            {
                item = new ParseTreeNode(tokenType, this._tokenizer.GetTokenText());
                if ((tokenType = this._tokenizer.GetToken()) != TokenType.Opar)
                {
                    this._tokenizer.UngetToken();
                    return item;
                }
                node = this.ParseExpr();
                if (node == null)
                {
                    this.SyntaxError(ErrorCode.E_MISSING_EXP);
                    return null;
                }
                item.Add(node);
                if ((tokenType = this._tokenizer.GetToken()) != TokenType.Cpar)
                {
                    this.SyntaxError(ErrorCode.E_MISSING_PAR);
                    return null;
                }
            }
            else
            {
                item = new ParseTreeNode(tokenType, this._tokenizer.GetTokenText());
            }
            return item;
        }

        /// <summary>
        /// Parses one FROM entry: a table name or parenthesized subquery with optional alias,
        /// optionally followed by one INNER, LEFT, RIGHT or FULL [OUTER] JOIN with its ON
        /// condition, or a parenthesized joined table. For "a INNER JOIN b ON c" the result is
        /// Inner(TableIdent a, TableIdent b, condition). Returns null when a join keyword is not
        /// followed by JOIN, when ON or its condition is missing, or when a parenthesized joined
        /// table fails.
        /// </summary>
        private ParseTreeNode ParseTableReference()
        {
            if (bDebug)
            {
                Debug("ParseTableReference\n");
            }
            ParseTreeNode node = null;
            TokenType tokenType = TokenType.Ident;
            // Saved so that a failed table expression can be undone and the same tokens re-read as
            // "(" or a join keyword below.
            TokenizerContext context = this._tokenizer.GetContext();
            if ((node = this.ParseQueryTableExpression()) != null)
            {
                // Alias handling matches the select list: optional AS, then an identifier stored
                // with SetAlias; anything else is pushed back.
                tokenType = this._tokenizer.GetToken();
                if (tokenType == TokenType.As)
                {
                    tokenType = this._tokenizer.GetToken();
                }
                if (tokenType == TokenType.Ident)
                {
                    node.SetAlias(this._tokenizer.GetTokenText());
                }
                else
                {
                    this._tokenizer.UngetToken();
                }
            }
            else
            {
                if (bDebug)
                {
                    Debug("BackTrack ParseTableReference\n");
                }
                // Nothing matched: the cursor goes back and node stays null. This is the path
                // taken when ParseSelect pushes back a join keyword for a second join, so in "a
                // INNER JOIN b ON c1 LEFT JOIN c ON c2" the From node gets Inner(a, b, c1) and
                // then a Left node built with node still null as its left operand, then c and c2.
                this._tokenizer.BackTo(context);
            }
            // When the reference starts with "(" that did not open a subquery, the parenthesized
            // content is parsed as a joined table, e.g. "(a INNER JOIN b ON c)" gives
            // Opar(Inner(a, b, c)); a failure or missing ")" returns null.
            if ((tokenType = this._tokenizer.GetToken()) == TokenType.Opar)
            {
                if (((node = this.ParseJoinedTable()) == null) || (this._tokenizer.GetToken() != TokenType.Cpar))
                {
                    return null;
                }
                node = new ParseTreeNode(TokenType.Opar, node);
            }
            else
            {
                // INNER must be followed by JOIN; the right operand is another table reference,
                // and ON with a condition is required, or the reference is rejected with null.
                if (tokenType == TokenType.Inner)
                {
                    if (this._tokenizer.GetToken() != TokenType.Join)
                    {
                        return null;
                    }
                    ParseTreeNode item = new ParseTreeNode(tokenType);
                    item.Add(node);
                    ParseTreeNode node3 = this.ParseTableReference();
                    if (node3 == null)
                    {
                        return null;
                    }
                    if ((tokenType = this._tokenizer.GetToken()) != TokenType.On)
                    {
                        return null;
                    }
                    ParseTreeNode node4 = this.ParseCondition();
                    if (node4 == null)
                    {
                        return null;
                    }
                    item.Add(node3);
                    item.Add(node4);
                    return item;
                }
                // No join follows: the token goes back and the single table, possibly null, is the
                // result.
                if (((tokenType != TokenType.Left) && (tokenType != TokenType.Right)) && (tokenType != TokenType.Full))
                {
                    this._tokenizer.UngetToken();
                    return node;
                }
                // For LEFT, RIGHT and FULL the OUTER keyword is optional, so "LEFT OUTER JOIN" and
                // "LEFT JOIN" give the same Left node.
                TokenType joinToken = this._tokenizer.GetToken();
                if (joinToken == TokenType.Outer)
                {
                    joinToken = this._tokenizer.GetToken();
                }
                if (joinToken != TokenType.Join)
                {
                    return null;
                }
                // Children are added in the order left, right, condition; the right side comes
                // from a recursive ParseTableReference, which stops at ON because ON is not a join
                // keyword.
                ParseTreeNode node5 = new ParseTreeNode(tokenType);
                node5.Add(node);
                ParseTreeNode node6 = this.ParseTableReference();
                if (node6 == null)
                {
                    return null;
                }
                if ((tokenType = this._tokenizer.GetToken()) != TokenType.On)
                {
                    return null;
                }
                ParseTreeNode node7 = this.ParseCondition();
                if (node7 == null)
                {
                    return null;
                }
                node5.Add(node6);
                node5.Add(node7);
                return node5;
            }
            if (node == null)
            {
                return null;
            }
            return node;
        }

        /// <summary>
        /// Reads the table part of a FROM entry: either "(SELECT ...)" as an Opar node wrapping the
        /// Select, or a name built like ParseTableName except that parts after a dot are tagged
        /// TableIdent rather than Ident. Returns null for any other start; ParseTableReference
        /// restores its saved position in that case.
        /// </summary>
        private ParseTreeNode ParseQueryTableExpression()
        {
            if (bDebug)
            {
                Debug("ParseQueryTableExpression\n");
            }
            ParseTreeNode item = null;
            TokenType tokenType = this._tokenizer.GetToken();
            // A "(" not followed by a complete, closed subquery returns null, leaving
            // ParseTableReference to back up and try a joined table instead.
            if (tokenType == TokenType.Opar)
            {
                item = new ParseTreeNode(TokenType.Opar);
                ParseTreeNode node2 = this.ParseSelect();
                if (node2 != null)
                {
                    item.Add(node2);
                    tokenType = this._tokenizer.GetToken();
                    if (tokenType == TokenType.Cpar)
                    {
                        return item;
                    }
                }
                return null;
            }
            if ((tokenType != TokenType.Ident) && (tokenType != TokenType.Dddp))
            {
                return null;
            }
            if (tokenType == TokenType.Ident)
            {
                tokenType = TokenType.TableIdent;
            }
            item = new ParseTreeNode(tokenType, this._tokenizer.GetTokenText());
            for (tokenType = this._tokenizer.GetToken(); tokenType == TokenType.Dot; tokenType = this._tokenizer.GetToken())
            {
                item = new ParseTreeNode(TokenType.Dot, item, this._tokenizer.GetTokenText());
                tokenType = this._tokenizer.GetToken();
                if (tokenType == TokenType.Ident)
                {
                    item.Add(new ParseTreeNode(TokenType.TableIdent, this._tokenizer.GetTokenText()));
                }
            }
            // The token that ended the name is pushed back for the alias check in
            // ParseTableReference.
            this._tokenizer.UngetToken();
            return item;
        }

        /// <summary>
        /// Parses the inside of a parenthesized FROM entry: a table reference optionally joined to
        /// another one with ON, giving a node of the join keyword's type with children left, right
        /// and condition. Without a following join keyword it pushes that token back and returns
        /// the single reference. Because ParseTableReference already takes a join after its own
        /// table, "(a INNER JOIN b ON c)" is consumed there and the join check here then sees ")".
        /// </summary>
        private ParseTreeNode ParseJoinedTable()
        {
            if (bDebug)
            {
                Debug("ParseJoinedTable\n");
            }
            ParseTreeNode node = this.ParseTableReference();
            if (node == null)
            {
                return null;
            }
            TokenType tokenType = this._tokenizer.GetToken();
            // type2 keeps the join keyword, since tokenType is overwritten while OUTER and JOIN
            // are checked.
            TokenType type2 = tokenType;
            if (tokenType == TokenType.Inner)
            {
                if (this._tokenizer.GetToken() != TokenType.Join)
                {
                    return null;
                }
            }
            else
            {
                if ((tokenType != TokenType.Left) && (tokenType != TokenType.Right) && (tokenType != TokenType.Full))
                {
                    this._tokenizer.UngetToken();
                    return node;
                }
                tokenType = this._tokenizer.GetToken();
                if (tokenType == TokenType.Outer)
                {
                    tokenType = this._tokenizer.GetToken();
                }
                if (tokenType != TokenType.Join)
                {
                    return null;
                }
            }
            ParseTreeNode item = new ParseTreeNode(type2);
            item.Add(node);
            ParseTreeNode node2 = this.ParseTableReference();
            if (node2 == null)
            {
                return null;
            }
            if ((tokenType = this._tokenizer.GetToken()) != TokenType.On)
            {
                return null;
            }
            ParseTreeNode node3 = this.ParseCondition();
            if (node3 == null)
            {
                return null;
            }
            item.Add(node2);
            item.Add(node3);
            return item;
        }

        /// <summary>
        /// Returns Where(condition) when the next token is WHERE; otherwise the token is pushed
        /// back and null means no clause. A WHERE whose condition fails also returns null, and
        /// ParseSelect then omits the clause.
        /// </summary>
        public ParseTreeNode ParseWhereClause()
        {
            if (this._tokenizer.GetToken() == TokenType.Where)
            {
                ParseTreeNode node = this.ParseCondition();
                if (node == null)
                {
                    return null;
                }
                return new ParseTreeNode(TokenType.Where, node);
            }
            this._tokenizer.UngetToken();
            return null;
        }

        /// <summary>
        /// Parses GROUP BY expr, ... by relabelling the ExprList node as Group, so "GROUP BY a, b"
        /// gives Group(Ident a, Ident b). GROUP without BY throws through SyntaxError; no GROUP
        /// pushes the token back and returns null.
        /// </summary>
        private ParseTreeNode ParseGroupByClause()
        {
            if (bDebug)
            {
                Debug("ParseGroupByClause\n");
            }
            TokenType tokenType = this._tokenizer.GetToken();
            if (tokenType != TokenType.Group)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            if (this._tokenizer.GetToken() != TokenType.By)
            {
                this.SyntaxError(ErrorCode.E_MISSING_KWD, "By");
                return null;
            }
            ParseTreeNode item = this.ParseExprList();
            if (item == null)
            {
                this.SyntaxError(ErrorCode.E_MISSING_EXP);
                return null;
            }
            item.SetToken(TokenType.Group);
            return item;
        }

        /// <summary>
        /// Returns Having(condition) after HAVING; a missing condition throws through SyntaxError,
        /// and any other token is pushed back with a null result.
        /// </summary>
        private ParseTreeNode ParseHavingClause()
        {
            if (bDebug)
            {
                Debug("ParseHavingClause\n");
            }
            TokenType tokenType = this._tokenizer.GetToken();
            if (tokenType != TokenType.Having)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            ParseTreeNode node = this.ParseCondition();
            if (node == null)
            {
                this.SyntaxError(ErrorCode.E_MISSING_EXP);
                return null;
            }
            ParseTreeNode item = new ParseTreeNode(TokenType.Having, node);
            return item;
        }

        /// <summary>
        /// Parses UNION, UNION ALL or Ddunion parts, each followed by a SELECT with or without
        /// parentheses. UNION gives a Union node and UNION ALL or Ddunion a UnionAll node, each
        /// holding its query as a child; when the loop runs more than once, later union nodes are
        /// added as children of the first. Returns null when no union keyword comes first.
        /// </summary>
        private ParseTreeNode ParseUnionClause()
        {
            if (bDebug)
            {
                Debug("ParseUnionClause\n");
            }
            TokenType type = this._tokenizer.GetToken();
            if ((type != TokenType.Union) && (type != TokenType.Ddunion))
            {
                this._tokenizer.UngetToken();
                return null;
            }
            ParseTreeNode parseTree = null;
            do
            {
                ParseTreeNode node;
                // Ddunion is treated as UNION ALL outright; plain UNION checks for a following
                // ALL, pushing the token back when it is absent.
                if (type != TokenType.Union)
                {
                    node = new ParseTreeNode(TokenType.UnionAll);
                }
                else
                {
                    if ((type = this._tokenizer.GetToken()) == TokenType.All)
                    {
                        node = new ParseTreeNode(TokenType.UnionAll);
                    }
                    else
                    {
                        this._tokenizer.UngetToken();
                        node = new ParseTreeNode(TokenType.Union);
                    }
                }
                ParseTreeNode node2 = null;
                // A parenthesized query must be closed by ")", or the whole union part is rejected
                // with null.
                if ((type = this._tokenizer.GetToken()) == TokenType.Opar)
                {
                    node2 = this.ParseSelect();
                    if ((type = this._tokenizer.GetToken()) != TokenType.Cpar)
                    {
                        this._tokenizer.UngetToken();
                        return null;
                    }
                }
                else
                {
                    this._tokenizer.UngetToken();
                    node2 = this.ParseSelect();
                }
                // A union part whose query fails is dropped rather than added.
                if (node2 != null)
                {
                    node.Add(node2);
                    if (parseTree == null)
                    {
                        parseTree = node;
                    }
                    else
                    {
                        parseTree.Add(node);
                    }
                }
                // Only plain UNION repeats the loop; the token that ends it is pushed back for
                // ORDER BY or the caller.
                type = this._tokenizer.GetToken();
            }
            while (type == TokenType.Union);
            this._tokenizer.UngetToken();
            return parseTree;
        }

        /// <summary>
        /// Parses ORDER BY into an Order node whose children are the sort expressions, with
        /// optional Asc or Desc markers placed as siblings right after the expression they apply
        /// to, so "ORDER BY a DESC, b" gives Order(Ident a, Desc, Ident b). ORDER without BY throws
        /// through SyntaxError.
        /// </summary>
        private ParseTreeNode ParseOrderByClause()
        {
            if (bDebug)
            {
                Debug("ParseOrderByClause\n");
            }
            TokenType tokenType = this._tokenizer.GetToken();
            if (tokenType != TokenType.Order)
            {
                this._tokenizer.UngetToken();
                return null;
            }
            if (this._tokenizer.GetToken() != TokenType.By)
            {
                this.SyntaxError(ErrorCode.E_MISSING_KWD, "By");
                return null;
            }
            ParseTreeNode parseTree = new ParseTreeNode(TokenType.ExprList);
            ParseTreeNode node;
            do
            {
                node = this.ParseExpr();
                if (node != null)
                {
                    parseTree.Add(node);
                }
                // The direction is optional; when present it is consumed and the following token
                // becomes the loop test, otherwise the token just read serves as the test.
                if (((tokenType = this._tokenizer.GetToken()) == TokenType.Asc) || (tokenType == TokenType.Desc))
                {
                    parseTree.Add(new ParseTreeNode(tokenType));
                    tokenType = this._tokenizer.GetToken();
                }
            }
            while ((node != null) && (tokenType == TokenType.Comma));
            // The token that ended the list is returned to the stream for the caller.
            this._tokenizer.UngetToken();
            parseTree.SetToken(TokenType.Order);
            return parseTree;
        }

        /// <summary>
        /// Parses a condition and any chain of AND or OR after it. AND and OR share one level and
        /// group to the right: "a = 1 AND b = 2 OR c = 3" becomes And(Eq(a, 1), Or(Eq(b, 2), Eq(c,
        /// 3))). Besides the prefix forms below, anything that ParseComparison accepts, including a
        /// bare expression, counts as a condition.
        /// </summary>
        public ParseTreeNode ParseCondition()
        {
            ParseTreeNode node3;
            if (bDebug)
            {
                Debug("ParseCondition\n");
            }
            ParseTreeNode node = null;
            // Start of the condition; when no prefix form applies, or "(" does not lead to a
            // closed condition, the cursor returns here and the same tokens are parsed as a
            // comparison.
            TokenizerContext context = this._tokenizer.GetContext();
            TokenType type = this._tokenizer.GetToken();
            // A Dd-enclosed identifier becomes an XXPredefini node inside an AndXXPredefini node,
            // and a condition that directly follows is added as its second child; that following
            // condition is optional.
            if (type == TokenType.Dd)
            {
                if ((type = this._tokenizer.GetToken()) != TokenType.Ident)
                {
                    this._tokenizer.UngetToken();
                    return null;
                }
                string tokenText = this._tokenizer.GetTokenText();
                if ((type = this._tokenizer.GetToken()) != TokenType.Dd)
                {
                    // Both the token after the identifier and the identifier itself go back to the
                    // stream before the null result.
                    this._tokenizer.UngetToken();
                    this._tokenizer.UngetToken();
                    return null;
                }
                ParseTreeNode item = new ParseTreeNode(TokenType.XXPredefini, tokenText);
                node = new ParseTreeNode(TokenType.AndXXPredefini, item);
                ParseTreeNode node4 = this.ParseCondition();
                if (node4 != null)
                {
                    node.Add(node4);
                }
            }
            else if (type == TokenType.Not)
            {
                // NOT applies to the whole following condition, including its AND/OR chain, so
                // "NOT a = 1 AND b = 2" gives Not(And(Eq(a, 1), Eq(b, 2))).
                node = new ParseTreeNode(TokenType.Not);
                node3 = this.ParseCondition();
                if (node3 == null)
                {
                    return null;
                }
                node.Add(node3);
            }
            else if (type == TokenType.Exists)
            {
                // EXISTS requires "(" then a SELECT and ")"; a missing ")" throws through
                // SyntaxError.
                if ((type = this._tokenizer.GetToken()) != TokenType.Opar)
                {
                    return null;
                }
                node = new ParseTreeNode(TokenType.Exists);
                node3 = this.ParseSelect();
                node.Add(node3);
                if ((type = this._tokenizer.GetToken()) != TokenType.Cpar)
                {
                    this.SyntaxError(ErrorCode.E_MISSING_PAR, "Exists");
                    return null;
                }
            }
            else if (type == TokenType.Opar)
            {
                // A "(" is first tried as a grouped condition; if that fails or is not closed by
                // ")", node stays null and the fallback below re-reads from the "(" as a
                // comparison. For "(a = 1 OR b = 2) AND c = 3" the result is And(Opar(Or(...)),
                // Eq(c, 3)).
                node = this.ParseCondition();
                if ((node != null) && (this._tokenizer.GetToken() != TokenType.Cpar))
                {
                    node = null;
                }
                if (node != null)
                {
                    node = new ParseTreeNode(TokenType.Opar, node);
                }
            }
            if (node == null)
            {
                this._tokenizer.BackTo(context);
                node = this.ParseComparison();
            }
            if (node == null)
            {
                return null;
            }
            // The token after a condition decides chaining: AND or OR wraps the condition so far
            // and parses the rest recursively as the second child.
            type = this._tokenizer.GetToken();
            if ((type == TokenType.Or) || (type == TokenType.And))
            {
                node = new ParseTreeNode(type, node);
                node.Add(this.ParseCondition());
                return node;
            }
            this._tokenizer.UngetToken();
            return node;
        }

        /// <summary>
        /// Parses an expression optionally followed by a comparison operator, [NOT] IN, [NOT]
        /// BETWEEN, [NOT] LIKE or IS [NOT] NULL. With none of these the expression itself is
        /// returned, which is how ParseCondition accepts bare expressions.
        /// </summary>
        private ParseTreeNode ParseComparison()
        {
            bool flag = false;
            if (bDebug)
            {
                Debug("ParseComparison\n");
            }
            ParseTreeNode item = this.ParseExpr();
            if (item == null)
            {
                return null;
            }
            TokenType tokenType = this._tokenizer.GetToken();
            // Binary comparisons build operator(left, right), e.g. "a >= 5" gives Ge(Ident a,
            // Number 5).
            if (((((tokenType == TokenType.Lt) || (tokenType == TokenType.Le)) || (tokenType == TokenType.Gt)) || (tokenType == TokenType.Ge)) || ((tokenType == TokenType.Eq) || (tokenType == TokenType.Ne)))
            {
                item = new ParseTreeNode(tokenType, item);
                item.Add(this.ParseExpr());
                return item;
            }
            // flag records a NOT before IN, BETWEEN or LIKE and selects the negated token type:
            // Notin, NotBetween or NotLike.
            if (tokenType == TokenType.Not)
            {
                flag = true;
                tokenType = this._tokenizer.GetToken();
            }
            // IN needs "(" and then either a subquery or an expression list; the subquery is tried
            // first, and the cursor is restored to just after "(" before falling back. "a NOT IN
            // (1, 2)" gives Notin(Ident a, ExprList(Number 1, Number 2)).
            if (tokenType == TokenType.In)
            {
                if ((tokenType = this._tokenizer.GetToken()) != TokenType.Opar)
                {
                    return null;
                }
                TokenizerContext context = this._tokenizer.GetContext();
                ParseTreeNode node2 = this.ParseSelect();
                if (node2 == null)
                {
                    if (bDebug)
                    {
                        Debug("BackTrack ParseComparison\n");
                    }
                    this._tokenizer.BackTo(context);
                    node2 = this.ParseExprList();
                }
                if (node2 == null)
                {
                    return null;
                }
                item = new ParseTreeNode(flag ? TokenType.Notin : TokenType.In, item);
                item.Add(node2);
                if ((tokenType = this._tokenizer.GetToken()) != TokenType.Cpar)
                {
                    return null;
                }
                return item;
            }
            // BETWEEN consumes its own AND, so ParseCondition does not see it as a logical
            // operator: "a BETWEEN 1 AND 5 AND b = 2" gives And(Between(a, 1, 5), Eq(b, 2)). A
            // missing bound or AND throws through SyntaxError.
            if (tokenType == TokenType.Between)
            {
                item = new ParseTreeNode(flag ? TokenType.NotBetween : TokenType.Between, item);
                ParseTreeNode node3 = this.ParseExpr();
                if (node3 == null)
                {
                    this.SyntaxError(ErrorCode.E_MISSING_EXP, "Between");
                    return null;
                }
                if ((tokenType = this._tokenizer.GetToken()) != TokenType.And)
                {
                    this.SyntaxError(ErrorCode.E_MISSING_KWD, "And");
                    return null;
                }
                ParseTreeNode node4 = this.ParseExpr();
                if (node4 == null)
                {
                    this.SyntaxError(ErrorCode.E_MISSING_EXP, "Between");
                    return null;
                }
                item.Add(node3);
                item.Add(node4);
                return item;
            }
            // LIKE takes a single pattern expression: "name LIKE 'x%'" gives Like(Ident name,
            // String). A missing pattern throws through SyntaxError.
            if (tokenType == TokenType.Like)
            {
                ParseTreeNode node5 = this.ParseExpr();
                if (node5 == null)
                {
                    this.SyntaxError(ErrorCode.E_MISSING_EXP, "Like");
                    return null;
                }
                item = new ParseTreeNode(flag ? TokenType.NotLike : TokenType.Like, item);
                item.Add(node5);
                return item;
            }
            // IS may be followed by NOT and must then be NULL; "a IS NOT NULL" gives NotNull(Ident
            // a) and "a IS NULL" gives IsNull(Ident a). A NOT read before IS also sets flag, so it
            // yields NotNull as well.
            if (tokenType == TokenType.Is)
            {
                if ((tokenType = this._tokenizer.GetToken()) == TokenType.Not)
                {
                    flag = true;
                    tokenType = this._tokenizer.GetToken();
                }
                if (tokenType != TokenType.Null)
                {
                    this.SyntaxError(ErrorCode.E_MISSING_KWD, "Null");
                    return null;
                }
                item = new ParseTreeNode(flag ? TokenType.NotNull : TokenType.IsNull, item);
            }
            return item;
        }

        /// <summary>
        /// Parses a function's argument list up to, but not including, ")" into an ExprList. An
        /// argument that is not an expression is tried as a data type, so "f(VARCHAR(10), x)" gives
        /// ExprList(Varchar(Number 10), Ident x). An empty list "()" gives an empty ExprList.
        /// </summary>
        private ParseTreeNode ParseParamList()
        {
            ParseTreeNode item = new ParseTreeNode(TokenType.ExprList);
            bool more;
            do
            {
                ParseTreeNode node;
                if ((node = this.ParseExpr()) == null)
                {
                    // Reading ")" here means the argument list is empty; the parenthesis is pushed
                    // back after the loop, since more is false and no further token is read.
                    if (this._tokenizer.GetToken() != TokenType.Cpar)
                    {
                        this._tokenizer.UngetToken();
                        node = this.ParseDataType();
                    }
                }
                if (node != null)
                {
                    item.Add(node);
                }
                // A comma continues; any other token after an argument, normally ")", ends the
                // list and is pushed back below so the caller can check it.
                more = (node != null) && (this._tokenizer.GetToken() == TokenType.Comma);
            }
            while (more);
            this._tokenizer.UngetToken();
            return item;
        }

        /// <summary>
        /// Parses comma-separated expressions into an ExprList node. It always returns a node,
        /// empty when the first expression fails, and leaves the token after the last expression
        /// for the caller; GROUP BY, SUBSTRING and VALUES relabel the returned node with SetToken.
        /// </summary>
        private ParseTreeNode ParseExprList()
        {
            ParseTreeNode parseTree = new ParseTreeNode(TokenType.ExprList);
            bool more;
            do
            {
                ParseTreeNode node = this.ParseExpr();
                if (node != null)
                {
                    parseTree.Add(node);
                }
                more = (node != null) && (this._tokenizer.GetToken() == TokenType.Comma);
            }
            while (more);
            this._tokenizer.UngetToken();
            return parseTree;
        }

        /// <summary>
        /// Returns the message stored by the last SyntaxError call on this instance, or null if
        /// none has occurred.
        /// </summary>
        public string GetErrorMessage()
        {
            return this.errorMessage;
        }

        /// <summary>
        /// Builds the message from the SyntaxErrorMessages entry for the code, formats it with
        /// Resources.SYNTAXERROR_CAUSE together with the stream context's ixExp and cExpr
        /// characters, stores it in errorMessage and throws ParserException with "ChangeSQL" and
        /// Resources.SYNTAXERROR_TODO. It always ends by throwing, so the parse is abandoned rather
        /// than backtracked.
        /// </summary>
        private void SyntaxError(ErrorCode error)
        {
            this.errorMessage = this.SyntaxErrorMessages[(int) error];
            TokenizerContext context = this._tokenizer.GetContext();
            this.errorMessage = string.Format(Resources.SYNTAXERROR_CAUSE, this.errorMessage, context.ixExp, new string(context.cExpr));
            throw new ParserException(this.errorMessage, "ChangeSQL", Resources.SYNTAXERROR_TODO);
        }

        /// <summary>
        /// Same as the one-argument overload except that strKeyword is appended to the base text,
        /// e.g. E_MISSING_PAR with "Exists" gives "Missing Parenthese Exists" before formatting.
        /// </summary>
        private void SyntaxError(ErrorCode error, string strKeyword)
        {
            this.errorMessage = this.SyntaxErrorMessages[(int) error] + strKeyword;
            TokenizerContext context = this._tokenizer.GetContext();
            this.errorMessage = string.Format(Resources.SYNTAXERROR_CAUSE, this.errorMessage, context.ixExp, new string(context.cExpr));
            throw new ParserException(this.errorMessage, "ChangeSQL", Resources.SYNTAXERROR_TODO);
        }

        /// <summary>
        /// Sets the static switch for all Parser instances and passes the same value to
        /// TokenizedStream, so tracing at both levels is turned on or off together.
        /// </summary>
        public static void SetDebug(bool b)
        {
            bDebug = b;
            TokenizedStream.SetDebug(bDebug);
        }

        /// <summary>
        /// Writes without a newline, so callers include "\n" themselves; it does not check bDebug.
        /// </summary>
        public static void Debug(string s)
        {
            Console.Write(s);
        }

        /// <summary>
        /// Values are used as indexes into SyntaxErrorMessages, so they must stay 0, 1 and 2 in the
        /// order of that array.
        /// </summary>
        internal enum ErrorCode
        {
            E_MISSING_PAR = 0,
            E_MISSING_EXP = 1,
            E_MISSING_KWD = 2
        }

        private enum ErrorType
        {
            NOERROR,
            SYNTAXERROR,
            UNBALPARENS,
            NOEXP,
            DIVBYZERO
        }
    }
}
