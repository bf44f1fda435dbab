using System;
using System.Globalization;
using System.Linq.Expressions;

namespace Catalyst.Web.DynamicData
{
    internal static class ExpressionParameterHelper
    {
        /// <summary>
        /// Follows a property path such as "ProductCategory.ProductCategoryID" from the row.
        /// </summary>
        public static Expression GetProperty(ParameterExpression row, string path)
        {
            Expression property = row;
            foreach (string name in path.Split('.')) {
                property = Expression.PropertyOrField(property, name);
            }
            return property;
        }

        /// <summary>
        /// Converts the text to the type that valueType names, typed as the property it is compared with.
        /// </summary>
        public static Expression GetValue(string value, TypeCode valueType, Type propertyType)
        {
            object converted = Convert.ChangeType(value, valueType, CultureInfo.CurrentCulture);
            Expression constant = Expression.Constant(converted);
            if (constant.Type != propertyType) {
                constant = Expression.Convert(constant, propertyType);
            }
            return constant;
        }
    }
}
