' Page for an invalid key: on first load it fills its head literal with CSS styling from a shared
' helper.
Imports System.Web.Security

Partial Class error_invalidkey
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Postbacks skip this and leave the literal as it is.
        If Not Page.IsPostBack Then
            litHead.Text = Environment.NewLine & Passwordstate.Common.ReturnCSSStyling()
        End If
    End Sub

End Class
