' Stand-in for ADODB.Recordset and ADODB.Field: the rows that the Command stand-in selected.
Public Class Recordset
    Private ReadOnly rows As List(Of Dictionary(Of String, Object))
    Private position As Integer

    Friend Sub New(ByVal rows As List(Of Dictionary(Of String, Object)))
        Me.rows = rows
    End Sub

    Public ReadOnly Property EOF As Boolean
        Get
            Return position >= rows.Count
        End Get
    End Property

    Public ReadOnly Property Fields(ByVal name As String) As Field
        Get
            Return New Field With {.Value = rows(position)(name)}
        End Get
    End Property

    ''' <summary>
    ''' Moving past EOF here raises no error, unlike ADODB, which raises one.
    ''' </summary>
    Public Sub MoveNext()
        position += 1
    End Sub

    Public Sub Close()
        rows.Clear()
    End Sub
End Class

Public Class Field
    Public Property Value As Object
End Class
