Imports System.IO
Imports System.Net.Sockets
Imports System.Text.RegularExpressions

''' <summary>
''' The dashboard's link to the License Server: TCP to ServerName on port const_portnumber_prefix &amp; "00".
''' Events are raised on the thread that called ConnectAsync (the UI thread).
''' </summary>
''' <remarks>
''' Wire format, both ways: one message a line (UTF-8, ending in a line break), "Name" or "Name=payload".
''' In a payload a line break is sent as the two characters \n, and a backslash as \\.
''' License Server to dashboard:
'''   LicenseTable=T@@@text or F@@@text  the License Table (T: changed, not saved); LicenseTable.Init
'''   ServerLicensor=lines               the service state: ComNumber=, Connected=T/F, PortNumber=NN and
'''                                      client lines; ServerLicensorX.Init
'''   LicenseLeft=lines                  "appcode|left" lines; LicenseTable.InitLicenseLeft
'''   Log=text                           a line of the server's log
'''   Message=text                       a message for a message box
'''   any other line                     a service event, handed as it is to ServerLicensorX.Received:
'''                                      Connected, Disconnected, ClientAdded=..., NewlyAdded=...,
'''                                      NewlyRejected=..., LicenseDllDisconnected=...
''' Dashboard to License Server:
'''   SendLicenseFile=file text, LicenseTableSave, LicenseTableReset, SLChangePort=NN, SLReConnect,
'''   SLDisconnect, SLRequestReturn=PC Id
''' </remarks>
Public Class dashboardConnector
    Public Shared ReadOnly Port As Integer = CInt(const_portnumber_prefix & "00")
    Private Shared mCurrent As dashboardConnector
    Private mClient As TcpClient
    Private mWriter As StreamWriter
    Private mConnected As Boolean

    Public Event BeginConnect()
    Public Event CannotConnect(Msg As String)
    Public Event GetConnected()
    Public Event GetDisconnected()
    Public Event LicenseTableInitDone()
    Public Event ServerLicensorInitDone()
    Public Event ReceivedNewFreeLicensesTable()
    Public Event LogAdded(Text As String)
    Public Event MessageFromServer(Message As String)

    ''' <summary>The License Server's Public Documents folder; empty is this machine's.</summary>
    Public Shared ReadOnly Property ServerPath As String
        Get
            Return My.Settings.ServerPath
        End Get
    End Property

    Public Shared ReadOnly Property Current As dashboardConnector
        Get
            If mCurrent Is Nothing Then mCurrent = New dashboardConnector
            Return mCurrent
        End Get
    End Property

    ''' <summary>Closes the current link, with no event, and makes a new connector current.</summary>
    Public Shared Sub Reset()
        If mCurrent IsNot Nothing Then mCurrent.Close()
        mCurrent = New dashboardConnector
    End Sub

    Public ReadOnly Property Connected As Boolean
        Get
            Return mConnected
        End Get
    End Property

    ''' <summary>The machine of a \\NAME\... server path, else this machine.</summary>
    Public ReadOnly Property ServerName As String
        Get
            If ServerPath.StartsWith("\\") Then Return ServerPath.Substring(2).Split("\"c)(0)
            Return "localhost"
        End Get
    End Property

    ''' <summary>Connects, then reads the server's messages; the task ends when the link does.</summary>
    Public Async Function ConnectAsync() As Task
        RaiseEvent BeginConnect()
        mClient = New TcpClient
        Try
            Await mClient.ConnectAsync(ServerName, Port)
        Catch ex As Exception
            mClient.Close()
            RaiseEvent CannotConnect(ex.Message)
            Return
        End Try
        Dim stream As NetworkStream = mClient.GetStream()
        mWriter = New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbLf}
        mConnected = True
        RaiseEvent GetConnected()
        Using reader As New StreamReader(stream)
            Do
                Dim line As String
                Try
                    line = Await reader.ReadLineAsync()
                Catch ex As Exception
                    line = Nothing
                End Try
                If line Is Nothing Then Exit Do
                Received(line)
            Loop
        End Using
        If mConnected Then
            Close()
            RaiseEvent GetDisconnected()
        End If
    End Function

    Private Sub Close()
        mConnected = False
        If mClient IsNot Nothing Then mClient.Close()
    End Sub

    Private Sub Received(line As String)
        Dim i As Integer = line.IndexOf("=")
        Dim name As String = If(i < 0, line, line.Substring(0, i))
        Dim payload As String = If(i < 0, "", Unescape(line.Substring(i + 1)))
        Try
            Select Case name
                Case "LicenseTable"
                    LicenseTable.Init(payload)
                Case "ServerLicensor"
                    ServerLicensorX.Init(payload)
                Case "LicenseLeft"
                    LicenseTable.InitLicenseLeft(payload)
                Case "Log", "Message"
                Case Else
                    ServerLicensorX.Received(line)
            End Select
        Catch ex As Exception
            XProtocol.BrettCrypto.PendingError = "Data from License Server could not be read (" & name & "): " & ex.Message
            Exit Sub
        End Try
        Select Case name
            Case "LicenseTable" : RaiseEvent LicenseTableInitDone()
            Case "ServerLicensor" : RaiseEvent ServerLicensorInitDone()
            Case "LicenseLeft" : RaiseEvent ReceivedNewFreeLicensesTable()
            Case "Log" : RaiseEvent LogAdded(payload)
            Case "Message" : RaiseEvent MessageFromServer(payload)
        End Select
    End Sub

    Private Sub Send(name As String, Optional payload As String = Nothing)
        If Not mConnected Then Exit Sub
        Try
            mWriter.WriteLine(If(payload Is Nothing, name, name & "=" & Escape(payload)))
        Catch ex As IOException
            ' The reading side reports the dropped link.
        End Try
    End Sub

    Friend Shared Function Escape(text As String) As String
        Return text.Replace("\", "\\").Replace(vbCrLf, "\n").Replace(vbLf, "\n")
    End Function

    Friend Shared Function Unescape(text As String) As String
        Return Regex.Replace(text, "\\(.)", Function(m) If(m.Groups(1).Value = "n", vbCrLf, m.Groups(1).Value))
    End Function

    Public Sub SendLicenseFile(FileText As String)
        Send("SendLicenseFile", FileText)
    End Sub

    Public Sub LicenseTableSave()
        Send("LicenseTableSave")
    End Sub

    Public Sub LicenseTableReset()
        Send("LicenseTableReset")
    End Sub

    Public Sub SLChangePort(PortNumber As String)
        Send("SLChangePort", PortNumber)
    End Sub

    Public Sub SLReConnect()
        Send("SLReConnect")
    End Sub

    Public Sub SLDisconnect()
        Send("SLDisconnect")
    End Sub

    ''' <summary>Asks the server to have the apps on the PC return their licences.</summary>
    Public Function SLRequestReturn(PcId As String) As Task
        Send("SLRequestReturn", PcId)
        Return Task.CompletedTask
    End Function
End Class
