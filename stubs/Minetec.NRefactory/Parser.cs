// Stand-in for Minetec.NRefactory (the real parser is not available): a small brace-counting parser
// that finds namespaces, types, methods and the statements of method bodies with their locations.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using Minetec.NRefactory.Ast;

namespace Minetec.NRefactory
{
    public interface IParser : IDisposable
    {
        CompilationUnit CompilationUnit { get; }
        bool ParseMethodBodies { get; set; }
        void Parse();
    }

    public static class ParserFactory
    {
        public static IParser CreateParser(SupportedLanguage language, TextReader textReader)
        {
            string code = textReader.ReadToEnd();
            if (language == SupportedLanguage.CSharp) return new CSharp.Parser(code);
            return new VB.Parser(code);
        }
    }

    public abstract class ParserBase : IParser
    {
        protected readonly string Code;
        protected ParserBase(string code) { Code = code; CompilationUnit = new CompilationUnit(); ParseMethodBodies = true; }
        public CompilationUnit CompilationUnit { get; private set; }
        public bool ParseMethodBodies { get; set; }
        public abstract void Parse();
        public void Dispose() { }

        /// <summary>Location of a character offset (1-based line and column).</summary>
        protected Location At(int offset)
        {
            int line = 1, lineStart = 0;
            for (int i = 0; i < offset && i < Code.Length; i++)
                if (Code[i] == '\n') { line++; lineStart = i + 1; }
            return new Location(offset - lineStart + 1, line);
        }
    }
}

namespace Minetec.NRefactory.CSharp
{
    /// <summary>C#: comments, strings and preprocessor lines are skipped; braces give the structure.</summary>
    public class Parser : ParserBase
    {
        static readonly Regex TypeHead = new Regex(@"\b(class|struct|interface|enum)\s+(\w+)");
        static readonly Regex MethodHead = new Regex(@"(\w+)\s*(<[^()]*>)?\s*\($");
        static readonly HashSet<string> NotMethods = new HashSet<string> { "if", "while", "for", "foreach", "switch", "using", "lock", "catch", "return", "new", "get", "set", "add", "remove" };

        public Parser(string code) : base(code) { }

        public override void Parse()
        {
            int i = 0;
            ParseBlock(CompilationUnit, ref i, false);
        }

        /// <summary>Reads members up to the closing brace of the current block (or the end).</summary>
        void ParseBlock(AbstractNode parent, ref int i, bool inType)
        {
            int headStart = -1;
            int parenDepth = 0;
            while (i < Code.Length)
            {
                if (Skip(ref i)) continue;
                char c = Code[i];
                if (c == '}') { i++; return; }
                if (headStart < 0 && !char.IsWhiteSpace(c)) headStart = i;
                if (c == '(') parenDepth++;
                else if (c == ')') parenDepth--;
                else if (c == ';' && parenDepth == 0) headStart = -1;
                else if (c == '{' && parenDepth == 0)
                {
                    string head = headStart < 0 ? "" : StripAttributes(Code.Substring(headStart, i - headStart));
                    int start = headStart < 0 ? i : headStart;
                    i++;
                    Match m;
                    AbstractNode node;
                    if (Regex.IsMatch(head, @"^\s*namespace\s"))
                    {
                        node = new NamespaceDeclaration(Regex.Match(head, @"namespace\s+([\w.]+)").Groups[1].Value);
                        ParseBlock(node, ref i, false);
                    }
                    else if ((m = TypeHead.Match(head)).Success && !head.Contains("("))
                    {
                        node = new TypeDeclaration(m.Groups[2].Value);
                        ParseBlock(node, ref i, true);
                    }
                    else if (inType && (m = MethodHead.Match(CutParameters(head))).Success && !NotMethods.Contains(m.Groups[1].Value)
                             && !head.Contains("=") && parent is TypeDeclaration && m.Groups[1].Value != ((TypeDeclaration)parent).Name)
                    {
                        var method = new MethodDeclaration(m.Groups[1].Value);
                        method.Body.StartLocation = At(i - 1);
                        ParseBody(method.Body, ref i);
                        method.Body.EndLocation = At(i);
                        node = method;
                    }
                    else
                    {
                        SkipBlock(ref i);
                        headStart = -1;
                        continue;
                    }
                    node.StartLocation = At(start);
                    node.EndLocation = At(i);
                    parent.AddChild(node);
                    headStart = -1;
                    continue;
                }
                i++;
            }
        }

        /// <summary>Statements of a body: each ends at a ';' or at the '}' of a block at body level.</summary>
        void ParseBody(BlockStatement body, ref int i)
        {
            int start = -1, parenDepth = 0;
            while (i < Code.Length)
            {
                if (Skip(ref i)) continue;
                char c = Code[i];
                if (c == '}') { i++; return; }
                if (start < 0 && !char.IsWhiteSpace(c)) start = i;
                if (c == '(') parenDepth++;
                else if (c == ')') parenDepth--;
                if ((c == ';' && parenDepth == 0) || c == '{')
                {
                    i++;
                    if (c == '{') SkipBlock(ref i);
                    if (ParseMethodBodies)
                        body.AddChild(new Statement { StartLocation = At(start), EndLocation = At(i) });
                    start = -1;
                    continue;
                }
                i++;
            }
        }

        void SkipBlock(ref int i)
        {
            int depth = 1;
            while (i < Code.Length && depth > 0)
            {
                if (Skip(ref i)) continue;
                if (Code[i] == '{') depth++;
                else if (Code[i] == '}') depth--;
                i++;
            }
        }

        static string StripAttributes(string head)
        {
            return Regex.Replace(head, @"^\s*(\[[^\]]*\]\s*)+", "");
        }

        /// <summary>Keeps the text up to the first '(' so that the method name ends the string.</summary>
        static string CutParameters(string head)
        {
            int p = head.IndexOf('(');
            return p < 0 ? head : head.Substring(0, p + 1);
        }

        /// <summary>Steps over a comment, string, char literal or preprocessor line; true if it did.</summary>
        bool Skip(ref int i)
        {
            char c = Code[i];
            char n = i + 1 < Code.Length ? Code[i + 1] : '\0';
            if (c == '/' && n == '/') { while (i < Code.Length && Code[i] != '\n') i++; return true; }
            if (c == '/' && n == '*') { int e = Code.IndexOf("*/", i + 2); i = e < 0 ? Code.Length : e + 2; return true; }
            if (c == '#' && LineStartsHere(i)) { while (i < Code.Length && Code[i] != '\n') i++; return true; }
            if (c == '@' && n == '"')
            {
                i += 2;
                while (i < Code.Length) { if (Code[i] == '"') { if (i + 1 < Code.Length && Code[i + 1] == '"') i += 2; else { i++; break; } } else i++; }
                return true;
            }
            if (c == '"' || c == '\'')
            {
                i++;
                while (i < Code.Length && Code[i] != c && Code[i] != '\n') { if (Code[i] == '\\') i++; i++; }
                i++;
                return true;
            }
            return false;
        }

        bool LineStartsHere(int i)
        {
            for (int k = i - 1; k >= 0 && Code[k] != '\n'; k--) if (!char.IsWhiteSpace(Code[k])) return false;
            return true;
        }
    }
}

namespace Minetec.NRefactory.VB
{
    /// <summary>Visual Basic: line-based; Namespace/Class/Module/Structure and Sub/Function blocks.</summary>
    public class Parser : ParserBase
    {
        public Parser(string code) : base(code) { }

        public override void Parse()
        {
            var stack = new Stack<AbstractNode>();
            stack.Push(CompilationUnit);
            int offset = 0;
            foreach (string raw in Code.Split('\n'))
            {
                string line = Regex.Replace(raw.TrimEnd('\r'), @"'.*$", "").Trim();
                Match m;
                AbstractNode top = stack.Peek();
                if ((m = Regex.Match(line, @"^End\s+(Namespace|Class|Module|Structure|Interface|Sub|Function)\b", RegexOptions.IgnoreCase)).Success)
                {
                    if (stack.Count > 1)
                    {
                        AbstractNode done = stack.Pop();
                        done.EndLocation = At(offset + raw.TrimEnd('\r').Length);
                        var method = done as MethodDeclaration;
                        if (method != null) method.Body.EndLocation = At(offset + raw.Length - raw.TrimStart().Length);
                    }
                }
                else if ((m = Regex.Match(line, @"^Namespace\s+([\w.]+)", RegexOptions.IgnoreCase)).Success)
                    Open(stack, new NamespaceDeclaration(m.Groups[1].Value), offset, raw);
                else if ((m = Regex.Match(line, @"^(?:\w+\s+)*(?:Class|Module|Structure|Interface)\s+(\w+)", RegexOptions.IgnoreCase)).Success)
                    Open(stack, new TypeDeclaration(m.Groups[1].Value), offset, raw);
                else if ((m = Regex.Match(line, @"^(?:\w+\s+)*(?:Sub|Function)\s+(\w+)", RegexOptions.IgnoreCase)).Success
                         && !Regex.IsMatch(line, @"\b(Declare|Delegate|MustOverride)\b", RegexOptions.IgnoreCase))
                {
                    var method = new MethodDeclaration(m.Groups[1].Value);
                    Open(stack, method, offset, raw);
                    method.Body.StartLocation = At(offset + raw.TrimEnd('\r').Length);
                }
                else if (top is MethodDeclaration && line != "")
                {
                    int col = raw.Length - raw.TrimStart().Length;
                    ((MethodDeclaration)top).Body.AddChild(new Statement { StartLocation = At(offset + col), EndLocation = At(offset + raw.TrimEnd('\r').Length) });
                }
                offset += raw.Length + 1;
            }
        }

        void Open(Stack<AbstractNode> stack, AbstractNode node, int offset, string raw)
        {
            node.StartLocation = At(offset + raw.Length - raw.TrimStart().Length);
            stack.Peek().AddChild(node);
            stack.Push(node);
        }
    }
}
