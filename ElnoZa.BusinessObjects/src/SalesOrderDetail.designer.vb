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

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="SalesLT.SalesOrderDetail")>  _
Public Class SalesOrderDetail
	Implements System.ComponentModel.INotifyPropertyChanging, INotifyPropertyChanged
	
	#Region "Private fields"
    Private _SalesOrderID As Integer
    Private _SalesOrderDetailID As Integer
    Private _OrderQty As System.Int16
    Private _ProductID As Integer
    Private _UnitPrice As System.Decimal
    Private _UnitPriceDiscount As System.Decimal
    Private _LineTotal As System.Decimal
    Private _rowguid As System.Guid
    Private _ModifiedDate As System.DateTime
    Private _Product As EntityRef(Of Product)
    Private _SalesOrderHeader As EntityRef(Of SalesOrderHeader)
    #End Region

	#Region "Extensibility Method Definitions"
	#End Region
	
	Public Sub New()		
		MyBase.New
		
		Me._Product = New EntityRef(Of Product)
		
		Me._SalesOrderHeader = New EntityRef(Of SalesOrderHeader)
		
    End Sub

    #Region "SalesOrderID Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SalesOrderID", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property SalesOrderID() As Integer
		Get
			Return Me._SalesOrderID
		End Get
		Set
			If ((Me._SalesOrderID = value)  _
						= false) Then
				If Me._SalesOrderHeader.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._SalesOrderID = value
				Me.SendPropertyChanged("SalesOrderID")
			End If
		End Set
	End Property
    #End Region

    #Region "SalesOrderDetailID Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SalesOrderDetailID", DbType:="Int NOT NULL IDENTITY", AutoSync:=AutoSync.OnInsert, IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property SalesOrderDetailID() As Integer
		Get
			Return Me._SalesOrderDetailID
		End Get
		Set
			If ((Me._SalesOrderDetailID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._SalesOrderDetailID = value
				Me.SendPropertyChanged("SalesOrderDetailID")
			End If
		End Set
	End Property
    #End Region

    #Region "OrderQty Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OrderQty", DbType:="SmallInt NOT NULL")>  _
	Public Property OrderQty() As System.Int16
		Get
			Return Me._OrderQty
		End Get
		Set
			If ((Me._OrderQty = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._OrderQty = value
				Me.SendPropertyChanged("OrderQty")
			End If
		End Set
	End Property
    #End Region

    #Region "ProductID Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProductID", DbType:="Int NOT NULL")>  _
	Public Property ProductID() As Integer
		Get
			Return Me._ProductID
		End Get
		Set
			If ((Me._ProductID = value)  _
						= false) Then
				If Me._Product.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ProductID = value
				Me.SendPropertyChanged("ProductID")
			End If
		End Set
	End Property
    #End Region

    #Region "UnitPrice Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UnitPrice", DbType:="Money NOT NULL")>  _
	Public Property UnitPrice() As System.Decimal
		Get
			Return Me._UnitPrice
		End Get
		Set
			If ((Me._UnitPrice = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._UnitPrice = value
				Me.SendPropertyChanged("UnitPrice")
			End If
		End Set
	End Property
    #End Region

    #Region "UnitPriceDiscount Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UnitPriceDiscount", DbType:="Money NOT NULL")>  _
	Public Property UnitPriceDiscount() As System.Decimal
		Get
			Return Me._UnitPriceDiscount
		End Get
		Set
			If ((Me._UnitPriceDiscount = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._UnitPriceDiscount = value
				Me.SendPropertyChanged("UnitPriceDiscount")
			End If
		End Set
	End Property
    #End Region

    #Region "LineTotal Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LineTotal", AutoSync:=AutoSync.always, DbType:="Decimal(38,6) NOT NULL", IsDbGenerated:=true, UpdateCheck:=UpdateCheck.never)>  _
	Public Property LineTotal() As System.Decimal
		Get
			Return Me._LineTotal
		End Get
		Set
			If ((Me._LineTotal = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._LineTotal = value
				Me.SendPropertyChanged("LineTotal")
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

    #Region "Product Association"
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Product_SalesOrderDetail", Storage:="_Product", ThisKey:="ProductID", OtherKey:="ProductID", IsForeignKey:=true)>  _
	Public Property Product() As Product
		Get
			Return Me._Product.Entity
		End Get
		Set
			Dim previousValue As Product = Me._Product.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._Product.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._Product.Entity = Nothing
					previousValue.SalesOrderDetails.Remove(Me)
				End If
				Me._Product.Entity = value
				If (Not (value) Is Nothing) Then
					value.SalesOrderDetails.Add(Me)
					Me._ProductID = value.ProductID
				Else
					Me._ProductID = CType(Nothing, Integer)
				End If
				Me.SendPropertyChanged("Product")
			End If
		End Set
	End Property
    #End Region

    #Region "SalesOrderHeader Association"
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="SalesOrderHeader_SalesOrderDetail", Storage:="_SalesOrderHeader", ThisKey:="SalesOrderID", OtherKey:="SalesOrderID", IsForeignKey:=true, DeleteRule:="CASCADE", DeleteOnNull:=true)>  _
	Public Property SalesOrderHeader() As SalesOrderHeader
		Get
			Return Me._SalesOrderHeader.Entity
		End Get
		Set
			Dim previousValue As SalesOrderHeader = Me._SalesOrderHeader.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._SalesOrderHeader.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._SalesOrderHeader.Entity = Nothing
					previousValue.SalesOrderDetails.Remove(Me)
				End If
				Me._SalesOrderHeader.Entity = value
				If (Not (value) Is Nothing) Then
					value.SalesOrderDetails.Add(Me)
					Me._SalesOrderID = value.SalesOrderID
				Else
					Me._SalesOrderID = CType(Nothing, Integer)
				End If
				Me.SendPropertyChanged("SalesOrderHeader")
			End If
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

End Class
