/*
 * Translates LINQ predicates into SQL WHERE text with positional parameters, and runs simple
 * queries against a DbConnection. ExecuteExpression takes an expression, removes at most one outer
 * Where, and maps the element type to a table and to columns with the same names. It passes the
 * predicate to a new parser, whose Visit walks the tree into a StringBuilder and collects
 * parameter values. It then binds those values to the command and converts each row into an object
 * of the element type through reflection.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;
using System.Linq.Expressions;
using System.Text;
using Minetec.Common.Sql;

namespace Minetec.DataLinks.LinqToSql
{
    /// <summary>Maps the properties of a type to the columns of a table.</summary>
    public class SqlMapping
    {
        private readonly Dictionary<string, string> _Columns = new Dictionary<string, string>();

        public SqlMapping(Type type, string tableName)
        {
            Type = type;
            TableName = tableName;
        }

        public Type Type { get; private set; }
        public string TableName { get; private set; }

        /// <summary>The column of a property; an unmapped property throws KeyNotFoundException.</summary>
        public string this[string propertyName]
        {
            get { return _Columns[propertyName]; }
            set { _Columns[propertyName] = value; }
        }
    }

    public class SqlMappings
    {
        private readonly Dictionary<Type, SqlMapping> _Mappings = new Dictionary<Type, SqlMapping>();

        public SqlMapping Add(Type type, string tableName)
        {
            // Adding the same type again replaces its previous mapping and columns.
            return _Mappings[type] = new SqlMapping(type, tableName);
        }

        /// <summary>
        /// The Dictionary indexer throws KeyNotFoundException for a type that was never added.
        /// </summary>
        public SqlMapping this[Type type] { get { return _Mappings[type]; } }
    }

    /// <summary>
    /// Turns a predicate (as System.Linq.Dynamic parses a collection filter) into a SQL WHERE
    /// clause: members of the lambda's parameter become their mapped columns, constants and
    /// captured values become parameters @P0, @P1...
    /// For example Estimates => (Estimates.EstimateId == "D1") AndAlso (Estimates.Inactif == False)
    /// gives "(([EstimateId] = @P0) AND ([Inactif] = @P1))".
    /// </summary>
    public class SqlExpressionParser
    {
        /// <summary>
        /// Both the short-circuit and the bitwise forms of and/or become AND/OR. Any binary node
        /// missing from this table throws in Visit.
        /// </summary>
        private static readonly Dictionary<ExpressionType, string> _Operators = new Dictionary<ExpressionType, string>
        {
            { ExpressionType.AndAlso, "AND" }, { ExpressionType.And, "AND" }, { ExpressionType.OrElse, "OR" }, { ExpressionType.Or, "OR" },
            { ExpressionType.Equal, "=" }, { ExpressionType.NotEqual, "<>" }, { ExpressionType.LessThan, "<" }, { ExpressionType.LessThanOrEqual, "<=" },
            { ExpressionType.GreaterThan, ">" }, { ExpressionType.GreaterThanOrEqual, ">=" },
            { ExpressionType.Add, "+" }, { ExpressionType.Subtract, "-" }, { ExpressionType.Multiply, "*" }, { ExpressionType.Divide, "/" }
        };

        /// <summary>
        /// These three fields hold the state of one translation and are reset by each
        /// TranslateLamda call, so one instance must not translate two lambdas at the same time.
        /// </summary>
        private StringBuilder _Sql;
        private List<KeyValuePair<string, object>> _Parameters;
        private SqlMappings _Mappings;

        public string TranslateLamda(LambdaExpression lambda, SqlMappings sqlMappings, out IEnumerable<KeyValuePair<string, object>> sqlParameters)
        {
            _Sql = new StringBuilder();
            _Parameters = new List<KeyValuePair<string, object>>();
            _Mappings = sqlMappings;
            // Only the body is visited; the lambda parameter matters only through member accesses
            // on it.
            Visit(lambda.Body);
            sqlParameters = _Parameters;
            return _Sql.ToString();
        }

        private void Visit(Expression expression)
        {
            switch (expression.NodeType)
            {
                // Casts add nothing to the SQL, so (int)x.Age is written as [Age].
                case ExpressionType.Convert:
                case ExpressionType.Quote:
                    Visit(((UnaryExpression)expression).Operand);
                    return;
                case ExpressionType.Not:
                    _Sql.Append("NOT (");
                    Visit(((UnaryExpression)expression).Operand);
                    _Sql.Append(")");
                    return;
                case ExpressionType.Constant:
                    // Every constant becomes a parameter, including null, which ExecuteExpression
                    // later binds as DBNull.
                    AddParameter(((ConstantExpression)expression).Value);
                    return;
                case ExpressionType.MemberAccess:
                    MemberExpression member = (MemberExpression)expression;
                    // A member read directly from the lambda parameter becomes its mapped,
                    // bracketed column. Anything else, such as a captured local, is evaluated now
                    // by compiling and invoking it, and its value is sent as a parameter.
                    if (member.Expression != null && member.Expression.NodeType == ExpressionType.Parameter)
                        _Sql.Append(_Mappings[member.Expression.Type][member.Member.Name].Brackets());
                    else
                        AddParameter(Expression.Lambda(expression).Compile().DynamicInvoke());
                    return;
            }
            string op;
            BinaryExpression binary = expression as BinaryExpression;
            // Method calls, conditionals and any other node kind throw NotSupportedException with
            // the expression text.
            if (binary == null || !_Operators.TryGetValue(expression.NodeType, out op))
                throw new NotSupportedException(expression.ToString());
            // Every binary node is wrapped in parentheses, so the SQL keeps the tree's grouping
            // whatever the operator precedence.
            _Sql.Append("(");
            Visit(binary.Left);
            _Sql.Append(" " + op + " ");
            Visit(binary.Right);
            _Sql.Append(")");
        }

        private void AddParameter(object value)
        {
            // Names follow the list size: the first value is P0 and the second P1. The "@" is
            // added here to the SQL text and again to the DbParameter name.
            string name = "P" + _Parameters.Count;
            _Parameters.Add(new KeyValuePair<string, object>(name, value));
            _Sql.Append("@" + name);
        }

        /// <summary>
        /// Runs a query of SqlQueryProvider: its source (a Query of T, read from the table named
        /// after T, columns named after T's properties) filtered by at most one Where.
        /// Returns a List of T.
        /// </summary>
        public static object ExecuteExpression(DbConnection connection, Expression expression)
        {
            LambdaExpression predicate = null;
            MethodCallExpression call = expression as MethodCallExpression;
            // Only an outermost Where is removed. Any other outer call is left in place and
            // treated as the source.
            if (call != null && call.Method.Name == "Where")
            {
                // The predicate argument arrives wrapped in a Quote node, so the lambda is its
                // Operand.
                predicate = (LambdaExpression)((UnaryExpression)call.Arguments[1]).Operand;
                expression = call.Arguments[0];
            }
            // For a source of Query<Customer>, the element type is Customer, and both the table
            // name and the mapping use "Customer".
            Type type = expression.Type.GetGenericArguments()[0];
            SqlMappings sqlMappings = new SqlMappings();
            SqlMapping sqlMapping = sqlMappings.Add(type, type.Name);
            // Identity mapping: each public property maps to a column with the same name.
            foreach (var property in type.GetProperties())
                sqlMapping[property.Name] = property.Name;

            // A List<T> built by reflection, so Query.GetEnumerator's cast to IEnumerable<T>
            // succeeds.
            IList result = (IList)Activator.CreateInstance(typeof(List<>).MakeGenericType(type));
            using (DbCommand command = connection.CreateCommand())
            {
                command.CommandText = "SELECT * FROM " + type.Name.Brackets();
                if (predicate != null)
                {
                    IEnumerable<KeyValuePair<string, object>> parameters;
                    command.CommandText += " WHERE " + new SqlExpressionParser().TranslateLamda(predicate, sqlMappings, out parameters);
                    foreach (var parameter in parameters)
                    {
                        DbParameter dbParameter = command.CreateParameter();
                        dbParameter.ParameterName = "@" + parameter.Key;
                        // ADO.NET needs DBNull.Value to send SQL NULL, so null values are replaced
                        // here.
                        dbParameter.Value = parameter.Value ?? DBNull.Value;
                        command.Parameters.Add(dbParameter);
                    }
                }
                using (DbDataReader reader = command.ExecuteReader())
                    while (reader.Read())
                    {
                        object item = Activator.CreateInstance(type);
                        for (int i = 0; i < reader.FieldCount; i++)
                        {
                            // Columns with no property of the same name are skipped. A NULL value
                            // leaves the property at its default.
                            var property = type.GetProperty(reader.GetName(i));
                            if (property != null && !reader.IsDBNull(i))
                                property.SetValue(item, Convert.ChangeType(reader.GetValue(i), property.PropertyType), null);
                        }
                        result.Add(item);
                    }
            }
            return result;
        }
    }
}
