''' <summary>One button of the toolbar control.</summary>
Public Class ToolBarButton
    Public Property ButtonCaption As String
    Public Property ButtonUrl As String
    Public Property ButtonId As String
    Public Property ButtonTooltip As String
End Class

Namespace ASP
''' <summary>
''' The toolbar user control: a link for each button, to the button's URL, with its id and
''' tooltip, and its caption when ShowCaption is set. With Autohide it renders nothing when it has
''' no button.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class uicomponents_toolbar_ascx
    Inherits UserControl

    Public Property Autohide As Boolean
    Public Property ShowCaption As Boolean
    Public Property ToolButtonList As New List(Of ToolBarButton)

    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        If Autohide AndAlso ToolButtonList.Count = 0 Then Return
        writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID)
        writer.AddAttribute(HtmlTextWriterAttribute.Class, "ToolBar")
        writer.RenderBeginTag(HtmlTextWriterTag.Div)
        For Each button As ToolBarButton In ToolButtonList
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID & "_" & button.ButtonId)
            writer.AddAttribute(HtmlTextWriterAttribute.Href, button.ButtonUrl)
            writer.AddAttribute(HtmlTextWriterAttribute.Title, button.ButtonTooltip)
            writer.AddAttribute(HtmlTextWriterAttribute.Class, "ToolButton")
            writer.RenderBeginTag(HtmlTextWriterTag.A)
            If ShowCaption Then writer.WriteEncodedText(button.ButtonCaption)
            writer.RenderEndTag()
        Next
        writer.RenderEndTag()
    End Sub
End Class
End Namespace
