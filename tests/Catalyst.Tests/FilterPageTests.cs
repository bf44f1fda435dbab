using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace Catalyst.Tests
{
    /// <summary>
    /// The filtering pages and the filter templates on the running site: each test fills in filters
    /// and posts the form back as a browser does (view state, event validation, the controls' unique
    /// names), then reads the grid.
    /// </summary>
    public class FilterPageTests : IClassFixture<WebSite>
    {
        private const string Search = "/Products/Search.aspx";
        private static readonly string[] Products = {
            "Mountain-100 Silver, 38", "Mountain-100 Black, 42", "Road-150 Red, 44", "Road-150 Red, 62", "HL Mountain Handlebars", "Water Bottle - 30 oz."
        };
        private readonly string _site;

        public FilterPageTests(WebSite site)
        {
            _site = site.Url;
        }

        private class Page
        {
            public string Url, Html;
            public List<KeyValuePair<string, string>> Fields;

            /// <summary>
            /// Those of the texts that a cell of GridView1 shows.
            /// </summary>
            public string[] Listed(params string[] texts)
            {
                string grid = Regex.Match(Html, "<table[^>]*_GridView1\".*?</table>", RegexOptions.Singleline).Value;
                return texts.Where(text => Regex.IsMatch(grid, ">" + Regex.Escape(text) + "\\s*<")).ToArray();
            }

            /// <summary>
            /// The unique name of the control whose own name ends with this one.
            /// </summary>
            public string Name(string end) => Regex.Match(Html, "name=\"([^\"]*\\$" + Regex.Escape(end) + ")\"").Groups[1].Value;

            /// <summary>
            /// Types into a text box, or picks list items (none: clears them).
            /// </summary>
            public Page Set(string end, params string[] values)
            {
                string name = Name(end);
                Fields.RemoveAll(field => field.Key == name);
                Fields.AddRange(values.Select(value => new KeyValuePair<string, string>(name, value)));
                return this;
            }
        }

        private Page Get(string path) => Load(_site + path, null);

        /// <summary>
        /// Posts the form back through a button, or through a control that posts back by itself.
        /// </summary>
        private static Page Post(Page page, string button = null, string target = null)
        {
            var fields = page.Fields.Where(field => !field.Key.StartsWith("__EVENT") || field.Key == "__EVENTVALIDATION").ToList();
            fields.Add(new KeyValuePair<string, string>("__EVENTTARGET", target == null ? "" : page.Name(target)));
            fields.Add(new KeyValuePair<string, string>("__EVENTARGUMENT", ""));
            if (button != null) fields.Add(new KeyValuePair<string, string>(page.Name(button), "x"));
            return Load(page.Url, new FormUrlEncodedContent(fields));
        }

        /// <summary>
        /// Requests the page and collects what its form posts: hidden fields and text boxes, checked
        /// boxes and selected options, unless disabled.
        /// </summary>
        private static Page Load(string url, HttpContent form)
        {
            using (var client = new HttpClient()) {
                HttpResponseMessage response = form == null ? client.GetAsync(url).Result : client.PostAsync(url, form).Result;
                var page = new Page { Url = url, Html = response.Content.ReadAsStringAsync().Result, Fields = new List<KeyValuePair<string, string>>() };
                Assert.True(response.IsSuccessStatusCode, page.Html);
                foreach (Match input in Regex.Matches(page.Html, "<input [^>]*>")) {
                    string type = Attribute(input.Value, "type");
                    if ((type == "hidden" || type == "text" || type == "checkbox" && input.Value.Contains("checked=")) && !input.Value.Contains("disabled=")) {
                        page.Fields.Add(new KeyValuePair<string, string>(Attribute(input.Value, "name"), Attribute(input.Value, "value") ?? (type == "text" ? "" : "on")));
                    }
                }
                foreach (Match select in Regex.Matches(page.Html, "<select name=\"([^\"]*)\".*?</select>", RegexOptions.Singleline)) {
                    foreach (Match option in Regex.Matches(select.Value, "<option selected=\"selected\" value=\"([^\"]*)\"")) {
                        page.Fields.Add(new KeyValuePair<string, string>(select.Groups[1].Value, WebUtility.HtmlDecode(option.Groups[1].Value)));
                    }
                }
                return page;
            }
        }

        private static string Attribute(string tag, string name)
        {
            Match match = Regex.Match(tag, " " + name + "=\"([^\"]*)\"");
            return match.Success ? WebUtility.HtmlDecode(match.Groups[1].Value) : null;
        }

        [Fact]
        public void SearchByPartOfTheName()
        {
            Page page = Post(Get(Search).Set("NameFilter$FilterTemplate$TextBox1", "Road"), "SearchButton");
            Assert.Equal(new[] { "Road-150 Red, 44", "Road-150 Red, 62" }, page.Listed(Products));
        }

        [Fact]
        public void SearchByAPriceRange()
        {
            Page page = Post(Get(Search).Set("ListPriceFilter$FilterTemplate$tbMin", "100").Set("ListPriceFilter$FilterTemplate$tbMax", "3380"), "SearchButton");
            Assert.Equal(new[] { "Mountain-100 Black, 42", "HL Mountain Handlebars" }, page.Listed(Products));
        }

        [Fact]
        public void SearchByACategory()
        {
            // The drop-down list posts the form back as soon as a category is picked.
            const string list = "ProductCategoryFilter$FilterTemplate$DropDownList1";
            Page page = Post(Get(Search).Set(list, "5"), target: list);
            Assert.Equal(new[] { "Road-150 Red, 44", "Road-150 Red, 62" }, page.Listed(Products));
        }

        [Fact]
        public void SearchBySeveralModels()
        {
            const string list = "ProductModelFilter$FilterTemplate$ListBox1";
            Page page = Post(Get(Search).Set(list, "1", "4"), target: list);
            Assert.Equal(new[] { "Mountain-100 Silver, 38", "Mountain-100 Black, 42", "Water Bottle - 30 oz." }, page.Listed(Products));
        }

        [Fact]
        public void SearchByADateRange()
        {
            // The calendars open on the current month; the dates come as a filter link carries them.
            Page page = Get(Search + "?SellStartDate.Min=2006-01-01&SellStartDate.Max=2006-12-31");
            Assert.Equal(new[] { "HL Mountain Handlebars" }, page.Listed(Products));
        }

        [Fact]
        public void TheTotalRowCountIsWrittenAheadOfThePage()
        {
            Page page = Post(Get(Search).Set("NameFilter$FilterTemplate$TextBox1", "Mountain"), "SearchButton");
            Assert.StartsWith("3<!DOCTYPE", page.Html);
        }

        [Fact]
        public void AValidatorRejectsTextThatIsNoNumber()
        {
            Page page = Post(Get(Search).Set("ListPriceFilter$FilterTemplate$tbMin", "ten"), "SearchButton");
            Assert.Contains("ListPrice must be a number.", page.Html);
            Assert.Equal(Products, page.Listed(Products));
        }

        [Fact]
        public void BooleanAndDateTimeFiltersNarrowAListPage()
        {
            const string list = "/SalesOrderHeaders/List.aspx?OrderDate=2008-06-0", order = "PO348186287";
            Assert.Empty(Get(list + "2").Listed(order));
            Page page = Get(list + "1");
            Assert.Equal(new[] { order }, page.Listed(order));
            // Ticking "online" posts back: the one order was not placed online.
            Assert.Empty(Post(page.Set("FilterTemplate$CheckBox1", "on"), target: "FilterTemplate$CheckBox1").Listed(order));
        }

        [Fact]
        public void CurrentListsTheProductsOnSaleNarrowedByColor()
        {
            Page page = Get("/Products/Current.aspx");
            Assert.Equal(new[] { "Mountain-100 Black, 42", "Road-150 Red, 44", "HL Mountain Handlebars", "Water Bottle - 30 oz." }, page.Listed(Products));
            // Enter in the one text box submits the form.
            page = Post(page.Set("DynamicFilterControl1$FilterTemplate$TextBox1", "Red"));
            Assert.Equal(new[] { "Road-150 Red, 44" }, page.Listed(Products));
        }

        [Fact]
        public void AFilterLinkRestoresTheFilter()
        {
            // The URL that DynamicFilterForm's Email event gives for these filter values.
            Page page = Get(Search + "?Name=Mountain&ListPrice.Max=3380&ProductCategory=4&ProductModel=1,");
            Assert.Equal(new[] { "Mountain-100 Black, 42" }, page.Listed(Products));
            Assert.Contains("value=\"Mountain\"", page.Html);
        }

        [Fact]
        public void AChildrenLinkListsTheRowsChildrenAndTheFiltersNarrowThem()
        {
            string link = Regex.Match(Get("/ProductCategories/Details.aspx?ProductCategoryID=5").Html, "href=\"([^\"]*)\">View Products<").Groups[1].Value;
            Page page = Get(WebUtility.HtmlDecode(link));
            Assert.Equal(new[] { "Road-150 Red, 44", "Road-150 Red, 62" }, page.Listed(Products));
            page = Post(page.Set("FilterRepeater$ctl00$DynamicFilter$FilterTemplate$TextBox1", "44"), "FilterButton");
            Assert.Equal(new[] { "Road-150 Red, 44" }, page.Listed(Products));
        }
    }
}
