Option Strict On
Option Explicit On


Namespace ElnoZa
Partial Public Class Integer_Range

    '''<summary>
    '''tbMin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbMin As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbMax control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbMax As Global.System.Web.UI.WebControls.TextBox
End Class
End Namespace
