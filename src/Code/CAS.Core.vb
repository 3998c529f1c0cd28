Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Conditions that a BLL turns into a WHERE clause. Each value is sent as a parameter.
    ''' </summary>
    Public Class Criteria
        Private ReadOnly _conditions As New List(Of String())
        Private ReadOnly _values As New List(Of Object)

        Public Sub Clear()
            _conditions.Clear()
            _values.Clear()
        End Sub

        ''' <summary>
        ''' Adds "field operator value". The page passes an empty string as the fourth value and
        ''' its code shows no meaning for it, so it is not used.
        ''' </summary>
        Public Sub Add(ByVal Field As String, ByVal ConditionOperator As String, ByVal Value As Object, ByVal Unused As String)
            _conditions.Add(New String() {Field, ConditionOperator})
            _values.Add(Value)
        End Sub

        ''' <summary>
        ''' The WHERE clause for the conditions, joined by AND, with their values added to the
        ''' command as parameters. Empty when there is no condition.
        ''' </summary>
        Friend Function WhereClause(ByVal Command As NpgsqlCommand) As String
            Dim parts As New List(Of String)
            For i As Integer = 0 To _conditions.Count - 1
                parts.Add(_conditions(i)(0) & " " & _conditions(i)(1) & " @c" & i)
                Command.Parameters.AddWithValue("c" & i, _values(i))
            Next
            If parts.Count = 0 Then Return ""
            Return " WHERE " & String.Join(" AND ", parts)
        End Function
    End Class

    Public Class HospitalDto
        Public Property HospitalName As String
        Public Property HospitalAddress1 As String
        Public Property HospitalAddress2 As String
        Public Property HospitalAddress3 As String
        Public Property HospitalAddress4 As String
        Public Property CentralHospital As Boolean
        ''' <summary>Minutes between the alerts control's pings.</summary>
        Public Property UserLoginValidityIntervel As Integer
    End Class

    Public Class RadiologyParameterDTO
        Public Property orderAcceptenceRequResultEntry As String
    End Class

End Namespace
