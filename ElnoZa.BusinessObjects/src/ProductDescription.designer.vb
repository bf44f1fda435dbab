Option Strict On
Option Explicit On
Option Infer On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="SalesLT.ProductDescription")>  _
Public Class ProductDescription
	Implements System.ComponentModel.INotifyPropertyChanging, INotifyPropertyChanged
	
	#Region "Private fields"
    Private _ProductDescriptionID As Integer
    Private _Description As String
    Private _rowguid As System.Guid
    Private _ModifiedDate As System.DateTime
    Private _ProductModelProductDescriptions As EntitySet(Of ProductModelProductDescription)
    #End Region

	#Region "Extensibility Method Definitions"
	#End Region
	
	Public Sub New()		
		MyBase.New
		
		Me._ProductModelProductDescriptions = New EntitySet(Of ProductModelProductDescription)(AddressOf attach_ProductModelProductDescriptions, AddressOf detach_ProductModelProductDescriptions)
		
    End Sub

    #Region "ProductDescriptionID Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProductDescriptionID", DbType:="Int NOT NULL IDENTITY", AutoSync:=AutoSync.OnInsert, IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property ProductDescriptionID() As Integer
		Get
			Return Me._ProductDescriptionID
		End Get
		Set
			If ((Me._ProductDescriptionID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ProductDescriptionID = value
				Me.SendPropertyChanged("ProductDescriptionID")
			End If
		End Set
	End Property
    #End Region

    #Region "Description Property"
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(400) NOT NULL", CanBeNull:=false)>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			If (String.Equals(Me._Description, value) = false) Then
				Me.SendPropertyChanging
				Me._Description = value
				Me.SendPropertyChanged("Description")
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

    #Region "ProductModelProductDescriptions Association"
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="ProductDescription_ProductModelProductDescription", Storage:="_ProductModelProductDescriptions", ThisKey:="ProductDescriptionID", OtherKey:="ProductDescriptionID")>  _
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

    Private Sub attach_ProductModelProductDescriptions(ByVal entity As ProductModelProductDescription)
        Me.SendPropertyChanging()
        entity.ProductDescription = Me
    End Sub

    Private Sub detach_ProductModelProductDescriptions(ByVal entity As ProductModelProductDescription)
        Me.SendPropertyChanging()
        entity.ProductDescription = Nothing
    End Sub

End Class
