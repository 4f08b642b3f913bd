' Collects a password in a popup page, keeps it in session state, then closes the window through
' client script.
Imports System.Web.UI
Imports System.Web
Imports Telerik.Web.UI

Public Class upgrades_reencrypt7580_zipwindow
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack
            litHead.Text = Environment.NewLine & Passwordstate.Common.ReturnCSSStyling()
            Password.Focus()
        End If
    End Sub

    Protected Sub ExportButton_Click(sender As Object, e As EventArgs) Handles ExportButton.Click
        ' An empty password only raises an alert and leaves the session untouched.
        If Password.Text = "" Then
            RadAjaxManager1.Alert("You must first specify a password.")
            Exit Sub
        End If

        Session("ZipProtection") = Password.Text
        ' CloseWindow() runs in the browser once this postback's response loads.
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "MyJavaScript", "CloseWindow();", True)
    End Sub
End Class
