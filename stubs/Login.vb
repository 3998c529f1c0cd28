' Stand-in for the hospital application's sign-in, which lies outside this module. Web.config
' serves it at ~/Login.aspx. It signs in whoever asks: it stores HoCode, UserCode, UserName,
' UserRealName and Designation from its query string in the session and redirects to ReturnUrl.
Imports System.Web.SessionState

Public Class LoginStandIn
    Implements IHttpHandler, IRequiresSessionState

    Private Shared ReadOnly SessionKeys() As String = {"HoCode", "UserCode", "UserName", "UserRealName", "Designation"}

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        If String.IsNullOrEmpty(context.Request.QueryString("UserCode")) Then
            context.Response.StatusCode = 401
            context.Response.ContentType = "text/plain"
            context.Response.Write("Sign in with " & String.Join(", ", SessionKeys) & " and ReturnUrl in the query string.")
            Return
        End If
        For Each key As String In SessionKeys
            context.Session(key) = If(context.Request.QueryString(key), "")
        Next
        context.Response.Redirect(If(context.Request.QueryString("ReturnUrl"), "~/Radiology/Default.aspx"))
    End Sub
End Class
