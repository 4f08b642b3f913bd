' Stand-in for Telerik's ASP.NET AJAX controls (Telerik.Web.UI), which no registry here serves.
' Only the members the dialog calls, each built on the System.Web control that does that work.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>A plain control that holds and renders its children.</summary>
Public Class RadCodeBlock
    Inherits Control
End Class

Public Class RadScriptManager
    Inherits ScriptManager
End Class

Public Class RadAjaxPanel
    Inherits Panel
End Class

Public Class RadAjaxManager
    Inherits WebControl

    ''' <summary>Shows the message in the browser once the page comes back.</summary>
    Public Sub Alert(message As String)
        ScriptManager.RegisterStartupScript(Page, GetType(RadAjaxManager), "Alert",
            "alert(" & HttpUtility.JavaScriptStringEncode(message, True) & ");", True)
    End Sub
End Class
