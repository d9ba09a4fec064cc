' Gathers a snapshot of one installation and posts it as JSON to a web endpoint, then uses the
' reply to decide whether to show the support agreement window. The snapshot holds the configured
' database and document paths, installed version, site list, active and deleted document and
' folder counts, OS version and license details. SOPLogData creates an instance, and its DoWork
' drives the run. GetLogData must resolve settings.ini and read its Locations section first,
' because every later file lookup and query builds on the databasePath and documentPath fields.
' Record counts come from separate ADODB connections using the Visual FoxPro driver, and license
' values come from functions bound at run time in a native library.
Imports System.Net
Imports System.Environment
Imports System.IO
Imports System.Runtime.InteropServices
Imports ADODB
Imports System.Security.Cryptography
Imports Newtonsoft.Json

Public Class Logger
    ''' <summary>
    ''' ShowSupportAgreement reads this file as date text; a date within the last 30 days suppresses
    ''' the window.
    ''' </summary>
    Public Const supportAgreementFileLocation As String = "c:\users\public\second opinion\SAR.dat"


    ''' <summary>
    ''' Win32 loader functions let GetLicenseInfo pick the library path at run time by checking
    ''' which install folder holds it; SetLastError makes the failure code readable through
    ''' Marshal.GetLastWin32Error.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("kernel32.dll", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Private Shared Function LoadLibrary(lpFileName As String) As IntPtr
    End Function

    <System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function FreeLibrary(hModule As IntPtr) As Boolean
    End Function

    <System.Runtime.InteropServices.DllImport("kernel32.dll", CharSet:=CharSet.Ansi, SetLastError:=True)>
    Private Shared Function GetProcAddress(hModule As IntPtr, procName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Signatures for exports looked up by name; GetDelegateForFunctionPointer needs them to call
    ''' the raw pointers, and GetLicenseInfo treats an integer result of 1 as success.
    ''' </summary>
    Private Delegate Function PpGetvarnumDelegate(handle As Integer, var_no As Integer, ByRef value As Integer) As Integer
    Private Delegate Function PpCompnoDelegate(cnotype As Integer, filename As String, hard_drive As String) As Integer
    Private Delegate Function PpLfopenDelegate(filename As String, lfflags As Integer, lftype As Integer, password As String, ByRef handle As Integer) As Integer


    ''' <summary>
    ''' Server reply, deserialized by Newtonsoft.Json; on any send or parse failure SendLogData
    ''' returns one with only ResponseCode set to HasError.
    ''' </summary>
    Public Class SendLogDataResponseClass
        Public Property ResponseCode As ResponseCodes
        Public Property ExpirationDt As DateTime
        Public Property ContactsJSON As String
        ''' <summary>
        ''' Parses ContactsJSON again on every read; a parse exception yields an empty list instead
        ''' of propagating.
        ''' </summary>
        Public ReadOnly Property Contacts As List(Of ContactInformation)
            Get
                Try
                    Return JsonConvert.DeserializeObject(Of List(Of ContactInformation))(ContactsJSON)
                Catch ex As Exception
                    Return New List(Of ContactInformation)
                End Try
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Serialized as-is, so property names become the JSON keys the server receives and renaming
    ''' one changes the payload; counts left unset by a step go out as 0 and strings as null.
    ''' </summary>
    Public Class LogData
        Public Property DatagroupID As String
        Public Property Sites As String
        Public Property Version As Integer
        Public Property DBPath As String
        Public Property DOCPath As String
        Public Property ActiveDocCount As Integer
        Public Property ActiveFolCount As Integer
        Public Property DeletedDocCount As Integer
        Public Property DeletedFolCount As Integer
        Public Property OSVersion As String
        Public Property AuthorizedLanCount As Integer
        Public Property AuthorizedComponents As String
        Public Property CDriveCompID As String
    End Class
    Public Class ContactInformation
        <JsonProperty("firstname")>
        Public Property Firstname As String
        <JsonProperty("lastname")>
        Public Property Lastname As String
        <JsonProperty("email")>
        Public Property Email As String
        <JsonProperty("phone")>
        Public Property Phone As String
        <JsonProperty("phone_extra")>
        Public Property PhoneExtra As String
    End Class

    ''' <summary>
    ''' HasError (-1) marks local failures in SendLogData and DoWork; the rest take 0 to 3 in order,
    ''' so numeric codes from the server must match this order.
    ''' </summary>
    Public Enum ResponseCodes
        [HasError] = -1
        [Unauthorized] = 0
        [NoRecordOfSiteCode]
        [Unexpired]
        [Expired]
    End Enum
    ''' <summary>
    ''' Narrows the enum to Short, e.g. Expired returns 3 and HasError returns -1.
    ''' </summary>
    Public Shared Function SOPLogData() As Short
        Dim logInstance As New instance
        Return logInstance.DoWork()
    End Function
    ''' <summary>
    ''' These path fields are shared by all steps: SetSettingsINIPathVars and SetDatabasePathVars
    ''' fill them, and everything else reads them.
    ''' </summary>
    Public Class instance
        Dim databasePath As String = ""
        Dim documentPath As String = ""
        Dim progDir As String = ""
        Dim userPublicSecondOpinionDir As String = ""
        Dim settingsINIPath As String = ""

        ''' <summary>
        ''' Order matters: paths are set before any lookup. A failing query throws out of this
        ''' method, so nothing is sent for that run.
        ''' </summary>
        Private Function GetLogData() As LogData
            SetSettingsINIPathVars()
            SetDatabasePathVars()
            Dim logData As New LogData
            logData.DBPath = databasePath
            logData.DOCPath = documentPath
            ' A missing version.ini, or a version that is not a whole number, leaves Version 0.
            Integer.TryParse(GetVersionFromVersionINI(), logData.Version)
            GetSiteInfo(logData)
            GetXDocRecordCount(logData)
            GetDeletedXDocRecordCount(logData)
            GetFolderRecordCount(logData)
            GetDeletedFolderRecordCount(logData)
            GetOSVersion(logData)
            GetLicenseInfo(logData)
            Return logData
        End Function
        ''' <summary>
        ''' An exception from gathering, sending or showing the window returns HasError; if
        ''' gathering fails, SendLogData is never reached.
        ''' </summary>
        Public Function DoWork() As ResponseCodes
            Try
                Dim logData = GetLogData()
                Dim resp = SendLogData(logData)
                ShowSupportAgreement(resp, logData)
                Return resp.ResponseCode
            Catch ex As Exception
                Return ResponseCodes.HasError
            End Try
        End Function

        ''' <summary>
        ''' HasError never shows the window. Unexpired with more than 60 days left skips it.
        ''' Otherwise a date in the agreement file within 30 days skips it. Example: Unexpired, 45
        ''' days left, file dated 40 days ago gives diff.Days 40, so the window shows.
        ''' </summary>
        Private Sub ShowSupportAgreement(resp As SendLogDataResponseClass, logData As LogData)
            If resp.ResponseCode <> ResponseCodes.HasError Then
                Dim showAgreement As Boolean = True
                If resp.ResponseCode = ResponseCodes.Unexpired Then
                    ' E.g. an expiration 61 days out gives a TimeSpan over 60 days, so the window
                    ' is skipped without reading the file.
                    If resp.ExpirationDt - Date.Now > TimeSpan.FromDays(60) Then showAgreement = False
                End If
                If showAgreement Then
                    If File.Exists(supportAgreementFileLocation) Then
                        Dim dt As String = File.ReadAllText(supportAgreementFileLocation)
                        If Not String.IsNullOrEmpty(dt) Then
                            Dim sardt As Date
                            ' Text that does not parse leaves sardt at Date.MinValue, so the
                            ' difference is huge and the window shows.
                            Date.TryParse(dt, sardt)
                            Dim diff = Date.Now - sardt
                            ' Days truncates toward zero; a future date gives a negative count and
                            ' also suppresses the window.
                            If diff.Days <= 30 Then showAgreement = False
                        End If
                    End If
                End If
                If showAgreement Then
                    ' Only the constructor is invoked; the reference is dropped right after.
                    Dim dli As New DisplayLicenseInfo(resp, logData)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Opens manager.lf8 in databasePath through the library, then reads the device ID, LAN
        ''' station count and component mask. Any load failure, missing export or failed open
        ''' returns quietly, leaving the license fields unset.
        ''' </summary>
        Private Sub GetLicenseInfo(ByRef logData As LogData)
            Const c_PP_GETDEVICE_ID = 2
            Const c_PP_LAN_MAX_STATIONS = 5

            Const c_PP_SITEMASK = 10


            Dim LibraryHandle As IntPtr
            Dim keyLibPath As String = "C:\Program Files (x86)\Second Opinion\Keylib32.dll"
            ' Prefers the x86 Program Files folder; the fallback path is not checked, so if it is
            ' absent LoadLibrary fails and the method returns.
            If Not File.Exists(keyLibPath) Then keyLibPath = "C:\Program Files\Second Opinion\Keylib32.dll"
            ' Load the keylib32.dll library
            LibraryHandle = LoadLibrary(keyLibPath)
            Dim errCode As Integer
            If LibraryHandle = IntPtr.Zero Then
                errCode = Marshal.GetLastWin32Error()
                Return
            End If
            Try

                Dim ProcAddress As IntPtr
                ProcAddress = GetProcAddress(LibraryHandle, "pp_lfopen")
                If ProcAddress = IntPtr.Zero Then
                    Return
                End If

                Dim sopLfOpen As PpLfopenDelegate = Marshal.GetDelegateForFunctionPointer(ProcAddress, GetType(PpLfopenDelegate))

                Dim handle As Long
                ' A result of 1 means the license file opened; any other value skips all license
                ' fields.
                Dim results As Integer = sopLfOpen(System.IO.Path.Combine(databasePath, "manager.lf8"), 0, 1, "<LICENSE_FILE_PASSWORD>", handle)
                If results = 1 Then
                    ProcAddress = GetProcAddress(LibraryHandle, "pp_compno")
                    If ProcAddress = IntPtr.Zero Then
                        Return
                    End If
                    Dim sopCOMPNO As PpCompnoDelegate = Marshal.GetDelegateForFunctionPointer(ProcAddress, GetType(PpCompnoDelegate))
                    ' The export's integer result is stored directly as the device ID.
                    logData.CDriveCompID = sopCOMPNO(c_PP_GETDEVICE_ID, "", "c:\")

                    ProcAddress = GetProcAddress(LibraryHandle, "pp_getvarnum")
                    If ProcAddress = IntPtr.Zero Then
                        Return
                    End If

                    Dim sopGETVARNUM As PpGetvarnumDelegate = Marshal.GetDelegateForFunctionPointer(ProcAddress, GetType(PpGetvarnumDelegate))

                    Dim Value As Integer
                    Dim MaskValue As Integer
                    ' Reads the numeric license variable c_PP_LAN_MAX_STATIONS; the count is kept
                    ' only when the call returns 1.
                    results = sopGETVARNUM(handle, c_PP_LAN_MAX_STATIONS, Value)
                    If results = 1 Then
                        logData.AuthorizedLanCount = Value.ToString
                    End If

                    results = sopGETVARNUM(handle, c_PP_SITEMASK, MaskValue)
                    If results = 1 Then
                        ' Each set bit appends one name. E.g. MaskValue 18 (2 + 16) gives
                        ' "Communications,128bit Encryption" after the trailing comma is trimmed;
                        ' bits 1, 4, 8 and 2048 add nothing.
                        If (MaskValue And 2) > 0 Then
                            logData.AuthorizedComponents &= "Communications,"
                        End If
                        If (MaskValue And 16) > 0 Then
                            logData.AuthorizedComponents &= "128bit Encryption,"
                        End If
                        If (MaskValue And 32) > 0 Then
                            logData.AuthorizedComponents &= "Development Tools,"
                        End If
                        If (MaskValue And 64) > 0 Then
                            logData.AuthorizedComponents &= "Multi-Video Capture Control,"
                        End If
                        If (MaskValue And 128) > 0 Then
                            logData.AuthorizedComponents &= "After Capture Filters,"
                        End If
                        If (MaskValue And 256) > 0 Then
                            logData.AuthorizedComponents &= "Expert Edition,"
                        End If
                        If (MaskValue And 512) > 0 Then
                            logData.AuthorizedComponents &= "ZimbraLink,"
                        End If
                        If (MaskValue And 1024) > 0 Then
                            logData.AuthorizedComponents &= "Asform,"
                        End If
                        If (MaskValue And 4096) > 0 Then
                            logData.AuthorizedComponents &= "Asdiagram,"
                        End If
                        ' AuthorizedComponents is Nothing when no listed bit is set, so the guard
                        ' keeps TrimEnd from running on it.
                        If Not String.IsNullOrEmpty(logData.AuthorizedComponents) Then
                            logData.AuthorizedComponents = logData.AuthorizedComponents.TrimEnd(",")
                        End If
                    End If
                End If
            Finally
                ' Runs on every exit after a successful load, including the early Returns inside
                ' the Try.
                FreeLibrary(LibraryHandle)
            End Try
        End Sub

        ''' <summary>
        ''' Posts the JSON to SOEAuthURLPrefix plus "SOPLog", joined with no separator. GetResponse
        ''' raises WebException on error HTTP statuses, which lands in the Catch like any network or
        ''' parse failure.
        ''' </summary>
        Private Function SendLogData(ByVal logData As LogData) As SendLogDataResponseClass
            Try
                Dim logURL As String = My.Settings.SOEAuthURLPrefix + "SOPLog"
                Dim sendData As String
                sendData = JsonConvert.SerializeObject(logData)
                Dim bytes() As Byte
                bytes = System.Text.Encoding.UTF8.GetBytes(sendData)
                Dim request As WebRequest = System.Net.WebRequest.Create(logURL)

                request.Method = "POST"
                request.ContentType = "application/json"
                ' The length is the UTF-8 byte count rather than the string length, so non-ASCII
                ' text is sized correctly.
                request.ContentLength = bytes.Length

                Dim reqStream As Stream = request.GetRequestStream()

                reqStream.Write(bytes, 0, bytes.Length)

                ' The request stream must be closed before GetResponse so the body is complete
                ' when the request is sent.
                reqStream.Close()
                Using response As WebResponse = request.GetResponse()	' Turn around and read the response.
                    reqStream = response.GetResponseStream()
                    Dim readStream As StreamReader = New StreamReader(reqStream)
                    Dim respString As String = readStream.ReadToEnd()
                    Dim retData As SendLogDataResponseClass
                    retData = JsonConvert.DeserializeObject(Of SendLogDataResponseClass)(respString)
                    readStream.Close()
                    reqStream.Close()
                    response.Close()
                    Return retData
                End Using
            Catch ex As Exception
                Dim ret As New SendLogDataResponseClass
                ret.ResponseCode = ResponseCodes.HasError
                Return ret
            End Try
        End Function

        ''' <summary>
        ''' Returns the CurrentVersion value from the VersionInfo section, matched
        ''' case-insensitively through LCase; a later duplicate key wins, and a missing file or key
        ''' gives an empty string. It depends on userPublicSecondOpinionDir being set first.
        ''' </summary>
        Private Function GetVersionFromVersionINI() As String
            Dim ret As String = ""
            Dim versionINIPath As String = System.IO.Path.Combine(userPublicSecondOpinionDir, "version.ini")
            If File.Exists(versionINIPath) Then
                Dim ini As New IniFile.IniFile(versionINIPath, False)
                Dim iniKeys As ArrayList = ini.GetKeys("VersionInfo")
                For Each KeyName In iniKeys
                    Select Case LCase(KeyName.Name)
                        Case "currentversion"
                            ret = KeyName.value
                    End Select
                Next
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Takes DatagroupID from global.dat in documentPath, ignoring any error there. The xsite
        ''' read comes after the Try, so a database failure still propagates.
        ''' </summary>
        Private Sub GetSiteInfo(ByRef logData As LogData)
            Try
                Dim globalDatPath As String = System.IO.Path.Combine(documentPath, "global.dat")
                If File.Exists(globalDatPath) Then
                    Dim ini As New IniFile.IniFile(globalDatPath, False)
                    Dim iniKeys As ArrayList = ini.GetKeys("SiteInfo")
                    For Each KeyName In iniKeys
                        Select Case LCase(KeyName.Name)
                            Case "datagroupid"
                                logData.DatagroupID = KeyName.value
                        End Select
                    Next
                End If
            Catch ex As Exception

            End Try
            GetSiteInfoFromXSiteTable(logData)
        End Sub

        Private Sub GetOSVersion(ByRef logData As LogData)
            Dim OSVer As Version = System.Environment.OSVersion.Version
            logData.OSVersion = OSVer.ToString()
        End Sub

        ''' <summary>
        ''' Builds Sites as comma-separated "id:name" pairs, trimmed of padding. E.g. rows (1, Main)
        ''' and (2, North) give "1:Main,2:North"; with no rows Sites stays Nothing.
        ''' </summary>
        Private Sub GetSiteInfoFromXSiteTable(ByRef logData As LogData)
            ' Deleted=No keeps rows marked deleted visible to the driver, leaving the query's
            ' deleted() filter to decide which rows count.
            Dim connectionString As String = "Driver={Microsoft Visual FoxPro Driver};UID=;PWD=;SourceDB=" & databasePath & ";SourceType=DBF;Exclusive=No;BackgroundFetch=Yes;Collate=Machine;Null=No;Deleted=No;"
            Dim sopcnn As New ADODB.Connection
            sopcnn.Open(connectionString)
            Dim sopcmd As New Command
            sopcmd.ActiveConnection = sopcnn
            sopcmd.CommandText = "SELECT ste_id,ste_nm,contact,street1,street2,city,county,state,zip,country,voice_area,voice_num,email FROM xsite where not deleted()"
            Dim rs As ADODB.Recordset = sopcmd.Execute
            Do While Not rs.EOF()
                With logData
                    .Sites &= rs.Fields("ste_id").Value.ToString.Trim & ":" & rs.Fields("ste_nm").Value.ToString.Trim & ","
                End With
                rs.MoveNext()
            Loop
            If Not String.IsNullOrEmpty(logData.Sites) Then
                logData.Sites = logData.Sites.TrimEnd(",")
            End If
            rs.Close()
            sopcnn.Close()
            rs = Nothing
            sopcnn = Nothing
        End Sub

        ''' <summary>
        ''' Counts xdoc rows marked deleted, which works only because the connection string exposes
        ''' deleted rows. The four count methods differ only in table and filter.
        ''' </summary>
        Private Sub GetDeletedXDocRecordCount(ByRef logData As LogData)
            Dim connectionString As String = "Driver={Microsoft Visual FoxPro Driver};UID=;PWD=;SourceDB=" & databasePath & ";SourceType=DBF;Exclusive=No;BackgroundFetch=Yes;Collate=Machine;Null=No;Deleted=No;"
            Dim sopcnn As New ADODB.Connection
            sopcnn.Open(connectionString)
            Dim sopcmd As New Command
            sopcmd.ActiveConnection = sopcnn
            sopcmd.CommandText = "SELECT count(*) AS RecordCount FROM xdoc where deleted()"
            Dim rs As ADODB.Recordset = sopcmd.Execute
            ' A count query returns one row; the EOF check simply leaves the count at 0 if none
            ' comes back.
            If Not rs.EOF() Then
                logData.DeletedDocCount = rs.Fields("RecordCount").Value
            End If
            rs.Close()
            sopcnn.Close()
            rs = Nothing
            sopcnn = Nothing
        End Sub

        Private Sub GetXDocRecordCount(ByRef logData As LogData)
            Dim connectionString As String = "Driver={Microsoft Visual FoxPro Driver};UID=;PWD=;SourceDB=" & databasePath & ";SourceType=DBF;Exclusive=No;BackgroundFetch=Yes;Collate=Machine;Null=No;Deleted=No;"
            Dim sopcnn As New ADODB.Connection
            sopcnn.Open(connectionString)
            Dim sopcmd As New Command
            sopcmd.ActiveConnection = sopcnn
            ' Uses the same connection settings as the deleted count; not deleted() restricts it
            ' to live documents.
            sopcmd.CommandText = "SELECT count(*) AS RecordCount FROM xdoc where not deleted()"
            Dim rs As ADODB.Recordset = sopcmd.Execute
            If Not rs.EOF() Then
                logData.ActiveDocCount = rs.Fields("RecordCount").Value
            End If
            rs.Close()
            sopcnn.Close()
            rs = Nothing
            sopcnn = Nothing
        End Sub

        Private Sub GetFolderRecordCount(ByRef logData As LogData)
            Dim connectionString As String = "Driver={Microsoft Visual FoxPro Driver};UID=;PWD=;SourceDB=" & databasePath & ";SourceType=DBF;Exclusive=No;BackgroundFetch=Yes;Collate=Machine;Null=No;Deleted=No;"
            Dim sopcnn As New ADODB.Connection
            sopcnn.Open(connectionString)
            Dim sopcmd As New Command
            sopcmd.ActiveConnection = sopcnn
            ' Counts live folder rows; the result fills ActiveFolCount.
            sopcmd.CommandText = "SELECT count(*) AS RecordCount FROM folder where not deleted()"
            Dim rs As ADODB.Recordset = sopcmd.Execute
            If Not rs.EOF() Then
                logData.ActiveFolCount = rs.Fields("RecordCount").Value
            End If
            rs.Close()
            sopcnn.Close()
            rs = Nothing
            sopcnn = Nothing
        End Sub

        Private Sub GetDeletedFolderRecordCount(ByRef logData As LogData)
            Dim connectionString As String = "Driver={Microsoft Visual FoxPro Driver};UID=;PWD=;SourceDB=" & databasePath & ";SourceType=DBF;Exclusive=No;BackgroundFetch=Yes;Collate=Machine;Null=No;Deleted=No;"
            Dim sopcnn As New ADODB.Connection
            sopcnn.Open(connectionString)
            Dim sopcmd As New Command
            sopcmd.ActiveConnection = sopcnn
            ' Counts folder rows marked deleted, relying on Deleted=No as above.
            sopcmd.CommandText = "SELECT count(*) AS RecordCount FROM folder where deleted()"
            Dim rs As ADODB.Recordset = sopcmd.Execute
            If Not rs.EOF() Then
                logData.DeletedFolCount = rs.Fields("RecordCount").Value
            End If
            rs.Close()
            sopcnn.Close()
            rs = Nothing
            sopcnn = Nothing
        End Sub

        ''' <summary>
        ''' Looks for settings.ini in the public data folder first, then the program folder. If
        ''' neither exists it becomes an empty string, so SetDatabasePathVars skips reading and both
        ''' paths stay empty.
        ''' </summary>
        Private Sub SetSettingsINIPathVars()
            progDir = SetProgFileDirectoryVars()
            userPublicSecondOpinionDir = "c:\users\public\second opinion\"
            settingsINIPath = System.IO.Path.Combine(userPublicSecondOpinionDir, "settings.ini")
            If Not File.Exists(settingsINIPath) Then
                settingsINIPath = System.IO.Path.Combine(progDir, "settings.ini")
                If Not File.Exists(settingsINIPath) Then
                    settingsINIPath = ""
                End If
            End If
        End Sub

        Private Function SetProgFileDirectoryVars() As String
            ' The ProgramFiles special folder follows process bitness: a 32-bit process on 64-bit
            ' Windows gets the x86 folder.
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), "Second Opinion")
        End Function

        ''' <summary>
        ''' Reads databasepath and documentpath from the Locations section, matched
        ''' case-insensitively; a later duplicate key overwrites an earlier one.
        ''' </summary>
        Private Sub SetDatabasePathVars()
            If Not String.IsNullOrEmpty(settingsINIPath) Then
                Dim ini As New IniFile.IniFile(settingsINIPath, False)
                Dim iniKeys As ArrayList = ini.GetKeys("Locations")
                For Each KeyName In iniKeys
                    Select Case LCase(KeyName.Name)
                        Case "databasepath"
                            databasePath = KeyName.value
                        Case "documentpath"
                            documentPath = KeyName.value
                    End Select
                Next
            End If
        End Sub
    End Class
End Class
