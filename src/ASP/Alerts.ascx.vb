Namespace ASP
''' <summary>
''' The alerts user control: a script that requests the page again every PingInterval minutes,
''' with CurrentModule in the request, so that the signed-in session stays alive while the page is
''' open.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class uicomponents_alerts_ascx
    Inherits UserControl

    Public Property CurrentModule As String
    ''' <summary>Minutes between two requests; no request is sent when it is not positive.</summary>
    Public Property PingInterval As Integer

    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        If PingInterval <= 0 Then Return
        writer.Write("<script type=""text/javascript"">setInterval(function () { $.get(window.location.pathname, { Module: '" &
                     HttpUtility.JavaScriptStringEncode(CurrentModule) & "' }); }, " & PingInterval * 60000 & ");</script>")
    End Sub
End Class
End Namespace
