' Range filter whose bounds are the raw text of two boxes, tbMin and tbMax, read and written
' directly with no parsing or trimming, so an empty box gives an empty bound.
Imports Catalyst.Web.DynamicData

Namespace ElnoZa
Partial Class Decimal_Range
    Inherits RangeFilterUserControlBase

    Public Overrides Property MaxValue() As String
        Get
            Return tbMax.Text
        End Get
        Set(ByVal value As String)
            tbMax.Text = value
        End Set
    End Property

    Public Overrides Property MinValue() As String
        Get
            Return tbMin.Text
        End Get
        Set(ByVal value As String)
            tbMin.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Specifies the filter UI type
    ''' </summary>
    Public Overrides ReadOnly Property Type() As TypeCode
        Get
            ' Read from the bound column on each access, so the filter's type follows that column
            ' instead of being fixed here.
            Return Column.TypeCode
        End Get
    End Property

End Class
End Namespace
