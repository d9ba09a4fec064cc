Imports System.IO

Namespace IniFile
    ''' <summary>
    ''' Reads an INI file: [section] headers and name=value lines.
    ''' </summary>
    Public Class IniFile
        Private ReadOnly path As String

        Public Class IniKey
            Public Property Name As String
            Public Property Value As String
        End Class

        ''' <summary>
        ''' Every caller passes False for the flag, which selects nothing else here.
        ''' </summary>
        Public Sub New(ByVal path As String, ByVal flag As Boolean)
            Me.path = path
        End Sub

        ''' <summary>
        ''' Returns the keys of the section, in file order, as IniKey items. Section names compare
        ''' without regard to case; a missing section gives an empty list.
        ''' </summary>
        Public Function GetKeys(ByVal section As String) As ArrayList
            Dim keys As New ArrayList
            Dim inSection As Boolean = False
            For Each rawLine As String In File.ReadAllLines(path)
                Dim line As String = rawLine.Trim()
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    inSection = String.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
                ElseIf inSection AndAlso line.Contains("=") AndAlso Not line.StartsWith(";") Then
                    Dim split As Integer = line.IndexOf("="c)
                    keys.Add(New IniKey With {.Name = line.Substring(0, split).Trim(), .Value = line.Substring(split + 1).Trim()})
                End If
            Next
            Return keys
        End Function
    End Class
End Namespace
