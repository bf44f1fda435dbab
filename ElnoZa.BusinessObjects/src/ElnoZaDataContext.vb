''' <summary>
''' The LINQ to SQL context of the SalesLT tables, one Table property for each entity. The
''' parameterless constructor, which Dynamic Data and LinqDataSource call, takes the connection
''' string named "ElnoZa" from the configuration file; its providerName picks the ADO.NET
''' provider (System.Data.SqlClient for a real SQL Server).
''' </summary>
Partial Public Class ElnoZaDataContext
	Inherits System.Data.Linq.DataContext
	
	Private Shared mappingSource As System.Data.Linq.Mapping.MappingSource = New Global.System.Data.Linq.Mapping.AttributeMappingSource()
	
	Public Sub New()
		MyBase.New(CreateConnection(), mappingSource)
	End Sub
	
	Public Sub New(ByVal connection As System.Data.IDbConnection)
		MyBase.New(connection, mappingSource)
	End Sub
	
	''' <summary>
	''' The connection is created closed; the context opens and closes it around each query and
	''' each SubmitChanges.
	''' </summary>
	Private Shared Function CreateConnection() As System.Data.IDbConnection
		Dim settings As System.Configuration.ConnectionStringSettings = System.Configuration.ConfigurationManager.ConnectionStrings("ElnoZa")
		Dim connection As System.Data.Common.DbConnection = System.Data.Common.DbProviderFactories.GetFactory(settings.ProviderName).CreateConnection()
		connection.ConnectionString = settings.ConnectionString
		Return connection
	End Function
	
	Public ReadOnly Property Products() As System.Data.Linq.Table(Of Product)
		Get
			Return Me.GetTable(Of Product)()
		End Get
	End Property
	
	Public ReadOnly Property ProductCategories() As System.Data.Linq.Table(Of ProductCategory)
		Get
			Return Me.GetTable(Of ProductCategory)()
		End Get
	End Property
	
	Public ReadOnly Property ProductModels() As System.Data.Linq.Table(Of ProductModel)
		Get
			Return Me.GetTable(Of ProductModel)()
		End Get
	End Property
	
	Public ReadOnly Property ProductDescriptions() As System.Data.Linq.Table(Of ProductDescription)
		Get
			Return Me.GetTable(Of ProductDescription)()
		End Get
	End Property
	
	Public ReadOnly Property ProductModelProductDescriptions() As System.Data.Linq.Table(Of ProductModelProductDescription)
		Get
			Return Me.GetTable(Of ProductModelProductDescription)()
		End Get
	End Property
	
	Public ReadOnly Property SalesOrderDetails() As System.Data.Linq.Table(Of SalesOrderDetail)
		Get
			Return Me.GetTable(Of SalesOrderDetail)()
		End Get
	End Property
	
	Public ReadOnly Property SalesOrderHeaders() As System.Data.Linq.Table(Of SalesOrderHeader)
		Get
			Return Me.GetTable(Of SalesOrderHeader)()
		End Get
	End Property
	
	Public ReadOnly Property Customers() As System.Data.Linq.Table(Of Customer)
		Get
			Return Me.GetTable(Of Customer)()
		End Get
	End Property
	
	Public ReadOnly Property Addresses() As System.Data.Linq.Table(Of Address)
		Get
			Return Me.GetTable(Of Address)()
		End Get
	End Property
	
	Public ReadOnly Property CustomerAddresses() As System.Data.Linq.Table(Of CustomerAddress)
		Get
			Return Me.GetTable(Of CustomerAddress)()
		End Get
	End Property
End Class
