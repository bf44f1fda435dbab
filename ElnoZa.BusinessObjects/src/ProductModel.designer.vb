Option Strict On
Option Explicit On
Option Infer On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports System.Xml.Linq

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="SalesLT.ProductModel")>  _
Public Class ProductModel
	Implements System.ComponentModel.INotifyPropertyChanging, INotifyPropertyChanged
	
	#Region "Private fields"
    Private _ProductModelID As Integer
    Private _Name As String
    Private _CatalogDescription As System.Xml.Linq.XElement
    Private _rowguid As System.Guid
    Private _ModifiedDate As System.DateTime
    Private _Products As EntitySet(Of Product)
    Private _ProductModelProductDescriptions As EntitySet(Of ProductModelProductDescription)
    #End Region

	#Region "Extensibility Method Definitions"
	#End Region
	
	Public Sub New()		
		MyBase.New
		
		Me._Products = New EntitySet(Of Product)(AddressOf attach_Products, AddressOf detach_Products)
		
		Me._ProductModelProductDescriptions = New EntitySet(Of ProductModelProductDescription)(AddressOf attach_ProductModelProductDescriptions, AddressOf detach_ProductModelProductDescriptions)
		
    End Sub

    #Region "ProductModelID Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProductModelID", DbType:="Int NOT NULL IDENTITY", AutoSync:=AutoSync.OnInsert, IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ProductModelID() As Integer
		Get
			Return Me._ProductModelID
		End Get
		Set
			If ((Me._ProductModelID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ProductModelID = value
				Me.SendPropertyChanged("ProductModelID")
			End If
		End Set
	End Property
    #End Region

    #Region "Name Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Name", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false)>  _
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
    #End Region

    #Region "CatalogDescription Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CatalogDescription", DbType:="Xml", UpdateCheck:=UpdateCheck.Never)>  _
	Public Property CatalogDescription() As System.Xml.Linq.XElement
		Get
			Return Me._CatalogDescription
		End Get
		Set
			If (Object.Equals(Me._CatalogDescription, value) = false) Then
				Me.SendPropertyChanging
				Me._CatalogDescription = value
				Me.SendPropertyChanged("CatalogDescription")
			End If
		End Set
	End Property
    #End Region

    #Region "rowguid Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_rowguid", DbType:="UniqueIdentifier NOT NULL")>  _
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
    #End Region

    #Region "ModifiedDate Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime NOT NULL")>  _
	Public Property ModifiedDate() As System.DateTime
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
    #End Region

    #Region "Products Association"
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="ProductModel_Product", Storage:="_Products", ThisKey:="ProductModelID", OtherKey:="ProductModelID")>  _
	Public Property Products() As EntitySet(Of Product)
		Get
			Return Me._Products
		End Get
		Set
			Me._Products.Assign(value)
		End Set
	End Property
    #End Region

    #Region "ProductModelProductDescriptions Association"
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="ProductModel_ProductModelProductDescription", Storage:="_ProductModelProductDescriptions", ThisKey:="ProductModelID", OtherKey:="ProductModelID")>  _
	Public Property ProductModelProductDescriptions() As EntitySet(Of ProductModelProductDescription)
		Get
			Return Me._ProductModelProductDescriptions
		End Get
		Set
			Me._ProductModelProductDescriptions.Assign(value)
		End Set
	End Property
    #End Region
#Region "INotifyPropertyChanging Members"

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Sends a property changing notification 
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

#End Region

#Region "INotifyPropertyChanged Members"

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Sends a property changed notification 
    ''' </summary>
    ''' <param name="propertyName">The property that is changing</param>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

#End Region

    Private Sub attach_Products(ByVal entity As Product)
        Me.SendPropertyChanging()
        entity.ProductModel = Me
    End Sub

    Private Sub detach_Products(ByVal entity As Product)
        Me.SendPropertyChanging()
        entity.ProductModel = Nothing
    End Sub

    Private Sub attach_ProductModelProductDescriptions(ByVal entity As ProductModelProductDescription)
        Me.SendPropertyChanging()
        entity.ProductModel = Me
    End Sub

    Private Sub detach_ProductModelProductDescriptions(ByVal entity As ProductModelProductDescription)
        Me.SendPropertyChanging()
        entity.ProductModel = Nothing
    End Sub

End Class
