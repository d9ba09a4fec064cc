Imports System.IO
Imports System.Net
Imports System.Threading.Tasks

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A loopback HTTP server for one test, pointed at by both service settings. It records each
''' request's path and body, and answers with Reply, or with status 500 when Reply is Nothing.
''' </summary>
Friend Class TestServer
    Implements IDisposable
    Private ReadOnly listener As New HttpListener
    Public ReadOnly Requests As New List(Of KeyValuePair(Of String, String))
    Public Reply As String

    Public Sub New(ByVal reply As String)
        Me.Reply = reply
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim prefix As String = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/api/"
        probe.Stop()
        listener.Prefixes.Add(prefix)
        listener.Start()
        Task.Run(AddressOf Serve)
        Global.SOPLogData.My.MySettings.Default("SOEAuthURLPrefix") = prefix
        Global.SOPLogData.My.MySettings.Default("ContactInfoUpdatedURL") = prefix & "SOPLogContactInfoUpdated"
    End Sub

    Private Sub Serve()
        Try
            Do
                Dim context As HttpListenerContext = listener.GetContext()
                SyncLock Requests
                    Requests.Add(New KeyValuePair(Of String, String)(context.Request.Url.AbsolutePath, New StreamReader(context.Request.InputStream).ReadToEnd()))
                End SyncLock
                If Reply Is Nothing Then
                    context.Response.StatusCode = 500
                Else
                    Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(Reply)
                    context.Response.OutputStream.Write(bytes, 0, bytes.Length)
                End If
                context.Response.Close()
            Loop
        Catch ex As Exception
            ' The listener was closed.
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub
End Class

Friend Module Dialogs
    ''' <summary>
    ''' Runs act and hands each form that opens meanwhile, once, to answer, which must close it.
    ''' Returns the forms in the order they opened.
    ''' </summary>
    Function Answering(ByVal act As Action, ByVal answer As Action(Of Form)) As List(Of Form)
        Dim opened As New List(Of Form)
        Dim onIdle As EventHandler = Sub(sender, e)
                                         For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                             If Not opened.Contains(f) Then
                                                 opened.Add(f)
                                                 answer(f)
                                             End If
                                         Next
                                     End Sub
        AddHandler Application.Idle, onIdle
        Try
            act()
        Finally
            RemoveHandler Application.Idle, onIdle
        End Try
        Return opened
    End Function

    Function Find(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Sub Click(ByVal f As Form, ByVal name As String)
        Find(Of Button)(f, name).PerformClick()
    End Sub

    ''' <summary>
    ''' Makes a copy of the stand-in installation in stubs/ the current folder, as the example
    ''' runs from it.
    ''' </summary>
    Sub UseInstallationCopy()
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(root, "stubs", "installation"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        Loop
        Dim source As String = Path.Combine(root, "stubs", "installation")
        Dim target As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        For Each file As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            Dim copy As String = target & file.Substring(source.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(copy))
            IO.File.Copy(file, copy)
        Next
        Environment.CurrentDirectory = target
    End Sub
End Module
