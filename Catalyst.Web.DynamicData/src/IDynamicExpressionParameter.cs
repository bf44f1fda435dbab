using System.Linq.Expressions;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// A where parameter that stands for a predicate on the rows of a query.
    /// </summary>
    public interface IDynamicExpressionParameter
    {
        /// <summary>
        /// Returns the predicate on the row parameter, or null when the parameter filters nothing.
        /// </summary>
        Expression GetExpression(ParameterExpression row);
    }
}
