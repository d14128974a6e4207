Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>Runs the BLLs' queries on the hospital database (connection string "CAS" in Web.config).</summary>
    Friend Module Database
        Function Query(ByVal strSql As String, Optional ByVal criteria As Criteria = Nothing) As DataTable
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString),
                  cmd As NpgsqlCommand = con.CreateCommand
                ' Must run before CommandText is set, because ToWhere both appends the WHERE text
                ' and adds its values to this command as @p0, @p1 and onward, so the names in the
                ' text match the parameters.
                If criteria IsNot Nothing Then strSql &= criteria.ToWhere(cmd)
                cmd.CommandText = strSql
                Dim dt As New DataTable
                Using adapter As New NpgsqlDataAdapter(cmd)
                    ' The connection is never opened here; Fill opens it for the read and closes
                    ' it afterwards, and an empty result still gives a table with the query's
                    ' columns.
                    adapter.Fill(dt)
                End Using
                Return dt
            End Using
        End Function
    End Module

    Public Class AppointmentBLL
        ''' <summary>The booking with this serial at this (local) hospital that this portal user made, with its doctor and speciality.
        ''' The portal searches by serial only (searchBy "S"), so ptNo and searchBy choose nothing here.</summary>
        Public Function GetAppointmentInfo(ByVal appSerial As Integer, ByVal hospitalCode As String, ByVal ptNo As String, ByVal searchBy As String,
                                           ByVal portalUserCode As Object) As DataTable
            Dim criteria As New Criteria
            criteria.Add("ApBk_Serial", "=", appSerial, "")
            criteria.Add("ApBk_LocalHospitalCode", "=", hospitalCode, "")
            ' A booking made by another portal user matches nothing, so the table comes back empty
            ' instead of showing it.
            criteria.Add("ApBk_PortalUserCode", "=", portalUserCode, "")
            ' With the three conditions above, the query ends " WHERE ApBk_Serial = @p0 AND
            ' ApBk_LocalHospitalCode = @p1 AND ApBk_PortalUserCode = @p2"; the inner join drops a
            ' booking whose doctor code has no Doctor row, while a missing speciality only leaves
            ' SPC_DESC null.
            Return Query("SELECT b.*, DOC_NAME, SPC_DESC FROM AppointmentBooking b JOIN Doctor ON DOC_CODE = ApBk_DocCode" &
                         " LEFT JOIN Speciality ON SPC_CODE = ApBk_SpcCode", criteria)
        End Function

        Public Function GetReceiptData(ByVal rpcSlno As Object) As DataTable
            Dim criteria As New Criteria
            criteria.Add("RPC_SLNO", "=", rpcSlno, "")
            Return Query("SELECT RP_NO, PDC_DESC, NETFEE FROM ReceiptDetail", criteria)
        End Function
    End Class

    Public Class PortalUserBLL
        Public Function UserDetails(ByVal userCode As Object) As DataTable
            Dim criteria As New Criteria
            criteria.Add("PUC_CODE", "=", userCode, "")
            Return Query("SELECT PUC_NAME FROM PortalUser", criteria)
        End Function

        ''' <summary>The code of the portal user with this login id and password, or Nothing.</summary>
        Public Function GetUserCode(ByVal loginId As String, ByVal password As String) As Object
            Dim criteria As New Criteria
            criteria.Add("PUC_LOGINID", "=", loginId, "")
            criteria.Add("PUC_PASSWORD", "=", password, "")
            Dim dt As DataTable = Query("SELECT PUC_CODE FROM PortalUser", criteria)
            ' dt(0) uses the index property of Core's DataTable; if several rows share this login
            ' id and password, the first row's code is returned.
            Return If(dt.Rows.Count > 0, dt(0).Item("PUC_CODE"), Nothing)
        End Function
    End Class

    Public Class SettingsBLL
        Public Function GetHospitalSettings() As HospitalSettingsDto
            ' Reads the first settings row; a table with no rows makes the index throw.
            Dim row As DataRow = Query("SELECT TimeformatCAS, AppointmentMode FROM HospitalSettings")(0)
            ' Appending "" turns a null TimeformatCAS into empty text; AppointmentMode is
            ' converted as stored.
            Return New HospitalSettingsDto With {.TimeformatCAS = row("TimeformatCAS") & "", .AppointmentMode = row("AppointmentMode")}
        End Function

        Public Function GetOPDTypes(ByVal hospitalCode As Object, ByVal opdTypeCode As Object) As DataTable
            Dim criteria As New Criteria
            criteria.Add("OPDC_HospitalCode", "=", hospitalCode, "")
            criteria.Add("OPDC_Code", "=", opdTypeCode, "")
            Return Query("SELECT OPDC_DESC FROM OPDType", criteria)
        End Function
    End Class

    Public Class HospitalBLL
        ''' <summary>
        ''' Criteria may be Nothing, which returns every hospital; each row becomes one DTO, and the
        ''' text columns get the same null guard as in GetHospitalSettings.
        ''' </summary>
        Public Function Retrieve(ByVal criteria As Criteria) As List(Of HospitalDto)
            Dim list As New List(Of HospitalDto)
            For Each row As DataRow In Query("SELECT * FROM Hospital", criteria).Rows
                list.Add(New HospitalDto With {.CentralHospital = row("CentralHospital"), .HospitalName = row("HospitalName") & "",
                    .HospitalAddress1 = row("HospitalAddress1") & "", .HospitalAddress2 = row("HospitalAddress2") & "",
                    .HospitalAddress3 = row("HospitalAddress3") & "", .HospitalAddress4 = row("HospitalAddress4") & ""})
            Next
            Return list
        End Function

        Public Function RetrieveAsDt() As DataTable
            Return Query("SELECT * FROM Hospital")
        End Function
    End Class

    Public Class MultiHospitalBLL
        Public Function RetrieveAsDt(ByVal criteria As Criteria) As DataTable
            Return Query("SELECT * FROM MultiHospital", criteria)
        End Function
    End Class

    Public Class DoctorBLL
    End Class

    Public Class SpecialityBLL
    End Class

    Public Class OpConsultBLL
    End Class

    Public Class PatientBLL
    End Class
End Namespace
