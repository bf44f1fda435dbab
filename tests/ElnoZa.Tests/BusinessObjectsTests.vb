''' <summary>
''' The business objects saved through ElnoZaDataContext's parameterless constructor to the SQL
''' Server stand-in, each test on a fresh database.
''' </summary>
Public Class BusinessObjectsTests
	''' <summary>
	''' Builds a new database from App_Data/ElnoZa.sql with the sqlite3 CLI in a new temporary
	''' folder and points |DataDirectory| (app.config's connection string) at it.
	''' </summary>
	Friend Shared Function FreshDatabase() As ElnoZaDataContext
		' A GUID folder ("N" format, without hyphens) gives each call its own database file, so
		' tests never share rows.
		Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
		IO.Directory.CreateDirectory(folder)
		' The script path is resolved against the test binaries' folder, not the current
		' directory.
		Dim script = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../ElnoZa/src/App_Data/ElnoZa.sql")
		' The database path and the .read command are passed as two quoted arguments. sqlite3
		' creates the file and runs the script into it.
		Using sqlite = Process.Start(New ProcessStartInfo("sqlite3", $"""{folder}/ElnoZa.db"" "".read '{script}'""") With {.UseShellExecute = False})
			sqlite.WaitForExit()
		End Using
		' This must be set before any query opens the connection, because the connection string's
		' |DataDirectory| resolves to this folder.
		AppDomain.CurrentDomain.SetData("DataDirectory", folder)
		Return New ElnoZaDataContext()
	End Function

	<Fact>
	Public Sub InsertedOrderReadsBackTheTotalsTheDatabaseComputes()
		Dim db = FreshDatabase()
		' The totals are SubTotal 94.99 + TaxAmt 7.6 + Freight 2.5 = 105.09. The line totals are 2
		' × 50 × (1 − 0.1) = 90 and 1 × 4.99 = 4.99.
		Dim order As New SalesOrderHeader With {.OrderDate = #6/1/2008#, .DueDate = #6/13/2008#, .ShipMethod = "CARGO TRANSPORT 5",
			.SubTotal = 94.99D, .TaxAmt = 7.6D, .Freight = 2.5D, .Customer = db.Customers.Single(Function(c) c.CustomerID = 1)}
		order.SalesOrderDetails.Add(New SalesOrderDetail With {.ProductID = 5, .OrderQty = 2, .UnitPrice = 50D, .UnitPriceDiscount = 0.1D})
		order.SalesOrderDetails.Add(New SalesOrderDetail With {.ProductID = 6, .OrderQty = 1, .UnitPrice = 4.99D})
		db.SubmitChanges()

		Assert.Equal("SO" & order.SalesOrderID, order.SalesOrderNumber)
		Assert.Equal(105.09D, order.TotalDue)
		Assert.Equal({90D, 4.99D}, order.SalesOrderDetails.Select(Function(d) d.LineTotal))
		' A second context reads the row from the database instead of reusing the object tracked
		' by the first context.
		Dim saved = New ElnoZaDataContext().SalesOrderHeaders.Single(Function(o) o.SalesOrderID = order.SalesOrderID)
		Assert.Equal("Gee", saved.Customer.LastName)
		Assert.Equal({90D, 4.99D}, saved.SalesOrderDetails.Select(Function(d) d.LineTotal))
	End Sub

	<Fact>
	Public Sub UpdatesAndDeletesAreSaved()
		Dim db = FreshDatabase()
		' Single throws unless the fresh database holds exactly one order.
		Dim order = db.SalesOrderHeaders.Single()
		order.Freight = 100D
		db.SalesOrderDetails.DeleteOnSubmit(order.SalesOrderDetails.Single(Function(d) d.ProductID = 5))
		db.Products.Single(Function(p) p.ProductID = 1).ListPrice = 3000D
		db.SubmitChanges()

		' The expected TotalDue is the stored subtotal and tax plus the new Freight: 3813.9992 +
		' 305.1199 + 100 = 4219.1191. Deleting the detail line does not change SubTotal.
		Assert.Equal(3813.9992D + 305.1199D + 100D, order.TotalDue)
		Dim saved As New ElnoZaDataContext()
		Assert.Equal(3000D, saved.Products.Single(Function(p) p.ProductID = 1).ListPrice)
		Assert.Equal(3, saved.SalesOrderDetails.Single().ProductID)
	End Sub

	<Fact>
	Public Sub AnAssociationSetAtOneEndShowsAtTheOther()
		Dim db = FreshDatabase()
		Dim order = db.SalesOrderHeaders.Single()
		Dim oldShipTo = order.Address1
		Dim newShipTo = db.Addresses.Single(Function(a) a.AddressID = 1)
		order.Address1 = newShipTo
		Dim newCustomer = db.Customers.Single(Function(c) c.CustomerID = 1)
		' The assertions that follow check that adding the order at the customer end also sets
		' order.Customer.
		newCustomer.SalesOrderHeaders.Add(order)

		Assert.Empty(oldShipTo.SalesOrderHeaders1)
		Assert.Same(order, newShipTo.SalesOrderHeaders1.Single())
		Assert.Same(newCustomer, order.Customer)
		' This throws because Address1 was assigned above. Re-assigning the same id would not
		' throw.
		Assert.Throws(Of Data.Linq.ForeignKeyReferenceAlreadyHasValueException)(Sub() order.ShipToAddressID = 2)
		db.SubmitChanges()
		Dim saved = New ElnoZaDataContext().SalesOrderHeaders.Single()
		Assert.Equal({1, 1}, {saved.ShipToAddressID.Value, saved.CustomerID})
	End Sub
End Class
