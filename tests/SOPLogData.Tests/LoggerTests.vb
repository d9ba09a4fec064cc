Imports System.IO
Imports Newtonsoft.Json.Linq

Public Class LoggerTests
    ''' <summary>
    ''' The server's reply carries the code as an integer, an expiry relative to now, and no
    ''' contacts.
    ''' </summary>
    Private Shared Function Reply(ByVal code As Logger.ResponseCodes, ByVal expiresInDays As Integer) As String
        Return New JObject From {{"ResponseCode", CInt(code)}, {"ExpirationDt", Date.Now.AddDays(expiresInDays)}, {"ContactsJSON", "[]"}}.ToString()
    End Function

    ''' <summary>
    ''' Every form that opens is closed by its Close button, so a shown dialog cannot block DoWork.
    ''' </summary>
    Private Shared Sub CloseEach(ByVal f As Form)
        Click(f, "btnClose")
    End Sub

    <Fact>
    Public Sub DoWorkPostsTheSiteDataAndReturnsTheServersCode()
        UseInstallationCopy()
        Using server As New TestServer(Reply(Logger.ResponseCodes.Unexpired, 90))
            Dim code As Logger.ResponseCodes
            ' The code returned must be the server's own. With expiry 90 days away, no dialog
            ' appears, whereas the theory below shows one at 45 days.
            Dim opened = Answering(Sub() code = New Logger.instance().DoWork(), AddressOf CloseEach)

            Assert.Equal(Logger.ResponseCodes.Unexpired, code)
            Assert.Empty(opened)
            Assert.Equal("/api/SOPLog", server.Requests.Single().Key)
            Dim posted As JObject = JObject.Parse(server.Requests.Single().Value)
            Assert.Equal("DG-EXAMPLE-0042", CStr(posted("DatagroupID")))
            Assert.Equal("1:Main Clinic,2:East Clinic", CStr(posted("Sites")))
            Assert.Equal({5, 2, 3, 1}, {CInt(posted("ActiveDocCount")), CInt(posted("DeletedDocCount")), CInt(posted("ActiveFolCount")), CInt(posted("DeletedFolCount"))})
            Assert.Equal(1205, CInt(posted("Version")))
            Assert.Equal("database", CStr(posted("DBPath")))
            Assert.Equal("documents", CStr(posted("DOCPath")))
            ' The expected OS version comes from the running machine, so this check holds on any
            ' host.
            Assert.Equal(Environment.OSVersion.Version.ToString(), CStr(posted("OSVersion")))
        End Using
    End Sub

    <Theory>
    <InlineData(Nothing)>
    <InlineData("12.0.5")>
    Public Sub AVersionThatIsNoWholeNumberIsSentAsZero(ByVal version As String)
        UseInstallationCopy()
        Dim versionINI As String = Path.Combine("c:\users\public\second opinion\", "version.ini")
        ' A missing version.ini and a dotted version both have to be sent as 0, and DoWork must
        ' still return the server's code.
        If version Is Nothing Then File.Delete(versionINI) Else File.WriteAllText(versionINI, "[VersionInfo]" & vbCrLf & "CurrentVersion=" & version)
        Using server As New TestServer(Reply(Logger.ResponseCodes.Unexpired, 90))
            Assert.Equal(Logger.ResponseCodes.Unexpired, New Logger.instance().DoWork())
            Assert.Equal(0, CInt(JObject.Parse(server.Requests.Single().Value)("Version")))
        End Using
    End Sub

    ''' <summary>
    ''' Unexpired shows the dialog at 45 days left but not at 90. An expired agreement shows it when
    ''' the last reminder was 40 days ago but not 10. The cut-offs lie somewhere between those
    ''' values.
    ''' </summary>
    <Theory>
    <InlineData(Logger.ResponseCodes.Unexpired, 90, Nothing, False)>
    <InlineData(Logger.ResponseCodes.Unexpired, 45, Nothing, True)>
    <InlineData(Logger.ResponseCodes.Expired, -5, 10, False)>
    <InlineData(Logger.ResponseCodes.Expired, -5, 40, True)>
    Public Sub ShowsTheAgreementByExpiryAndReminderDate(ByVal code As Logger.ResponseCodes, ByVal expiresInDays As Integer, ByVal remindedDaysAgo As Object, ByVal shown As Boolean)
        UseInstallationCopy()
        ' CStr writes the reminder date in the current culture's format, which the code under test
        ' has to parse back. Without a value, no reminder file is written.
        If remindedDaysAgo IsNot Nothing Then File.WriteAllText(Logger.supportAgreementFileLocation, CStr(Date.Now.AddDays(-remindedDaysAgo)))
        Using server As New TestServer(Reply(code, expiresInDays))
            Dim result As Logger.ResponseCodes
            Dim opened = Answering(Sub() result = New Logger.instance().DoWork(), AddressOf CloseEach)

            Assert.Equal(code, result)
            ' Only the agreement dialog counts toward the expected result, not any other form.
            Assert.Equal(shown, opened.OfType(Of DisplayLicenseInfo).Any())
        End Using
    End Sub

    <Fact>
    Public Sub FailuresGiveHasErrorAndNoDialog()
        UseInstallationCopy()
        Using server As New TestServer(Nothing)
            Dim code As Logger.ResponseCodes
            ' The shared entry point used by the example host must turn a 500 from the server into
            ' HasError, with no dialog and exactly one request.
            Dim opened = Answering(Sub() code = Logger.SOPLogData(), AddressOf CloseEach)
            Assert.Equal(Logger.ResponseCodes.HasError, code)
            Assert.Empty(opened)
            Assert.Single(server.Requests)

            server.Requests.Clear()
            ' With the installation folder gone, DoWork fails before it contacts the server, so it
            ' returns HasError and no request reaches the server.
            Directory.Delete("c:\users\public\second opinion\", True)
            Assert.Equal(Logger.ResponseCodes.HasError, New Logger.instance().DoWork())
            Assert.Empty(server.Requests)
        End Using
    End Sub
End Class
