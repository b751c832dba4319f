' Stand-in for the License Server, the service on the server machine that the dashboard connects to
' and that commands the apps in users' PCs. That host is not rebuilt here: this plain program plays it
' so that the dashboard's own code runs. It grants and refuses no licence of its own: what the apps in
' users' PCs do reaches it as lines typed on its standard input, and each is sent on to the dashboards
' unchanged. It speaks the wire format written at the top of src/dashboardConnector.vb.
' Start: mono LicenseServer.exe PUBLIC_DOCUMENTS_FOLDER SERVER_ID
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading

Module LicenseServer
    ' The dashboard's port: its const_portnumber_prefix & "00".
    Const DashboardPort As Integer = 56700
    ' LicenseFile.encryptkey when the product ships no key; the key is this followed by the Server ID.
    Const KeyPlaceholder As String = "ENCRYPTION_KEY_PLACEHOLDER"

    ReadOnly Gate As New Object
    ReadOnly Dashboards As New List(Of StreamWriter)
    ReadOnly Clients As New List(Of String)
    ReadOnly LicenseLeft As New Dictionary(Of String, String)
    Dim ServerId, TableFile, LogFile, TableId As String
    Dim Rows As New List(Of String)
    Dim Modified, ServiceConnected As Boolean
    Dim PortNumber As String = "01"

    Sub Main(args As String())
        ServerId = args(1)
        Dim folder As String = Path.Combine(args(0), "FENROTOR License Server")
        Directory.CreateDirectory(Path.Combine(folder, "Logs"))
        TableFile = Path.Combine(folder, "License Table.lic")
        LogFile = Path.Combine(folder, "Logs", "License Server.log")
        LoadTable()
        Dim listener As New TcpListener(IPAddress.Loopback, DashboardPort)
        listener.Start()
        Log("License Server stand-in started, Server ID " & ServerId & ", port " & DashboardPort)
        Dim accept As New Thread(Sub()
                                     Do
                                         Dim client As TcpClient = listener.AcceptTcpClient()
                                         Dim handler As New Thread(Sub() Serve(client)) With {.IsBackground = True}
                                         handler.Start()
                                     Loop
                                 End Sub)
        accept.Start()
        Do
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then Exit Do
            If line.Trim = "" Then Continue Do
            SyncLock Gate
                Remember(line)
                Broadcast(line)
            End SyncLock
        Loop
    End Sub

    ' Keeps what a new dashboard is sent: the client lines passed on and the licences left.
    Sub Remember(line As String)
        If line.StartsWith("ClientAdded=") Then
            Clients.Add(line.Substring(12))
        ElseIf line.StartsWith("LicenseDllDisconnected=") Then
            Dim fields As String() = line.Substring(23).Split("|"c)
            If fields.Length < 2 OrElse fields(1).Trim <> "T" Then Clients.RemoveAll(Function(c) c.Split("|"c)(1) = fields(0).Trim)
        ElseIf line.StartsWith("LicenseLeft=") Then
            For Each pair In Unescape(line.Substring(12)).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                LicenseLeft(pair.Split("|"c)(0).Trim) = pair
            Next
        End If
    End Sub

    Sub Serve(client As TcpClient)
        Dim stream As NetworkStream = client.GetStream()
        Dim writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbLf}
        SyncLock Gate
            Dashboards.Add(writer)
            Log("Dashboard connected from " & client.Client.RemoteEndPoint.ToString)
            ' The table first: the dashboard shows the service state only once it has a table.
            Send(writer, "LicenseTable", TableMessage())
            Send(writer, "ServerLicensor", ServiceState())
            Send(writer, "LicenseLeft", LicenseLeftText())
        End SyncLock
        Try
            Using reader As New StreamReader(stream)
                Do
                    Dim line As String = reader.ReadLine()
                    If line Is Nothing Then Exit Do
                    SyncLock Gate
                        Request(line)
                    End SyncLock
                Loop
            End Using
        Catch ex As IOException
        End Try
        SyncLock Gate
            Dashboards.Remove(writer)
            Log("Dashboard disconnected")
        End SyncLock
        client.Close()
    End Sub

    Sub Request(line As String)
        Dim i As Integer = line.IndexOf("=")
        Dim name As String = If(i < 0, line, line.Substring(0, i))
        Dim payload As String = If(i < 0, "", Unescape(line.Substring(i + 1)))
        Select Case name
            Case "SendLicenseFile"
                ImportLicenseFile(payload)
            Case "LicenseTableSave"
                File.WriteAllText(TableFile, TableText())
                Modified = False
                Log("License Table saved to " & TableFile)
                Broadcast("LicenseTable", TableMessage())
            Case "LicenseTableReset"
                LoadTable()
                Log("License Table read again from " & TableFile)
                Broadcast("LicenseTable", TableMessage())
            Case "SLChangePort"
                PortNumber = payload
                ServiceConnected = True
                Log("Apps in users' PCs are served on port " & DashboardPort \ 100 & payload)
                Broadcast("ServerLicensor", ServiceState())
                Broadcast("Connected")
            Case "SLDisconnect"
                ServiceConnected = False
                Log("Disconnected from the apps in users' PCs")
                Broadcast("Disconnected")
            Case "SLReConnect"
                Log("Reconnecting to the apps in users' PCs on port " & DashboardPort \ 100 & PortNumber)
                Broadcast("Disconnected")
                Broadcast("Connected")
            Case "SLRequestReturn"
                Log("Return of all licences requested from PC " & payload)
            Case Else
                Log("Unknown request: " & line)
        End Select
    End Sub

    ' Adds the rows of a license file made for this Server ID; a row marked R replaces the row with
    ' the same app code.
    Sub ImportLicenseFile(fileText As String)
        Dim plain As String
        Try
            plain = XProtocol.CynotiaCrypto.Decrypt(fileText, KeyPlaceholder & ServerId)
        Catch ex As Exception
            plain = ""
        End Try
        Dim newRows As String() = plain.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Skip(1).Where(Function(r) r.Split("|"c).Length >= 5).ToArray
        If newRows.Length = 0 Then
            Log("License file refused: it holds no license for Server ID " & ServerId)
            Broadcast("Message", "The license file holds no license for this Server ID.")
            Exit Sub
        End If
        For Each row In newRows
            Dim fields As String() = row.Split("|"c)
            Dim same As Integer = Rows.FindIndex(Function(r) r.Split("|"c)(3).Trim = fields(3).Trim)
            If fields(4).Trim.ToUpper = "R" AndAlso same >= 0 Then
                Rows(same) = row
            Else
                Rows.Add(row)
            End If
        Next
        Modified = True
        Log("License file imported: " & newRows.Length & " row(s)")
        Broadcast("LicenseTable", TableMessage())
    End Sub

    Sub LoadTable()
        Dim lines As String() = If(File.Exists(TableFile), File.ReadAllLines(TableFile), {ServerId})
        TableId = If(lines.Length > 0, lines(0), ServerId)
        Rows = lines.Skip(1).Where(Function(r) r.Trim <> "").ToList
        Modified = False
    End Sub

    ' Licences left: the value typed last for an app code, else its whole count (the stand-in grants none).
    Function LicenseLeftText() As String
        Dim left As New Dictionary(Of String, String)
        For Each row In Rows
            Dim fields As String() = row.Split("|"c)
            left(fields(3).Trim) = fields(3).Trim & "|" & fields(1).Trim.TrimEnd("*"c)
        Next
        For Each typed In LicenseLeft
            left(typed.Key) = typed.Value
        Next
        Return String.Join(vbCrLf, left.Values)
    End Function

    Function TableText() As String
        Return String.Join(vbCrLf, {TableId}.Concat(Rows))
    End Function

    Function TableMessage() As String
        Return If(Modified, "T", "F") & "@@@" & TableText()
    End Function

    Function ServiceState() As String
        Return String.Join(vbCrLf, {"ComNumber=" & ServerId, "Connected=" & If(ServiceConnected, "T", "F"), "PortNumber=" & PortNumber}.Concat(Clients))
    End Function

    Sub Log(text As String)
        Dim stamped As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "  " & text
        File.AppendAllText(LogFile, stamped & Environment.NewLine)
        Console.WriteLine(stamped)
        Broadcast("Log", stamped)
    End Sub

    Sub Broadcast(name As String, Optional payload As String = Nothing)
        For Each writer In Dashboards.ToArray
            Send(writer, name, payload)
        Next
    End Sub

    Sub Send(writer As StreamWriter, name As String, Optional payload As String = Nothing)
        Try
            writer.WriteLine(If(payload Is Nothing, name, name & "=" & payload.Replace("\", "\\").Replace(vbCrLf, "\n").Replace(vbLf, "\n")))
        Catch ex As IOException
            Dashboards.Remove(writer)
        End Try
    End Sub

    Function Unescape(text As String) As String
        Return Regex.Replace(text, "\\(.)", Function(m) If(m.Groups(1).Value = "n", vbCrLf, m.Groups(1).Value))
    End Function
End Module
