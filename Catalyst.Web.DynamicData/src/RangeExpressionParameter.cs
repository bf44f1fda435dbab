using System;
using System.Linq.Expressions;
using System.Web.UI.WebControls;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// Filters the rows whose property at the path in Name lies between MinValue and MaxValue,
    /// both included; an empty bound leaves that side open.
    /// </summary>
    public class RangeExpressionParameter : Parameter, IDynamicExpressionParameter
    {
        public string MinValue { get; set; }

        public string MaxValue { get; set; }

        public TypeCode ValueType { get; set; }

        public Expression GetExpression(ParameterExpression row)
        {
            Expression property = ExpressionParameterHelper.GetProperty(row, Name);
            Expression predicate = null;
            if (!String.IsNullOrEmpty(MinValue)) {
                predicate = Expression.GreaterThanOrEqual(property, ExpressionParameterHelper.GetValue(MinValue, ValueType, property.Type));
            }
            if (!String.IsNullOrEmpty(MaxValue)) {
                Expression max = Expression.LessThanOrEqual(property, ExpressionParameterHelper.GetValue(MaxValue, ValueType, property.Type));
                predicate = predicate == null ? max : Expression.AndAlso(predicate, max);
            }
            return predicate;
        }
    }
}
