// Stand-in for the FirebirdSql.EntityFrameworkCore.Firebird package: writes EF Core's query trees as Firebird 3 SQL.
using System.Linq.Expressions;
using Microsoft.EntityFrameworkCore.Query;
using Microsoft.EntityFrameworkCore.Query.SqlExpressions;

namespace FirebirdSql.EntityFrameworkCore.Firebird.Query
{
    /// <summary>
    /// Standard SQL with Firebird's differences: a SELECT without tables reads the one-row RDB$DATABASE,
    /// strings are joined with ||, the remainder is MOD(a, b), and paging is OFFSET n ROWS FETCH NEXT m ROWS ONLY.
    /// </summary>
    public class FbQuerySqlGenerator : QuerySqlGenerator
    {
        public FbQuerySqlGenerator(QuerySqlGeneratorDependencies dependencies)
            : base(dependencies)
        {
        }

        protected override void GeneratePseudoFromClause() => Sql.Append(" FROM RDB$DATABASE");

        protected override string GetOperator(SqlBinaryExpression binaryExpression)
            => binaryExpression.OperatorType == ExpressionType.Add && binaryExpression.Type == typeof(string)
                ? " || "
                : base.GetOperator(binaryExpression);

        protected override Expression VisitSqlBinary(SqlBinaryExpression sqlBinaryExpression)
        {
            if (sqlBinaryExpression.OperatorType == ExpressionType.Modulo)
            {
                Sql.Append("MOD(");
                Visit(sqlBinaryExpression.Left);
                Sql.Append(", ");
                Visit(sqlBinaryExpression.Right);
                Sql.Append(")");
                return sqlBinaryExpression;
            }
            return base.VisitSqlBinary(sqlBinaryExpression);
        }

        protected override void GenerateLimitOffset(SelectExpression selectExpression)
        {
            if (selectExpression.Offset != null)
            {
                Sql.AppendLine().Append("OFFSET ");
                Visit(selectExpression.Offset);
                Sql.Append(" ROWS");
                if (selectExpression.Limit != null)
                {
                    Sql.Append(" FETCH NEXT ");
                    Visit(selectExpression.Limit);
                    Sql.Append(" ROWS ONLY");
                }
            }
            else if (selectExpression.Limit != null)
            {
                Sql.AppendLine().Append("FETCH FIRST ");
                Visit(selectExpression.Limit);
                Sql.Append(" ROWS ONLY");
            }
        }
    }

    public class FbQuerySqlGeneratorFactory : IQuerySqlGeneratorFactory
    {
        private readonly QuerySqlGeneratorDependencies _dependencies;

        public FbQuerySqlGeneratorFactory(QuerySqlGeneratorDependencies dependencies) => _dependencies = dependencies;

        public QuerySqlGenerator Create() => new FbQuerySqlGenerator(_dependencies);
    }
}
