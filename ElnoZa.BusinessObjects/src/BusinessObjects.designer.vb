Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions




<Table(Name:="SalesLT.Product")>  _
Public Class Product
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ProductID As Integer
	
	Private _Name As String
	
	Private _ProductNumber As String
	
	Private _Color As String
	
	Private _StandardCost As Decimal
	
	Private _ListPrice As Decimal
	
	Private _Size As String
	
	Private _Weight As System.Nullable(Of Decimal)
	
	Private _ProductCategoryID As System.Nullable(Of Integer)
	
	Private _ProductModelID As System.Nullable(Of Integer)
	
	Private _SellStartDate As Date
	
	Private _SellEndDate As System.Nullable(Of Date)
	
	Private _DiscontinuedDate As System.Nullable(Of Date)
	
	Private _ThumbNailPhoto As System.Data.Linq.Binary
	
	Private _ThumbnailPhotoFileName As String
	
	Private _rowguid As System.Guid
	
	Private _ModifiedDate As Date
	
	Private _SalesOrderDetails As EntitySet(Of SalesOrderDetail)
	
	Private _ProductCategory As EntityRef(Of ProductCategory)
	
	Private _ProductModel As EntityRef(Of ProductModel)
	
	Public Sub New()
		MyBase.New
		Me._SalesOrderDetails = New EntitySet(Of SalesOrderDetail)(AddressOf Me.attach_SalesOrderDetails, AddressOf Me.detach_SalesOrderDetails)
		Me._ProductCategory = New EntityRef(Of ProductCategory)
		Me._ProductModel = New EntityRef(Of ProductModel)
	End Sub
	
	<Column(Storage:="_ProductID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ProductID() As Integer
		Get
			Return Me._ProductID
		End Get
		Set
			If ((Me._ProductID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ProductID = value
				Me.SendPropertyChanged("ProductID")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_Name", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property Name() As String
		Get
			Return Me._Name
		End Get
		Set
			If (String.Equals(Me._Name, value) = false) Then
				Me.SendPropertyChanging
				Me._Name = value
				Me.SendPropertyChanged("Name")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ProductNumber", DbType:="NVarChar(25) NOT NULL", CanBeNull:=false)>  _
	Public Property ProductNumber() As String
		Get
			Return Me._ProductNumber
		End Get
		Set
			If (String.Equals(Me._ProductNumber, value) = false) Then
				Me.SendPropertyChanging
				Me._ProductNumber = value
				Me.SendPropertyChanged("ProductNumber")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_Color", DbType:="NVarChar(15)")>  _
	Public Property Color() As String
		Get
			Return Me._Color
		End Get
		Set
			If (String.Equals(Me._Color, value) = false) Then
				Me.SendPropertyChanging
				Me._Color = value
				Me.SendPropertyChanged("Color")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_StandardCost", DbType:="Money NOT NULL")>  _
	Public Property StandardCost() As Decimal
		Get
			Return Me._StandardCost
		End Get
		Set
			If ((Me._StandardCost = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._StandardCost = value
				Me.SendPropertyChanged("StandardCost")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ListPrice", DbType:="Money NOT NULL")>  _
	Public Property ListPrice() As Decimal
		Get
			Return Me._ListPrice
		End Get
		Set
			If ((Me._ListPrice = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ListPrice = value
				Me.SendPropertyChanged("ListPrice")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_Size", DbType:="NVarChar(5)")>  _
	Public Property Size() As String
		Get
			Return Me._Size
		End Get
		Set
			If (String.Equals(Me._Size, value) = false) Then
				Me.SendPropertyChanging
				Me._Size = value
				Me.SendPropertyChanged("Size")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_Weight", DbType:="Decimal(8,2)")>  _
	Public Property Weight() As System.Nullable(Of Decimal)
		Get
			Return Me._Weight
		End Get
		Set
			If (Me._Weight.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._Weight = value
				Me.SendPropertyChanged("Weight")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ProductCategoryID", DbType:="Int")>  _
	Public Property ProductCategoryID() As System.Nullable(Of Integer)
		Get
			Return Me._ProductCategoryID
		End Get
		Set
			If (Me._ProductCategoryID.Equals(value) = false) Then
				If (Me._ProductCategory.HasLoadedOrAssignedValue = true) Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ProductCategoryID = value
				Me.SendPropertyChanged("ProductCategoryID")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ProductModelID", DbType:="Int")>  _
	Public Property ProductModelID() As System.Nullable(Of Integer)
		Get
			Return Me._ProductModelID
		End Get
		Set
			If (Me._ProductModelID.Equals(value) = false) Then
				If (Me._ProductModel.HasLoadedOrAssignedValue = true) Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ProductModelID = value
				Me.SendPropertyChanged("ProductModelID")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_SellStartDate", DbType:="DateTime NOT NULL")>  _
	Public Property SellStartDate() As Date
		Get
			Return Me._SellStartDate
		End Get
		Set
			If ((Me._SellStartDate = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._SellStartDate = value
				Me.SendPropertyChanged("SellStartDate")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_SellEndDate", DbType:="DateTime")>  _
	Public Property SellEndDate() As System.Nullable(Of Date)
		Get
			Return Me._SellEndDate
		End Get
		Set
			If (Me._SellEndDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._SellEndDate = value
				Me.SendPropertyChanged("SellEndDate")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_DiscontinuedDate", DbType:="DateTime")>  _
	Public Property DiscontinuedDate() As System.Nullable(Of Date)
		Get
			Return Me._DiscontinuedDate
		End Get
		Set
			If (Me._DiscontinuedDate.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DiscontinuedDate = value
				Me.SendPropertyChanged("DiscontinuedDate")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ThumbNailPhoto", DbType:="VarBinary(MAX)", UpdateCheck:=UpdateCheck.Never)>  _
	Public Property ThumbNailPhoto() As System.Data.Linq.Binary
		Get
			Return Me._ThumbNailPhoto
		End Get
		Set
			If (Object.Equals(Me._ThumbNailPhoto, value) = false) Then
				Me.SendPropertyChanging
				Me._ThumbNailPhoto = value
				Me.SendPropertyChanged("ThumbNailPhoto")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ThumbnailPhotoFileName", DbType:="NVarChar(50)")>  _
	Public Property ThumbnailPhotoFileName() As String
		Get
			Return Me._ThumbnailPhotoFileName
		End Get
		Set
			If (String.Equals(Me._ThumbnailPhotoFileName, value) = false) Then
				Me.SendPropertyChanging
				Me._ThumbnailPhotoFileName = value
				Me.SendPropertyChanged("ThumbnailPhotoFileName")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_rowguid", DbType:="UniqueIdentifier NOT NULL")>  _
	Public Property rowguid() As System.Guid
		Get
			Return Me._rowguid
		End Get
		Set
			If ((Me._rowguid = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._rowguid = value
				Me.SendPropertyChanged("rowguid")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ModifiedDate", DbType:="DateTime NOT NULL")>  _
	Public Property ModifiedDate() As Date
		Get
			Return Me._ModifiedDate
		End Get
		Set
			If ((Me._ModifiedDate = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
			End If
			
		End Set
	End Property
	
	<Association(Name:="Product_SalesOrderDetail", Storage:="_SalesOrderDetails", ThisKey:="ProductID", OtherKey:="ProductID")>  _
	Public Property SalesOrderDetails() As EntitySet(Of SalesOrderDetail)
		Get
			Return Me._SalesOrderDetails
		End Get
		Set
			Me._SalesOrderDetails.Assign(value)
		End Set
	End Property
	
	<Association(Name:="ProductCategory_Product", Storage:="_ProductCategory", ThisKey:="ProductCategoryID", OtherKey:="ProductCategoryID", IsForeignKey:=true)>  _
	Public Property ProductCategory() As ProductCategory
		Get
			Return Me._ProductCategory.Entity
		End Get
		Set
			Dim previousValue As ProductCategory = Me._ProductCategory.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._ProductCategory.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((Not (previousValue) Is Nothing) _
							= true) Then
					Me._ProductCategory.Entity = Nothing
					previousValue.Products.Remove(Me)
				End If
				Me._ProductCategory.Entity = value
				If ((Not (value) Is Nothing) _
							= true) Then
					value.Products.Add(Me)
					Me._ProductCategoryID = value.ProductCategoryID
				Else
					Me._ProductCategoryID = Nothing
				End If
				Me.SendPropertyChanged("ProductCategory")
			End If
			
		End Set
	End Property
	
	<Association(Name:="ProductModel_Product", Storage:="_ProductModel", ThisKey:="ProductModelID", OtherKey:="ProductModelID", IsForeignKey:=true)>  _
	Public Property ProductModel() As ProductModel
		Get
			Return Me._ProductModel.Entity
		End Get
		Set
			Dim previousValue As ProductModel = Me._ProductModel.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._ProductModel.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((Not (previousValue) Is Nothing) _
							= true) Then
					Me._ProductModel.Entity = Nothing
					previousValue.Products.Remove(Me)
				End If
				Me._ProductModel.Entity = value
				If ((Not (value) Is Nothing) _
							= true) Then
					value.Products.Add(Me)
					Me._ProductModelID = value.ProductModelID
				Else
					Me._ProductModelID = Nothing
				End If
				Me.SendPropertyChanged("ProductModel")
			End If
			
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, Product.emptyChangingEventArgs)
		End If
		
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
		
	End Sub
	
	Private Sub attach_SalesOrderDetails(ByVal entity As SalesOrderDetail)
		Me.SendPropertyChanging
		entity.Product = Me
	End Sub
	
	Private Sub detach_SalesOrderDetails(ByVal entity As SalesOrderDetail)
		Me.SendPropertyChanging
		entity.Product = Nothing
	End Sub
End Class

<Table(Name:="SalesLT.ProductCategory")>  _
Public Class ProductCategory
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _ProductCategoryID As Integer
	
	Private _ParentProductCategoryID As System.Nullable(Of Integer)
	
	Private _Name As String
	
	Private _rowguid As System.Guid
	
	Private _ModifiedDate As Date
	
	Private _Products As EntitySet(Of Product)
	
	Private _ProductCategories As EntitySet(Of ProductCategory)
	
	Private _ProductCategory As EntityRef(Of ProductCategory)
	
	Public Sub New()
		MyBase.New
		Me._Products = New EntitySet(Of Product)(AddressOf Me.attach_Products, AddressOf Me.detach_Products)
		Me._ProductCategories = New EntitySet(Of ProductCategory)(AddressOf Me.attach_ProductCategories, AddressOf Me.detach_ProductCategories)
		Me._ProductCategory = New EntityRef(Of ProductCategory)
	End Sub
	
	<Column(Storage:="_ProductCategoryID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ProductCategoryID() As Integer
		Get
			Return Me._ProductCategoryID
		End Get
		Set
			If ((Me._ProductCategoryID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ProductCategoryID = value
				Me.SendPropertyChanged("ProductCategoryID")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ParentProductCategoryID", DbType:="Int")>  _
	Public Property ParentProductCategoryID() As System.Nullable(Of Integer)
		Get
			Return Me._ParentProductCategoryID
		End Get
		Set
			If (Me._ParentProductCategoryID.Equals(value) = false) Then
				If (Me._ProductCategory.HasLoadedOrAssignedValue = true) Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ParentProductCategoryID = value
				Me.SendPropertyChanged("ParentProductCategoryID")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_Name", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false)>  _
	Public Property Name() As String
		Get
			Return Me._Name
		End Get
		Set
			If (String.Equals(Me._Name, value) = false) Then
				Me.SendPropertyChanging
				Me._Name = value
				Me.SendPropertyChanged("Name")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_rowguid", DbType:="UniqueIdentifier NOT NULL")>  _
	Public Property rowguid() As System.Guid
		Get
			Return Me._rowguid
		End Get
		Set
			If ((Me._rowguid = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._rowguid = value
				Me.SendPropertyChanged("rowguid")
			End If
			
		End Set
	End Property
	
	<Column(Storage:="_ModifiedDate", DbType:="DateTime NOT NULL")>  _
	Public Property ModifiedDate() As Date
		Get
			Return Me._ModifiedDate
		End Get
		Set
			If ((Me._ModifiedDate = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ModifiedDate = value
				Me.SendPropertyChanged("ModifiedDate")
			End If
			
		End Set
	End Property
	
	<Association(Name:="ProductCategory_Product", Storage:="_Products", ThisKey:="ProductCategoryID", OtherKey:="ProductCategoryID")>  _
	Public Property Products() As EntitySet(Of Product)
		Get
			Return Me._Products
		End Get
		Set
			Me._Products.Assign(value)
		End Set
	End Property
	
	<Association(Name:="ProductCategory_ProductCategory", Storage:="_ProductCategories", ThisKey:="ProductCategoryID", OtherKey:="ParentProductCategoryID")>  _
	Public Property ProductCategories() As EntitySet(Of ProductCategory)
		Get
			Return Me._ProductCategories
		End Get
		Set
			Me._ProductCategories.Assign(value)
		End Set
	End Property
	
	<Association(Name:="ProductCategory_ProductCategory", Storage:="_ProductCategory", ThisKey:="ParentProductCategoryID", OtherKey:="ProductCategoryID", IsForeignKey:=true)>  _
	Public Property ProductCategory() As ProductCategory
		Get
			Return Me._ProductCategory.Entity
		End Get
		Set
			Dim previousValue As ProductCategory = Me._ProductCategory.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._ProductCategory.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If ((Not (previousValue) Is Nothing) _
							= true) Then
					Me._ProductCategory.Entity = Nothing
					previousValue.ProductCategories.Remove(Me)
				End If
				Me._ProductCategory.Entity = value
				If ((Not (value) Is Nothing) _
							= true) Then
					value.ProductCategories.Add(Me)
					Me._ParentProductCategoryID = value.ProductCategoryID
				Else
					Me._ParentProductCategoryID = Nothing
				End If
				Me.SendPropertyChanged("ProductCategory")
			End If
			
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
		
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
		
	End Sub
	
	Private Sub attach_Products(ByVal entity As Product)
		Me.SendPropertyChanging
		entity.ProductCategory = Me
	End Sub
	
	Private Sub detach_Products(ByVal entity As Product)
		Me.SendPropertyChanging
		entity.ProductCategory = Nothing
	End Sub
	
	Private Sub attach_ProductCategories(ByVal entity As ProductCategory)
		Me.SendPropertyChanging
		entity.ProductCategory = Me
	End Sub
	
	Private Sub detach_ProductCategories(ByVal entity As ProductCategory)
		Me.SendPropertyChanging
		entity.ProductCategory = Nothing
	End Sub
End Class
