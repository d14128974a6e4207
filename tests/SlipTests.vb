''' <summary>The rules of the slip; a case that needs other hospital settings sets them and puts the sample's back.</summary>
Public Class SlipTests

    ''' <summary>
    ''' The first UPDATE has no WHERE, so every Hospital row gets the same CentralHospital value;
    ''' these shared writes rely on the assembly disabling parallel tests.
    ''' </summary>
    Private Shared Sub SetSettings(ByVal central As Boolean, ByVal timeFormat As String, ByVal mode As Integer)
        Using con As New NpgsqlConnection("Host=127.0.0.1;Database=cas;Username=cas;Password=cas"),
              cmd As New NpgsqlCommand("UPDATE Hospital SET CentralHospital = @central;" &
                                       " UPDATE HospitalSettings SET TimeformatCAS = @format, AppointmentMode = @mode", con)
            cmd.Parameters.AddWithValue("central", central)
            cmd.Parameters.AddWithValue("format", timeFormat)
            cmd.Parameters.AddWithValue("mode", mode)
            con.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The booking's slip under these settings; no slip may keep a placeholder.</summary>
    Private Shared Function Slip(ByVal serial As Integer, ByVal hospital As String, Optional ByVal central As Boolean = False,
                                 Optional ByVal timeFormat As String = "12", Optional ByVal mode As Integer = 0) As String
        SetSettings(central, timeFormat, mode)
        Try
            Dim page As String = Portal.Slip(serial, hospital)
            ' A "[" left in the page counts as an unfilled placeholder, so every case also checks
            ' for it.
            Assert.DoesNotContain("[", page)
            Return page
        Finally
            ' Puts the sample settings back even when the page or an assertion throws; they equal
            ' the parameter defaults, so a case that passes no settings sees the same data as the
            ' other tests.
            SetSettings(False, "12", 0)
        End Try
    End Function

    <Fact>
    Public Sub HeaderShowsTheHospitalOrTheBookingsLocalHospital()
        Dim page As String = Slip(1001, "MH1")
        Assert.Contains("<h2>City General Hospital</h2>", page)
        Assert.Contains("<p>Main Road<br />North Block<br /><br />Springfield<br /></p>", page)
        ' With central set, the header for the same booking changes from City General Hospital to
        ' Riverside Clinic, and the address block then ends with MH1.
        page = Slip(1001, "MH1", central:=True)
        Assert.Contains("<h2>Riverside Clinic</h2>", page)
        Assert.Contains("<p>River Lane<br /><br />Eastside<br /><br />MH1</p>", page)
        Assert.Contains("<h2>Hilltop Clinic</h2>", Slip(1003, "MH2", central:=True))
    End Sub

    <Fact>
    Public Sub TimeFollowsTheTimeFormatAndTheAppointmentMode()
        Assert.Contains("<td>14:30 - Token T05</td>", Slip(1001, "MH1", timeFormat:="24"))
        ' The same booking shows 14:30 under format "24" and 02:30 PM under the default "12".
        Assert.Contains("<td>02:30 PM - Token T05</td>", Slip(1001, "MH1"))
        Assert.Contains("<td> Token T06</td>", Slip(1002, "MH1"))
        ' Booking 1002 shows only its token in mode 0 and gains the approximate time in mode 1,
        ' while 1003 at MH2 in mode 1 shows none.
        Assert.Contains("<td> Token T06 ,Approximate Time - 10:15 AM</td>", Slip(1002, "MH1", mode:=1))
        Assert.Contains("<td> Token T07</td>", Slip(1003, "MH2", mode:=1))
    End Sub

    <Fact>
    Public Sub SerialNumberIsShownInSerialModeOnly()
        Assert.Contains("Serial No</td><td>5</td>", Slip(1001, "MH1"))
        Assert.Contains("Serial No</td><td>6/2</td>", Slip(1002, "MH1"))
        Assert.Contains("Serial No</td><td></td>", Slip(1001, "MH1", mode:=1))
    End Sub

    <Fact>
    Public Sub OpdTypeIsShownWhenTheBookingHasOne()
        Assert.Contains("OPD Type</td><td>New Visit</td>", Slip(1001, "MH1"))
        Assert.Contains("OPD Type</td><td></td>", Slip(1002, "MH1"))
    End Sub

    <Fact>
    Public Sub BillIsShownOnlyForAPaidFeeWithReceiptRows()
        Dim page As String = Slip(1001, "MH1")
        Assert.Contains("Bill No: RC-77", page)
        ' Assert.Matches takes a regex, so \s* allows any whitespace between the cells.
        Assert.Matches("<td style='width:5px;'>1</td>\s*<td>Consultation Fee</td>\s*<td style='text-align:right;'>300.00</td>", page)
        Assert.Matches("<td style='width:5px;'>2</td>\s*<td>Registration Fee</td>\s*<td style='text-align:right;'>50.50</td>", page)
        ' 300.00 + 50.50 = 350.50, the sum of the two receipt rows above.
        Assert.Contains("<td>Total</td><td style='text-align:right;'>350.50</td>", page)
        For Each other As String In {Slip(1002, "MH1"), Slip(1003, "MH2")}
            Assert.DoesNotContain("Bill No", other)
            Assert.DoesNotContain("Total", other)
        Next
    End Sub
End Class
