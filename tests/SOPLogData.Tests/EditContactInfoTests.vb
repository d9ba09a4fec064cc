Imports System.Reflection
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class EditContactInfoTests
    ''' <summary>
    ''' Every contact gets the same last name. A removed contact is therefore detected by its first
    ''' name plus that last name in the dialog text.
    ''' </summary>
    Private Shared Function Contact(ByVal first As String, ByVal email As String) As Logger.ContactInformation
        Return New Logger.ContactInformation With {.Firstname = first, .Lastname = "Lee", .Email = email, .Phone = "555", .PhoneExtra = ""}
    End Function

    ''' <summary>
    ''' The payload is serialized from ContactInformation, so it has the shape the code under test
    ''' reads. It is also compared verbatim with resp.ContactsJSON to prove that a failed or
    ''' cancelled edit left it untouched.
    ''' </summary>
    Private Shared ReadOnly TwoContacts As String = JsonConvert.SerializeObject({Contact("Ann", "ann@a.example"), Contact("Bo", "bo@a.example")})

    ''' <summary>
    ''' Types a value into a cell as a user does: select it, edit it, leave it.
    ''' </summary>
    Private Shared Sub Type(ByVal grid As DataGridView, ByVal row As Integer, ByVal column As String, ByVal value As String)
        grid.CurrentCell = grid.Rows(row).Cells(column)
        grid.BeginEdit(True)
        ' Setting the editing control's text stands in for keystrokes. EndEdit then commits it to
        ' the cell, as leaving the cell would.
        grid.EditingControl.Text = value
        grid.EndEdit()
    End Sub

    Private Shared Sub ClickDelete(ByVal grid As DataGridView, ByVal row As Integer)
        ' OnCellContentClick is protected, so reflection raises CellContentClick the way a click
        ' on the button column's content does.
        Dim onContentClick As MethodInfo = GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        onContentClick.Invoke(grid, {New DataGridViewCellEventArgs(grid.Columns("DeleteButtonColumn").Index, row)})
    End Sub

    ''' <summary>
    ''' Opens the editor as the support-agreement dialog does and hands each form that opens to answer.
    ''' </summary>
    Private Shared Function Edit(ByVal resp As Logger.SendLogDataResponseClass, ByVal answer As Action(Of Form)) As List(Of Form)
        ' Constructing the editor opens it, just as the dialog does. The returned list lets
        ' callers count every form that appeared, including one opened by a failed save.
        Return Answering(Sub()
                             Dim editor As New EditContactInfo(resp, New Logger.LogData)
                         End Sub, answer)
    End Function

    <Fact>
    Public Sub SavedEditsArePostedAndShownInTheDialog()
        Using server As New TestServer("true")
            Dim resp As New Logger.SendLogDataResponseClass With {.ResponseCode = Logger.ResponseCodes.Expired, .ContactsJSON = TwoContacts}
            ' DatagroupID and Sites are set so the test can check that both are copied into the
            ' posted body.
            Dim logData As New Logger.LogData With {.DatagroupID = "DG-7", .Sites = "1:Main"}
            Dim shown As String = Nothing
            ' Both forms arrive here. Clicking Edit opens the editor modally inside the dialog's
            ' answer, and Idle fires in that nested loop, handing the editor to the Else branch.
            ' Because a form is added to opened before it is answered, the dialog is not answered
            ' twice. The contact text is read only after the editor has closed.
            Answering(Sub()
                          Dim dialog As New DisplayLicenseInfo(resp, logData)
                      End Sub,
                      Sub(f)
                          If TypeOf f Is DisplayLicenseInfo Then
                              Click(f, "btnEditContactInfo")
                              shown = Find(Of RichTextBox)(f, "rtbContactInfo").Text
                              Click(f, "btnClose")
                          Else
                              Dim grid = Find(Of DataGridView)(f, "dataGridViewContacts")
                              Type(grid, 0, "Email", "ann@b.example")
                              ' Rows start as first contact, second contact, new row. Deleting row
                              ' 1 leaves the first contact followed by the new row, so NewRowIndex
                              ' becomes 1. Typing a first name there makes row 1 a real contact,
                              ' and its email is filled next.
                              ClickDelete(grid, 1)
                              Type(grid, grid.NewRowIndex, "Firstname", "Cy")
                              Type(grid, 1, "Email", "cy@a.example")
                              Click(f, "btnClose")
                          End If
                      End Sub)

            ' Single fails if the save posted more than once or not at all.
            Dim post = server.Requests.Single()
            Assert.Equal("/api/SOPLogContactInfoUpdated", post.Key)
            Dim body As JObject = JObject.Parse(post.Value)
            Assert.Equal("DG-7", CStr(body("DatagroupID")))
            Assert.Equal("1:Main", CStr(body("Sites")))
            ' ContactsJSON travels as a JSON string inside the JSON body, so it is parsed a second
            ' time.
            Dim saved = JsonConvert.DeserializeObject(Of List(Of Logger.ContactInformation))(CStr(body("ContactsJSON")))
            ' The order is the edited first contact, then the added one. The deleted contact must
            ' be gone.
            Assert.Equal({"Ann:ann@b.example", "Cy:cy@a.example"}, saved.Select(Function(c) c.Firstname & ":" & c.Email))
            ' After a successful save, the response object holds exactly the posted text.
            Assert.Equal(CStr(body("ContactsJSON")), resp.ContactsJSON)
            ' The dialog rebuilt its contact box from the saved list once the editor closed.
            Assert.Contains("ann@b.example", shown)
            Assert.Contains("Cy", shown)
            Assert.DoesNotContain("Bo Lee", shown)
        End Using
    End Sub

    <Fact>
    Public Sub DeletingWithAMouseClickKeepsTheEditorWorking()
        Using server As New TestServer("true")
            Dim resp As New Logger.SendLogDataResponseClass With {.ContactsJSON = TwoContacts}
            Edit(resp, Sub(f)
                           ' A mouse click makes the Delete cell current and leaves it pressed.
                           Dim grid = Find(Of DataGridView)(f, "dataGridViewContacts")
                           Dim button As Integer = grid.Columns("DeleteButtonColumn").Index
                           grid.CurrentCell = grid.Rows(1).Cells(button)
                           Dim onMouseDown As MethodInfo = GetType(DataGridView).GetMethod("OnCellMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance)
                           ' The event arguments are the button's column, row 1, and a point
                           ' inside the cell, as a real left click would supply.
                           onMouseDown.Invoke(grid, {New DataGridViewCellMouseEventArgs(button, 1, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})
                           ClickDelete(grid, 1)
                           Click(f, "btnClose")
                       End Sub)
            ' Deleting the pressed current row must still leave a save that keeps only the first
            ' contact.
            Assert.Equal({"Ann"}, resp.Contacts.Select(Function(c) c.Firstname))
        End Using
    End Sub

    <Fact>
    Public Sub ASortedGridEditsAndDeletesEachRowsOwnContact()
        Using server As New TestServer("true")
            Dim resp As New Logger.SendLogDataResponseClass With {.ContactsJSON = TwoContacts}
            Edit(resp, Sub(f)
                           ' As two clicks on the Firstname header: Bo's row comes first.
                           Dim grid = Find(Of DataGridView)(f, "dataGridViewContacts")
                           ' After a descending sort, row 0 shows the second contact and row 1
                           ' shows the first. Editing row 0 and deleting row 1 must therefore
                           ' change the second contact and remove the first, not follow the
                           ' original list order.
                           grid.Sort(grid.Columns("Firstname"), ComponentModel.ListSortDirection.Descending)
                           Type(grid, 0, "Email", "bo@b.example")
                           ClickDelete(grid, 1)
                           Click(f, "btnClose")
                       End Sub)
            Assert.Equal({"Bo:bo@b.example"}, resp.Contacts.Select(Function(c) c.Firstname & ":" & c.Email))
        End Using
    End Sub

    <Fact>
    Public Sub AFailedSaveSaysSoAndKeepsTheEdits()
        ' With no reply the server answers 500, so the save fails.
        Using server As New TestServer(Nothing)
            Dim resp As New Logger.SendLogDataResponseClass With {.ContactsJSON = TwoContacts}
            Dim opened = Edit(resp, Sub(f)
                                        If TypeOf f Is EditContactInfo Then
                                            Type(Find(Of DataGridView)(f, "dataGridViewContacts"), 0, "Email", "x@a.example")
                                            ' The save fails here. The editor stays open so the
                                            ' user keeps the edits, and Cancel then closes it.
                                            Click(f, "btnClose")
                                            Assert.True(f.Visible)
                                            Click(f, "btnCancel")
                                        Else
                                            ' This branch receives the other form, the one opened
                                            ' during the failed save, and closes it so the click
                                            ' can return.
                                            f.Close()
                                        End If
                                    End Sub)
            ' The count covers the editor and the single form raised by the failure.
            Assert.Equal(2, opened.Count)
            ' The failed save is not retried.
            Assert.Single(server.Requests)
            ' Neither the failed save nor the cancel changed the stored contacts.
            Assert.Equal(TwoContacts, resp.ContactsJSON)
        End Using
    End Sub

    <Fact>
    Public Sub AResponseWithoutContactsStartsAnEmptyList()
        Using server As New TestServer("true")
            ' Without ContactsJSON the grid starts empty, so the new row is row 0. Saving one
            ' typed name posts a single contact.
            Dim resp As New Logger.SendLogDataResponseClass
            Edit(resp, Sub(f)
                           Dim grid = Find(Of DataGridView)(f, "dataGridViewContacts")
                           Type(grid, grid.NewRowIndex, "Firstname", "Cy")
                           Click(f, "btnClose")
                       End Sub)
            Assert.Equal({"Cy"}, resp.Contacts.Select(Function(c) c.Firstname))
        End Using
    End Sub

    <Fact>
    Public Sub CancelAndUnchangedSavePostNothing()
        Using server As New TestServer("true")
            Dim resp As New Logger.SendLogDataResponseClass With {.ContactsJSON = TwoContacts}
            ' Cancel is tried after an edit, and Close without any edit. Neither may post, and
            ' both run against the same response object.
            For Each button In {"btnCancel", "btnClose"}
                Edit(resp, Sub(f)
                               If button = "btnCancel" Then Type(Find(Of DataGridView)(f, "dataGridViewContacts"), 0, "Email", "x@a.example")
                               Click(f, button)
                           End Sub)
            Next
            Assert.Empty(server.Requests)
            Assert.Equal(TwoContacts, resp.ContactsJSON)
        End Using
    End Sub
End Class
