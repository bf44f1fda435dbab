/*
 * Serves DynamicLinqDataSourceView as its IDynamicQueryable. Every method except the
 * parameter-list Where passes straight through to System.Linq.Dynamic.Core. The view chains the
 * calls: filter predicates, then the Where clause or AutoGenerateWhereClause predicates, ordering,
 * the count, and Skip then Take. Each call returns a new IQueryable over the previous one, so the
 * rows are read only when the view enumerates the final query.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Dynamic.Core;
using System.Linq.Expressions;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// Builds the predicates of expression parameters itself and hands expression strings on to
    /// System.Linq.Dynamic.Core.
    /// </summary>
    internal class DynamicQueryable : IDynamicQueryable
    {
        public int Count(IQueryable source)
        {
            return DynamicQueryableExtensions.Count(source);
        }

        public IQueryable GroupBy(IQueryable source, string keySelector, string elementSelector, params object[] values)
        {
            return DynamicQueryableExtensions.GroupBy(source, keySelector, elementSelector, values);
        }

        public IQueryable OrderBy(IQueryable source, string ordering, params object[] values)
        {
            return DynamicQueryableExtensions.OrderBy(source, ordering, values);
        }

        public IQueryable Select(IQueryable source, string selector, params object[] values)
        {
            return DynamicQueryableExtensions.Select(source, selector, values);
        }

        public IQueryable Skip(IQueryable source, int count)
        {
            return DynamicQueryableExtensions.Skip(source, count);
        }

        public IQueryable Take(IQueryable source, int count)
        {
            return DynamicQueryableExtensions.Take(source, count);
        }

        public IQueryable Where(IQueryable source, string predicate, params object[] values)
        {
            return DynamicQueryableExtensions.Where(source, predicate, values);
        }

        /// <summary>
        /// Joins the parameters' predicates with AndAlso; parameters that filter nothing are left out,
        /// and the source comes back unchanged when none is left.
        /// </summary>
        public IQueryable Where(IQueryable source, IList<IDynamicExpressionParameter> queryableList)
        {
            // All predicates are built on this one parameter, so the combined body refers to a
            // single row variable that the lambda below binds.
            ParameterExpression row = Expression.Parameter(source.ElementType, "row");
            Expression body = null;
            foreach (IDynamicExpressionParameter parameter in queryableList) {
                Expression predicate = parameter.GetExpression(row);
                if (predicate != null) {
                    // For example, predicates p1, p2 and p3 combine as AndAlso(AndAlso(p1, p2),
                    // p3).
                    body = body == null ? predicate : Expression.AndAlso(body, predicate);
                }
            }
            // This is the case for an empty list, or when every filter's text is empty.
            if (body == null) {
                return source;
            }

            // The quoted lambda is an expression-tree argument to Queryable.Where, so the source's
            // provider gets the predicate to translate.
            return source.Provider.CreateQuery(Expression.Call(typeof(Queryable), "Where", new[] { source.ElementType },
                                                               source.Expression, Expression.Quote(Expression.Lambda(body, row))));
        }
    }
}
