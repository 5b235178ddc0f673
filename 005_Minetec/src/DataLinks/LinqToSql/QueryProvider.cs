/*
 * A LINQ provider base in which every query is a Query object holding an expression tree.
 * Composing operators only builds a new Query; enumerating it calls the provider's Execute, and
 * ToString asks the provider for the query text.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;

namespace Minetec.DataLinks.LinqToSql
{
    /// <summary>Base of a LINQ provider: queries are built as Query objects and run by Execute.</summary>
    public abstract class QueryProvider : IQueryProvider
    {
        public IQueryable<S> CreateQuery<S>(Expression expression) { return new Query<S>(this, expression); }

        public IQueryable CreateQuery(Expression expression)
        {
            // The element type is the first generic argument of the expression's type. For
            // example, IQueryable<Customer> gives Query<Customer>, so the expression type must be
            // generic.
            return (IQueryable)Activator.CreateInstance(typeof(Query<>).MakeGenericType(expression.Type.GetGenericArguments()[0]), this, expression);
        }

        /// <summary>
        /// Casts the untyped result to S, so Execute must return an object of that type.
        /// </summary>
        public S Execute<S>(Expression expression) { return (S)Execute(expression); }

        public abstract string GetQueryText(Expression expression);
        public abstract object Execute(Expression expression);
    }

    public class Query<T> : IOrderedQueryable<T>
    {
        /// <summary>The source of a query: all the rows of T.</summary>
        public Query(QueryProvider provider) : this(provider, null) { }

        public Query(QueryProvider provider, Expression expression)
        {
            Provider = provider;
            // The source query is a constant that refers to the Query itself; providers treat that
            // node as the table to read.
            Expression = expression ?? Expression.Constant(this);
        }

        public Type ElementType { get { return typeof(T); } }
        public Expression Expression { get; private set; }
        public IQueryProvider Provider { get; private set; }
        /// <summary>
        /// Each enumeration runs Execute again. Its result must be an IEnumerable&lt;T&gt;, or the
        /// cast throws.
        /// </summary>
        public IEnumerator<T> GetEnumerator() { return ((IEnumerable<T>)Provider.Execute(Expression)).GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
        /// <summary>
        /// Casts Provider to QueryProvider, since only that base exposes GetQueryText.
        /// </summary>
        public override string ToString() { return ((QueryProvider)Provider).GetQueryText(Expression); }
    }
}
