Imports Npgsql
Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' Runs a query on the site's PostgreSQL database (connection string "Radiology" in
    ''' Web.config) and returns its rows.
    ''' </summary>
    Friend Module Database
        Friend Function Fill(ByVal Command As NpgsqlCommand) As DataTable
            Dim dt As New DataTable
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Radiology").ConnectionString)
                Command.Connection = con
                Using da As New NpgsqlDataAdapter(Command)
                    da.Fill(dt)
                End Using
            End Using
            Return dt
        End Function

        ''' <summary>The values are sent as the parameters @p0, @p1 … of the query.</summary>
        Friend Function Fill(ByVal Sql As String, ByVal ParamArray Values() As Object) As DataTable
            Dim cmd As New NpgsqlCommand(Sql)
            For i As Integer = 0 To Values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, Values(i))
            Next
            Return Fill(cmd)
        End Function
    End Module

    Public Class HospitalBLL
        Public Function Retrieve(ByVal objCriteria As Criteria) As List(Of HospitalDto)
            Dim cmd As New NpgsqlCommand()
            cmd.CommandText = "SELECT * FROM hospital" & objCriteria.WhereClause(cmd) & " ORDER BY ho_code"
            Return (From row As DataRow In Fill(cmd).Rows Select New HospitalDto With {
                .HospitalName = row("hospital_name"), .HospitalAddress1 = row("hospital_address1"),
                .HospitalAddress2 = row("hospital_address2"), .HospitalAddress3 = row("hospital_address3"),
                .HospitalAddress4 = row("hospital_address4"), .CentralHospital = row("central_hospital"),
                .UserLoginValidityIntervel = row("user_login_validity_intervel")}).ToList()
        End Function
    End Class

    Public Class MultiHospitalBLL
        Public Function RetrieveAsDt(ByVal objCriteria As Criteria) As DataTable
            Dim cmd As New NpgsqlCommand()
            cmd.CommandText = "SELECT * FROM multi_hospital" & objCriteria.WhereClause(cmd)
            Return Fill(cmd)
        End Function
    End Class

    Public Class SettingsBLL
        ''' <summary>
        ''' Every bill counter with its outlet. The page passes two empty strings and its code
        ''' shows no meaning for them, so they are not used.
        ''' </summary>
        Public Function GetBillCounter(ByVal Unused1 As String, ByVal Unused2 As String) As DataTable
            Return Fill("SELECT ou_code, bc_code, bcc_desc, lbc_counter FROM bill_counter ORDER BY bc_code")
        End Function
    End Class

    Public Class RadiologyBLL
        ''' <summary>The hospital's radiology default outlet code, Nothing when it has none.</summary>
        Public Function GetRadiooutlet(ByVal HoCode As String) As String
            Dim dt As DataTable = Fill("SELECT ou_code FROM outlet WHERE ho_code = @p0 AND radiology_default = 'Y' ORDER BY ou_code LIMIT 1", HoCode)
            If dt.Rows.Count = 0 Then Return Nothing
            Return dt.Rows(0)("ou_code")
        End Function

        Public Function GetRadiologyParaMeterSettings(ByVal HoCode As String, ByVal OutletCode As String) As RadiologyParameterDTO
            Dim parameter As New RadiologyParameterDTO
            Dim dt As DataTable = Fill("SELECT order_acceptence_requ_result_entry FROM radiology_parameter WHERE ho_code = @p0 AND ou_code = @p1", HoCode, OutletCode)
            If dt.Rows.Count > 0 Then parameter.orderAcceptenceRequResultEntry = dt.Rows(0)(0)
            Return parameter
        End Function
    End Class

    Public Class MenuBLL
        Public Function GetModuleName(ByVal ModuleCode As String) As DataTable
            Return Fill("SELECT modl_name FROM module WHERE modl_code = @p0", ModuleCode)
        End Function

        ''' <summary>
        ''' The menu rows of one type ("TM" top menu, "MM" left menu) of a module that the user
        ''' has rights to in the hospital, in MenuGroupId order. The user is found by its code;
        ''' the user name and the fifth value ("E" from the page) have no meaning that the page's
        ''' code shows, so they are not used.
        ''' </summary>
        Public Function GetUserMenuData(ByVal HoCode As String, ByVal UserCode As String, ByVal UserName As String,
                                        ByVal ModuleCode As String, ByVal Unused As String, ByVal MenuType As String) As DataTable
            Return Fill("SELECT m.menuid, m.menuname, m.menuurl, m.module, m.cmenu_uniqueid, m.menugroupid, m.menugroup, " &
                        "m.reportcode, m.wmc_toolbutton FROM menu m JOIN user_menu u ON u.menuid = m.menuid " &
                        "WHERE u.ho_code = @p0 AND u.user_code = @p1 AND m.module = @p2 AND m.menu_type = @p3 " &
                        "ORDER BY m.menugroupid, m.menuid", HoCode, UserCode, ModuleCode, MenuType)
        End Function
    End Class

End Namespace
