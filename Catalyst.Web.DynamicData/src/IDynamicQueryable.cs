/*
 * Declares LINQ operations on untyped IQueryable sources, where selectors, orderings and
 * predicates are given as strings and values supply extra arguments; all methods but Count return
 * an IQueryable, so their results can be chained.
 */
using System.Collections.Generic;
using System.Linq;

namespace Catalyst.Web.DynamicData
{
    // Methods on IQueryable using dynamic strings
    interface IDynamicQueryable
    {
        int Count(IQueryable source);
        IQueryable GroupBy(IQueryable source, string keySelector, string elementSelector, params object[] values);
        IQueryable OrderBy(IQueryable source, string ordering, params object[] values);
        IQueryable Select(IQueryable source, string selector, params object[] values);
        IQueryable Skip(IQueryable source, int count);
        IQueryable Take(IQueryable source, int count);
        IQueryable Where(IQueryable source, string predicate, params object[] values);
        /// <summary>
        /// Overload taking a list of IDynamicExpressionParameter objects in place of a predicate
        /// string.
        /// </summary>
        IQueryable Where(IQueryable source, IList<IDynamicExpressionParameter> queryableList);
    }
}
