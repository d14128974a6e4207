<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The portal's jobs, through the site as start.sh serves it.</summary>
Public Class PortalTests

    <Fact>
    Public Sub LoggedInUserSeesTheBookingsSlip()
        Dim slip As String = Portal.Slip(1001, "MH1")
        Assert.Contains("John Smith", slip)
        Assert.Contains("Dr. Anna Grey", slip)
        Assert.Contains("City General Hospital", slip)
        ' Booking 1004 at MH1 is checked the same way, and its slip must not carry that name.
        Assert.DoesNotContain("Anne Ward", Portal.Slip(1004, "MH1"))
    End Sub

    <Fact>
    Public Sub SlipWithoutSessionGoesThroughLoginToTheSlip()
        Dim portal As New Portal
        Dim page As String = portal.Open("portalprintpreview.aspx?AppSerial=1002&AppHospital=MH1")
        ' Without a session, the slip page lands on the login page, which keeps the slip's address
        ' in ReturnUrl for the form's action.
        Assert.Equal("/PortalLogin.aspx", portal.Url.AbsolutePath)
        page = portal.Login(page, "portal", "portal123")
        Assert.Equal("/portalprintpreview.aspx", portal.Url.AbsolutePath)
        Assert.Contains("Mary Jones", page)
    End Sub

    <Fact>
    Public Sub WrongOrMissingPasswordStaysOnLogin()
        Dim portal As New Portal
        Dim page As String = portal.Open("PortalLogin.aspx")
        Assert.Contains("Invalid login id or password.", portal.Login(page, "portal", "wrong"))
        ' An empty password is stopped by the page's own check before any lookup.
        Assert.Contains("Enter the login id and the password.", portal.Login(page, "portal", ""))
        ' Neither failed login stored a user code in the session, so the slip still redirects.
        portal.Open("portalprintpreview.aspx?AppSerial=1001&AppHospital=MH1")
        Assert.Equal("/PortalLogin.aspx", portal.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub UnknownSerialIsLoggedAndThePageAnswers()
        ' A random serial keeps this run's log entry apart from entries left by earlier runs.
        Dim serial As Integer = New Random().Next(900000, 999999)
        Assert.Equal("The appointment slip could not be shown.", Portal.Slip(serial, "MH1"))
        Dim log As String = IO.File.ReadAllText(IO.Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "src", "App_Data", "ErrorLog.txt"))
        Assert.Contains("AppSerial=" & serial & "&AppHospital=MH1", log)
    End Sub
End Class
