Namespace Global.ElnoZa.BusinessObjects
	''' <summary>
	''' Maps one row of SalesLT.Customer. It uses the same change and notification rules as
	''' SalesOrderHeader.
	''' </summary>
	<Global.System.Data.Linq.Mapping.TableAttribute(Name:="SalesLT.Customer")> _
	Public Class Customer
		Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
		
		''' <summary>
		''' Shared and name-less for the same reason as in SalesOrderHeader: PropertyChanging does
		''' not say which property is changing.
		''' </summary>
		Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
		
		''' <summary>
		''' A customer that has not been inserted keeps this at 0. The order side reads it each time
		''' an order is linked to this customer.
		''' </summary>
		Private _CustomerID As Integer
		
		''' <summary>
		''' This maps a Bit NOT NULL column, so a new customer starts with False and saves that
		''' value unless it is set.
		''' </summary>
		Private _NameStyle As Boolean
		
		Private _Title As String
		
		Private _FirstName As String
		
		Private _MiddleName As String
		
		Private _LastName As String
		
		Private _Suffix As String
		
		Private _CompanyName As String
		
		Private _SalesPerson As String
		
		Private _EmailAddress As String
		
		Private _Phone As String
		
		Private _PasswordHash As String
		
		Private _PasswordSalt As String
		
		''' <summary>
		''' The constructor never sets this, and the column is not marked as generated by the
		''' database. The value held here at insert time is the one written.
		''' </summary>
		Private _rowguid As System.Guid
		
		''' <summary>
		''' No setter in this class writes ModifiedDate, so changing other properties leaves it
		''' unchanged.
		''' </summary>
		Private _ModifiedDate As System.DateTime
		
		''' <summary>
		''' Holds this customer's orders. Each order in it points back here through its Customer
		''' reference and takes its CustomerID from this customer.
		''' </summary>
		Private _SalesOrderHeaders As System.Data.Linq.EntitySet(Of SalesOrderHeader)
		
		Private _CustomerAddresses As System.Data.Linq.EntitySet(Of CustomerAddress)
		
		''' <summary>
		''' Both sets must exist before any association property is read, since their getters return
		''' the fields with no check for Nothing.
		''' </summary>
		Public Sub New()
			MyBase.New
			' These callbacks keep each order's and each customer-address's Customer reference in
			' step with membership in these sets.
			Me._SalesOrderHeaders = New System.Data.Linq.EntitySet(Of SalesOrderHeader)(AddressOf Me.attach_SalesOrderHeaders, AddressOf Me.detach_SalesOrderHeaders)
			' Addresses are paired the same way: Add on this set runs attach_CustomerAddresses,
			' and Remove runs detach_CustomerAddresses.
			Me._CustomerAddresses = New System.Data.Linq.EntitySet(Of CustomerAddress)(AddressOf Me.attach_CustomerAddresses, AddressOf Me.detach_CustomerAddresses)
		End Sub
		
		''' <summary>
		''' This is an identity key, filled in only after an insert. Changing it here does not
		''' rewrite CustomerID on orders already held in SalesOrderHeaders.
		''' </summary>
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CustomerID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
		Public Property CustomerID() As Integer
			Get
				Return Me._CustomerID
			End Get
			Set
				' Equal values return without raising any event, so assigning the current ID again
				' does not mark the customer as changed. For example, if CustomerID is 5 and 5 is
				' assigned, neither SendPropertyChanging nor SendPropertyChanged runs.
				If ((Me._CustomerID = value)  _
							= false) Then
					' This is raised before the write, so a listener can still read the old value.
					Me.SendPropertyChanging()
					Me._CustomerID = value
					' The name passed must match the property name, or bound listeners will
					' refresh the wrong member.
					Me.SendPropertyChanged("CustomerID")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NameStyle", DbType:="Bit NOT NULL")> _
		Public Property NameStyle() As Boolean
			Get
				Return Me._NameStyle
			End Get
			Set
				If ((Me._NameStyle = value)  _
							= false) Then
					Me.SendPropertyChanging()
					Me._NameStyle = value
					Me.SendPropertyChanged("NameStyle")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Title", DbType:="NVarChar(8)")> _
		Public Property Title() As String
			Get
				Return Me._Title
			End Get
			Set
				' Nothing on both sides counts as equal, so clearing a Title that is already empty
				' raises no events. "Mr." versus "mr." counts as a change.
				If (String.Equals(Me._Title, value) = false) Then
					Me.SendPropertyChanging()
					Me._Title = value
					Me.SendPropertyChanged("Title")
				End If
			End Set
		End Property
		
		''' <summary>
		''' The setter accepts Nothing like any other value. The NOT NULL rule is stated only in the
		''' mapping attributes.
		''' </summary>
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FirstName", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false)> _
		Public Property FirstName() As String
			Get
				Return Me._FirstName
			End Get
			Set
				If (String.Equals(Me._FirstName, value) = false) Then
					Me.SendPropertyChanging()
					Me._FirstName = value
					Me.SendPropertyChanged("FirstName")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MiddleName", DbType:="NVarChar(50)")> _
		Public Property MiddleName() As String
			Get
				Return Me._MiddleName
			End Get
			Set
				If (String.Equals(Me._MiddleName, value) = false) Then
					Me.SendPropertyChanging()
					Me._MiddleName = value
					Me.SendPropertyChanged("MiddleName")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LastName", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false)> _
		Public Property LastName() As String
			Get
				Return Me._LastName
			End Get
			Set
				If (String.Equals(Me._LastName, value) = false) Then
					Me.SendPropertyChanging()
					Me._LastName = value
					Me.SendPropertyChanged("LastName")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Suffix", DbType:="NVarChar(10)")> _
		Public Property Suffix() As String
			Get
				Return Me._Suffix
			End Get
			Set
				If (String.Equals(Me._Suffix, value) = false) Then
					Me.SendPropertyChanging()
					Me._Suffix = value
					Me.SendPropertyChanged("Suffix")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyName", DbType:="NVarChar(128)")> _
		Public Property CompanyName() As String
			Get
				Return Me._CompanyName
			End Get
			Set
				If (String.Equals(Me._CompanyName, value) = false) Then
					Me.SendPropertyChanging()
					Me._CompanyName = value
					Me.SendPropertyChanged("CompanyName")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SalesPerson", DbType:="NVarChar(256)")> _
		Public Property SalesPerson() As String
			Get
				Return Me._SalesPerson
			End Get
			Set
				If (String.Equals(Me._SalesPerson, value) = false) Then
					Me.SendPropertyChanging()
					Me._SalesPerson = value
					Me.SendPropertyChanged("SalesPerson")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmailAddress", DbType:="NVarChar(50)")> _
		Public Property EmailAddress() As String
			Get
				Return Me._EmailAddress
			End Get
			Set
				If (String.Equals(Me._EmailAddress, value) = false) Then
					Me.SendPropertyChanging()
					Me._EmailAddress = value
					Me.SendPropertyChanged("EmailAddress")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Phone", DbType:="NVarChar(25)")> _
		Public Property Phone() As String
			Get
				Return Me._Phone
			End Get
			Set
				If (String.Equals(Me._Phone, value) = false) Then
					Me.SendPropertyChanging()
					Me._Phone = value
					Me.SendPropertyChanged("Phone")
				End If
			End Set
		End Property
		
		''' <summary>
		''' Both password columns are NOT NULL and mapped with CanBeNull false. The column sizes are
		''' 128 and 10 characters.
		''' </summary>
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PasswordHash", DbType:="VarChar(128) NOT NULL", CanBeNull:=false)> _
		Public Property PasswordHash() As String
			Get
				Return Me._PasswordHash
			End Get
			Set
				If (String.Equals(Me._PasswordHash, value) = false) Then
					Me.SendPropertyChanging()
					Me._PasswordHash = value
					Me.SendPropertyChanged("PasswordHash")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PasswordSalt", DbType:="VarChar(10) NOT NULL", CanBeNull:=false)> _
		Public Property PasswordSalt() As String
			Get
				Return Me._PasswordSalt
			End Get
			Set
				If (String.Equals(Me._PasswordSalt, value) = false) Then
					Me.SendPropertyChanging()
					Me._PasswordSalt = value
					Me.SendPropertyChanged("PasswordSalt")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_rowguid", DbType:="UniqueIdentifier NOT NULL")> _
		Public Property rowguid() As System.Guid
			Get
				Return Me._rowguid
			End Get
			Set
				' Guid equality compares the values, so assigning a different Guid instance with
				' the same value raises nothing.
				If ((Me._rowguid = value)  _
							= false) Then
					Me.SendPropertyChanging()
					Me._rowguid = value
					Me.SendPropertyChanged("rowguid")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ModifiedDate", DbType:="DateTime NOT NULL")> _
		Public Property ModifiedDate() As System.DateTime
			Get
				Return Me._ModifiedDate
			End Get
			Set
				' DateTime equality compares ticks and ignores Kind. The same clock time marked
				' Utc instead of Local counts as equal and raises no events.
				If ((Me._ModifiedDate = value)  _
							= false) Then
					Me.SendPropertyChanging()
					Me._ModifiedDate = value
					Me.SendPropertyChanged("ModifiedDate")
				End If
			End Set
		End Property
		
		''' <summary>
		''' ThisKey and OtherKey both name CustomerID. An order belongs here when its CustomerID
		''' matches this customer's.
		''' </summary>
		<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Customer_SalesOrderHeader", Storage:="_SalesOrderHeaders", ThisKey:="CustomerID", OtherKey:="CustomerID")> _
		Public Property SalesOrderHeaders() As System.Data.Linq.EntitySet(Of SalesOrderHeader)
			Get
				' The same set instance is returned every time, so code that adds to it or removes
				' from it directly also runs the attach and detach callbacks.
				Return Me._SalesOrderHeaders
			End Get
			Set
				' Assign runs attach or detach for every order that enters or leaves the set. Each
				' of those orders then has its CustomerID rewritten.
				Me._SalesOrderHeaders.Assign(value)
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Customer_CustomerAddress", Storage:="_CustomerAddresses", ThisKey:="CustomerID", OtherKey:="CustomerID")> _
		Public Property CustomerAddresses() As System.Data.Linq.EntitySet(Of CustomerAddress)
			Get
				Return Me._CustomerAddresses
			End Get
			Set
				' Assign works as it does for SalesOrderHeaders. Each address entering or leaving
				' the set goes through attach_CustomerAddresses or detach_CustomerAddresses.
				Me._CustomerAddresses.Assign(value)
			End Set
		End Property
		
		''' <summary>
		''' This is raised with the shared empty-name arguments, so handlers cannot tell from it
		''' which member will change.
		''' </summary>
		Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
		
		''' <summary>
		''' Column setters raise this with their property name. The attach and detach callbacks
		''' raise only PropertyChanging on this customer, never this event.
		''' </summary>
		Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		Protected Overridable Sub SendPropertyChanging()
			' PropertyChangingEvent is the hidden delegate field VB creates for the
			' PropertyChanging event. Nothing means no handler is attached, and nothing is raised.
			If ((Me.PropertyChangingEvent Is Nothing) _
						= false) Then
				' One argument object is reused across all instances and calls, so handlers should
				' not rely on its identity.
				RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
			End If
		End Sub
		
		Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
			If ((Me.PropertyChangedEvent Is Nothing) _
						= false) Then
				' A new argument object is created on each call and carries the name the caller
				' gives, such as "CustomerID".
				RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
			End If
		End Sub
		
		''' <summary>
		''' The order's Customer setter copies this customer's CustomerID into the order's key. If
		''' this customer is still unsaved, that key is 0.
		''' </summary>
		Private Sub attach_SalesOrderHeaders(ByVal entity As SalesOrderHeader)
			' The customer raises a change of its own before the order is touched. Listeners on
			' this customer are told of a change even though none of its columns is written.
			Me.SendPropertyChanging()
			' This goes through the order's Customer setter. That setter removes the order from
			' any previous customer's SalesOrderHeaders and copies this customer's CustomerID into
			' the order's key.
			entity.Customer = Me
		End Sub
		
		''' <summary>
		''' Through SalesOrderHeader.Customer this resets the order's CustomerID to 0, since that
		''' key cannot hold Nothing.
		''' </summary>
		Private Sub detach_SalesOrderHeaders(ByVal entity As SalesOrderHeader)
			Me.SendPropertyChanging()
			' In the order's setter the previous value is this customer. The setter clears the
			' reference, calls Remove on this set and sets the order's CustomerID to 0.
			entity.Customer = Nothing
		End Sub
		
		''' <summary>
		''' The customer-address gets its back-reference set to this customer, in the same way
		''' orders do in attach_SalesOrderHeaders.
		''' </summary>
		Private Sub attach_CustomerAddresses(ByVal entity As CustomerAddress)
			' Like the order callbacks, this raises the customer's own PropertyChanging before the
			' address's reference changes.
			Me.SendPropertyChanging()
			entity.Customer = Me
		End Sub
		
		''' <summary>
		''' This clears the back-reference of a customer-address that leaves CustomerAddresses.
		''' </summary>
		Private Sub detach_CustomerAddresses(ByVal entity As CustomerAddress)
			Me.SendPropertyChanging()
			entity.Customer = Nothing
		End Sub
	End Class
	
End Namespace
