Imports System.IO

Public Class DisplayLicenseInfoTests
    Private Const TwoContacts As String = "[{""firstname"":""Ann"",""lastname"":""Lee"",""email"":""ann@clinic.example"",""phone"":""417-555-0100"",""phone_extra"":""12""}," &
        "{""firstname"":""Bo"",""lastname"":""Park"",""email"":""bo@clinic.example"",""phone"":""417-555-0200"",""phone_extra"":null}]"

    ''' <summary>
    ''' Opens the dialog as Logger does and hands it to answer, which must close it.
    ''' </summary>
    Private Shared Sub Open(ByVal code As Logger.ResponseCodes, ByVal contactsJSON As String, ByVal answer As Action(Of Form))
        ' These values are the source for the dialog's labels and message. The first test reads
        ' each of them back from the controls.
        Dim resp As New Logger.SendLogDataResponseClass With {.ResponseCode = code, .ExpirationDt = New Date(2026, 3, 31), .ContactsJSON = contactsJSON}
        Dim logData As New Logger.LogData With {.DatagroupID = "DG-7", .AuthorizedComponents = "Communications,Asform"}
        ' Building the dialog inside act is enough to open it. Application.Idle only fires while a
        ' message loop runs, so the constructor is expected to show the form modally.
        ' Assert.Single then fails if a second form, such as an error box, also opens.
        Dim opened = Answering(Sub()
                                   Dim dialog As New DisplayLicenseInfo(resp, logData)
                               End Sub, answer)
        Assert.Single(opened)
    End Sub

    <Fact>
    Public Sub ShowsTheExpiryDetailsAndContacts()
        Open(Logger.ResponseCodes.Expired, TwoContacts,
             Sub(f)
                 Assert.StartsWith("Your Support Agreement Has Expired.", Find(Of RichTextBox)(f, "rtbMessage").Text)
                 ' ToShortDateString follows the current culture. Formatting the expected date the
                 ' same way keeps the check valid on any machine.
                 Assert.Equal(New Date(2026, 3, 31).ToShortDateString(), Find(Of Label)(f, "lblSupportExpirationDt").Text)
                 Assert.Equal("DG-7", Find(Of Label)(f, "lblDatagroupId").Text)
                 Assert.Equal("Communications,Asform", Find(Of Label)(f, "lblAuthorizedComponents").Text)
                 Dim contacts As String = Find(Of RichTextBox)(f, "rtbContactInfo").Text
                 ' The first contact's phone and extension must appear joined by one space. The
                 ' second contact has a null extension, so only its bare phone is looked for.
                 For Each shown In {"Ann Lee", "ann@clinic.example", "417-555-0100 12", "Bo Park", "bo@clinic.example", "417-555-0200"}
                     Assert.Contains(shown, contacts)
                 Next
                 ' While contacts exist, the empty-list placeholder must not be shown alongside
                 ' them.
                 Assert.DoesNotContain("No Contact Information Available", contacts)
                 Click(f, "btnClose")
             End Sub)
        ' An empty JSON array still parses. The Unexpired code selects the about-to-expire
        ' wording, and the placeholder takes the place of the contact list.
        Open(Logger.ResponseCodes.Unexpired, "[]",
             Sub(f)
                 Assert.StartsWith("Your Support Agreement is About to Expire.", Find(Of RichTextBox)(f, "rtbMessage").Text)
                 Assert.Contains("No Contact Information Available", Find(Of RichTextBox)(f, "rtbContactInfo").Text)
                 Click(f, "btnClose")
             End Sub)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ContinueWritesTheDontRemindDateAndCloses(ByVal dontRemind As Boolean)
        UseInstallationCopy()
        ' The file is seeded with text that is not a date. Passing then proves that closing
        ' overwrote it in both cases.
        File.WriteAllText(Logger.supportAgreementFileLocation, "stale")
        Open(Logger.ResponseCodes.Expired, "[]",
             Sub(f)
                 Find(Of CheckBox)(f, "cbDontRemind").Checked = dontRemind
                 Click(f, "btnClose")
                 Assert.False(f.Visible)
             End Sub)
        Dim written As String = File.ReadAllText(Logger.supportAgreementFileLocation)
        If dontRemind Then
            ' The written text must parse back as a date taken at the click. The one-minute window
            ' absorbs any seconds lost in formatting.
            Assert.InRange(Date.Parse(written), Date.Now.AddMinutes(-1), Date.Now)
        Else
            ' An unchecked box leaves an empty file rather than deleting it, since ReadAllText
            ' would throw on a missing file.
            Assert.Equal("", written)
        End If
    End Sub

    <Fact>
    Public Sub ContactUsHandsTheContactPageToTheSystem()
        ' Mono cannot open a URL here and says so with Win32Exception, from Process.Start.
        Dim thrown As ComponentModel.Win32Exception = Nothing
        Open(Logger.ResponseCodes.Expired, "[]",
             Sub(f)
                 ' Assert.Throws catches the exception, so the click does not escape the answer
                 ' callback, and the dialog can still be closed on the next line as Answering
                 ' requires.
                 thrown = Assert.Throws(Of ComponentModel.Win32Exception)(Sub() Click(f, "btnOpenWebsite"))
                 Click(f, "btnClose")
             End Sub)
        ' The stack trace ties the failure to Process.Start called from the button's handler. An
        ' exception raised anywhere else during the click fails the test.
        Assert.Contains("Process.Start", thrown.StackTrace)
        Assert.Contains("btnOpenWebsite_Click", thrown.StackTrace)
    End Sub
End Class
