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

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="SalesLT.ProductModelProductDescription")>  _
Public Class ProductModelProductDescription
	Implements System.ComponentModel.INotifyPropertyChanging, INotifyPropertyChanged
	
	#Region "Private fields"
    Private _ProductModelID As Integer
    Private _ProductDescriptionID As Integer
    Private _Culture As String
    Private _rowguid As System.Guid
    Private _ModifiedDate As System.DateTime
    Private _ProductDescription As EntityRef(Of ProductDescription)
    Private _ProductModel As EntityRef(Of ProductModel)
    #End Region

	#Region "Extensibility Method Definitions"
	#End Region
	
	Public Sub New()		
		MyBase.New
		
		Me._ProductDescription = New EntityRef(Of ProductDescription)
		
		Me._ProductModel = New EntityRef(Of ProductModel)
		
    End Sub

    #Region "ProductModelID Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProductModelID", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property ProductModelID() As Integer
		Get
			Return Me._ProductModelID
		End Get
		Set
			If ((Me._ProductModelID = value)  _
						= false) Then
				If Me._ProductModel.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ProductModelID = value
				Me.SendPropertyChanged("ProductModelID")
			End If
		End Set
	End Property
    #End Region

    #Region "ProductDescriptionID Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProductDescriptionID", DbType:="Int NOT NULL", IsPrimaryKey:=true)>  _
	Public Property ProductDescriptionID() As Integer
		Get
			Return Me._ProductDescriptionID
		End Get
		Set
			If ((Me._ProductDescriptionID = value)  _
						= false) Then
				If Me._ProductDescription.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._ProductDescriptionID = value
				Me.SendPropertyChanged("ProductDescriptionID")
			End If
		End Set
	End Property
    #End Region

    #Region "Culture Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Culture", DbType:="NChar(6) NOT NULL", CanBeNull:=false, IsPrimaryKey:=true)>  _
	Public Property Culture() As String
		Get
			Return Me._Culture
		End Get
		Set
			If (String.Equals(Me._Culture, value) = false) Then
				Me.SendPropertyChanging
				Me._Culture = value
				Me.SendPropertyChanged("Culture")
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

    #Region "ProductDescription Association"
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="ProductDescription_ProductModelProductDescription", Storage:="_ProductDescription", ThisKey:="ProductDescriptionID", OtherKey:="ProductDescriptionID", IsForeignKey:=true)>  _
	Public Property ProductDescription() As ProductDescription
		Get
			Return Me._ProductDescription.Entity
		End Get
		Set
			Dim previousValue As ProductDescription = Me._ProductDescription.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._ProductDescription.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._ProductDescription.Entity = Nothing
					previousValue.ProductModelProductDescriptions.Remove(Me)
				End If
				Me._ProductDescription.Entity = value
				If (Not (value) Is Nothing) Then
					value.ProductModelProductDescriptions.Add(Me)
					Me._ProductDescriptionID = value.ProductDescriptionID
				Else
					Me._ProductDescriptionID = CType(Nothing, Integer)
				End If
				Me.SendPropertyChanged("ProductDescription")
			End If
		End Set
	End Property
    #End Region

    #Region "ProductModel Association"
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="ProductModel_ProductModelProductDescription", Storage:="_ProductModel", ThisKey:="ProductModelID", OtherKey:="ProductModelID", IsForeignKey:=true)>  _
	Public Property ProductModel() As ProductModel
		Get
			Return Me._ProductModel.Entity
		End Get
		Set
			Dim previousValue As ProductModel = Me._ProductModel.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._ProductModel.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._ProductModel.Entity = Nothing
					previousValue.ProductModelProductDescriptions.Remove(Me)
				End If
				Me._ProductModel.Entity = value
				If (Not (value) Is Nothing) Then
					value.ProductModelProductDescriptions.Add(Me)
					Me._ProductModelID = value.ProductModelID
				Else
					Me._ProductModelID = CType(Nothing, Integer)
				End If
				Me.SendPropertyChanged("ProductModel")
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
