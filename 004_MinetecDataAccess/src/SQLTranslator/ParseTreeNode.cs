using System;
using System.Collections.Generic;
using Minetec.DataAccess.Properties;

namespace Minetec.DataAccess.SQLTranslator
{
    /// <summary>
    /// This class represents a node in the parse tree
    /// created by the ParseTreeBuilder class.  
    /// For each grammar rule node, a ParseTreeNode is created and
    /// linked as a subnode of the former.
    /// </summary>
    public class ParseTreeNode
    {
        #region Private variables
        /// <summary>
        /// A node keeps both its token type and its text; the text may differ from the token's own
        /// string, as with aliases and constants.
        /// </summary>
        private TokenType _token;			// type of token
        private string _text;				// printable text version for debugging
        private string _alias;              // alias
        private int _intValue;				// for integer constant nodes
        private double _doubleValue;			// for double constant or fields
        /// <summary>
        /// Stays null until the first child is added; GetSubNodes can therefore return null, and
        /// callers should use GetChildCount.
        /// </summary>
        private List<ParseTreeNode> _SubNodes; // list of children nodes (if any)
        #endregion

        #region Internal members
        // constructors
        internal ParseTreeNode( TokenType t )
        {
            _token = t;
            _text = TokenizedStream.GetStrToken( t );
        }

        internal ParseTreeNode( TokenType t, ParseTreeNode child )
        {
            _token = t;
            _text = TokenizedStream.GetStrToken( t );
            Add( child );
        }

        internal ParseTreeNode( TokenType t, ParseTreeNode child1, ParseTreeNode child2 )
        {
            _token = t;
            _text = TokenizedStream.GetStrToken( t );
            Add( child1 );
            Add( child2 );
        }

        /// <summary>
        /// Here the text holds the alias and not the token's string, so Dump prints it next to the
        /// token.
        /// </summary>
        internal ParseTreeNode( TokenType t, ParseTreeNode child, string s ) // (table t with alias s)
        {
            _token = t;
            _text = s;
            Add( child );
        }

        /// <summary>
        /// The text stays null in this node, so Dump on it throws until a text is set.
        /// </summary>
        internal ParseTreeNode()      // empty node used to build up subtrees  
        {
            _token = TokenType.None;
        }

        internal ParseTreeNode( double v ) // for Double constant node (only)
        {
            _token = TokenType.Number;
            _text = v.ToString();
            _doubleValue = v;
        }

        internal ParseTreeNode( int i ) // for Integer constant node (only)
        {
            _token = TokenType.Integer;
            _text = i.ToString();
            _intValue = i;
        }

        internal ParseTreeNode( string s ) // for String constant node (only)
        {
            _token = TokenType.String;
            _text = s;
        }

        internal ParseTreeNode( TokenType t, string s )
        {
            _token = t;
            _text = s;
        }

        // a set of simple builitin methods
        internal void Add( ParseTreeNode n )
        {
            if ( _SubNodes == null ) _SubNodes = new List<ParseTreeNode>();
            _SubNodes.Add( n );    // add node to (params) list
        }

        internal void InsertAt( int i, ParseTreeNode n )
        {
            if ( _SubNodes == null ) _SubNodes = new List<ParseTreeNode>();
            // Only positions before the last existing child are accepted; inserting at Count to
            // append throws, and so does any insert into an empty node.
            if ( !( i < GetChildCount() ) )
            {
                throw new ParserException( Resources.PARSETREENODE_INSERT_CAUSE, "ParseTreeNode.InsertAt", Resources.PARSETREENODE_INSERT_TODO );
            }
            _SubNodes.Insert( i, n );
        }

        internal void Remove( ParseTreeNode n )
        {
            if ( _SubNodes != null ) _SubNodes.Remove( n );
        }

        /// <summary>
        /// Resets the node in place so other nodes that hold it keep the same reference; the alias
        /// is not reset.
        /// </summary>
        internal void Clear()
        {
            if ( _SubNodes != null ) _SubNodes.Clear(); // clear subnodes list
            _token = TokenType.None;
            _intValue = 0;
            _doubleValue = 0.0;
            _text = null;
        }

        internal void SetToken( TokenType t )
        {
            _token = t;
        }

        internal void SetToken( TokenType t, string text )
        {
            _token = t;
            _text = text;
        }

        internal void SetTokenText( string text )
        {
            _text = text;
        }

        internal void SetAlias( string alias )
        {
            _alias = alias;
        }

        internal List<ParseTreeNode> GetSubNodes()
        {
            return _SubNodes;
        }

        internal int GetChildCount()
        {
            return _SubNodes != null ? _SubNodes.Count : 0;
        }

        internal ParseTreeNode GetSubNode( int i )
        {
            // Throws if the node has no children, since the list is null then.
            return _SubNodes[i];
        }

        internal ParseTreeNode this[int i]
        {
            get
            {
                return _SubNodes[i];
            }
            set
            {
                _SubNodes[i] = value;
            }
        }

        internal TokenType GetToken()
        {
            return _token;
        }

        internal string GetTokenText()
        {
            return _text;
        }

        internal string GetAlias()
        {
            return _alias;
        }

        /// <summary>
        /// Dumps the node and its subnodes.
        /// </summary>
        internal void Dump( int lev )
        {
            string tok = TokenizedStream.GetStrToken( _token );				//print the constant string for the node
            int i = 0;
            for ( ; i < lev; i++ ) Console.Write( "\t" );
            Console.WriteLine( "Node: token=" + tok + " " + ( !_text.Equals( tok ) ? _text : "" ) );
            if ( _SubNodes != null )
            {
                for ( i = 0; i < lev; i++ ) Console.Write( "\t" );
                Console.WriteLine( "SubNodes(" + _SubNodes.Count + ")" );
                i = 0;
                while ( i < _SubNodes.Count )
                {
                    ParseTreeNode n = _SubNodes[ i ];
                    if ( n != null )
                        n.Dump( lev + 1 );
                    i++;
                }
            }
        }
        #endregion
    }
}
