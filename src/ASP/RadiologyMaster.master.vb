' Builds and renders the radiology master page: a head section with title, viewport meta, icon and
' style links plus a "head" placeholder, then a form with a script manager, an alerts control,
' header labels, hidden fields, menu and toolbar containers, the main content placeholder and an
' outlet drop-down. The constructor sets the page path, loads the shared string resource once and
' registers the two placeholder names. FrameworkInitialize then points the page at that resource
' and calls __BuildControlTree, which calls each builder in document order. The head and form each
' get a render delegate that writes literal markup, resource slices and session values between
' their children, picked by child index. Child order in each builder must therefore match the
' indexes its render method uses.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class radiology_radiologymaster_master
    Inherits RD_RadiologyMaster

    ''' <summary>
    ''' Template supplied for the "head" placeholder. __BuildControlhead overwrites it from
    ''' ContentTemplates whenever that collection exists.
    ''' </summary>
    Private __Template_head As ITemplate
    ''' <summary>
    ''' Template for the main content placeholder, filled the same way by
    ''' __BuildControlContentPlaceHolder1.
    ''' </summary>
    Private __Template_ContentPlaceHolder1 As ITemplate
    ''' <summary>
    ''' Shared by every instance of this class, so the string resource is read only by the first
    ''' instance constructed.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Resource block that the WriteUTF8ResourceString calls slice by offset and length.
    ''' FrameworkInitialize hands it to the page with SetStringResourcePointer.
    ''' </summary>
    Private Shared __stringResource As Object

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' App-relative path of the master file, which identifies this page to the framework.
        Me.AppRelativeVirtualPath = "~/Radiology/RadiologyMaster.master"
        ' After the first construction the flag stays True, so later instances reuse the cached
        ' resource instead of reading it again.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            __initialized = True
        End If
        ' Registers the placeholder names that content pages may supply templates for. The
        ' builders look them up as "head" and "ContentPlaceHolder1".
        ContentPlaceHolders.Add("head")
        ContentPlaceHolders.Add("contentplaceholder1")
    End Sub

    ''' <summary>
    ''' TemplateInstance.Single means the template is instantiated only once, so controls declared
    ''' inside it can be reached directly from code.
    ''' </summary>
    <TemplateContainer(GetType(MasterPage)), TemplateInstanceAttribute(TemplateInstance.Single)> _
    Public Overridable Property Template_head() As ITemplate
        Get
            Return __Template_head
        End Get
        Set(ByVal value As ITemplate)
            __Template_head = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as Template_head, for the main content area.
    ''' </summary>
    <TemplateContainer(GetType(MasterPage)), TemplateInstanceAttribute(TemplateInstance.Single)> _
    Public Overridable Property Template_ContentPlaceHolder1() As ITemplate
        Get
            Return __Template_ContentPlaceHolder1
        End Get
        Set(ByVal value As ITemplate)
            __Template_ContentPlaceHolder1 = value
        End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control3() As HtmlTitle
        ' Title element whose only child is the fixed literal product title.
        Dim __ctrl As New HtmlTitle()
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl("Ellíder Radiology Management System"))
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control4() As HtmlMeta
        Dim __ctrl As New HtmlMeta()
        ' Viewport meta that sets the layout width to the device width at scale 1.
        __ctrl.Name = "viewport"
        __ctrl.Content = "width=device-width, initial-scale=1"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control5() As HtmlLink
        Dim __ctrl As New HtmlLink()
        ' Attributes set through IAttributeAccessor are written out as given on the link tag.
        Dim __attrs As IAttributeAccessor = __ctrl
        __attrs.SetAttribute("rel", "shortcut icon")
        __ctrl.Href = "../Img/favicon.ico"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control6() As HtmlLink
        Dim __ctrl As New HtmlLink()
        Dim __attrs As IAttributeAccessor = __ctrl
        __ctrl.Href = "../css/EMRStyle.css"
        __attrs.SetAttribute("rel", "stylesheet")
        __attrs.SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control7() As HtmlLink
        Dim __ctrl As New HtmlLink()
        Dim __attrs As IAttributeAccessor = __ctrl
        __ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
        __attrs.SetAttribute("rel", "stylesheet")
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control8() As HtmlLink
        Dim __ctrl As New HtmlLink()
        Dim __attrs As IAttributeAccessor = __ctrl
        __ctrl.Href = "../jqueryui/css/ClockStyle.css"
        __attrs.SetAttribute("rel", "stylesheet")
        __attrs.SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control9() As HtmlLink
        Dim __ctrl As New HtmlLink()
        Dim __attrs As IAttributeAccessor = __ctrl
        __ctrl.Href = "../jqueryui/css/listbox.css"
        __attrs.SetAttribute("rel", "stylesheet")
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control10() As HtmlLink
        Dim __ctrl As New HtmlLink()
        Dim __attrs As IAttributeAccessor = __ctrl
        __attrs.SetAttribute("rel", "stylesheet")
        __attrs.SetAttribute("type", "text/css")
        __ctrl.Href = "../jqueryui/css/stickytooltip.css"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control11() As HtmlLink
        Dim __ctrl As New HtmlLink()
        Dim __attrs As IAttributeAccessor = __ctrl
        __attrs.SetAttribute("type", "text/css")
        __ctrl.Href = "../css/basic.css"
        __attrs.SetAttribute("rel", "stylesheet")
        __attrs.SetAttribute("media", "screen")
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlhead() As ContentPlaceHolder
        ' The control is stored in the head field before any template is instantiated into it.
        Dim __ctrl As New ContentPlaceHolder()
        head = __ctrl
        __ctrl.ID = "head"
        ' Takes the content page's "head" template when ContentTemplates exists. If it is Nothing,
        ' whatever template was already set through the property is kept.
        If ContentTemplates IsNot Nothing Then
            __Template_head = CType(ContentTemplates("head"), ITemplate)
        End If
        ' With a template, its controls are created inside the placeholder. Without one, the
        ' placeholder holds only a whitespace literal.
        If __Template_head IsNot Nothing Then
            InstantiateInContentPlaceHolder(__ctrl, __Template_head)
        Else
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        End If
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control2() As HtmlHead
        ' Head control for the document. The order of the calls below fixes its child indexes: 0
        ' title, 1 meta, 2 icon link, 3 to 8 the stylesheet links in order, and 9 the head
        ' placeholder.
        Dim __ctrl As New HtmlHead("head")
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(__BuildControl__control3())
        __parser.AddParsedSubObject(__BuildControl__control4())
        __parser.AddParsedSubObject(__BuildControl__control5())
        __parser.AddParsedSubObject(__BuildControl__control6())
        __parser.AddParsedSubObject(__BuildControl__control7())
        __parser.AddParsedSubObject(__BuildControl__control8())
        __parser.AddParsedSubObject(__BuildControl__control9())
        __parser.AddParsedSubObject(__BuildControl__control10())
        __parser.AddParsedSubObject(__BuildControl__control11())
        __parser.AddParsedSubObject(__BuildControlhead())
        ' Replaces default child rendering with __Render__control2, which emits the children by
        ' index with extra markup between them.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control2))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Writes children 0 to 9 in order, mixing in the clock script tag and four resource slices.
    ''' Each slice starts where the previous one ended, for example 0+266=266, 266+4477=4743,
    ''' 4743+18223=22966, and the last ends at 22966+7278=30244. The head placeholder renders last,
    ''' so content-page head markup follows everything here.
    ''' </summary>
    Private Sub __Render__control2(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        parameterContainer.Controls(0).RenderControl(__w)
        parameterContainer.Controls(1).RenderControl(__w)
        parameterContainer.Controls(2).RenderControl(__w)
        parameterContainer.Controls(3).RenderControl(__w)
        parameterContainer.Controls(4).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 0, 266, True)
        parameterContainer.Controls(5).RenderControl(__w)
        __w.Write(vbCrLf & "    <script src=""../jqueryui/js/Clock_Plug_in.min.js"" type=""text/javascript""></script>" & vbCrLf & "    ")
        parameterContainer.Controls(6).RenderControl(__w)
        parameterContainer.Controls(7).RenderControl(__w)
        parameterContainer.Controls(8).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 266, 4477, True)
        ' BillCounterCode is written unencoded into the script text from the surrounding slices,
        ' three times in all. The literal on the next write shows it sits inside a quoted string
        ' whose length is tested. When the session value is Nothing, Write outputs nothing,
        ' leaving an empty string.
        __w.Write(Session("BillCounterCode"))
        Me.WriteUTF8ResourceString(__w, 4743, 18223, True)
        __w.Write(Session("BillCounterCode"))
        __w.Write("'.length > 0) {" & vbCrLf & "                var oucode = '")
        __w.Write(Session("BillCounterCode"))
        Me.WriteUTF8ResourceString(__w, 22966, 7278, True)
        parameterContainer.Controls(9).RenderControl(__w)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlScriptManager1() As ScriptManager
        ' Form child 0. Page methods are enabled so client script can call page methods through
        ' this manager.
        Dim __ctrl As New ScriptManager()
        ScriptManager1 = __ctrl
        __ctrl.ID = "ScriptManager1"
        __ctrl.EnablePageMethods = True
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlalert1() As uicomponents_alerts_ascx
        ' Form child 1. It is initialized as a user control of this page before its ID and
        ' CurrentModule are set, with the module set to "RD".
        Dim __ctrl As New uicomponents_alerts_ascx()
        alert1 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "alert1"
        __ctrl.CurrentModule = "RD"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControllblHospital() As HtmlGenericControl
        ' Form child 2, an h1 with the class HospName. It renders the default text "Hospital Name"
        ' unless code replaces its content through the lblHospital field.
        Dim __ctrl As New HtmlGenericControl("h1")
        lblHospital = __ctrl
        __ctrl.ID = "lblHospital"
        Dim __attrs As IAttributeAccessor = __ctrl
        __attrs.SetAttribute("class", "HospName")
        __attrs.SetAttribute("style", "")
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                Hospital Name"))
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControllblHAddress() As HtmlGenericControl
        ' Form child 3, an h2 holding the default text "Address" with inline margin and line
        ' height.
        Dim __ctrl As New HtmlGenericControl("h2")
        lblHAddress = __ctrl
        __ctrl.ID = "lblHAddress"
        Dim __attrs As IAttributeAccessor = __ctrl
        __attrs.SetAttribute("class", "HospAddress")
        __attrs.SetAttribute("style", "margin-left: 10px;" & vbCrLf & "                line-height: 18px;")
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                Address"))
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControllblModuleTitle() As HtmlGenericControl
        ' Form child 4, the module heading with the default text "Module".
        Dim __ctrl As New HtmlGenericControl("h1")
        lblModuleTitle = __ctrl
        __ctrl.ID = "lblModuleTitle"
        Dim __attrs As IAttributeAccessor = __ctrl
        __attrs.SetAttribute("class", "ModuleName")
        __attrs.SetAttribute("style", "margin: 0px;")
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                Module"))
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlDivTopMenu() As HtmlGenericControl
        ' Form child 5, an empty div that holds only whitespace here and is reachable through
        ' DivTopMenu.
        Dim __ctrl As New HtmlGenericControl("div")
        DivTopMenu = __ctrl
        __ctrl.ID = "DivTopMenu"
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlOutletName() As HtmlGenericControl
        ' Form child 6. The span starts hidden with display none, and clicking it runs the client
        ' function ChangeRadioOutlet.
        Dim __ctrl As New HtmlGenericControl("span")
        OutletName = __ctrl
        __ctrl.ID = "OutletName"
        Dim __attrs As IAttributeAccessor = __ctrl
        __attrs.SetAttribute("class", "UserName")
        __attrs.SetAttribute("title", "Click Here To Change OutLet")
        __attrs.SetAttribute("onclick", "ChangeRadioOutlet();")
        __attrs.SetAttribute("style", "font-size: .9em; font-weight: normal;" & vbCrLf & "            color: black; padding: 4px 7px; border-radius: 10px 10px 10px 10px; cursor: pointer;" & vbCrLf & "            display: none;")
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlhdnNurseCode() As HtmlInputHidden
        ' Form child 7, a hidden input reachable through hdnNurseCode. Its type attribute is set
        ' explicitly to hidden.
        Dim __ctrl As New HtmlInputHidden()
        hdnNurseCode = __ctrl
        Dim __attrs As IAttributeAccessor = __ctrl
        __attrs.SetAttribute("type", "hidden")
        __ctrl.ID = "hdnNurseCode"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlhidoutCode() As HtmlInputHidden
        ' Form child 8, a hidden input reachable through hidoutCode.
        Dim __ctrl As New HtmlInputHidden()
        hidoutCode = __ctrl
        __ctrl.ID = "hidoutCode"
        Dim __attrs As IAttributeAccessor = __ctrl
        __attrs.SetAttribute("type", "hidden")
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlhidBillCounterCode() As HtmlInputHidden
        ' Form child 9, a hidden input reachable through hidBillCounterCode.
        Dim __ctrl As New HtmlInputHidden()
        hidBillCounterCode = __ctrl
        __ctrl.ID = "hidBillCounterCode"
        Dim __attrs As IAttributeAccessor = __ctrl
        __attrs.SetAttribute("type", "hidden")
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlmenuContainer() As HtmlGenericControl
        ' Form child 10, a section with the class ac-container. The form renders it inside
        ' divLeftMenu, which starts hidden.
        Dim __ctrl As New HtmlGenericControl("section")
        menuContainer = __ctrl
        Dim __attrs As IAttributeAccessor = __ctrl
        __attrs.SetAttribute("class", "ac-container")
        __ctrl.ID = "menuContainer"
        __attrs.SetAttribute("style", "margin-top: 0px;")
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlToolBar1() As uicomponents_toolbar_ascx
        ' Form child 11. The toolbar is initialized as a user control first, then set to autohide
        ' and to show captions.
        Dim __ctrl As New uicomponents_toolbar_ascx()
        ToolBar1 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "ToolBar1"
        __ctrl.Autohide = True
        __ctrl.ShowCaption = True
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlContentPlaceHolder1() As ContentPlaceHolder
        ' Form child 12. It follows the same template rule as the head placeholder, using the
        ' "ContentPlaceHolder1" key.
        Dim __ctrl As New ContentPlaceHolder()
        ContentPlaceHolder1 = __ctrl
        __ctrl.ID = "ContentPlaceHolder1"
        If ContentTemplates IsNot Nothing Then
            __Template_ContentPlaceHolder1 = CType(ContentTemplates("ContentPlaceHolder1"), ITemplate)
        End If
        If __Template_ContentPlaceHolder1 IsNot Nothing Then
            InstantiateInContentPlaceHolder(__ctrl, __Template_ContentPlaceHolder1)
        Else
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        End If
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control13() As ListItem
        ' Default first entry with the value "0", so a posted "0" means nothing has been chosen
        ' yet.
        Dim __ctrl As New ListItem()
        __ctrl.Value = "0"
        __ctrl.Text = "--Select--"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControl__control12(ByVal __ctrl As ListItemCollection)
        Dim __item As ListItem = __BuildControl__control13()
        __ctrl.Add(__item)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlDdlOutLet() As DropDownList
        ' Form child 13, rendered last inside a table cell written by the footer resource slice.
        Dim __ctrl As New DropDownList()
        DdlOutLet = __ctrl
        ' The page's stylesheet skin is applied before the ID and attributes are set.
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "DdlOutLet"
        Dim __attrs As IAttributeAccessor = __ctrl
        ' "Style" is added as a raw attribute that gives the list the full width of its container.
        __attrs.SetAttribute("Style", "width: 100%;")
        __BuildControl__control12(__ctrl.Items)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlform1() As HtmlForm
        ' The order of the calls below fixes the child indexes 0 to 13 that __Renderform1 reads.
        ' Inserting or moving a builder call shifts every later index.
        Dim __ctrl As New HtmlForm()
        form1 = __ctrl
        __ctrl.ID = "form1"
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(__BuildControlScriptManager1())
        __parser.AddParsedSubObject(__BuildControlalert1())
        __parser.AddParsedSubObject(__BuildControllblHospital())
        __parser.AddParsedSubObject(__BuildControllblHAddress())
        __parser.AddParsedSubObject(__BuildControllblModuleTitle())
        __parser.AddParsedSubObject(__BuildControlDivTopMenu())
        __parser.AddParsedSubObject(__BuildControlOutletName())
        __parser.AddParsedSubObject(__BuildControlhdnNurseCode())
        __parser.AddParsedSubObject(__BuildControlhidoutCode())
        __parser.AddParsedSubObject(__BuildControlhidBillCounterCode())
        __parser.AddParsedSubObject(__BuildControlmenuContainer())
        __parser.AddParsedSubObject(__BuildControlToolBar1())
        __parser.AddParsedSubObject(__BuildControlContentPlaceHolder1())
        __parser.AddParsedSubObject(__BuildControlDdlOutLet())
        ' Rendering goes through __Renderform1 instead of the default child loop.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Renderform1))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Renders the form body: the error div, the top header with logo, hospital info and user
    ''' block, the server date and time, the menus, the content area and the footer. Children are
    ''' rendered by index between these pieces.
    ''' </summary>
    Private Sub __Renderform1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf & "    ")
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & "    ")
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & "    <div id=""divErrorMessage"" style=""display: none;"">" & vbCrLf & "    </div>" & vbCrLf & "    <div id=""DivTopHeader"" class=""TopHeader"">" & vbCrLf & "        <div id=""DivProductLogo"">" & vbCrLf & "            <img src=""../Img/")
        ' The product logo name is placed after "../Img/" in the image src.
        __w.Write(Global.AssemblyInfo.GetProductLogo())
        __w.Write(""" style=""height: 57px; padding: 3px 8px;""" & vbCrLf & "                border=""0"" alt="""" />" & vbCrLf & "        </div>" & vbCrLf & "        <div id=""DivHospitalInfo"">" & vbCrLf & "            ")
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write(vbCrLf & "            ")
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write(vbCrLf & "            ")
        parameterContainer.Controls(4).RenderControl(__w)
        __w.Write(vbCrLf & "        </div>" & vbCrLf & "        <iframe id=""CallingLockPage"" style=""width: 100%; height: 100%; border: 0px; display: none;" & vbCrLf & "            position: absolute; z-index: 1000000;""></iframe>" & vbCrLf & "        ")
        parameterContainer.Controls(5).RenderControl(__w)
        ' Resource slices carry on from 30244, where the head render stopped. Each offset equals
        ' the previous offset plus its length, for example 30244+1083=31327.
        Me.WriteUTF8ResourceString(__w, 30244, 1083, True)
        parameterContainer.Controls(6).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 31327, 455, True)
        ' Shows UserRealName when its trimmed text is non-empty, otherwise UserName, in proper
        ' case, so "jane doe" becomes "Jane Doe". IIf evaluates both branches. UserRealName must
        ' be present in session, because ToString is called on it directly.
        __w.Write(StrConv(CStr(IIf(Session("UserRealName").ToString().Trim().Length > 0, Session("UserRealName"), Session("UserName"))), VbStrConv.ProperCase))
        Me.WriteUTF8ResourceString(__w, 31782, 316, True)
        __w.Write(StrConv(CStr(IIf(Session("UserRealName").ToString().Trim().Length > 0, Session("UserRealName"), Session("UserName"))), VbStrConv.ProperCase))
        __w.Write("</span><br />" & vbCrLf & "                    <span class=""TextNormal"">" & vbCrLf & "                        ")
        ' Designation is shown in proper case. A missing value converts to an empty string.
        __w.Write(StrConv(CStr(Session("Designation")), VbStrConv.ProperCase))
        Me.WriteUTF8ResourceString(__w, 32098, 446, True)
        parameterContainer.Controls(7).RenderControl(__w)
        __w.Write(vbCrLf & "        </div>" & vbCrLf & "        <div id=""DivServerTime"">" & vbCrLf & "            <span id='spnServerDate' class='ServerDate'>" & vbCrLf & "                ")
        ' The server date and time at render use the invariant culture: day number, full weekday,
        ' short month and four-digit year, then 12-hour time with AM or PM.
        __w.Write(DateTime.Today.ToString("dd dddd, MMM yyyy", System.Globalization.CultureInfo.InvariantCulture))
        __w.Write(vbCrLf & "            </span><span id='spnServerTime' class='ServerTime'>" & vbCrLf & "                ")
        __w.Write(DateTime.Now.ToString("hh:mm tt", System.Globalization.CultureInfo.InvariantCulture))
        __w.Write(vbCrLf & "            </span>" & vbCrLf & "        </div>" & vbCrLf & "    </div>" & vbCrLf & "    ")
        parameterContainer.Controls(8).RenderControl(__w)
        __w.Write(vbCrLf & "    ")
        parameterContainer.Controls(9).RenderControl(__w)
        __w.Write(vbCrLf & "    <div id=""divLeftMenu"" data-out=""0"" style=""width: 20%; float: left; display: none;"">" & vbCrLf & "        ")
        parameterContainer.Controls(10).RenderControl(__w)
        __w.Write(vbCrLf & "    </div>" & vbCrLf & "    ")
        parameterContainer.Controls(11).RenderControl(__w)
        __w.Write(vbCrLf & "    <div>" & vbCrLf & "        ")
        parameterContainer.Controls(12).RenderControl(__w)
        __w.Write(vbCrLf & "    </div>" & vbCrLf & "    <div id=""FooterDiv"" class='")
        ' The license type becomes the footer div's class, so styling can change by license.
        __w.Write(Global.AssemblyInfo.GetLicenseType())
        __w.Write("'>" & vbCrLf & "        <p>" & vbCrLf & "            ")
        __w.Write(Global.AssemblyInfo.GetApplicationFooterNote())
        Me.WriteUTF8ResourceString(__w, 32544, 917, True)
        ' The outlet drop-down is written inside the table cell the preceding slice opens, and the
        ' literal after it closes the cell, table and footer.
        parameterContainer.Controls(13).RenderControl(__w)
        __w.Write(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "        </table>" & vbCrLf & "    </div>" & vbCrLf & "    ")
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As radiology_radiologymaster_master)
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
        __parser.AddParsedSubObject(__BuildControl__control2())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
        __parser.AddParsedSubObject(__BuildControlform1())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        ' The base setup runs first, then the resource pointer is set before the tree is built.
        ' The render methods read slices through that pointer, so it must be set before any
        ' rendering.
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
    End Sub
End Class
End Namespace
