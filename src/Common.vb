Namespace Passwordstate

    Public Class Common

        ''' <summary>
        ''' The site's CSS styling, from the CSSStyling setting, as a style element for a page's head.
        ''' </summary>
        Public Shared Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">" & System.Configuration.ConfigurationManager.AppSettings("CSSStyling") & "</style>"
        End Function

    End Class

End Namespace
