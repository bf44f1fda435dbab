''' <summary>
''' Maps one row of SalesLT.Address: its key, the two lines a list shows, and the orders and
''' customers that point at it. It uses the same change and notification rules as
''' SalesOrderHeader.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="SalesLT.Address")> _
Public Class Address
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance serves every SendPropertyChanging call, because that call never names a
	''' property; the name goes only with PropertyChanged.
	''' </summary>
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _AddressID As Integer
	
	Private _AddressLine1 As String
	
	Private _City As String
	
	Private _SalesOrderHeaders As System.Data.Linq.EntitySet(Of SalesOrderHeader)
	
	Private _SalesOrderHeaders1 As System.Data.Linq.EntitySet(Of SalesOrderHeader)
	
	Private _CustomerAddresses As System.Data.Linq.EntitySet(Of CustomerAddress)
	
	''' <summary>
	''' Each EntitySet is built here with its attach and detach callbacks, so the getters below
	''' never return Nothing. Adding an entity to a set runs its attach callback, and removing one
	''' runs its detach callback, which keeps the entity's reference in step with the set.
	''' </summary>
	Public Sub New()
		MyBase.New
		' SalesOrderHeaders holds the orders billed to this address (SalesOrderHeader.Address),
		' SalesOrderHeaders1 the orders shipped to it (SalesOrderHeader.Address1).
		Me._SalesOrderHeaders = New System.Data.Linq.EntitySet(Of SalesOrderHeader)(AddressOf Me.attach_SalesOrderHeaders, AddressOf Me.detach_SalesOrderHeaders)
		Me._SalesOrderHeaders1 = New System.Data.Linq.EntitySet(Of SalesOrderHeader)(AddressOf Me.attach_SalesOrderHeaders1, AddressOf Me.detach_SalesOrderHeaders1)
		Me._CustomerAddresses = New System.Data.Linq.EntitySet(Of CustomerAddress)(AddressOf Me.attach_CustomerAddresses, AddressOf Me.detach_CustomerAddresses)
	End Sub
	
	''' <summary>
	''' A new Address keeps the Integer default 0 here until SubmitChanges inserts the row;
	''' AutoSync.OnInsert then copies the IDENTITY value the database produced back into _AddressID.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AddressID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
	Public Property AddressID() As Integer
		Get
			Return Me._AddressID
		End Get
		Set
			' Assigning the value the property already holds raises no events, so the context
			' records no change for it.
			If ((Me._AddressID = value)  _
						= false) Then
				' PropertyChanging is raised before the field is overwritten, so a listener such
				' as the DataContext can still see the original values.
				Me.SendPropertyChanging()
				Me._AddressID = value
				Me.SendPropertyChanged("AddressID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AddressLine1", DbType:="NVarChar(60) NOT NULL", CanBeNull:=false)> _
	Public Property AddressLine1() As String
		Get
			Return Me._AddressLine1
		End Get
		Set
			' The Shared String.Equals accepts Nothing on either side. It compares ordinally and
			' is case-sensitive, so changing "Main St" to "main st" raises both events, and
			' changing Nothing to "" counts as a change.
			If (String.Equals(Me._AddressLine1, value) = false) Then
				Me.SendPropertyChanging()
				Me._AddressLine1 = value
				Me.SendPropertyChanged("AddressLine1")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_City", DbType:="NVarChar(30) NOT NULL", CanBeNull:=false)> _
	Public Property City() As String
		Get
			Return Me._City
		End Get
		Set
			If (String.Equals(Me._City, value) = false) Then
				Me.SendPropertyChanging()
				Me._City = value
				Me.SendPropertyChanged("City")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Address_SalesOrderHeader", Storage:="_SalesOrderHeaders", ThisKey:="AddressID", OtherKey:="BillToAddressID")> _
	Public Property SalesOrderHeaders() As System.Data.Linq.EntitySet(Of SalesOrderHeader)
		Get
			Return Me._SalesOrderHeaders
		End Get
		Set
			' Assign replaces the contents of the existing set instead of the field. Entities that
			' leave the set pass through detach_SalesOrderHeaders, and entities that join it pass
			' through attach_SalesOrderHeaders.
			Me._SalesOrderHeaders.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Address_SalesOrderHeader1", Storage:="_SalesOrderHeaders1", ThisKey:="AddressID", OtherKey:="ShipToAddressID")> _
	Public Property SalesOrderHeaders1() As System.Data.Linq.EntitySet(Of SalesOrderHeader)
		Get
			Return Me._SalesOrderHeaders1
		End Get
		Set
			Me._SalesOrderHeaders1.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Address_CustomerAddress", Storage:="_CustomerAddresses", ThisKey:="AddressID", OtherKey:="AddressID")> _
	Public Property CustomerAddresses() As System.Data.Linq.EntitySet(Of CustomerAddress)
		Get
			Return Me._CustomerAddresses
		End Get
		Set
			Me._CustomerAddresses.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Me.PropertyChangingEvent Is Nothing) _
					= false) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	''' <summary>
	''' A new args object is built on each call, because it carries the name of the property that
	''' changed.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Me.PropertyChangedEvent Is Nothing) _
					= false) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	''' <summary>
	''' The order's Address is the bill-to end, so this points the order's bill-to reference back at
	''' this Address. PropertyChanging is raised on this Address first.
	''' </summary>
	Private Sub attach_SalesOrderHeaders(ByVal entity As SalesOrderHeader)
		Me.SendPropertyChanging()
		entity.Address = Me
	End Sub
	
	Private Sub detach_SalesOrderHeaders(ByVal entity As SalesOrderHeader)
		Me.SendPropertyChanging()
		entity.Address = Nothing
	End Sub
	
	Private Sub attach_SalesOrderHeaders1(ByVal entity As SalesOrderHeader)
		Me.SendPropertyChanging()
		entity.Address1 = Me
	End Sub
	
	''' <summary>
	''' The detach callbacks clear the back-reference instead of moving it elsewhere. An order taken
	''' out of this set is left with no ship-to Address until it gets a new one.
	''' </summary>
	Private Sub detach_SalesOrderHeaders1(ByVal entity As SalesOrderHeader)
		Me.SendPropertyChanging()
		entity.Address1 = Nothing
	End Sub
	
	Private Sub attach_CustomerAddresses(ByVal entity As CustomerAddress)
		Me.SendPropertyChanging()
		' This assignment runs CustomerAddress.Address, which returns at once when that reference
		' already holds Me. When that setter is the one that called Add, it has stored Me before
		' calling, so the call does nothing and the recursion stops there.
		entity.Address = Me
	End Sub
	
	Private Sub detach_CustomerAddresses(ByVal entity As CustomerAddress)
		Me.SendPropertyChanging()
		' CustomerAddress.Address resets AddressID to 0 when it is given Nothing, so a detached
		' link keeps no stale key.
		entity.Address = Nothing
	End Sub
End Class
