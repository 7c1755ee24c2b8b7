''' <summary>
''' Covers licensing and registration. An invalid or empty code leaves the program unauthorized.
''' Submitting registration, purchasing and help each open an address, and the first two build
''' theirs from the URL-encoded name, organization, machine ID and environment data. The machine ID
''' keeps a fixed shape, and URL encoding escapes every reserved character. The opened helper
''' captures whatever address an action opens by reading it back from a temporary log file.
''' </summary>
Public Class AuthorizationTests
    ''' <summary>
    ''' Runs action and returns the text that lands in a new temp file named by XDG_OPEN_LOG.
    ''' Beforehand it puts the stubs folder four levels above the test binaries at the front of
    ''' PATH, so programs there are found first. Both variables stay set for the rest of the
    ''' process.
    ''' </summary>
    Private Shared Function opened(ByVal action As Action) As String
        Dim log As String = IO.Path.GetTempFileName()
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", log)
        Environment.SetEnvironmentVariable("PATH", IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs")) & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        action()
        ' The log may be written after action returns, so this polls up to 50 times at 100 ms,
        ' about five seconds, and stops as soon as the file has any bytes. If nothing arrives, the
        ' result is an empty string.
        For tries As Integer = 1 To 50
            If New IO.FileInfo(log).Length > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return IO.File.ReadAllText(log).Trim()
    End Function

    <Fact>
    Public Sub AWrongOrEmptyCodeIsRefused()
        Demo.start()
        Dim prefs As dsPreferences = dsPreferences.Prefs

        prefs.authCode = "SWP-123-ABCDEFGH-45"
        Assert.False(dsStopWatchApp.isAuthorized())
        prefs.authCode = ""
        Assert.False(dsStopWatchApp.isAuthorized())
    End Sub

    <Fact>
    Public Sub SubmitRegistrationMailsNameOrganizationMachineAndEnvironment()
        Demo.start()
        Dim form As New AuthorizationForm
        form.Show()
        form.NameTextBox.Text = "Jane Tester"
        ' The organization holds a space and an ampersand, so the asserts below expect %20 and %26
        ' inside the percent-encoded XML body.
        form.OrganizationTextBox.Text = "Acme & Co"

        Dim url As String = opened(Sub() form.SubmitRegistrationButton.PerformClick())
        form.Hide()

        Assert.StartsWith("mailto:unlock@vendor.example?subject=StopWatch%20Plus%20registration%20info&body=", url)
        Assert.Contains("%3Cusername%3EJane%20Tester%3C%2Fusername%3E", url)
        Assert.Contains("%3Corganization%3EAcme%20%26%20Co%3C%2Forganization%3E", url)
        Assert.Contains("%3CmachineID%3E" & dsMachineID.machineID() & "%3C%2FmachineID%3E", url)
        Assert.Contains("%3CenvData%3E" & dsMachineID.envData() & "%3C%2FenvData%3E", url)
        ' Submitting also stores the entered name as the registered user name.
        Assert.Equal("Jane Tester", dsPreferences.Prefs.registeredUserName)
    End Sub

    <Fact>
    Public Sub PurchaseAndHelpOpenTheirPages()
        Dim window As Timesheet = Demo.start()
        dsPreferences.Prefs.registeredUserName = "Jane Tester"

        ' purchase is a non-public instance method with two parameters, so it is reached by
        ' reflection and given Nothing for both.
        Dim purchase As String = opened(Sub() GetType(Timesheet).GetMethod("purchase", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(window, New Object() {Nothing, Nothing}))
        Dim help As String = opened(Sub() window.MenuItem47.PerformClick())

        Assert.Equal("http://www.vendor.example/cgi/stopwatch_xp_purchase.cgi?name=Jane%20Tester&machineID=" & dsMachineID.machineID() & "&organization=" & dsFileUtil.urlEncode(dsPreferences.Prefs.organization) & "&envData=" & dsMachineID.envData(), purchase)
        Assert.Equal("http://www.vendor.example/support/sp_questions.html", help)
    End Sub

    <Fact>
    Public Sub TheMachineIDHasItsFixedForm()
        ' For a given input the result has the same MA, four digits, six capitals, two digits form
        ' on every call, and the empty input has a pinned result.
        Assert.Matches("^MA-[0-9]{4}-[A-Z]{6}-[0-9]{2}$", dsRegistration.obfuscateMACAddress("X7Q2"))
        Assert.Equal(dsRegistration.obfuscateMACAddress("X7Q2"), dsRegistration.obfuscateMACAddress("X7Q2"))
        Assert.Equal("MA-6018-OTAEHW-77", dsRegistration.obfuscateMACAddress(""))
    End Sub

    <Fact>
    Public Sub URLEncodingReplacesEveryReservedCharacter()
        ' The percent sign and plus are escaped as well, so a literal % or + cannot be misread
        ' later. findAndReplace replaces every occurrence and returns text without the search
        ' string unchanged.
        Assert.Equal("a%20b%26c%2Fd%3F%3D%0D%0Ae", dsFileUtil.urlEncode("a b&c/d?=" & vbCrLf & "e"))
        Assert.Equal("100%25%20Verde%2BKim", dsFileUtil.urlEncode("100% Verde+Kim"))
        Assert.Equal("a%3Bb%3Bc", dsFileUtil.findAndReplace("a;b;c", ";", "%3B"))
        Assert.Equal("abc", dsFileUtil.findAndReplace("abc", ";", "%3B"))
    End Sub
End Class
