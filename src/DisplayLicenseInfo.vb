''' <summary>
''' Shows a modal support-agreement dialog built from a log-data response and its log data. The
''' constructor stores both objects and then opens the dialog, so the Load handler runs next and
''' fills the labels, a status message chosen by the response code, and an RTF contact list. Closing
''' saves a reminder-suppression value to a file before the form closes. The edit button hands the
''' same two objects to a contact editor and then rebuilds the contact text.
''' </summary>
Public Class DisplayLicenseInfo
    Public ldResponse As Logger.SendLogDataResponseClass
    Public ld As Logger.LogData

    Public Sub New(ByVal logDataResponse As Logger.SendLogDataResponseClass, ByVal logData As Logger.LogData)
        ' This call is required by the designer.
        InitializeComponent()

        ldResponse = logDataResponse
        ld = logData
        ' ShowDialog blocks here until the form closes, so both fields must be assigned first
        ' because the Load handler reads them.
        Me.ShowDialog()
    End Sub

    Private Sub DisplayMessage()
        ' Only Expired and Unexpired set any text; any other code leaves rtbMessage as it was
        ' designed.
        Select Case ldResponse.ResponseCode
            Case Logger.ResponseCodes.Expired
                rtbMessage.Text = "Your Support Agreement Has Expired." + Environment.NewLine + Environment.NewLine + "You will no longer receive updates or support services until the agreement is renewed." + Environment.NewLine + Environment.NewLine + "Click the ""Continue"" button below to exit this message and resume using the application." + Environment.NewLine + Environment.NewLine + "Please Contact Us if you think you have received this message in error or would like to renew your support agreement."

                'Add some formatting
                rtbMessage.Select(0, rtbMessage.Lines(0).Length)
                ' The preceding Select spans only the first line, which is the heading, so only
                ' the heading is centered, bold and red; Select(0, 0) afterwards clears the
                ' selection and moves the caret to the start.
                rtbMessage.SelectionAlignment = HorizontalAlignment.Center
                rtbMessage.SelectionFont = New Font(rtbMessage.Font, FontStyle.Bold)
                rtbMessage.SelectionColor = Color.Red
                rtbMessage.Select(0, 0)
            Case Logger.ResponseCodes.Unexpired
                rtbMessage.Text = "Your Support Agreement is About to Expire." + Environment.NewLine + Environment.NewLine + "Your support agreement will expire soon. To continue receiving updates and support services, please renew your agreement before it expires." + Environment.NewLine + Environment.NewLine + "Click the ""Continue"" button below to exit this message and resume using the application." + Environment.NewLine + Environment.NewLine + "Please Contact Us if you think you have received this message in error or would like to renew your support agreement."

                'Add some formatting
                rtbMessage.Select(0, rtbMessage.Lines(0).Length)
                rtbMessage.SelectionAlignment = HorizontalAlignment.Center
                rtbMessage.SelectionFont = New Font(rtbMessage.Font, FontStyle.Bold)
                rtbMessage.SelectionColor = Color.Red
                rtbMessage.Select(0, 0)
        End Select
    End Sub


    Private Sub DisplayContactInfo()
        'Update the contact info 
        Dim contactInfo As String = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Calibri;}}{\colortbl ;\red255\green0\blue0;\red0\green0\blue255;\red0\green128\blue0;}{\*\generator Msftedit 5.41.21.2510;}\viewkind4\uc1\pard\sa200\sl276\slmult1\qc\cf1\lang9\b\f0\fs24 Contact Information\cf0\b0\par\pard\sa200\sl276\slmult1\cf2\fs20 Please review your contact information for accuracy. If any details are incorrect or need updating, click the 'Update Contact Information' button below.\cf3\fs24\par\cf0\fs22"
        ' The header string leaves its outer RTF group open, so whatever is appended here lands
        ' inside it.
        If ldResponse.Contacts Is Nothing OrElse ldResponse.Contacts.Count = 0 Then
            contactInfo = contactInfo & "\b No Contact Information Available\par"
            contactInfo = contactInfo & "\cf1\fs20 It seems that we do not have any contact information on record for you. To ensure we can reach you effectively, please provide your contact details by clicking the 'Update Contact Information' button below.\cf0\fs24\par"
        Else
            For Each contact As Logger.ContactInformation In ldResponse.Contacts
                ' Each contact becomes one paragraph, with name, email and phone on separate lines
                ' through \line; a missing extension still leaves the space after the phone
                ' number.
                contactInfo += "\b Name:\b0  " & contact.Firstname & " " & contact.Lastname & "\line\b Email:\b0  " & contact.Email & "\line\b Phone:\b0  " & contact.Phone & " " & contact.PhoneExtra & "\par"
            Next
        End If

        ' This brace closes the outer group opened by {\rtf1 in the header, balancing the document
        ' before it is assigned to Rtf.
        contactInfo &= "}"
        rtbContactInfo.Rtf = contactInfo
    End Sub

    Private Sub DisplayLicenceInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ToShortDateString formats the date using the current culture.
        lblSupportExpirationDt.Text = ldResponse.ExpirationDt.ToShortDateString
        lblDatagroupId.Text = ld.DatagroupID
        lblAuthorizedComponents.Text = ld.AuthorizedComponents

        DisplayMessage()

        DisplayContactInfo()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The choice is saved before Close, while cbDontRemind can still be read.
        HandleDontRemindMeOption()
        Me.Close()
    End Sub

    Private Sub HandleDontRemindMeOption()
        'IF user does not want to be reminded.  write the date into the dat file
        Dim textToWrite As String = CStr(DateTime.Now)

        ' When the box is checked, the file receives the current time converted with CStr; when
        ' unchecked, it receives an empty string, which overwrites any earlier date.
        If cbDontRemind.Checked = False Then
            textToWrite = ""
        End If

        ' Any write failure, such as a missing folder or denied access, is swallowed, so closing
        ' the dialog never stops at this step.
        Try
            System.IO.File.WriteAllText("c:\users\public\second opinion\SAR.dat", textToWrite)
        Catch ex As Exception
            'Do Nothing. Cant Write the File
        End Try
    End Sub

    Private Sub btnOpenWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenWebsite.Click
        Dim destinationURL As String = "https://www.vendor.example/about/contact.html"

        ' Passing a URL to Process.Start relies on the shell to open it in the default browser.
        Process.Start(destinationURL)
    End Sub

    Private Sub btnEditContactInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditContactInfo.Click
        Dim ef As New EditContactInfo(ldResponse, ld)
        ' Rebuilds the contact text from ldResponse, the same object passed to the editor, so the
        ' display reflects whatever Contacts it now holds.
        DisplayContactInfo()
    End Sub
End Class
