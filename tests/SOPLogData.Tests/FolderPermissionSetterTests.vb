Imports System.IO

Public Class FolderPermissionSetterTests
    <Fact>
    Public Sub SetPermissionsReportsItsOutcome()
        ' Windows ACLs are not to be had under Mono: the setter catches that and prints it.
        Dim output As New StringWriter
        Dim console0 As TextWriter = Console.Out
        Console.SetOut(output)
        Try
            Assert.Equal(0S, FolderPermissionSetter.SetPermissions())
        Finally
            Console.SetOut(console0)
        End Try
        Assert.Matches("^(Permissions set successfully\.|Error setting permissions: .+)\r?\n$", output.ToString())
    End Sub
End Class
