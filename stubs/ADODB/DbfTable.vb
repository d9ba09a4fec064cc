' Part of the stand-in for the Visual FoxPro ODBC driver: reads the records of a dBase/FoxPro
' .dbf table file, with their deletion flags. Character fields keep their space padding, as the
' driver returns them; numeric fields become Decimal.
Imports System.Globalization
Imports System.IO
Imports System.Text

Friend Class DbfTable
    Friend Class DbfRecord
        Public Deleted As Boolean
        Public Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    End Class

    ''' <summary>
    ''' Throws FileNotFoundException for a missing table, as the driver fails on one.
    ''' </summary>
    Friend Shared Function Read(ByVal path As String) As List(Of DbfRecord)
        Dim data As Byte() = File.ReadAllBytes(path)
        Dim encoding As Encoding = Encoding.GetEncoding(1252)
        Dim recordCount As Integer = BitConverter.ToInt32(data, 4)
        Dim headerLength As Integer = BitConverter.ToUInt16(data, 8)
        Dim recordLength As Integer = BitConverter.ToUInt16(data, 10)

        ' Field descriptors are 32 bytes each from offset 32, up to a 0x0D terminator. Each
        ' record starts with its deletion flag, then the fields in order.
        Dim names As New List(Of String), types As New List(Of Char), lengths As New List(Of Integer)
        Dim descriptor As Integer = 32
        While data(descriptor) <> &HD
            names.Add(encoding.GetString(data, descriptor, 11).TrimEnd(ChrW(0)))
            types.Add(ChrW(data(descriptor + 11)))
            lengths.Add(data(descriptor + 16))
            descriptor += 32
        End While

        Dim records As New List(Of DbfRecord)
        For i As Integer = 0 To recordCount - 1
            Dim offset As Integer = headerLength + i * recordLength
            Dim record As New DbfRecord With {.Deleted = (data(offset) = AscW("*"c))}
            offset += 1
            For f As Integer = 0 To names.Count - 1
                Dim text As String = encoding.GetString(data, offset, lengths(f))
                Select Case types(f)
                    Case "C"c
                        record.Values(names(f)) = text
                    Case "N"c, "F"c
                        record.Values(names(f)) = If(text.Trim() = "", 0D, Decimal.Parse(text.Trim(), CultureInfo.InvariantCulture))
                    Case Else
                        Throw New NotSupportedException("Field type not supported: " & types(f))
                End Select
                offset += lengths(f)
            Next
            records.Add(record)
        Next
        Return records
    End Function
End Class
