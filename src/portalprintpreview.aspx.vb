Imports System.Data.SqlClient
Imports Cylaza.Mediware.CAS.Core
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.IO

Partial Class PP_PortalPrintPreview
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Builds a printable appointment slip for the signed-in portal user on the first request for
    ''' the page. An HTML template is read from disk, its bracketed placeholders are filled with
    ''' hospital, patient, appointment, doctor and receipt data, and the result is written into
    ''' PrintAreaDiv. The hospital header comes from the first hospital record, or, when that record
    ''' is marked central, from the multi-hospital row matching the AppHospital request value. Any
    ''' exception inside the Try is logged through this shared GenFunction and replaced by a short
    ''' message. Page_Load calls neither HospitalInformationIncReport nor CreateBoundField.
    ''' </summary>
    Dim _genFun As New GenFunction

    ''' <summary>
    ''' Postbacks skip everything, so the slip is built once and PrintAreaDiv keeps its content
    ''' through view state on later posts.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            Dim genFun As New GenFunction
            ' The portal session check runs before any lookup that relies on the session's
            ' PortalUserCode.
            genFun.CheckPotalSession()
            Dim AppointmentBL As New Cylaza.Mediware.CAS.Domain.AppointmentBLL
            Dim dtAppointInfo As New DataTable
            Dim strFileData As String = ""
            Dim PortalUserBLL As New Cylaza.Mediware.CAS.Domain.PortalUserBLL
            ' The code is kept as an untyped Object and passed unchanged to both the user-details
            ' and appointment lookups.
            Dim PuC_Code As Object = Session("PortalUserCode")
            Dim dtUserDetails As New DataTable
            ' Read before the Try, so a failure here is not caught by the handler below; only
            ' AppointmentMode is taken from this copy.
            Dim hosSettings As Cylaza.Mediware.CAS.Core.HospitalSettingsDto = (New Cylaza.Mediware.CAS.Domain.SettingsBLL).GetHospitalSettings
            Try
                dtUserDetails = PortalUserBLL.UserDetails(PuC_Code)
                Dim hospitalcode As String = Request("AppHospital")
                ' Every later read uses row 0 of this table, so an appointment that is not found
                ' makes the indexing throw, and the catch shows the fallback message.
                dtAppointInfo = AppointmentBL.GetAppointmentInfo(Request("AppSerial"), hospitalcode, "", "S", PuC_Code)
                'Read html data 
                Dim strSyspath As String = Server.MapPath(".") & "\html\"
                ' The template sits in the html folder under the page's own directory.
                Dim fn As New System.IO.FileInfo(strSyspath & "AppointmentSlip.html")
                Dim Reader As System.IO.StreamReader
                Reader = fn.OpenText()
                ' The whole template is HTML-decoded before any substitution, so entity-encoded
                ' markup in the file becomes real tags; the values inserted afterwards are encoded
                ' one by one instead.
                strFileData = Server.HtmlDecode(Reader.ReadToEnd)
                Reader.Close()

                Dim _DoctorBLL As New Cylaza.Mediware.CAS.Domain.DoctorBLL
                Dim _HospitalBLL As New Cylaza.Mediware.CAS.Domain.HospitalBLL
                Dim HospitalDto As New Cylaza.Mediware.CAS.Core.HospitalDto
                Dim MultiHospitalBLL As New Cylaza.Mediware.CAS.Domain.MultiHospitalBLL
                Dim _Spc As New Cylaza.Mediware.CAS.Domain.SpecialityBLL
                Dim _Criteria As New Cylaza.Mediware.CAS.Core.Criteria
                ' An empty criteria object fetches every hospital record, and only the first one
                ' is used; its CentralHospital flag selects the branch below.
                HospitalDto = _HospitalBLL.Retrieve(_Criteria)(0)
                ' For a non-central hospital, [MhCode] is blanked and the header comes from the
                ' DTO. Each value is trimmed, converted to proper case and then encoded, so "CITY
                ' GENERAL" becomes "City General". Any address line that is blank after trimming
                ' becomes empty.
                If HospitalDto.CentralHospital <> True Then
                    strFileData = strFileData.Replace("[MhCode]", "")
                    strFileData = strFileData.Replace("[HospitalName]", Server.HtmlEncode(StrConv(HospitalDto.HospitalName, VbStrConv.ProperCase)))
                    Dim address As String = ""
                    If HospitalDto.HospitalAddress1.Trim.Length > 0 Then
                        address = HospitalDto.HospitalAddress1.Trim
                    End If
                    strFileData = strFileData.Replace("[HospitalAddress1]", Server.HtmlEncode(StrConv(address, VbStrConv.ProperCase)))
                    If HospitalDto.HospitalAddress2.Trim.Length > 0 Then
                        strFileData = strFileData.Replace("[HospitalAddress2]", Server.HtmlEncode(StrConv(HospitalDto.HospitalAddress2.Trim, VbStrConv.ProperCase)))
                    Else
                        strFileData = strFileData.Replace("[HospitalAddress2]", "")
                    End If
                    If HospitalDto.HospitalAddress3.Trim.Length > 0 Then
                        strFileData = strFileData.Replace("[HospitalAddress3]", Server.HtmlEncode(StrConv(HospitalDto.HospitalAddress3.Trim, VbStrConv.ProperCase)))
                    Else
                        strFileData = strFileData.Replace("[HospitalAddress3]", "")
                    End If
                    If HospitalDto.HospitalAddress4.Trim.Length > 0 Then
                        strFileData = strFileData.Replace("[HospitalAddress4]", Server.HtmlEncode(StrConv(HospitalDto.HospitalAddress4.Trim, VbStrConv.ProperCase)))
                    Else
                        strFileData = strFileData.Replace("[HospitalAddress4]", "")
                    End If
                Else
                    ' For a central hospital, [MhCode] shows the requested hospital code, and the
                    ' header is looked up in the multi-hospital table by that code.
                    Dim dt As DataTable
                    _Criteria.Clear()
                    _Criteria.Add("MH_Code", "=", hospitalcode, "")
                    strFileData = strFileData.Replace("[MhCode]", Server.HtmlEncode(hospitalcode))
                    dt = MultiHospitalBLL.RetrieveAsDt(_Criteria)

                    ' With no matching row, the name and address placeholders are not replaced and
                    ' stay in the output as literal bracketed text.
                    If Not IsNothing(dt) AndAlso dt.Rows.Count > 0 Then
                        Dim hospitalname As Object = dt.Rows(0).Item("MultiHospitalName")
                        strFileData = strFileData.Replace("[HospitalName]", Server.HtmlEncode(StrConv(CStr(hospitalname), VbStrConv.ProperCase)))
                        Dim address As String = ""
                        ' A DBNull address column yields an empty line instead of failing the
                        ' string conversion.
                        If Not IsDBNull(dt.Rows(0).Item("MultiAddress1")) Then
                            address = dt.Rows(0).Item("MultiAddress1")
                        End If
                        strFileData = strFileData.Replace("[HospitalAddress1]", Server.HtmlEncode(StrConv(address, VbStrConv.ProperCase)))
                        If Not IsDBNull(dt.Rows(0).Item("MultiAddress2")) Then
                            strFileData = strFileData.Replace("[HospitalAddress2]", Server.HtmlEncode(StrConv(dt.Rows(0).Item("MultiAddress2"), VbStrConv.ProperCase)))
                        Else
                            strFileData = strFileData.Replace("[HospitalAddress2]", "")
                        End If
                        If Not IsDBNull(dt.Rows(0).Item("MultiAddress3")) Then
                            strFileData = strFileData.Replace("[HospitalAddress3]", Server.HtmlEncode(StrConv(dt.Rows(0).Item("MultiAddress3"), VbStrConv.ProperCase)))
                        Else
                            strFileData = strFileData.Replace("[HospitalAddress3]", "")
                        End If
                        If Not IsDBNull(dt.Rows(0).Item("MultiAddress4")) Then
                            strFileData = strFileData.Replace("[HospitalAddress4]", Server.HtmlEncode(StrConv(dt.Rows(0).Item("MultiAddress4"), VbStrConv.ProperCase)))
                        Else
                            strFileData = strFileData.Replace("[HospitalAddress4]", "")
                        End If
                    End If
                End If
                strFileData = strFileData.Replace("[PatientName]", Server.HtmlEncode(CStr(dtAppointInfo(0).Item("ApBk_PtName"))))
                strFileData = strFileData.Replace("[PatientID]", Server.HtmlEncode(dtAppointInfo(0).Item("ApBk_PtNo") & ""))
                ' The date and time come from the server clock with the invariant culture. A time
                ' of 14:05:09 prints as "02:05:09 PM".
                strFileData = strFileData.Replace("[CurDate]", Date.Today.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture))
                strFileData = strFileData.Replace("[CurTime]", Date.Now.ToString("hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture))
                ' [AppointmentDate] and [AppointmentDay] both come from APBK_APPDATE: the first
                ' through the "dd/MM/yyyy" format and the second through "dddd".
                strFileData = strFileData.Replace("[AppointmentDate]", (New GenFunction).GetDateString(CDate(dtAppointInfo(0).Item("APBK_APPDATE")), "dd/MM/yyyy"))
                strFileData = strFileData.Replace("[AppointmentDay]", (New GenFunction).GetDateString(CDate(dtAppointInfo(0).Item("APBK_APPDATE")), "dddd"))

                Dim _hs As New Cylaza.Mediware.CAS.Core.HospitalSettingsDto
                Dim _SettingsBLL As New Cylaza.Mediware.CAS.Domain.SettingsBLL
                ' Settings are fetched a second time here, and only TimeformatCAS is read from
                ' this copy.
                _hs = _SettingsBLL.GetHospitalSettings
                ' One of three cases applies. A slot start time fills [SlotTime] and blanks
                ' [ApproximateTime]. Without it, AppointmentMode 0 blanks both. Any other mode
                ' fills [ApproximateTime] from TIMESLOT when that value is present.
                If Not IsDBNull(dtAppointInfo(0).Item("ApBk_AppFrom")) Then
                    ' A TimeformatCAS value of "24" turns a 14:30 start into "14:30 -"; any other
                    ' value gives "02:30 PM -". The trailing " -" is always appended.
                    If _hs.TimeformatCAS.Equals("24") Then
                        strFileData = strFileData.Replace("[SlotTime]", (New GenFunction).GetDateString(CDate(dtAppointInfo(0).Item("ApBk_AppFrom")), "HH:mm") & " -")
                    Else
                        strFileData = strFileData.Replace("[SlotTime]", (New GenFunction).GetDateString(CDate(dtAppointInfo(0).Item("ApBk_AppFrom")), "hh:mm tt") & " -")
                    End If
                    strFileData = strFileData.Replace("[ApproximateTime]", "")
                ElseIf hosSettings.AppointmentMode = 0 Then
                    strFileData = strFileData.Replace("[SlotTime]", "")
                    strFileData = strFileData.Replace("[ApproximateTime]", "")
                Else
                    strFileData = strFileData.Replace("[SlotTime]", "")
                    If Not IsDBNull(dtAppointInfo(0).Item("TIMESLOT")) Then
                        ' The approximate time always uses the 12-hour pattern, whatever
                        ' TimeformatCAS says.
                        strFileData = strFileData.Replace("[ApproximateTime]", " ,Approximate Time - " & (New GenFunction).GetDateString(CDate(dtAppointInfo(0).Item("TIMESLOT")), "hh:mm tt"))
                    Else
                        strFileData = strFileData.Replace("[ApproximateTime]", "")
                    End If
                End If
                ' The serial number appears only when it is present and AppointmentMode is 0. A
                ' standby booking ("Y") shows serial 7 as "7/2".
                If Not IsDBNull(dtAppointInfo(0).Item("APN_SERIALNO")) And hosSettings.AppointmentMode = 0 Then
                    If dtAppointInfo(0).Item("ApBk_AppStandBy") = "Y" Then
                        strFileData = strFileData.Replace("[AppSerialNo]", Server.HtmlEncode(dtAppointInfo(0).Item("APN_SERIALNO") & "/2"))
                    Else
                        strFileData = strFileData.Replace("[AppSerialNo]", Server.HtmlEncode(CStr(dtAppointInfo(0).Item("APN_SERIALNO"))))
                    End If
                Else
                    strFileData = strFileData.Replace("[AppSerialNo]", "")
                End If

                strFileData = strFileData.Replace("[TokenNo]", Server.HtmlEncode(CStr(dtAppointInfo(0).Item("ApBk_APPTOKEN"))))
                ' The doctor's name always gets a "Dr. " prefix before encoding.
                strFileData = strFileData.Replace("[DoctorName]", Server.HtmlEncode("Dr. " & dtAppointInfo(0).Item("DOC_NAME")))
                ' [EnterBy] is filled here, before dtUserDetails is reused for OPD types further
                ' down; a DBNull name prints as empty.
                strFileData = strFileData.Replace("[EnterBy]", Server.HtmlEncode(CStr(If(Not IsDBNull(dtUserDetails(0).Item("PUC_NAME")), dtUserDetails(0).Item("PUC_NAME"), ""))))

                If Not IsDBNull(dtAppointInfo(0).Item("ApBk_PTMobile")) Then
                    strFileData = strFileData.Replace("[Mobile]", Server.HtmlEncode(CStr(dtAppointInfo(0).Item("ApBk_PTMobile"))))
                Else
                    strFileData = strFileData.Replace("[Mobile]", "")
                End If
                If Not IsDBNull(dtAppointInfo(0).Item("SPC_DESC")) Then
                    strFileData = strFileData.Replace("[Speciality]", Server.HtmlEncode(CStr(dtAppointInfo(0).Item("SPC_DESC"))))
                Else
                    strFileData = strFileData.Replace("[Speciality]", "")
                End If
                ' ''new code to print OPD type
                Dim OPDSettingsBLL As New Cylaza.Mediware.CAS.Domain.SettingsBLL
                ' From here on, dtUserDetails holds OPD type rows found by local hospital code and
                ' OPD type code, not user details.
                If Not IsDBNull(dtAppointInfo(0).Item("OPDTypeCode")) Then
                    dtUserDetails = OPDSettingsBLL.GetOPDTypes(dtAppointInfo(0).Item("ApBk_LocalHospitalCode"), dtAppointInfo(0).Item("OPDTypeCode"))
                    If dtUserDetails.Rows.Count > 0 Then
                        If Not IsDBNull(dtUserDetails.Rows(0).Item("OPDC_DESC")) Then
                            strFileData = strFileData.Replace("[OPDType]", Server.HtmlEncode(CStr(dtUserDetails.Rows(0).Item("OPDC_DESC"))))
                        Else
                            strFileData = strFileData.Replace("[OPDType]", "")
                        End If
                    Else
                        strFileData = strFileData.Replace("[OPDType]", "")
                    End If
                Else
                    strFileData = strFileData.Replace("[OPDType]", "")
                End If

                ''object aminities details
                strFileData = strFileData.Replace("[Aminities]", "")
                ' A consult-fee flag of "Y" keeps the receipt block between [Start] and [End] and
                ' fills it. Any other value removes that block.
                If dtAppointInfo(0).Item("ADC_CONSULTFEE") = "Y" Then
                    ' Receipt rows are fetched by the appointment's RPC_SLNO; a Nothing result or
                    ' an empty table also removes the block.
                    Dim dtReceipt As DataTable = (New Cylaza.Mediware.CAS.Domain.AppointmentBLL).GetReceiptData(dtAppointInfo(0).Item("RPC_SLNO"))
                    If Not IsNothing(dtReceipt) Then
                        If dtReceipt.Rows.Count > 0 Then
                            ' The bill number comes from the first receipt row only, and each row
                            ' becomes one table line.
                            strFileData = strFileData.Replace("[BillNo]", Server.HtmlEncode(CStr(dtReceipt.Rows(0).Item("RP_NO"))))
                            Dim stTOIncDetails As New System.Text.StringBuilder
                            Dim cnt As Integer = 1
                            For Each row As DataRow In dtReceipt.Rows
                                stTOIncDetails.AppendLine("<tr>")
                                ' The serial column is a counter starting at 1, not a value from
                                ' the data.
                                stTOIncDetails.AppendLine("<td style='width:5px;'>" & cnt & "</td>")
                                stTOIncDetails.AppendLine("<td>" & Server.HtmlEncode(Convert.ToString(row.Item("PDC_DESC"))) & "</td>")

                                ' The fee is formatted to two decimals without digit grouping, so
                                ' 1234.5 prints as "1234.50".
                                stTOIncDetails.AppendLine("<td style='text-align:right;'>" & FormatNumber(row.Item("NETFEE"), 2, , , vbFalse) & "</td>")
                                stTOIncDetails.AppendLine("</tr>")
                                cnt += 1
                            Next

                            ' The total is the DataTable sum of NETFEE over all receipt rows. For
                            ' example, fees of 200 and 150.5 give "350.50".
                            Dim dblTot As Object = dtReceipt.Compute("SUM(NETFEE)", "")
                            strFileData = strFileData.Replace("[Total]", FormatNumber(dblTot, 2, , , vbFalse))
                            strFileData = strFileData.Replace("[Details]", stTOIncDetails.ToString)
                            ' Only the markers are removed, so the filled block stays in place.
                            strFileData = strFileData.Replace("[Start]", "")
                            strFileData = strFileData.Replace("[End]", "")
                        Else
                            Dim start As String = "[Start]"
                            Dim [End] As String = "[End]"
                            ' Only the first [Start] and the first [End] are used. IndexOf is
                            ' zero-based and Mid is one-based, hence the +1. In "[Start]abc[End]",
                            ' the indexes are 0 and 10, so Mid(s, 8, 3) picks "abc". An [End] that
                            ' comes before [Start] gives a negative length, Mid throws, and the
                            ' catch handles it.
                            Dim int_index1 As Integer = strFileData.IndexOf(start)
                            Dim int_index2 As Integer = strFileData.IndexOf([End])
                            If int_index1 > -1 Then
                                If int_index2 > -1 Then
                                    Dim midText As String = Mid(strFileData, int_index1 + start.Length + 1, int_index2 - int_index1 - start.Length)
                                    ' Replace removes every occurrence of the text taken from
                                    ' between the markers, wherever it appears in the template.
                                    strFileData = strFileData.Replace(midText, "")
                                End If
                            End If
                            strFileData = strFileData.Replace("[Start]", "")
                            strFileData = strFileData.Replace("[End]", "")
                            strFileData = strFileData.Replace("[BillNo]", "")
                            strFileData = strFileData.Replace("[Details]", "")
                            strFileData = strFileData.Replace("[Total]", "")
                        End If
                    Else
                        ' Same block removal, used when the receipt lookup returns Nothing.
                        Dim start As String = "[Start]"
                        Dim [End] As String = "[End]"
                        Dim int_index1 As Integer = strFileData.IndexOf(start)
                        Dim int_index2 As Integer = strFileData.IndexOf([End])
                        If int_index1 > -1 Then
                            If int_index2 > -1 Then
                                Dim midText As String = Mid(strFileData, int_index1 + start.Length + 1, int_index2 - int_index1 - start.Length)
                                strFileData = strFileData.Replace(midText, "")
                            End If
                        End If
                        strFileData = strFileData.Replace("[Start]", "")
                        strFileData = strFileData.Replace("[End]", "")
                        strFileData = strFileData.Replace("[BillNo]", "")
                        strFileData = strFileData.Replace("[Details]", "")
                        strFileData = strFileData.Replace("[Total]", "")
                    End If
                Else
                    ' Same block removal, used when the consult-fee flag is not "Y".
                    Dim start As String = "[Start]"
                    Dim [End] As String = "[End]"
                    Dim int_index1 As Integer = strFileData.IndexOf(start)
                    Dim int_index2 As Integer = strFileData.IndexOf([End])
                    If int_index1 > -1 Then
                        If int_index2 > -1 Then
                            Dim midText As String = Mid(strFileData, int_index1 + start.Length + 1, int_index2 - int_index1 - start.Length)
                            strFileData = strFileData.Replace(midText, "")
                        End If
                    End If
                    strFileData = strFileData.Replace("[Start]", "")
                    strFileData = strFileData.Replace("[End]", "")
                    strFileData = strFileData.Replace("[BillNo]", "")
                    strFileData = strFileData.Replace("[Details]", "")
                    strFileData = strFileData.Replace("[Total]", "")
                End If
                ' The template is rendered as HTML, so its own markup and the receipt rows take
                ' effect, while the inserted data values were encoded earlier.
                PrintAreaDiv.InnerHtml = strFileData
            Catch ex As Exception
                ' The log line records the method name, the exception message and the raw request
                ' URL, together with the exception itself.
                _genFun.AddToLogFile("Method : " & Reflection.MethodInfo.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
                ' InnerText encodes the fallback message and replaces any partly built slip.
                PrintAreaDiv.InnerText = "The appointment slip could not be shown."
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills [HosptialName] and [Address] in the caller's string, which is passed ByRef, using the
    ''' first row of the hospital table; it always returns True. Address parts that are not DBNull
    ''' are encoded and joined with ", ". The phone follows a "&lt;br/&gt;", and the email follows
    ''' ", ". For example, Address1 "1 Main St", a DBNull Address2 to Address4, phone "123" and no
    ''' email give "1 Main St&lt;br/&gt;Phone : 123". An empty hospital table makes Rows(0) throw.
    ''' </summary>
    Private Function HospitalInformationIncReport(ByRef _FileData As String) As Boolean
        Dim _OpConsultDto As New Cylaza.Mediware.CAS.Core.OpConsultDto
        Dim _OpConsultBLL As New Cylaza.Mediware.CAS.Domain.OpConsultBLL
        Dim dtHos As New DataTable
        Dim _HospitalBLL As New Cylaza.Mediware.CAS.Domain.HospitalBLL
        dtHos = _HospitalBLL.RetrieveAsDt

        Dim apptBL As New Cylaza.Mediware.CAS.Domain.PatientBLL
        Dim dtAppt As New DataTable
        Dim _Address As String = ""
        Dim _Speciality As String = ""

        ' The name is converted with CStr and no DBNull check, unlike the address columns below.
        _FileData = _FileData.Replace("[HosptialName]", Server.HtmlEncode(CStr(dtHos.Rows(0).Item("HospitalName"))))
        If Not IsDBNull(dtHos.Rows(0).Item("HospitalAddress1")) Then
            _Address = Server.HtmlEncode(CStr(dtHos.Rows(0).Item("HospitalAddress1")))
        End If
        If Not IsDBNull(dtHos.Rows(0).Item("HospitalAddress2")) Then
            If _Address.Trim.Length > 0 Then
                _Address = _Address & ", " & Server.HtmlEncode(CStr(dtHos.Rows(0).Item("HospitalAddress2")))
            Else
                _Address = Server.HtmlEncode(CStr(dtHos.Rows(0).Item("HospitalAddress2")))
            End If

        End If
        If Not IsDBNull(dtHos.Rows(0).Item("HospitalAddress3")) Then
            If _Address.Trim.Length > 0 Then
                _Address = _Address & ", " & Server.HtmlEncode(CStr(dtHos.Rows(0).Item("HospitalAddress3")))
            Else
                _Address = Server.HtmlEncode(CStr(dtHos.Rows(0).Item("HospitalAddress3")))
            End If
        End If
        If Not IsDBNull(dtHos.Rows(0).Item("HospitalAddress4")) Then
            If _Address.Trim.Length > 0 Then
                _Address = _Address & ", " & Server.HtmlEncode(CStr(dtHos.Rows(0).Item("HospitalAddress4")))
            Else
                _Address = Server.HtmlEncode(CStr(dtHos.Rows(0).Item("HospitalAddress4")))
            End If
        End If
        If Not IsDBNull(dtHos.Rows(0).Item("HospitalPhone")) Then
            If _Address.Trim.Length > 0 Then
                _Address = _Address & "<br/>Phone : " & Server.HtmlEncode(CStr(dtHos.Rows(0).Item("HospitalPhone")))
            Else
                ' With no address before it, the phone text still starts with a line break, and
                ' its label has no space before the colon.
                _Address = "<br/>Phone: " & Server.HtmlEncode(CStr(dtHos.Rows(0).Item("HospitalPhone")))
            End If
        End If
        If Not IsDBNull(dtHos.Rows(0).Item("HospitalEmail")) Then
            If _Address.Trim.Length > 0 Then
                _Address = _Address & ", Email : " & Server.HtmlEncode(CStr(dtHos.Rows(0).Item("HospitalEmail")))
            Else
                ' With neither address nor phone, the email text starts without a separator.
                _Address = "Email : " & Server.HtmlEncode(CStr(dtHos.Rows(0).Item("HospitalEmail")))
            End If
        End If
        _FileData = _FileData.Replace("[Address]", _Address)
        Return True
    End Function

    ''' <summary>
    ''' The base method throws when a server control renders outside a form with runat=server; the
    ''' empty override removes that check for this page.
    ''' </summary>
    Public Overrides Sub VerifyRenderingInServerForm(ByVal control As Control)
    End Sub

    ''' <summary>
    ''' Returns a new BoundField bound to the given column, with header text, format string and
    ''' visibility set, and with the same horizontal alignment for items and header.
    ''' </summary>
    Private Function CreateBoundField(ByVal strData As String, ByVal strHeader As String, ByVal strFormat As String, _
                                      ByVal Align As HorizontalAlign, ByVal boolVisible As Boolean) As BoundField
        Dim bntFld As New BoundField
        bntFld.DataField = strData
        bntFld.HeaderText = strHeader
        bntFld.DataFormatString = strFormat
        bntFld.ItemStyle.HorizontalAlign = Align
        bntFld.HeaderStyle.HorizontalAlign = Align
        bntFld.Visible = boolVisible
        Return bntFld
    End Function
End Class
