using System;
using System.Linq.Expressions;
using System.Web.UI.WebControls;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// Filters the rows whose property at the path in Name equals one of the values in ValueList,
    /// a comma-separated list in which empty entries (such as after a trailing comma) are skipped.
    /// </summary>
    public class InExpressionParameter : Parameter, IDynamicExpressionParameter
    {
        public string ValueList { get; set; }

        public TypeCode ValueType { get; set; }

        public Expression GetExpression(ParameterExpression row)
        {
            if (String.IsNullOrEmpty(ValueList)) {
                return null;
            }

            Expression property = ExpressionParameterHelper.GetProperty(row, Name);
            Expression predicate = null;
            foreach (string value in ValueList.Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries)) {
                Expression equal = Expression.Equal(property, ExpressionParameterHelper.GetValue(value, ValueType, property.Type));
                predicate = predicate == null ? equal : Expression.OrElse(predicate, equal);
            }
            return predicate;
        }
    }
}
