' Stand-in for ADODB.Connection over the Visual FoxPro ODBC driver: a connection is the folder of
' .dbf tables that the connection string's SourceDB names.
Imports System.IO

Public Class Connection
    Friend Folder As String

    ''' <summary>
    ''' Fails, as the driver does, when SourceDB names no folder.
    ''' </summary>
    Public Sub Open(ByVal connectionString As String)
        Dim sourceDB As String = ""
        For Each part As String In connectionString.Split(";"c)
            If part.StartsWith("SourceDB=", StringComparison.OrdinalIgnoreCase) Then sourceDB = part.Substring("SourceDB=".Length)
        Next
        If Not Directory.Exists(sourceDB) Then Throw New DirectoryNotFoundException("SourceDB not found: " & sourceDB)
        Folder = sourceDB
    End Sub

    Public Sub Close()
        Folder = Nothing
    End Sub
End Class
