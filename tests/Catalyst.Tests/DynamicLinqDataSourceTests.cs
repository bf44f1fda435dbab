/*
 * Tests DynamicLinqDataSource against a freshly built database. It covers selecting with filter
 * controls, a Where parameter, sorting and paging, and updates, inserts and deletes from string
 * values. It also covers the error a failed update reports, plus the filters' query strings and
 * validators. The three private filter classes give the abstract filter bases plain value
 * properties and fixed type codes, so the filters work without a page. Each data test starts with
 * CreateDataSource, whose new database is also used by every data context made afterwards in the
 * test.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.Linq;
using System.Text.RegularExpressions;
using System.Web.UI;
using System.Web.UI.WebControls;
using Catalyst.Web.DynamicData;
using ElnoZa.BusinessObjects;
using Xunit;

namespace Catalyst.Tests
{
    public class DynamicLinqDataSourceTests
    {
        /// <summary>
        /// Decimal range filter whose bounds are plain properties the tests set directly.
        /// </summary>
        private class PriceFilter : RangeFilterUserControlBase
        {
            public override string MinValue { get; set; }
            public override string MaxValue { get; set; }
            public override TypeCode Type => TypeCode.Decimal;
        }

        /// <summary>
        /// In-list filter whose ValueList holds comma-separated Int32 values.
        /// </summary>
        private class ModelFilter : InFilterUserControlBase
        {
            public override string ValueList { get; set; }
            public override TypeCode ValueType => TypeCode.Int32;
        }

        /// <summary>
        /// Decimal equals filter; Check runs the base class's SetUpValidator and applies the
        /// resulting validator to a text.
        /// </summary>
        private class NumberFilter : EqualsFilterUserControlBase
        {
            public override string Value { get; set; }
            public override TypeCode ValueType => TypeCode.Decimal;
            public string Check(string column, string text)
            {
                // The column must be set first, because the expected messages name it and
                // whole-number checks depend on its type.
                Column = FilterTemplateManagerTests.Model.GetTable("SalesOrderDetails").GetColumn(column);
                var validator = new RegularExpressionValidator();
                SetUpValidator(validator);
                // The anchors make the whole text match, as RegularExpressionValidator requires;
                // the result is "valid" or the validator's error message.
                return Regex.IsMatch(text, "^(?:" + validator.ValidationExpression + ")$") ? "valid" : validator.ErrorMessage;
            }
        }

        /// <summary>
        /// Builds a new database first, so each test sees the same starting rows of the Products
        /// table.
        /// </summary>
        private static DynamicLinqDataSource CreateDataSource()
        {
            TestDatabase.Create();
            return new DynamicLinqDataSource { ContextTypeName = typeof(ElnoZaDataContext).FullName, TableName = "Products" };
        }

        /// <summary>
        /// Reaches the view through IDataSource, the way data-bound controls ask for it.
        /// </summary>
        private static DataSourceView View(DynamicLinqDataSource dataSource) => ((IDataSource)dataSource).GetView("DefaultView");

        [Fact]
        public void SelectFiltersSortsPagesAndCounts()
        {
            var dataSource = CreateDataSource();
            // The filter's column comes from the shared model; MinValue is set only later, just
            // before the select.
            var filter = new PriceFilter { Column = FilterTemplateManagerTests.Model.GetTable("Products").GetColumn("ListPrice") };
            dataSource.Filters.Add(filter);
            dataSource.Where = "ListPrice < @Max";
            // The Where parameter adds a price limit below 3500 on top of the filter's lower
            // bound.
            dataSource.WhereParameters.Add(new Parameter("Max", TypeCode.Decimal, "3500"));
            dataSource.Selecting += (sender, e) => e.Arguments.RetrieveTotalRowCount = true;
            // -1 shows that the Selected handler never ran.
            int total = -1;
            dataSource.Selected += (sender, e) => total = e.TotalRowCount;
            // The filter's value is read when the view selects, not when the filter registers.
            filter.MinValue = "100";

            IEnumerable rows = null;
            // Sort "ListPrice DESC", start row 1, at most 2 rows: of the filtered rows in
            // descending price, the first is skipped and the next two are returned.
            View(dataSource).Select(new DataSourceSelectArguments("ListPrice DESC", 1, 2), data => rows = data);

            Assert.Equal(new[] { 2, 5 }, rows.Cast<Product>().Select(p => p.ProductID));
            // The total counts all three matching rows before paging, not the two returned.
            Assert.Equal(3, total);
        }

        [Fact]
        public void UpdateInsertAndDeleteSubmitConvertedValues()
        {
            var dataSource = CreateDataSource();
            // The key is an int and the values are strings: "5.5" must become a decimal, and ""
            // for Weight becomes null, as the later asserts check.
            dataSource.Update(new OrderedDictionary { ["ProductID"] = 6 }, new OrderedDictionary { ["ListPrice"] = "5.5", ["Weight"] = "" }, new OrderedDictionary());
            dataSource.Insert(new OrderedDictionary {
                ["Name"] = "Bell", ["ProductNumber"] = "BL-1", ["StandardCost"] = "1", ["ListPrice"] = "2",
                ["SellStartDate"] = "2008-01-01", ["ModifiedDate"] = "2008-01-01"
            });
            // The key comes as the string "1", so Delete has to convert it to the key's type as
            // well.
            dataSource.Delete(new OrderedDictionary { ["ProductID"] = "1" }, new OrderedDictionary());

            // Ordered by ID after deleting 1 and inserting one row: index 4 is product 6 and index
            // 5 is the inserted row.
            var products = new ElnoZaDataContext().Products.OrderBy(p => p.ProductID).ToList();
            Assert.Equal(new[] { 2, 3, 4, 5, 6, 7 }, products.Select(p => p.ProductID));
            Assert.Equal(5.5m, products[4].ListPrice);
            Assert.Null(products[4].Weight);
            Assert.Equal("Bell", products[5].Name);
        }

        [Fact]
        public void FailedUpdateReachesTheCallerAsTheUpdatesException()
        {
            var dataSource = CreateDataSource();
            Exception error = null;
            // "cheap" is no decimal; the callback records the exception and returns true to mark
            // it handled, so Update reports it instead of throwing.
            View(dataSource).Update(new OrderedDictionary { ["ProductID"] = 6 }, new OrderedDictionary { ["ListPrice"] = "cheap" }, new OrderedDictionary(),
                                    (affected, exception) => { error = exception; return true; });
            Assert.NotNull(error);
            // The unchanged price 4.99 shows that nothing was saved.
            Assert.Equal(4.99m, new ElnoZaDataContext().Products.Single(p => p.ProductID == 6).ListPrice);
        }
    
        [Fact]
        public void FilterLinkCarriesTheValuesBack()
        {
            var products = FilterTemplateManagerTests.Model.GetTable("Products");
            var price = new PriceFilter { Column = products.GetColumn("ListPrice"), MinValue = "10", MaxValue = "" };
            var model = new ModelFilter { Column = products.GetColumn("ProductModel"), ValueList = "1,2," };
            // The empty MaxValue adds no key, and the list keeps its trailing comma:
            // "ListPrice.Min=10&ProductModel=1,2,".
            Assert.Equal("ListPrice.Min=10&ProductModel=1,2,", FilterUserControlBase.GetQueryString(new FilterUserControlBase[] { price, model }));

            // HttpUtility would switch Mono's configuration to web.config, losing app.config's connection string.
            var opened = new PriceFilter { Column = price.Column, MaxValue = "500" };
            // Only keys present in the collection are loaded, so MaxValue keeps its "500".
            opened.LoadValues(new NameValueCollection { ["ListPrice.Min"] = "10" });
            Assert.Equal("10", opened.MinValue);
            Assert.Equal("500", opened.MaxValue);
        }

        [Theory]
        [InlineData("OrderQty", "-12", "valid")]
        [InlineData("OrderQty", "1.5", "OrderQty must be a whole number.")]
        [InlineData("UnitPrice", "12.50", "valid")]
        [InlineData("UnitPrice", "12a", "UnitPrice must be a number.")]
        public void ValidatorRejectsTextThatIsNoNumberOfTheColumnsType(string column, string text, string expected)
        {
            // OrderQty must be a whole number, so "-12" passes and "1.5" fails; UnitPrice takes
            // decimals such as "12.50" but not "12a".
            Assert.Equal(expected, new NumberFilter().Check(column, text));
        }
    }
}
