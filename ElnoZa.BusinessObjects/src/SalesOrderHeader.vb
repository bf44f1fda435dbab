' Maps one row of the SalesLT.SalesOrderHeader table for LINQ to SQL and reports edits through the
' PropertyChanging and PropertyChanged events. Each column setter compares the new value with the
' stored one, raises PropertyChanging before writing the field and PropertyChanged with the
' property name after it, so an equal value is not treated as an edit. Three foreign-key
' references (bill-to address, ship-to address and customer) keep their ID columns in step with
' the referenced entity. The child detail set uses callbacks to set each detail's back-reference.
' Once a reference has been loaded or assigned, its ID can no longer be written directly and must
' be changed through the reference property.
Namespace Global.ElnoZa.BusinessObjects
	<Global.System.Data.Linq.Mapping.TableAttribute(Name:="SalesLT.SalesOrderHeader")> _
	Public Class SalesOrderHeader
		Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
		
		''' <summary>
		''' One shared instance serves every PropertyChanging notification, so no per-call
		''' allocation is made; because its property name is empty, listeners learn that this object
		''' is about to change but not which member.
		''' </summary>
		Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
		
		Private _SalesOrderID As Integer
		
		Private _RevisionNumber As Byte
		
		Private _OrderDate As System.DateTime
		
		Private _DueDate As System.DateTime
		
		Private _ShipDate As System.Nullable(Of System.DateTime)
		
		Private _Status As Byte
		
		Private _OnlineOrderFlag As Boolean
		
		Private _SalesOrderNumber As String
		
		Private _PurchaseOrderNumber As String
		
		Private _AccountNumber As String
		
		''' <summary>
		''' Written both by the CustomerID setter and directly by the Customer setter, which
		''' bypasses the setter's guard.
		''' </summary>
		Private _CustomerID As Integer
		
		Private _ShipToAddressID As System.Nullable(Of Integer)
		
		Private _BillToAddressID As System.Nullable(Of Integer)
		
		Private _ShipMethod As String
		
		Private _CreditCardApprovalCode As String
		
		Private _SubTotal As Decimal
		
		Private _TaxAmt As Decimal
		
		Private _Freight As Decimal
		
		Private _TotalDue As Decimal
		
		Private _Comment As String
		
		Private _rowguid As System.Guid
		
		Private _ModifiedDate As System.DateTime
		
		Private _SalesOrderDetails As System.Data.Linq.EntitySet(Of SalesOrderDetail)
		
		''' <summary>
		''' Despite its name, this reference backs the bill-to association (ThisKey
		''' BillToAddressID), while _Address1 backs ship-to.
		''' </summary>
		Private _Address As System.Data.Linq.EntityRef(Of Address)
		
		Private _Address1 As System.Data.Linq.EntityRef(Of Address)
		
		Private _Customer As System.Data.Linq.EntityRef(Of Customer)
		
		Public Sub New()
			MyBase.New
			' Passing the attach and detach callbacks means every detail added to or removed from
			' this set gets its SalesOrderHeader back-reference set or cleared without extra code
			' from callers.
			Me._SalesOrderDetails = New System.Data.Linq.EntitySet(Of SalesOrderDetail)(AddressOf Me.attach_SalesOrderDetails, AddressOf Me.detach_SalesOrderDetails)
			Me._Address = New System.Data.Linq.EntityRef(Of Address)
			Me._Address1 = New System.Data.Linq.EntityRef(Of Address)
			Me._Customer = New System.Data.Linq.EntityRef(Of Customer)
		End Sub
		
		''' <summary>
		''' Identity key generated by the database: a value set before insert is not sent, and
		''' AutoSync OnInsert reads the generated number back into _SalesOrderID after the insert.
		''' </summary>
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SalesOrderID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
		Public Property SalesOrderID() As Integer
			Get
				Return Me._SalesOrderID
			End Get
			Set
				' Assigning the current value again raises no events, so the object is not marked
				' as modified.
				If ((Me._SalesOrderID = value)  _
							= false) Then
					Me.SendPropertyChanging()
					Me._SalesOrderID = value
					Me.SendPropertyChanged("SalesOrderID")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RevisionNumber", DbType:="TinyInt NOT NULL")> _
		Public Property RevisionNumber() As Byte
			Get
				Return Me._RevisionNumber
			End Get
			Set
				If ((Me._RevisionNumber = value)  _
							= false) Then
					Me.SendPropertyChanging()
					Me._RevisionNumber = value
					Me.SendPropertyChanged("RevisionNumber")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OrderDate", DbType:="DateTime NOT NULL")> _
		Public Property OrderDate() As System.DateTime
			Get
				Return Me._OrderDate
			End Get
			Set
				If ((Me._OrderDate = value)  _
							= false) Then
					Me.SendPropertyChanging()
					Me._OrderDate = value
					Me.SendPropertyChanged("OrderDate")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DueDate", DbType:="DateTime NOT NULL")> _
		Public Property DueDate() As System.DateTime
			Get
				Return Me._DueDate
			End Get
			Set
				If ((Me._DueDate = value)  _
							= false) Then
					Me.SendPropertyChanging()
					Me._DueDate = value
					Me.SendPropertyChanged("DueDate")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ShipDate", DbType:="DateTime")> _
		Public Property ShipDate() As System.Nullable(Of System.DateTime)
			Get
				Return Me._ShipDate
			End Get
			Set
				' Nullable Equals treats two empty values as equal and an empty value against a
				' date as different, so clearing an already empty ShipDate raises nothing.
				If (Me._ShipDate.Equals(value) = false) Then
					Me.SendPropertyChanging()
					Me._ShipDate = value
					Me.SendPropertyChanged("ShipDate")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Status", DbType:="TinyInt NOT NULL")> _
		Public Property Status() As Byte
			Get
				Return Me._Status
			End Get
			Set
				If ((Me._Status = value)  _
							= false) Then
					Me.SendPropertyChanging()
					Me._Status = value
					Me.SendPropertyChanged("Status")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OnlineOrderFlag", DbType:="Bit NOT NULL")> _
		Public Property OnlineOrderFlag() As Boolean
			Get
				Return Me._OnlineOrderFlag
			End Get
			Set
				If ((Me._OnlineOrderFlag = value)  _
							= false) Then
					Me.SendPropertyChanging()
					Me._OnlineOrderFlag = value
					Me.SendPropertyChanged("OnlineOrderFlag")
				End If
			End Set
		End Property
		
		''' <summary>
		''' Generated by the database and refreshed after every insert or update (AutoSync Always).
		''' UpdateCheck Never keeps it out of the concurrency comparison, so a locally assigned
		''' value is overwritten on refresh.
		''' </summary>
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SalesOrderNumber", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.Always, DbType:="NVarChar(25) NOT NULL", CanBeNull:=false, IsDbGenerated:=true, UpdateCheck:=Global.System.Data.Linq.Mapping.UpdateCheck.Never)> _
		Public Property SalesOrderNumber() As String
			Get
				Return Me._SalesOrderNumber
			End Get
			Set
				' The shared String.Equals accepts Nothing on either side and compares ordinally,
				' so "so1" versus "SO1" counts as a change.
				If (String.Equals(Me._SalesOrderNumber, value) = false) Then
					Me.SendPropertyChanging()
					Me._SalesOrderNumber = value
					Me.SendPropertyChanged("SalesOrderNumber")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PurchaseOrderNumber", DbType:="NVarChar(25)")> _
		Public Property PurchaseOrderNumber() As String
			Get
				Return Me._PurchaseOrderNumber
			End Get
			Set
				If (String.Equals(Me._PurchaseOrderNumber, value) = false) Then
					Me.SendPropertyChanging()
					Me._PurchaseOrderNumber = value
					Me.SendPropertyChanged("PurchaseOrderNumber")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccountNumber", DbType:="NVarChar(15)")> _
		Public Property AccountNumber() As String
			Get
				Return Me._AccountNumber
			End Get
			Set
				If (String.Equals(Me._AccountNumber, value) = false) Then
					Me.SendPropertyChanging()
					Me._AccountNumber = value
					Me.SendPropertyChanged("AccountNumber")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CustomerID", DbType:="Int NOT NULL")> _
		Public Property CustomerID() As Integer
			Get
				Return Me._CustomerID
			End Get
			Set
				If ((Me._CustomerID = value)  _
							= false) Then
					' After the Customer reference is loaded or assigned, writing the ID alone
					' would leave the two disagreeing, so this throws. Change the customer through
					' the Customer property instead.
					If Me._Customer.HasLoadedOrAssignedValue Then
						Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
					End If
					Me.SendPropertyChanging()
					Me._CustomerID = value
					Me.SendPropertyChanged("CustomerID")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ShipToAddressID", DbType:="Int")> _
		Public Property ShipToAddressID() As System.Nullable(Of Integer)
			Get
				Return Me._ShipToAddressID
			End Get
			Set
				If (Me._ShipToAddressID.Equals(value) = false) Then
					' The ship-to ID is guarded by _Address1, the reference whose association uses
					' ShipToAddressID as its key.
					If Me._Address1.HasLoadedOrAssignedValue Then
						Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
					End If
					Me.SendPropertyChanging()
					Me._ShipToAddressID = value
					Me.SendPropertyChanged("ShipToAddressID")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BillToAddressID", DbType:="Int")> _
		Public Property BillToAddressID() As System.Nullable(Of Integer)
			Get
				Return Me._BillToAddressID
			End Get
			Set
				If (Me._BillToAddressID.Equals(value) = false) Then
					' The bill-to ID is guarded by _Address, whose association key is
					' BillToAddressID.
					If Me._Address.HasLoadedOrAssignedValue Then
						Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
					End If
					Me.SendPropertyChanging()
					Me._BillToAddressID = value
					Me.SendPropertyChanged("BillToAddressID")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ShipMethod", DbType:="NVarChar(50) NOT NULL", CanBeNull:=false)> _
		Public Property ShipMethod() As String
			Get
				Return Me._ShipMethod
			End Get
			Set
				If (String.Equals(Me._ShipMethod, value) = false) Then
					Me.SendPropertyChanging()
					Me._ShipMethod = value
					Me.SendPropertyChanged("ShipMethod")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreditCardApprovalCode", DbType:="VarChar(15)")> _
		Public Property CreditCardApprovalCode() As String
			Get
				Return Me._CreditCardApprovalCode
			End Get
			Set
				If (String.Equals(Me._CreditCardApprovalCode, value) = false) Then
					Me.SendPropertyChanging()
					Me._CreditCardApprovalCode = value
					Me.SendPropertyChanged("CreditCardApprovalCode")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SubTotal", DbType:="Money NOT NULL")> _
		Public Property SubTotal() As Decimal
			Get
				Return Me._SubTotal
			End Get
			Set
				If ((Me._SubTotal = value)  _
							= false) Then
					Me.SendPropertyChanging()
					Me._SubTotal = value
					Me.SendPropertyChanged("SubTotal")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TaxAmt", DbType:="Money NOT NULL")> _
		Public Property TaxAmt() As Decimal
			Get
				Return Me._TaxAmt
			End Get
			Set
				If ((Me._TaxAmt = value)  _
							= false) Then
					Me.SendPropertyChanging()
					Me._TaxAmt = value
					Me.SendPropertyChanged("TaxAmt")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Freight", DbType:="Money NOT NULL")> _
		Public Property Freight() As Decimal
			Get
				Return Me._Freight
			End Get
			Set
				If ((Me._Freight = value)  _
							= false) Then
					Me.SendPropertyChanging()
					Me._Freight = value
					Me.SendPropertyChanged("Freight")
				End If
			End Set
		End Property
		
		''' <summary>
		''' Computed by the database and re-read after each insert or update, so any value assigned
		''' here is replaced by the stored total once changes are submitted; it is excluded from
		''' concurrency checks.
		''' </summary>
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TotalDue", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.Always, DbType:="Money NOT NULL", IsDbGenerated:=true, UpdateCheck:=Global.System.Data.Linq.Mapping.UpdateCheck.Never)> _
		Public Property TotalDue() As Decimal
			Get
				Return Me._TotalDue
			End Get
			Set
				If ((Me._TotalDue = value)  _
							= false) Then
					Me.SendPropertyChanging()
					Me._TotalDue = value
					Me.SendPropertyChanged("TotalDue")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Comment", DbType:="NVarChar(MAX)")> _
		Public Property Comment() As String
			Get
				Return Me._Comment
			End Get
			Set
				If (String.Equals(Me._Comment, value) = false) Then
					Me.SendPropertyChanging()
					Me._Comment = value
					Me.SendPropertyChanged("Comment")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_rowguid", DbType:="UniqueIdentifier NOT NULL")> _
		Public Property rowguid() As System.Guid
			Get
				Return Me._rowguid
			End Get
			Set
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
				If ((Me._ModifiedDate = value)  _
							= false) Then
					Me.SendPropertyChanging()
					Me._ModifiedDate = value
					Me.SendPropertyChanged("ModifiedDate")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="SalesOrderHeader_SalesOrderDetail", Storage:="_SalesOrderDetails", ThisKey:="SalesOrderID", OtherKey:="SalesOrderID")> _
		Public Property SalesOrderDetails() As System.Data.Linq.EntitySet(Of SalesOrderDetail)
			Get
				Return Me._SalesOrderDetails
			End Get
			Set
				' Assign fills the existing set rather than replacing the field, so the attach and
				' detach callbacks wired in the constructor remain in effect.
				Me._SalesOrderDetails.Assign(value)
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Address_SalesOrderHeader", Storage:="_Address", ThisKey:="BillToAddressID", OtherKey:="AddressID", IsForeignKey:=true)> _
		Public Property Address() As Address
			Get
				Return Me._Address.Entity
			End Get
			Set
				Dim previousValue As Address = Me._Address.Entity
				' The setter also runs when the values are equal but the reference was never
				' loaded or assigned. Example: on a new order, setting Address = Nothing finds
				' previousValue Nothing, yet proceeds. It marks the reference as assigned and sets
				' BillToAddressID to Nothing.
				If ((Object.Equals(previousValue, value) = false)  _
							OrElse (Me._Address.HasLoadedOrAssignedValue = false)) Then
					Me.SendPropertyChanging()
					' The entity is cleared before the old address's collection is told to drop
					' this order; if that removal comes back into this setter, it finds no
					' previous value and does not remove again.
					If ((previousValue Is Nothing) _
								= false) Then
						Me._Address.Entity = Nothing
						previousValue.SalesOrderHeaders.Remove(Me)
					End If
					Me._Address.Entity = value
					If ((value Is Nothing) _
								= false) Then
						' Adding to the new address's collection keeps the other side of the
						' association consistent with this reference.
						value.SalesOrderHeaders.Add(Me)
						' The ID field is written directly because the BillToAddressID setter
						' would throw now that the reference is assigned. No separate
						' BillToAddressID change notification is raised, only the one for Address.
						Me._BillToAddressID = value.AddressID
					Else
						' A nullable ID becomes empty here, which maps to a NULL column value.
						Me._BillToAddressID = Nothing
					End If
					Me.SendPropertyChanged("Address")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Address_SalesOrderHeader1", Storage:="_Address1", ThisKey:="ShipToAddressID", OtherKey:="AddressID", IsForeignKey:=true)> _
		Public Property Address1() As Address
			Get
				Return Me._Address1.Entity
			End Get
			Set
				' Same steps as the Address setter, but for ship-to: it uses the
				' SalesOrderHeaders1 collection on Address and keeps ShipToAddressID in sync.
				Dim previousValue As Address = Me._Address1.Entity
				If ((Object.Equals(previousValue, value) = false)  _
							OrElse (Me._Address1.HasLoadedOrAssignedValue = false)) Then
					Me.SendPropertyChanging()
					If ((previousValue Is Nothing) _
								= false) Then
						Me._Address1.Entity = Nothing
						previousValue.SalesOrderHeaders1.Remove(Me)
					End If
					Me._Address1.Entity = value
					If ((value Is Nothing) _
								= false) Then
						value.SalesOrderHeaders1.Add(Me)
						Me._ShipToAddressID = value.AddressID
					Else
						Me._ShipToAddressID = Nothing
					End If
					Me.SendPropertyChanged("Address1")
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Customer_SalesOrderHeader", Storage:="_Customer", ThisKey:="CustomerID", OtherKey:="CustomerID", IsForeignKey:=true)> _
		Public Property Customer() As Customer
			Get
				Return Me._Customer.Entity
			End Get
			Set
				Dim previousValue As Customer = Me._Customer.Entity
				If ((Object.Equals(previousValue, value) = false)  _
							OrElse (Me._Customer.HasLoadedOrAssignedValue = false)) Then
					Me.SendPropertyChanging()
					If ((previousValue Is Nothing) _
								= false) Then
						Me._Customer.Entity = Nothing
						' The old customer's collection loses this order only after the reference
						' is cleared, for the same reason as in the Address setter.
						previousValue.SalesOrderHeaders.Remove(Me)
					End If
					Me._Customer.Entity = value
					If ((value Is Nothing) _
								= false) Then
						value.SalesOrderHeaders.Add(Me)
						Me._CustomerID = value.CustomerID
					Else
						' CustomerID is not nullable, so clearing the customer leaves the ID at 0
						' rather than empty. The column is NOT NULL, so 0 is what would be saved
						' unless another customer is assigned.
						Me._CustomerID = CType(Nothing,Integer)
					End If
					Me.SendPropertyChanged("Customer")
				End If
			End Set
		End Property
		
		Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
		
		Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		
		''' <summary>
		''' Overridable so derived types can add behaviour. It raises only when a handler is
		''' attached and always passes the shared empty-name arguments.
		''' </summary>
		Protected Overridable Sub SendPropertyChanging()
			If ((Me.PropertyChangingEvent Is Nothing) _
						= false) Then
				RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
			End If
		End Sub
		
		''' <summary>
		''' Unlike the changing event, a new argument object carrying the property name is created
		''' for each call, so handlers can tell which member changed.
		''' </summary>
		Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
			If ((Me.PropertyChangedEvent Is Nothing) _
						= false) Then
				RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
			End If
		End Sub
		
		''' <summary>
		''' Called by the detail set when a detail is added. It notifies that this header is
		''' changing, then points the detail at this header.
		''' </summary>
		Private Sub attach_SalesOrderDetails(ByVal entity As SalesOrderDetail)
			Me.SendPropertyChanging()
			entity.SalesOrderHeader = Me
		End Sub
		
		''' <summary>
		''' Called by the detail set when a detail is removed. It notifies a pending change, then
		''' clears the detail's back-reference to this header.
		''' </summary>
		Private Sub detach_SalesOrderDetails(ByVal entity As SalesOrderDetail)
			Me.SendPropertyChanging()
			entity.SalesOrderHeader = Nothing
		End Sub
	End Class
	
End Namespace
