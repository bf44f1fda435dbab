/*
 * Gives the equality predicate for equals filters, AutoGenerateWhereClause values and the identity
 * lookup of rows to update or delete.
 */
using System;
using System.Linq.Expressions;
using System.Web.UI.WebControls;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// Filters the rows whose property at the path in Name equals Value.
    /// </summary>
    public class EqualsExpressionParameter : Parameter, IDynamicExpressionParameter
    {
        public string Value { get; set; }

        public TypeCode ValueType { get; set; }

        public Expression GetExpression(ParameterExpression row)
        {
            // With no predicate, DynamicQueryable.Where leaves this parameter out.
            if (String.IsNullOrEmpty(Value)) {
                return null;
            }

            Expression property = ExpressionParameterHelper.GetProperty(row, Name);
            // For example, Value "5" with ValueType Int32 against an int? property gives
            // Equal(property, Convert(5, int?)).
            return Expression.Equal(property, ExpressionParameterHelper.GetValue(Value, ValueType, property.Type));
        }
    }
}
