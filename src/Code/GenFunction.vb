Imports System.IO

''' <summary>
''' Functions that the module's pages share: the session check, client scripts and the error log.
''' </summary>
Public Class GenFunction

    ''' <summary>
    ''' Sends a request whose session holds no signed-in user to the sign-in page, which returns
    ''' to this page afterwards.
    ''' </summary>
    Public Sub CheckSession()
        Dim context As HttpContext = HttpContext.Current
        If context.Session("UserCode") Is Nothing Then
            context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
        End If
    End Sub

    ''' <summary>
    ''' Registers a client script block with the ScriptManager, wrapped in document ready when
    ''' addScriptTag is True.
    ''' </summary>
    Public Sub RunScript(ByVal Page As Control, ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag Then
            Script = "$(document).ready(function() {   " + Script + "});"
        End If
        ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub

    ''' <summary>
    ''' Appends a dated line with the message, the exception and the two notes to the site's log
    ''' file, App_Data/ErrorLog.txt.
    ''' </summary>
    Public Sub AddToLogFile(ByVal Message As String, ByVal ex As Exception, ByVal Note1 As String, ByVal Note2 As String)
        Dim path As String = HttpContext.Current.Server.MapPath("~/App_Data/ErrorLog.txt")
        SyncLock GetType(GenFunction)
            File.AppendAllText(path, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Message & " | " & Convert.ToString(ex) &
                               " | " & Note1 & " | " & Note2 & Environment.NewLine)
        End SyncLock
    End Sub

End Class
