/*
 * Tests the expression parameters (equals, range, like and in) that DynamicQueryable.Where turns
 * into conditions on the Products table. It also tests DynamicQueryable's string-based Where,
 * OrderBy, Skip, Take and Count. Each check runs on a new database, and the Filter helper compares
 * ascending product IDs, so the expected arrays do not depend on row order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Catalyst.Web.DynamicData;
using ElnoZa.BusinessObjects;
using Xunit;

namespace Catalyst.Tests
{
    public class ExpressionParameterTests
    {
        /// <summary>
        /// Applies all the parameters in one Where call on a new database and returns the matching
        /// IDs in ascending order.
        /// </summary>
        private static int[] Filter(params IDynamicExpressionParameter[] parameters)
        {
            var query = new DynamicQueryable().Where(TestDatabase.Create().Products, parameters);
            return query.Cast<Product>().Select(p => p.ProductID).OrderBy(id => id).ToArray();
        }

        [Fact]
        public void EqualsConvertsTheValueToTheColumnType()
        {
            // The string "3578.27" is converted to a decimal, and two products (3 and 4) have that
            // price.
            Assert.Equal(new[] { 3, 4 }, Filter(new EqualsExpressionParameter { Name = "ListPrice", ValueType = TypeCode.Decimal, Value = "3578.27" }));
        }

        [Fact]
        public void EmptyValuesFilterNothing()
        {
            // All four parameters have empty values, and all 6 products come back, so an empty
            // value adds no condition.
            Assert.Equal(6, Filter(new EqualsExpressionParameter { Name = "Name", ValueType = TypeCode.String, Value = "" },
                                   new RangeExpressionParameter { Name = "ListPrice", ValueType = TypeCode.Decimal, MinValue = "", MaxValue = "" },
                                   new LikeExpressionParameter { Name = "Name", Value = "" },
                                   new InExpressionParameter { Name = "ProductModel.ProductModelID", ValueType = TypeCode.Int32, ValueList = "" }).Length);
        }

        [Fact]
        public void RangeTakesEitherBoundAlone()
        {
            // With only MaxValue set, products 5 and 6 are priced at most 120.27; with only
            // MinValue, products 1 and 2 weigh at least 9000.
            Assert.Equal(new[] { 5, 6 }, Filter(new RangeExpressionParameter { Name = "ListPrice", ValueType = TypeCode.Decimal, MaxValue = "120.27" }));
            Assert.Equal(new[] { 1, 2 }, Filter(new RangeExpressionParameter { Name = "Weight", ValueType = TypeCode.Decimal, MinValue = "9000" }));
        }

        [Fact]
        public void LikeContainsAndsWithTheOtherParameters()
        {
            // The name condition and the price range are combined with AND, so only product 2
            // meets both.
            Assert.Equal(new[] { 2 }, Filter(new LikeExpressionParameter { Name = "Name", Like = LikeExpressionParameter.LikeType.Contains, Value = "ountain-100" },
                                             new RangeExpressionParameter { Name = "ListPrice", ValueType = TypeCode.Decimal, MinValue = "100", MaxValue = "3380" }));
        }

        [Fact]
        public void InFollowsThePropertyPathAndSkipsTheTrailingComma()
        {
            // Name follows a navigation property; "4,7," with its trailing comma still matches
            // categories 4 and 7.
            Assert.Equal(new[] { 1, 2, 6 }, Filter(new InExpressionParameter { Name = "ProductCategory.ProductCategoryID", ValueType = TypeCode.Int32, ValueList = "4,7," }));
        }

        [Fact]
        public void ExpressionStringsGoToDynamicLinq()
        {
            var queryable = new DynamicQueryable();
            // @0 is replaced by the first argument, 3000m.
            var query = queryable.Where(TestDatabase.Create().Products, "ListPrice > @0", 3000m);
            // Products 3 and 4 share the price 3578.27, and the ProductID tie-break puts 3 first;
            // skipping 1 and taking 2 leaves 4, then 1.
            query = queryable.Take(queryable.Skip(queryable.OrderBy(query, "ListPrice desc, ProductID"), 1), 2);
            Assert.Equal(new[] { 4, 1 }, query.Cast<Product>().Select(p => p.ProductID).ToArray());
            // Count on a new database counts the same four products priced above 3000.
            Assert.Equal(4, queryable.Count(queryable.Where(TestDatabase.Create().Products, "ListPrice > @0", 3000m)));
        }
    }
}
