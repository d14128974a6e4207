Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>A data table whose rows are reached by index: dtTable(0).Item("Column").</summary>
    Public Class DataTable
        Inherits System.Data.DataTable

        Default Public ReadOnly Property Item(ByVal index As Integer) As DataRow
            Get
                Return Rows(index)
            End Get
        End Property
    End Class

    Public Class HospitalSettingsDto
        Public Property TimeformatCAS As String
        Public Property AppointmentMode As Integer
    End Class

    Public Class HospitalDto
        Public Property CentralHospital As Boolean
        Public Property HospitalName As String
        Public Property HospitalAddress1 As String
        Public Property HospitalAddress2 As String
        Public Property HospitalAddress3 As String
        Public Property HospitalAddress4 As String
    End Class

    Public Class OpConsultDto
    End Class

    ''' <summary>Conditions that a BLL turns into the WHERE clause of its query, the values as parameters.</summary>
    Public Class Criteria
        Private ReadOnly _conditions As New List(Of Tuple(Of String, String, Object, String))

        Public Sub Clear()
            _conditions.Clear()
        End Sub

        ''' <param name="strJoin">The word that joins the condition to the one before it: AND where empty.</param>
        Public Sub Add(ByVal strField As String, ByVal strOperator As String, ByVal value As Object, ByVal strJoin As String)
            _conditions.Add(Tuple.Create(strField, strOperator, value, strJoin))
        End Sub

        ''' <summary>The WHERE clause, its values added to the command as parameters.</summary>
        Friend Function ToWhere(ByVal cmd As IDbCommand) As String
            Dim strWhere As String = ""
            For Each condition In _conditions
                Dim param As IDbDataParameter = cmd.CreateParameter
                param.ParameterName = "p" & cmd.Parameters.Count
                param.Value = condition.Item3
                cmd.Parameters.Add(param)
                strWhere &= If(strWhere = "", " WHERE ", " " & If(condition.Item4 = "", "AND", condition.Item4) & " ") &
                    condition.Item1 & " " & condition.Item2 & " @" & param.ParameterName
            Next
            Return strWhere
        End Function
    End Class
End Namespace
