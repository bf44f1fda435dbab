/*
 * Runs xUnit tests against the running site through one WebSite fixture, which xUnit creates once
 * and shares with every test in this class. Each test fetches or posts back a page and checks the
 * returned HTML, the redirect location or the status code.
 */
using System.Net;
using System.Text.RegularExpressions;
using Xunit;

namespace Catalyst.Tests
{
    /// <summary>
    /// The start page, the routes and the List, Details and Insert page templates on the running site;
    /// the Edit page template is ElnoZa.Tests' EditPageTests.
    /// </summary>
    public class WebTests : IClassFixture<WebSite>
    {
        private readonly WebSite _site;

        public WebTests(WebSite site)
        {
            _site = site;
        }

        [Fact]
        public void ListShowsTheProductsWithLinksToTheirDetailsAndEditPages()
        {
            string html = _site.Get("/Products/List.aspx").Html;

            // The leading ">" pins the text to the start of an element's content, while the
            // category check also closes with "<" to match the whole content.
            Assert.Contains(">Water Bottle - 30 oz.", html);
            Assert.Contains(">Bottles and Cages<", html);
            Assert.Contains("href=\"/Products/Details.aspx?ProductID=6\"", html);
            Assert.Contains("href=\"/Products/Edit.aspx?ProductID=6\"", html);
        }

        [Fact]
        public void TheStartPageLinksEveryTableToItsList()
        {
            string html = _site.Get("/").Html;

            // The pattern only matches table names made of ASCII letters, so exactly 10 such list
            // links must appear.
            Assert.Equal(10, Regex.Matches(html, "<li><a href=\"/[A-Za-z]+/List.aspx\">").Count);
            Assert.Contains("<a href=\"/SalesOrderHeaders/List.aspx\">SalesOrderHeaders</a>", html);
        }

        [Fact]
        public void DetailsShowsTheProductOfTheQueryString()
        {
            string html = _site.Get("/Products/Details.aspx?ProductID=3").Html;

            Assert.Contains(">Road-150 Red, 44", html);
            Assert.DoesNotContain("Mountain-100", html);
        }

        [Fact]
        public void InsertAddsTheCategoryToItsList()
        {
            // The arguments after the "Insert" button name alternate between field names and their
            // values.
            WebSite.Page page = _site.PostBack(_site.Get("/ProductCategories/Insert.aspx"), "Insert",
                "__Name$TextBox1", "Helmets", "__rowguid$TextBox1", "6d5b0e1c-04a8-4a50-8a4c-7a8a3f6d2a10", "__ModifiedDate$TextBox1", "2008-06-01");

            Assert.Equal("/ProductCategories/List.aspx", page.Location);
            Assert.Contains(">Helmets", _site.Get(page.Location).Html);
        }

        [Fact]
        public void DeleteIsNoRoute()
        {
            // Delete has no route, so the site answers 404.
            Assert.Equal(HttpStatusCode.NotFound, _site.Get("/Products/Delete.aspx?ProductID=1").Status);
        }
    }
}
