// Stand-in for Minetec.NRefactory (the real parser is not available): the syntax-tree nodes its callers read.
using System.Collections.Generic;

namespace Minetec.NRefactory
{
    public enum SupportedLanguage { CSharp, VBNet }

    /// <summary>1-based line and column; an end location points just after the last character.</summary>
    public struct Location
    {
        public Location(int column, int line) { Column = column; Line = line; }
        public int Column;
        public int Line;
        public bool IsEmpty { get { return Line <= 0; } }
        public override string ToString() { return string.Format("(Line {0}, Col {1})", Line, Column); }
    }
}

namespace Minetec.NRefactory.Ast
{
    using Minetec.NRefactory;

    public interface INode
    {
        INode Parent { get; set; }
        List<INode> Children { get; }
        Location StartLocation { get; set; }
        Location EndLocation { get; set; }
    }

    public abstract class AbstractNode : INode
    {
        readonly List<INode> _Children = new List<INode>();
        public INode Parent { get; set; }
        public List<INode> Children { get { return _Children; } }
        public Location StartLocation { get; set; }
        public Location EndLocation { get; set; }
        public void AddChild(INode node) { node.Parent = this; _Children.Add(node); }
    }

    public class CompilationUnit : AbstractNode { }

    public class NamespaceDeclaration : AbstractNode
    {
        public NamespaceDeclaration(string name) { Name = name; }
        public string Name { get; set; }
    }

    public class TypeDeclaration : AbstractNode
    {
        public TypeDeclaration(string name) { Name = name; }
        public string Name { get; set; }
    }

    /// <summary>A block; its children are the statements it holds, one node each.</summary>
    public class BlockStatement : AbstractNode { }

    /// <summary>One statement of a block (its text is not analysed further).</summary>
    public class Statement : AbstractNode { }

    public class MethodDeclaration : AbstractNode
    {
        public MethodDeclaration(string name) { Name = name; Body = new BlockStatement(); }
        public string Name { get; set; }
        public BlockStatement Body { get; set; }
    }
}
