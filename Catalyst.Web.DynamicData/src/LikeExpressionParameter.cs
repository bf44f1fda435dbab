using System;
using System.Linq.Expressions;
using System.Web.UI.WebControls;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// Filters the rows whose text property at the path in Name matches Value the way Like says.
    /// </summary>
    public class LikeExpressionParameter : Parameter, IDynamicExpressionParameter
    {
        /// <summary>
        /// Each member is named after the String method that does the match.
        /// </summary>
        public enum LikeType
        {
            Contains
        }

        public string Value { get; set; }

        public LikeType Like { get; set; }

        public Expression GetExpression(ParameterExpression row)
        {
            if (String.IsNullOrEmpty(Value)) {
                return null;
            }

            Expression property = ExpressionParameterHelper.GetProperty(row, Name);
            return Expression.Call(property, typeof(string).GetMethod(Like.ToString(), new[] { typeof(string) }), Expression.Constant(Value));
        }
    }
}
