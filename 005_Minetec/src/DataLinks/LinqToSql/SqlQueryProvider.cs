/*
 * A LINQ query provider that runs expressions against a stored database connection by passing them
 * to SqlExpressionParser.ExecuteExpression; it produces no query text.
 */
using System.Linq.Expressions;
using Minetec.Common.Services;
using Minetec.SmartDataset;
using System.Data.Linq;
using Minetec.DataLinks;
using System.Data.Common;
using Minetec.DataAccess;

namespace Minetec.DataLinks.LinqToSql
{
    public class SqlQueryProvider : QueryProvider
    {
        
        private readonly DbConnection connection;

        public SqlQueryProvider(DbConnection connection)
        {
            this.connection = connection;
        }

        public override string GetQueryText(Expression expression)
        {
            // Returns an empty string whatever the expression.
            return string.Empty;
        }

        public override object Execute(Expression expression)
        {
            return SqlExpressionParser.ExecuteExpression(this.connection, expression);
        }

    }

}
