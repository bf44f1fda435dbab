''' <summary>
''' Maps one row of SalesLT.CustomerAddress, the link between a customer and one of its
''' addresses. Both keys are foreign keys; each may only be set while its reference is neither
''' loaded nor assigned, as in SalesOrderHeader.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="SalesLT.CustomerAddress")> _
Public Class CustomerAddress
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance serves every SendPropertyChanging call, because that call never names a
	''' property.
	''' </summary>
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _CustomerID As Integer
	
	Private _AddressID As Integer
	
	Private _Customer As System.Data.Linq.EntityRef(Of Customer)
	
	''' <summary>
	''' A new EntityRef holds no entity, and HasLoadedOrAssignedValue stays false until the context
	''' loads the Address or the Address setter assigns one.
	''' </summary>
	Private _Address As System.Data.Linq.EntityRef(Of Address)
	
	Public Sub New()
		MyBase.New
		Me._Customer = New System.Data.Linq.EntityRef(Of Customer)
		Me._Address = New System.Data.Linq.EntityRef(Of Address)
	End Sub
	
	''' <summary>
	''' CustomerID and AddressID together form the key. Neither value is generated by the database,
	''' so a new link needs both of them, either set directly or taken from the references.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CustomerID", DbType:="Int NOT NULL", IsPrimaryKey:=true)> _
	Public Property CustomerID() As Integer
		Get
			Return Me._CustomerID
		End Get
		Set
			If ((Me._CustomerID = value)  _
						= false) Then
				' This check follows the equality test, so re-assigning the same id never throws.
				' Without the check, CustomerID could name one customer while the Customer
				' reference holds another.
				If Me._Customer.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging()
				Me._CustomerID = value
				Me.SendPropertyChanged("CustomerID")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AddressID", DbType:="Int NOT NULL", IsPrimaryKey:=true)> _
	Public Property AddressID() As Integer
		Get
			Return Me._AddressID
		End Get
		Set
			If ((Me._AddressID = value)  _
						= false) Then
				If Me._Address.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging()
				Me._AddressID = value
				Me.SendPropertyChanged("AddressID")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Customer.attach_CustomerAddresses and detach_CustomerAddresses call back into this
	''' setter; clearing first and storing first make those calls return at once.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Customer_CustomerAddress", Storage:="_Customer", ThisKey:="CustomerID", OtherKey:="CustomerID", IsForeignKey:=true)> _
	Public Property Customer() As Customer
		Get
			Return Me._Customer.Entity
		End Get
		Set
			Dim previousValue As Customer = Me._Customer.Entity
			' The setter body also runs when the reference was never set. For example, on a new
			' link with CustomerID 7, assigning Nothing to Customer enters here, marks the
			' reference as assigned, and resets CustomerID to 0.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._Customer.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging()
				If ((previousValue Is Nothing) _
							= false) Then
					Me._Customer.Entity = Nothing
					previousValue.CustomerAddresses.Remove(Me)
				End If
				Me._Customer.Entity = value
				If ((value Is Nothing) _
							= false) Then
					value.CustomerAddresses.Add(Me)
					' The key is written to the field directly, bypassing the CustomerID setter,
					' which would throw now that the reference is assigned. Only "Customer" is
					' announced, not "CustomerID".
					Me._CustomerID = value.CustomerID
				Else
					Me._CustomerID = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("Customer")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Address_CustomerAddress", Storage:="_Address", ThisKey:="AddressID", OtherKey:="AddressID", IsForeignKey:=true)> _
	Public Property Address() As Address
		Get
			Return Me._Address.Entity
		End Get
		Set
			Dim previousValue As Address = Me._Address.Entity
			' This setter follows the same flow as Customer. Assigning a stores it first and then
			' calls a.CustomerAddresses.Add(Me). The attach callback runs this setter again, finds
			' a already stored, and does nothing.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._Address.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging()
				If ((previousValue Is Nothing) _
							= false) Then
					Me._Address.Entity = Nothing
					previousValue.CustomerAddresses.Remove(Me)
				End If
				Me._Address.Entity = value
				If ((value Is Nothing) _
							= false) Then
					value.CustomerAddresses.Add(Me)
					Me._AddressID = value.AddressID
				Else
					Me._AddressID = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("Address")
			End If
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
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If ((Me.PropertyChangedEvent Is Nothing) _
					= false) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
