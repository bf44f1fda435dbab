' Edit page that shows one record in a DetailsView under Dynamic Data, titles the page from the
' source's table, and sends the user to that table's list page on cancel or after an update.
Imports System.Web.DynamicData
Imports System.Web.UI.WebControls

Namespace ElnoZa
Partial Class Edit
    Inherits System.Web.UI.Page

    Protected table As MetaTable

    ''' <summary>
    ''' Registration is done during Init so the manager is attached to DetailsView1 before Load and
    ''' the postback event handlers run.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs)
        DynamicDataManager1.RegisterControl(DetailsView1)
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Kept in a field because both handlers below redirect to this table's list path.
        table = DetailsDataSource.GetTable()
        Me.Title = table.DisplayName
    End Sub

    Protected Sub DetailsView1_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DetailsViewCommandEventArgs)
        If e.CommandName = DataControlCommands.CancelCommandName Then
            Response.Redirect(table.ListActionPath)
        End If
    End Sub

    Protected Sub DetailsView1_ItemUpdated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DetailsViewUpdatedEventArgs)
        ' An update that failed with an exception nobody handled does not redirect, so the user
        ' stays on this page.
        If e.Exception Is Nothing OrElse e.ExceptionHandled Then
            Response.Redirect(table.ListActionPath)
        End If
    End Sub
End Class
End Namespace
