' Stand-in for the licensing server and its contact service, on a loopback address. As a
' licence server stand-in it always refuses: every site's support agreement is Expired.
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module Program
    ' ResponseCodes.Expired in the library's enum.
    Const Expired As Integer = 3

    ' The contacts list (a JSON array) kept for each DatagroupID.
    ReadOnly contactsByDatagroup As New Dictionary(Of String, String)

    Sub Main(ByVal args As String())
        Dim prefix As String = If(args.Length > 0, args(0), "http://127.0.0.1:8765/")
        Dim listener As New HttpListener
        listener.Prefixes.Add(prefix)
        listener.Start()
        Console.WriteLine("Licensing server stand-in listening on " & prefix)
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim body As String = New StreamReader(context.Request.InputStream).ReadToEnd()
            Dim answer As String = Nothing
            If context.Request.HttpMethod = "POST" Then
                Select Case context.Request.Url.AbsolutePath
                    Case "/api/SOPLog"
                        answer = JsonConvert.SerializeObject(New With {.ResponseCode = Expired, .ContactsJSON = ContactsOf(JObject.Parse(body)("DatagroupID")?.ToString())})
                    Case "/api/SOPLogContactInfoUpdated"
                        Dim update As JObject = JObject.Parse(body)
                        contactsByDatagroup(If(update("DatagroupID")?.ToString(), "")) = update("ContactsJSON")?.ToString()
                        answer = "true"
                End Select
            End If
            If answer Is Nothing Then
                context.Response.StatusCode = 404
            Else
                Dim bytes As Byte() = Encoding.UTF8.GetBytes(answer)
                context.Response.ContentType = "application/json"
                context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            End If
            context.Response.Close()
        Loop
    End Sub

    Function ContactsOf(ByVal datagroupID As String) As String
        Dim contacts As String = Nothing
        If contactsByDatagroup.TryGetValue(If(datagroupID, ""), contacts) AndAlso contacts IsNot Nothing Then Return contacts
        Return "[]"
    End Function
End Module
