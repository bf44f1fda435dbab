' Like filter fixed to contains matching, with the search text read from and written to TextBox1
' unchanged.
Imports System.Web.DynamicData
Imports Catalyst.Web.DynamicData

Namespace ElnoZa
Partial Class Text_Contains
    Inherits LikeFilterUserControlBase

    ''' <summary>
    ''' The getter always returns Contains and the setter discards its value, so assigning another
    ''' match mode has no effect.
    ''' </summary>
    Public Overrides Property [Like]() As LikeExpressionParameter.LikeType
        Get
            Return LikeExpressionParameter.LikeType.Contains
        End Get
        Set(ByVal value As LikeExpressionParameter.LikeType)
            ' Ignored
        End Set
    End Property

    Public Overrides Property Value() As String
        Get
            Return TextBox1.Text
        End Get
        Set(ByVal value As String)
            TextBox1.Text = value
        End Set
    End Property
End Class
End Namespace
