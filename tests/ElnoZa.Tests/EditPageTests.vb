''' <summary>
''' The edit page template on the running site, whose code is ElnoZa.Edit.
''' </summary>
Public Class EditPageTests
	Implements IClassFixture(Of Catalyst.Tests.WebSite)

	''' <summary>
	''' The xUnit class fixture shares one site among all tests in this class. Saved edits persist
	''' between tests, so each test uses a different ProductID (4, 2, 3).
	''' </summary>
	Private ReadOnly _site As Catalyst.Tests.WebSite

	Public Sub New(site As Catalyst.Tests.WebSite)
		_site = site
	End Sub

	<Fact>
	Public Sub UpdateSavesTheNameAndReturnsToTheList()
		' The post is sent from the fetched page's form, clicking Update with the name text box
		' set.
		Dim page = _site.PostBack(_site.Get("/Products/Edit.aspx?ProductID=4"), "Update", "__Name$TextBox1", "Road-150 Red, 62 (2008)")

		' Location is the redirect target of the response.
		Assert.Equal("/Products/List.aspx", page.Location)
		Assert.Contains(">Road-150 Red, 62 (2008)", _site.Get("/Products/Details.aspx?ProductID=4").Html)
	End Sub

	<Fact>
	Public Sub CancelReturnsToTheList()
		Dim page = _site.PostBack(_site.Get("/Products/Edit.aspx?ProductID=2"), "Cancel", "__Name$TextBox1", "Not saved")

		Assert.Equal("/Products/List.aspx", page.Location)
		Assert.Contains(">Mountain-100 Black, 42", _site.Get("/Products/Details.aspx?ProductID=2").Html)
	End Sub

	<Fact>
	Public Sub UpdateThatFailsStaysOnThePageAndShowsWhy()
		' An empty name fails validation. The page comes back with status 200 and the validation
		' summary, and the stored name is unchanged.
		Dim page = _site.PostBack(_site.Get("/Products/Edit.aspx?ProductID=3"), "Update", "__Name$TextBox1", "")

		Assert.Equal(Net.HttpStatusCode.OK, page.Status)
		Assert.Contains("List of validation errors<ul><li>", page.Html)
		Assert.Contains(">Update</a>", page.Html)
		Assert.Contains(">Road-150 Red, 44", _site.Get("/Products/Details.aspx?ProductID=3").Html)
	End Sub
End Class
