' Equality filter whose value is the raw text of TextBox1, passed through in both directions
' without conversion.
Imports Catalyst.Web.DynamicData

Namespace ElnoZa
Partial Class _Integer
    Inherits EqualsFilterUserControlBase

    Public Overrides Property Value() As String
        Get
            Return TextBox1.Text
        End Get
        Set(ByVal value As String)
            TextBox1.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Specifies the filter UI type
    ''' </summary>
    Public Overrides ReadOnly Property ValueType() As TypeCode
        Get
            ' Comes from the bound column, so the type reported is the column's, not one fixed in
            ' this control.
            Return Column.TypeCode
        End Get
    End Property

End Class
End Namespace
