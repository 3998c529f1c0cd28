Namespace ASP
''' <summary>
''' Page class of ~/Radiology/Default.aspx, the module's start page: it uses the radiology master
''' page and fills its two placeholders.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class radiology_default_aspx
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Public Sub New()
        ' The path makes "~/" URLs and relative links on the page and its master resolve against
        ' ~/Radiology/.
        Me.AppRelativeVirtualPath = "~/Radiology/Default.aspx"
    End Sub

    ''' <summary>
    ''' Builds the master's "head" placeholder. The LiteralControl's text is added as parsed
    ''' content, so its markup is written as it is, not encoded.
    ''' </summary>
    Private Sub __BuildControlContent1(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <meta name=""description"" content=""Radiology start page"" />" & vbCrLf))
    End Sub

    Private Sub __BuildControlContent2(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""divRadiologyHome"">Radiology start page</div>" & vbCrLf))
    End Sub

    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The master page must be set here, before the control tree exists, because ASP.NET
        ' rejects a change to it after PreInit.
        Me.MasterPageFile = "~/Radiology/RadiologyMaster.master"
        ' Each key must match a ContentPlaceHolder id in the master. The builder delegate runs
        ' when the master instantiates that template.
        Me.AddContentTemplate("head", New CompiledTemplateBuilder(AddressOf __BuildControlContent1))
        Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(AddressOf __BuildControlContent2))
    End Sub
End Class
End Namespace
