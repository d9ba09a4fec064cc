Public Class FolderPermissionSetter
    Public Shared Function SetPermissions() As Int16

        ' Specify the folder path
        Dim folderPath As String = "C:\Program Files (x86)\Bluefield"

        ' Call the method to set permissions
        SetFolderPermissions(folderPath)

        Return 0

    End Function
    Public Shared Sub SetFolderPermissions(folderPath As String)
        Try
            ' Create a DirectoryInfo instance for the folder
            Dim directoryInfo As New System.IO.DirectoryInfo(folderPath)

            ' Get the current folder security settings
            Dim directorySecurity As System.Security.AccessControl.DirectorySecurity = directoryInfo.GetAccessControl()

            ' Create a new FileSystemAccessRule for full control
            Dim fullControlRule As New System.Security.AccessControl.FileSystemAccessRule("Everyone",
                System.Security.AccessControl.FileSystemRights.FullControl,
                System.Security.AccessControl.InheritanceFlags.ContainerInherit Or System.Security.AccessControl.InheritanceFlags.ObjectInherit,
                System.Security.AccessControl.PropagationFlags.None,
                System.Security.AccessControl.AccessControlType.Allow)

            ' Add the new rule to the folder security settings
            directorySecurity.AddAccessRule(fullControlRule)

            ' Set the new security settings for the folder
            directoryInfo.SetAccessControl(directorySecurity)

            ' Recursively set permissions for subfolders and files
            SetPermissionsRecursively(directoryInfo, "Everyone", System.Security.AccessControl.FileSystemRights.FullControl)

            Console.WriteLine("Permissions set successfully.")
        Catch ex As Exception
            Console.WriteLine("Error setting permissions: " & ex.Message)
        End Try
    End Sub
    Private Shared Sub SetPermissionsRecursively(directoryInfo As System.IO.DirectoryInfo, identity As String, rights As System.Security.AccessControl.FileSystemRights)
        ' Set permissions for files in the current folder
        For Each fileInfo In directoryInfo.GetFiles()
            Dim fileSecurity As System.Security.AccessControl.FileSecurity = fileInfo.GetAccessControl()
            Dim fileRule As New System.Security.AccessControl.FileSystemAccessRule(identity, rights, System.Security.AccessControl.AccessControlType.Allow)
            fileSecurity.AddAccessRule(fileRule)
            fileInfo.SetAccessControl(fileSecurity)
        Next

        ' Recursively set permissions for subfolders
        For Each subdirectoryInfo In directoryInfo.GetDirectories()
            Dim directorySecurity As System.Security.AccessControl.DirectorySecurity = subdirectoryInfo.GetAccessControl()
            Dim directoryRule As New System.Security.AccessControl.FileSystemAccessRule(identity, rights, System.Security.AccessControl.InheritanceFlags.ContainerInherit Or System.Security.AccessControl.InheritanceFlags.ObjectInherit, System.Security.AccessControl.PropagationFlags.None, System.Security.AccessControl.AccessControlType.Allow)
            directorySecurity.AddAccessRule(directoryRule)
            subdirectoryInfo.SetAccessControl(directorySecurity)

            SetPermissionsRecursively(subdirectoryInfo, identity, rights)
        Next
    End Sub
End Class
