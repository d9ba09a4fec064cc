Imports System.IO
Imports System.Net
Imports SOPLogData.Logger
Imports Newtonsoft.Json

''' <summary>
''' Modal form for editing the contacts held by a log-data response. When the contacts change, it
''' posts them as JSON, together with the datagroup and sites from the log data.
''' </summary>
Public Class EditContactInfo

    ''' <summary>
    ''' New replaces this with the response's own Contacts list when that is not Nothing, so grid
    ''' edits then change that same list object.
    ''' </summary>
    Public tempContactsList As New List(Of ContactInformation)
    Public ldResponse As SendLogDataResponseClass
    Public ld As LogData

    ''' <summary>
    ''' Fills the instruction pane from a literal RTF string: a red, bold, centred heading followed
    ''' by a bulleted guide to editing, deleting, adding and submitting.
    ''' </summary>
    Private Sub DisplayInstruction()
        rtbInstructions.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Calibri;}{\f1\fnil\fcharset2 Symbol;}}" &
                    "{\colortbl ;\red255\green0\blue0;}" &
                    "{\*\generator Msftedit 5.41.21.2510;}\viewkind4\uc1\pard\qc\cf1\b\f0\fs20 Update Your Contact Information\cf0\b0  \par\par\pard " &
                    "Use the table below to manage your contact information. You can edit, delete, or add details as needed.\par\par\pard{\pntext\f1\'B7\tab}{\*\pn\pnlvlblt\pnf1\pnindent0{\pntxtb\'B7}}" &
                    "\fi-360\b Edit:\b0  Double-click on a cell to modify its content.\lang9\par\lang1033\b{\pntext\f1\'B7\tab}Delete:\b0  Click the ""Delete"" button on a row to remove it.\lang9\par\lang1033\b{\pntext\f1\'B7\tab}Add:\b0  " &
                    "Enter new information in the last row to add a new contact.\lang9\par\lang1033\b{\pntext\f1\'B7\tab}Submit:\b0  Click ""SAVE AND CONTINUE"" to submit your updates, or click ""Cancel"" to discard changes.\lang9\fs22\par}"
    End Sub

    ''' <summary>
    ''' The fields must be set before ShowDialog, because ShowDialog raises Load, which builds the
    ''' grid from tempContactsList.
    ''' </summary>
    Public Sub New(ByRef logDataResponse As SendLogDataResponseClass, ByRef logData As LogData)
        InitializeComponent()
        DisplayInstruction()

        ldResponse = logDataResponse
        ld = logData
        ' A response without a contacts list starts an empty one.
        tempContactsList = If(ldResponse.Contacts, tempContactsList)
        ' The constructor blocks here until the form closes, so the caller gets control back only
        ' after Save or Cancel.
        ShowDialog()
    End Sub

    ''' <summary>
    ''' Rebuilds columns and rows from scratch after each delete. The column names must match the
    ''' Select Case labels in DataGridViewContacts_CellValueChanged, or edits to that column are
    ''' ignored.
    ''' </summary>
    Private Sub RefreshDataGridView()
        dataGridViewContacts.Rows.Clear()
        dataGridViewContacts.Columns.Clear()

        ' Set up column headers
        dataGridViewContacts.Columns.Add("Firstname", "Firstname")
        dataGridViewContacts.Columns.Add("Lastname", "Lastname")
        dataGridViewContacts.Columns.Add("Email", "Email Address")
        dataGridViewContacts.Columns.Add("Phone", "Phone number")
        dataGridViewContacts.Columns.Add("PhoneExtra", "Phone extension")

        ' Create a new button column
        Dim buttonColumn As New DataGridViewButtonColumn()
        buttonColumn.HeaderText = "Delete"
        buttonColumn.Text = "Delete"
        ' Every button shows the column's "Delete" text rather than a value from the cell.
        buttonColumn.UseColumnTextForButtonValue = True
        ' The click handler finds this column by this name.
        buttonColumn.Name = "DeleteButtonColumn"

        dataGridViewContacts.Columns.Add(buttonColumn)

        ' Populate DataGridView with contact information
        For Each contact In tempContactsList
            ' The row keeps its contact, so a sorted grid still edits and deletes the right one.
            Dim row As New DataGridViewRow With {.Tag = contact}
            row.CreateCells(dataGridViewContacts, {contact.Firstname, contact.Lastname, contact.Email, contact.Phone, contact.PhoneExtra})
            dataGridViewContacts.Rows.Add(row)
        Next
    End Sub

    ''' <summary>
    ''' Runs once on Load. The handlers are attached here rather than in RefreshDataGridView, which
    ''' runs many times and would otherwise add a duplicate subscription on each run.
    ''' </summary>
    Private Sub SetupDataGridView()
        dataGridViewContacts.Columns.Clear()
        dataGridViewContacts.Rows.Clear()

        ' Populate the DataGridView with contact information
        RefreshDataGridView()

        ' Optional: Customize DataGridView appearance
        dataGridViewContacts.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        ' Handle button click to delete rows
        AddHandler dataGridViewContacts.CellContentClick, AddressOf DataGridViewContacts_CellContentClick

        ' Handle row edit to update the contacts list
        AddHandler dataGridViewContacts.CellValueChanged, AddressOf DataGridViewContacts_CellValueChanged
    End Sub

    ''' <summary>
    ''' The contact is found through the row's Tag rather than by its index. On the empty add row
    ''' the Tag is Nothing, so List.Remove finds nothing and returns False before the grid is
    ''' rebuilt.
    ''' </summary>
    Private Sub DataGridViewContacts_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Check if the clicked cell is in the DeleteButtonColumn and not in the header
        If e.ColumnIndex = dataGridViewContacts.Columns("DeleteButtonColumn").Index AndAlso e.RowIndex >= 0 Then
            ' Get the selected contact to delete
            Dim contactToDelete As ContactInformation
            Try
                contactToDelete = dataGridViewContacts.Rows(e.RowIndex).Tag
                tempContactsList.Remove(contactToDelete)
            Catch ex As Exception

            End Try


            ' Update the DataGridView
            RefreshDataGridView()
        End If
    End Sub

    ''' <summary>
    ''' Copies one edited cell into the contact tied to that row. A row without a Tag, typed into
    ''' the add row, gets a new ContactInformation that is appended to the list and stored as the
    ''' Tag. Later edits in the same row then update that object instead of adding another.
    ''' </summary>
    Private Sub DataGridViewContacts_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)

        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Dim columnName As String = dataGridViewContacts.Columns(e.ColumnIndex).Name
            ' A Nothing value is stored as an empty string in every branch below.
            Dim newValue = dataGridViewContacts.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue

            ' Get or create the contact object associated with the row
            Dim tempContact As New ContactInformation()

            ' Example: typing "Ann" in Firstname on the add row finds no Tag, so a contact with
            ' Firstname "Ann" is added. Typing "Lee" in Lastname on that row afterwards finds the
            ' Tag and only sets Lastname.
            Dim newContact As Boolean = True

            If dataGridViewContacts.Rows(e.RowIndex).Tag IsNot Nothing Then
                tempContact = dataGridViewContacts.Rows(e.RowIndex).Tag
                newContact = False
            End If

            ' Update the contact based on the edited column
            Select Case columnName
                Case "Firstname"
                    tempContact.Firstname = If(newValue IsNot Nothing, newValue.ToString(), "")
                Case "Lastname"
                    tempContact.Lastname = If(newValue IsNot Nothing, newValue.ToString(), "")
                Case "Email"
                    tempContact.Email = If(newValue IsNot Nothing, newValue.ToString(), "")
                Case "Phone"
                    tempContact.Phone = If(newValue IsNot Nothing, newValue.ToString(), "")
                Case "PhoneExtra"
                    tempContact.PhoneExtra = If(newValue IsNot Nothing, newValue.ToString(), "")
            End Select

            If newContact Then
                tempContactsList.Add(tempContact)
                dataGridViewContacts.Rows(e.RowIndex).Tag = tempContact
            End If
        End If

    End Sub

    Private Sub EditContactInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupDataGridView()
    End Sub

    ''' <summary>
    ''' Save compares the JSON of the current list with the response's stored ContactsJSON.
    ''' Identical text counts as no edit, so the form closes without any request.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        ' Update contact info
        Dim updatedContactsJSON As String = JsonConvert.SerializeObject(tempContactsList)

        ' Check if contact info was edited
        If updatedContactsJSON <> ldResponse.ContactsJSON Then

            ' The old text is kept so that a failed send leaves ldResponse as it was. The new JSON
            ' has to be assigned first, because SendUpdatedContactInfo reads it from ldResponse.
            Dim savedContactsJSON As String = ldResponse.ContactsJSON
            ldResponse.ContactsJSON = updatedContactsJSON
            ' Contact info is edited so send to log site. If it is not saved, the edits stay open.
            If Not SendUpdatedContactInfo() Then
                ldResponse.ContactsJSON = savedContactsJSON
                MessageBox.Show("Your contact information could not be saved. Please try again, or click ""Cancel"" to discard your changes.", Text)
                Return
            End If

        End If

        ' Reached when nothing changed or when the server replied true.
        Close()
    End Sub
    ''' <summary>
    ''' Closes without sending and without touching ContactsJSON.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Shape of the request body; each property name becomes a JSON key.
    ''' </summary>
    Public Class SOPLogContactInfoUpdate
        Public Property ContactsJSON As String
        Public Property DatagroupID As String
        Public Property Sites As String
    End Class

    ''' <summary>
    ''' Posts the update and returns the server's reply parsed as a Boolean. Any exception, whether
    ''' a network failure, an error status thrown by GetResponse, or reply text CBool cannot
    ''' convert, yields False. btnClose_Click treats False as not saved.
    ''' </summary>
    Private Function SendUpdatedContactInfo() As Boolean

        Dim contactInfoUpdate As New SOPLogContactInfoUpdate()

        ' Populate with new Information
        contactInfoUpdate.ContactsJSON = ldResponse.ContactsJSON
        ' The datagroup and sites come from the log data, not the response, so both objects from
        ' New are needed here.
        contactInfoUpdate.DatagroupID = ld.DatagroupID
        contactInfoUpdate.Sites = ld.Sites

        Try

            Dim Url As String = My.Settings.ContactInfoUpdatedURL

            Dim dataToSend As String = JsonConvert.SerializeObject(contactInfoUpdate)
            Dim content As Byte() = System.Text.Encoding.UTF8.GetBytes(dataToSend)

            Dim request As WebRequest = HttpWebRequest.Create(Url)

            ' Define request parameters
            request.Method = "POST"
            request.ContentType = "application/json"
            ' This is the byte count after UTF-8 encoding, not the string length; for example "é"
            ' is one character but two bytes.
            request.ContentLength = content.Length

            ' Write the request content
            Dim newStream As Stream = request.GetRequestStream()
            newStream.Write(content, 0, content.Length)
            newStream.Close()

            Using dataResponse As WebResponse = request.GetResponse()
                newStream = dataResponse.GetResponseStream()

                ' Get the response content
                Dim reader As New StreamReader(newStream)
                Dim responseFromServer As String = reader.ReadToEnd()

                ' The body must be text CBool accepts, such as "True" or "false". Anything else
                ' throws, and the Catch turns that into False.
                Dim resFromServer As Boolean = CBool(responseFromServer)

                ' Process the response content
                reader.Close()
                newStream.Close()
                dataResponse.Close()

                Return resFromServer
            End Using
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
