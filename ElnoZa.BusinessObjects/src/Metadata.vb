Imports System.ComponentModel.DataAnnotations
Imports Catalyst.ComponentModel.DataAnnotations

''' <summary>
''' Filter metadata: a column that carries FilterAttribute gets a filter in a DynamicFilterRepeater,
''' and its FilterMode picks the filter template's mode.
''' </summary>
<MetadataType(GetType(ProductMetadata))> _
Partial Public Class Product
End Class

Public Class ProductMetadata
	<Filter(FilterMode:=FilterControlMode.Contains)> _
	Public Property Name As Object

	<Filter()> _
	Public Property Color As Object

	<Filter(FilterMode:=FilterControlMode.Range)> _
	Public Property ListPrice As Object

	<Filter(FilterMode:=FilterControlMode.Range)> _
	Public Property SellStartDate As Object

	<Filter()> _
	Public Property ProductCategory As Object

	<Filter(FilterMode:=FilterControlMode.MultiSelect)> _
	Public Property ProductModel As Object
End Class

' The Customer filter of SalesOrderHeader lists customers by their company rather than by Title,
' the first text column, which repeats "Mr.".
<DisplayColumn("CompanyName")> _
Partial Public Class Customer
End Class

<MetadataType(GetType(SalesOrderHeaderMetadata))> _
Partial Public Class SalesOrderHeader
End Class

Public Class SalesOrderHeaderMetadata
	<Filter()> _
	Public Property OrderDate As Object

	<Filter()> _
	Public Property Status As Object

	<Filter()> _
	Public Property OnlineOrderFlag As Object

	<Filter()> _
	Public Property Customer As Object
End Class

<MetadataType(GetType(SalesOrderDetailMetadata))> _
Partial Public Class SalesOrderDetail
End Class

Public Class SalesOrderDetailMetadata
	<Filter(FilterMode:=FilterControlMode.Range)> _
	Public Property OrderQty As Object

	<Filter()> _
	Public Property UnitPrice As Object
End Class
