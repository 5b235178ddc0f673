using System;
using System.Collections.Generic;

namespace Minetec.DataAccess
{
    /// <summary>The table an interface's objects are read from (see ObjectAdapter).</summary>
    [AttributeUsage(AttributeTargets.Interface | AttributeTargets.Class, Inherited = true)]
    public sealed class TableAttribute : Attribute
    {
        public TableAttribute(string name) { Name = name; }
        public string Name { get; private set; }
    }

    /// <summary>The column a property is read from (see ObjectAdapter).</summary>
    [AttributeUsage(AttributeTargets.Property, Inherited = true)]
    public sealed class ColumnAttribute : Attribute
    {
        public ColumnAttribute(string name) { Name = name; }
        public string Name { get; private set; }
    }

    /// <summary>
    /// Reads objects of a [Table] interface from its table; the clause is a condition written
    /// with the interface's property names.
    /// </summary>
    public interface IObjectAdapter
    {
        IEnumerable<TInterface> GetObject<TInterface, T>(string clause) where T : class, TInterface, new();
        IEnumerable<TInterface> GetObject<TInterface, T>(string dataAccessName, string clause) where T : class, TInterface, new();
    }
}
