' Builds the shared frame for radiology pages. On the first request, Page_Load resolves the
' hospital's radiology outlet and finds that outlet's bill-counter row. It stores the outlet code,
' counter code and counter name in session. It then fills the hospital header, the top menu, the
' grouped side menu with its toolbar buttons, and the outlet dropdown. LoadTopMenu reads
' Session("OutletCode"), so it must run after Page_Load sets that value. On every request,
' including postbacks, the hidden outlet code and the shown counter name are refreshed from
' session, and failures are logged and reported through the client-side ShowError script.
Imports System.Text
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports Cylaza.Mediware
Imports Cylaza.Mediware.CAS
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain

Partial Class RD_RadiologyMaster
    Inherits System.Web.UI.MasterPage
    ''' <summary>
    ''' Helper used for the session check, the warning script and logging; one instance lives with
    ''' each page object.
    ''' </summary>
    Private _genFn As New GenFunction
    Private _radioBLL As New Cylaza.Mediware.CAS.Domain.RadiologyBLL
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' This runs before the Try, so anything it throws is not caught by the page's own handler
        ' below.
        _genFn.CheckSession()
        Try
            If Not IsPostBack Then
                Dim radioOutletCode As String = _radioBLL.GetRadiooutlet(Session("HoCode"))

                ' A missing outlet shows a warning, then the throw sends control to the Catch,
                ' which logs and adds a second "Failed to Load page." error; the rest of the
                ' setup, including the lines after this If, is skipped.
                If String.IsNullOrEmpty(radioOutletCode) Then
                    _genFn.RunScript(Me, "ShowError('Warning','Radiology Default OutLet Not Found ');", True)
                    Throw New Exception("Radiology Outlet not Set")
                End If

                Dim BLLSettings As New SettingsBLL
                Dim dtBillCounter As New DataTable
                ' Fetches all bill counters with empty filters, then picks the first row whose
                ' OU_CODE matches the outlet found above.
                dtBillCounter = BLLSettings.GetBillCounter("", "")
                Dim dr As DataRow = dtBillCounter.Select("OU_CODE='" + radioOutletCode + "'").FirstOrDefault
                Session.Add("OutletCode", dr("OU_CODE"))
                Session.Add("BillCounterCode", dr("BC_CODE"))
                Session.Add("BillCounterName", dr("BCC_DESC"))
                ' Puts the counter code in a hidden field so the page markup can read it alongside
                ' the session copy.
                hidBillCounterCode.Value = dr("BC_CODE")

                ' CounterCode prefers LBC_COUNTER and falls back to BC_CODE when that column is
                ' DBNull, so it always holds a value from this row.
                If Not IsDBNull(dr("LBC_COUNTER")) Then
                    Session.Add("CounterCode", dr("LBC_COUNTER"))
                Else
                    Session.Add("CounterCode", dr("BC_CODE"))
                End If

                ' The hidden nurse field carries the logged-in user name, not a separate nurse
                ' code.
                hdnNurseCode.Value = Session("UserName")
                ' These run after the session values are set, because the menu builders read
                ' HoCode, UserCode and OutletCode from session.
                FillHospitalInfo()
                LoadTopMenu()
                LoadMenu()
                LoadOutLets()
            End If

            ' Outside the IsPostBack block, so these refresh on every request from the values
            ' stored on first load.
            hidoutCode.Value = Session("BillCounterCode")
            OutletName.InnerHtml = Session("BillCounterName")
        Catch ex As Exception
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name _
                            & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to Load page.');")
        End Try

    End Sub
    ''' <summary>
    ''' Takes the first hospital record from an empty criteria and sets the alert ping interval from
    ''' it. For a non-central hospital it joins the non-blank trimmed address lines with ", ": for
    ''' example, "12 Main St", "", "Town", "" gives "12 Main St, Town". A central hospital instead
    ''' reads the multi-hospital row whose MH_Code is the session HoCode.
    ''' </summary>
    Private Sub FillHospitalInfo()
        Dim objHospitalBll As New HospitalBLL
        Dim objHospitalDto As New HospitalDto
        Dim objMultiHospitalBll As New MultiHospitalBLL

        Dim objCriteria As New Cylaza.Mediware.CAS.Core.Criteria
        objHospitalDto = objHospitalBll.Retrieve(objCriteria)(0)
        alert1.PingInterval = objHospitalDto.UserLoginValidityIntervel
        If objHospitalDto.CentralHospital = False Then
            lblHospital.InnerText = objHospitalDto.HospitalName
            Dim address = ""
            If objHospitalDto.HospitalAddress1.Trim.Length > 0 Then
                address = objHospitalDto.HospitalAddress1.Trim
            End If
            If objHospitalDto.HospitalAddress2.Trim.Length > 0 Then
                If address.Length > 0 Then
                    address = address + ", " + objHospitalDto.HospitalAddress2.Trim
                Else
                    address = objHospitalDto.HospitalAddress2.Trim
                End If
            End If
            If objHospitalDto.HospitalAddress3.Trim.Length > 0 Then
                If address.Length > 0 Then
                    address = address + ", " + objHospitalDto.HospitalAddress3.Trim
                Else
                    address = objHospitalDto.HospitalAddress3.Trim
                End If
            End If
            If objHospitalDto.HospitalAddress4.Trim.Length > 0 Then
                If address.Length > 0 Then
                    address = address + ", " + objHospitalDto.HospitalAddress4.Trim
                Else
                    address = objHospitalDto.HospitalAddress4.Trim
                End If
            End If
            lblHAddress.InnerText = address
        Else
            objCriteria.Clear()
            objCriteria.Add("MH_Code", "=", Session("HoCode").ToString(), "")
            Dim dtMultiHospital As DataTable = objMultiHospitalBll.RetrieveAsDt(objCriteria)
            If Not IsNothing(dtMultiHospital) Then
                If dtMultiHospital.Rows.Count > 0 Then
                    lblHospital.InnerText = dtMultiHospital.Rows(0).Item("MultiHospitalName")
                    Dim address = ""
                    ' Only DBNull columns are skipped here, and an empty string still adds a
                    ' separator. For example, "A" then "" gives "A, ", which the trim on the last
                    ' line of this block turns back into "A".
                    If Not IsDBNull(dtMultiHospital.Rows(0).Item("MultiAddress1")) Then
                        address = dtMultiHospital.Rows(0).Item("MultiAddress1")
                    End If
                    If Not IsDBNull(dtMultiHospital.Rows(0).Item("MultiAddress2")) Then
                        If address.Length > 0 Then
                            address = address + ", " & dtMultiHospital.Rows(0).Item("MultiAddress2")
                        Else
                            address = dtMultiHospital.Rows(0).Item("MultiAddress2")
                        End If
                    End If
                    If Not IsDBNull(dtMultiHospital.Rows(0).Item("MultiAddress3")) Then
                        If address.Length > 0 Then
                            address = address + ", " & dtMultiHospital.Rows(0).Item("MultiAddress3")
                        Else
                            address = dtMultiHospital.Rows(0).Item("MultiAddress3")
                        End If
                    End If
                    If Not IsDBNull(dtMultiHospital.Rows(0).Item("MultiAddress4")) Then
                        If address.Length > 0 Then
                            address = address + ", " & dtMultiHospital.Rows(0).Item("MultiAddress4")
                        Else
                            address = dtMultiHospital.Rows(0).Item("MultiAddress4")
                        End If
                    End If
                    ' Trim first removes the trailing space, so TrimEnd can then strip the
                    ' trailing comma left by empty address columns.
                    Dim charsToTrim() As Char = {","c}
                    lblHAddress.InnerText = address.Trim.TrimEnd(charsToTrim)
                End If
            End If
        End If
        Dim objMenuBll As New Cylaza.Mediware.CAS.Domain.MenuBLL
        Dim dtModule As New DataTable
        ' The module title comes from the first row for module "RD"; if that row is missing or the
        ' name is null, the label keeps its markup text.
        dtModule = objMenuBll.GetModuleName("RD")
        If dtModule.Rows.Count >= 1 Then
            If Not IsDBNull(dtModule.Rows(0).Item("MODL_NAME")) Then
                lblModuleTitle.InnerText = dtModule.Rows(0).Item("MODL_NAME")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the top menu as a list of links from the "TM" menu rows. Each URL gets
    ''' Module=&lt;module&gt; appended with "&amp;" if it already has a query string, or "?" if not:
    ''' "Page.aspx?x=1" becomes "Page.aspx?x=1&amp;Module=RD". When there are no rows, DivTopMenu is
    ''' left unchanged.
    ''' </summary>
    Private Sub LoadTopMenu()
        Dim objMenuBll As New MenuBLL
        Dim dtMenu As New DataTable
        Dim sb As New StringBuilder
        Dim url As String = ""

        Try

            dtMenu = objMenuBll.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "RD", "E", "TM")
            Dim CommonParameter As New RadiologyParameterDTO
            CommonParameter = New Cylaza.Mediware.CAS.Domain.RadiologyBLL().GetRadiologyParaMeterSettings(Session("HoCode"), Session("OutletCode"))
            Dim menuIndex As Integer

            If dtMenu.Rows.Count > 0 Then
                sb.AppendLine("<ul>")
                menuIndex = 0
                For Each row As DataRow In dtMenu.Select
                    url = row("MenuUrl")
                    If row("MenuUrl").ToString.IndexOf("?") > -1 Then
                        url = row("MenuUrl") & "&"
                    Else
                        url = row("MenuUrl") & "?"
                    End If
                    url = url & "Module=" & row("Module")

                    ' When the outlet's parameter is "N", the ORDERACCEPT item is left out.
                    ' menuIndex is not advanced for it, so the data-index values stay contiguous.
                    If CommonParameter.orderAcceptenceRequResultEntry = "N" Then
                        If Not IsDBNull(row("CMENU_UNIQUEID")) Then
                            If row("CMENU_UNIQUEID") = "ORDERACCEPT" Then
                                Continue For
                            End If
                        End If
                    End If

                    ' Mid keeps at most the first 38 characters of the menu name.
                    sb.AppendLine("<li><a href='" + url + "'  id='" & row("MenuId") & "' data-index='" & menuIndex & "'>" & Mid(row("MenuName").ToString, 1, 38) & "</a></li>")
                    menuIndex = menuIndex + 1
                Next
                sb.AppendLine("</ul>")
                DivTopMenu.InnerHtml = sb.ToString
            End If
        Catch ex As Exception
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name _
                                  & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to Load Top Menu.');")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the side menu from the "MM" rows and opens a new group block whenever MenuGroupId
    ''' differs from the previous row. The rows therefore need to arrive grouped; a group id that
    ''' reappears later opens a second block. Each group's radio input shares the name "accordion",
    ''' so only one group can be checked at a time.
    ''' </summary>
    Private Sub LoadMenu()
        Dim objMenuBll As New MenuBLL
        Dim dtMenu As New DataTable
        Dim prevMenuGroupId As Integer
        Dim sb As New StringBuilder
        Dim url As String = ""
        Dim lToolBarButtonList As New List(Of ToolBarButton)
        Try
            dtMenu = objMenuBll.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "RD", "E", "MM")
            If dtMenu.Rows.Count > 0 Then
                sb.AppendLine("<div class='MenuToolDiv'>")
                sb.AppendLine("<img src='../img/CommonMenuSeletorWhite.png' style='vertical-align: middle; height: 20px;padding: 5px;'> Menu")
                sb.AppendLine("</div>")
            End If

            For Each row As DataRow In dtMenu.Select
                If prevMenuGroupId <> row("MenuGroupId") Then
                    ' prevMenuGroupId starts at 0, so no closing tags are written before the first
                    ' group.
                    If prevMenuGroupId > 0 Then
                        sb.AppendLine("</article>")
                        sb.AppendLine("</div>")
                    End If
                    sb.AppendLine("<div class='divMenuGroup'>")
                    sb.AppendLine("<input id='ac-" & row("MenuGroupId") & "' name='accordion' type='radio' />")
                    sb.AppendLine("<label class='GroupTitle' for='ac-" & row("MenuGroupId") & "'>" & row("MenuGroup") & "</label>")
                    sb.AppendLine("<article class='ac-medium'>")
                End If
                url = row("MenuUrl")
                If row("MenuUrl").ToString.IndexOf("?") > -1 Then
                    url = row("MenuUrl") & "&"
                Else
                    url = row("MenuUrl") & "?"
                End If

                ' Example: MenuUrl "Rep.aspx", MenuId 12, ReportCode 5, group 3 and module RD give
                ' "Rep.aspx?Nsubmenuid=12&Code=5&Submenuid=3&Module=RD"; Code is added only when
                ' ReportCode is positive.
                url = url + "Nsubmenuid=" & row("MenuId")
                If row("ReportCode") > 0 Then
                    url = url + "&Code=" & row("ReportCode")
                End If
                url = url & "&Submenuid=" & row("MenuGroupId")
                url = url & "&" & "Module=" & row("Module")

                ' The ExtUrl class is added when "exturl" appears anywhere in the lowercased URL
                ' after its first character.
                sb.AppendLine("<div id='" & row("MenuId") & "' name= '" & row("MENUNAME") & "' data-url='" & url & "' class='SMenu " & IIf(url.ToLower().IndexOf("exturl") > 0, "ExtUrl", "") & "'>" & row("MenuName") & "</div>")
                ' Rows flagged "Y" also become toolbar buttons that reuse the same caption, id and
                ' URL.
                If row("WMC_TOOLBUTTON") = "Y" Then
                    Dim objToolBarButton As New ToolBarButton With {.ButtonCaption = row("MenuName"), .ButtonUrl = url,
                                                                        .ButtonId = row("MenuId"), .ButtonTooltip = row("MenuName")}
                    lToolBarButtonList.Add(objToolBarButton)
                End If
                prevMenuGroupId = row("MenuGroupId")
            Next

            ' Closes the last open group, since the loop only closes a group when the next one
            ' starts.
            If prevMenuGroupId > 0 Then
                sb.AppendLine("</article>")
                sb.AppendLine("</div>")
            End If

            If dtMenu.Rows.Count > 0 Then
                menuContainer.InnerHtml = sb.ToString
            Else
                menuContainer.InnerHtml = "<div style='margin-top:10px;padding-left:10px;font-size:12px;'>There is no menu available for you. You have no rights !</div>"
            End If
            ' The toolbar list is assigned even when it is empty.
            Me.ToolBar1.ToolButtonList = lToolBarButtonList
        Catch ex As Exception
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name _
                            & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to Load Menu.');")
        End Try
    End Sub
    ''' <summary>
    ''' Registers a script block with the ScriptManager, optionally wrapped in a jQuery
    ''' document-ready handler. The key is the current time to the second plus an Rnd value, so
    ''' blocks registered in the same request get different keys and are not dropped as duplicates.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag Then
            Script = "$(document).ready(function() {   " + Script + "});"
        End If
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub
    ''' <summary>
    ''' Binds every bill counter, showing BCC_DESC and using BC_CODE as the value. The "--Select--"
    ''' item with value "0" is inserted after DataBind so the binding does not remove it.
    ''' </summary>
    Private Sub LoadOutLets()
        Dim BLLSettings As New SettingsBLL
        Dim dtBillCounter As New DataTable
        dtBillCounter = BLLSettings.GetBillCounter("", "")
        DdlOutLet.DataSource = dtBillCounter
        DdlOutLet.DataTextField = "BCC_DESC"
        DdlOutLet.DataValueField = "BC_CODE"
        DdlOutLet.DataBind()
        DdlOutLet.Items.Insert(0, New ListItem("--Select--", "0"))
    End Sub

End Class
