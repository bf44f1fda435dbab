/*
 * Checks which filter template path FilterTemplateManager picks for a column and a filter mode.
 * The Files provider reports as existing only the templates it is given. The shared model built
 * here is also used by the data source tests to look up tables and columns.
 */
using System.Collections.Generic;
using System.Web.DynamicData;
using System.Web.Hosting;
using Catalyst.Web.DynamicData;
using ElnoZa.BusinessObjects;
using Xunit;

namespace Catalyst.Tests
{
    public class FilterTemplateManagerTests
    {
        /// <summary>
        /// One model for all tests: a context type can be registered only once.
        /// </summary>
        internal static readonly System.Web.DynamicData.MetaModel Model = CreateModel();

        private static System.Web.DynamicData.MetaModel CreateModel()
        {
            var model = new System.Web.DynamicData.MetaModel();
            // ScaffoldAllTables makes every table of the context available through GetTable,
            // including SalesOrderDetails.
            Stubs.DynamicDataModel.RegisterContext(model, typeof(ElnoZaDataContext), new ContextConfiguration { ScaffoldAllTables = true });
            return model;
        }

        /// <summary>
        /// Virtual path provider whose FileExists is true only for the template paths built from
        /// the given names.
        /// </summary>
        private class Files : VirtualPathProvider
        {
            private readonly HashSet<string> _paths = new HashSet<string>();

            public Files(params string[] names)
            {
                foreach (string name in names)
                    _paths.Add("~/DynamicData/FilterTemplates/" + name + ".ascx");
            }

            public override bool FileExists(string virtualPath) => _paths.Contains(virtualPath);
        }

        [Theory]
        [InlineData("Custom", "Products", "Name", FilterControlMode.Equals, "Custom")]
        [InlineData("Missing", "Products", "Name", FilterControlMode.Equals, "Text")]
        [InlineData(null, "Products", "ProductCategory", FilterControlMode.Equals, "ForeignKey")]
        [InlineData(null, "Products", "ProductCategory", FilterControlMode.MultiSelect, null)]
        [InlineData(null, "SalesOrderDetails", "OrderQty", FilterControlMode.Equals, "Integer")]
        [InlineData(null, "Products", "ListPrice", FilterControlMode.Equals, "Text")]
        [InlineData(null, "Products", "ListPrice", FilterControlMode.Range, "Decimal_Range")]
        [InlineData(null, "Products", "SellStartDate", FilterControlMode.Equals, null)]
        public void ChoosesTheFirstTemplateThatExists(string hint, string table, string column, FilterControlMode mode, string expected)
        {
            // Five templates exist; "Missing" and any date template do not, so the SellStartDate
            // row expects no path.
            var manager = new FilterTemplateManager(new Files("Custom", "Text", "Integer", "Decimal_Range", "ForeignKey"));
            // A hint such as "Custom" is used when it exists, and "Missing" falls back to "Text".
            // A null expected value means the manager returns null.
            string path = manager.GetFieldTemplateVirtualPath(hint, Model.GetTable(table).GetColumn(column), mode);
            Assert.Equal(expected == null ? null : "~/DynamicData/FilterTemplates/" + expected + ".ascx", path);
        }
    }
}
