Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class StartAndConnect
    Inherits DashboardTest
    ''' <summary>
    ''' Friend so that LicenseTableJobs can reuse this row.
    ''' </summary>
    Friend Const Drawing As String = "Drawing App|5|2.0|DRW|A|0|8|2|3"
    Friend Const Viewer As String = "Viewer|3*|1.1|VWR|A|1|0|0|3"

    ''' <summary>
    ''' Compares the pixel at (1,1) with opaque RGB 0,160,0; ToArgb compares alpha too.
    ''' </summary>
    Private Function Green(image As Image) As Boolean
        Return DirectCast(image, Bitmap).GetPixel(1, 1).ToArgb = Color.FromArgb(0, 160, 0).ToArgb
    End Function

    <Fact>
    Public Sub Start_ShowsTitlePortsLinkAndSavedSettings()
        ' Set before Open, so the check on the box shows the form read the saved value.
        Global.LicenseServerService.My.MySettings.Default.ContractView = True
        Open("")
        ' Open starts a first connect attempt; this waits until it has finished.
        WaitFor(Function() Dashboard.cmdConnect.Enabled AndAlso Dashboard.lbConnectionStatus.Text <> "No connection", "the first connect")
        Run(Sub()
                Assert.StartsWith("FENROTOR License Server Dashboard - Version ", Dashboard.Text)
                Assert.Equal("Port Number:    567", Dashboard.lbPort.Text)
                ' The port list holds "01" to "99", always two digits.
                Assert.Equal(Enumerable.Range(1, 99).Select(Function(i) i.ToString("00")), Dashboard.cbPortNumber.Items.Cast(Of String))
                Assert.NotNull(Dashboard.picLogo.Image)
                Assert.True(Dashboard.chContract.Checked)
                Dim link As LinkArea = Dashboard.lbMessage1.LinkArea
                ' The link area covers exactly the e-mail address in the label.
                Assert.Equal(FENROTOR_World_Email, Dashboard.lbMessage1.Text.Substring(link.Start, link.Length))
            End Sub)
    End Sub

    <Fact>
    Public Sub EmptyPath_ShowsPublicDocuments()
        Open("")
        WaitFor(Function() Dashboard.cmdConnect.Enabled, "the first connect")
        Run(Sub() Dashboard.txtServerPath.Text = "/srv")
        Assert.False(Eval(Function() Dashboard.lbEmptyServerPath.Visible))
        Run(Sub() Dashboard.txtServerPath.Text = "")
        ' The hint is shown only while the path is empty.
        Assert.True(Eval(Function() Dashboard.lbEmptyServerPath.Visible))
    End Sub

    <Fact>
    Public Sub Connect_ShowsServerAndItsLicenseTable()
        OpenConnected(Drawing, Viewer)
        Run(Sub()
                Assert.Equal({"Connected", "Reconnect to License Server", "localhost", "localhost"}, {Dashboard.lbConnectionStatus.Text, Dashboard.cmdConnect.Text, Dashboard.txtIP.Text, Dashboard.txtIP2.Text})
                Assert.True(Green(Dashboard.picServer.Image))
                Assert.False(Green(Dashboard.picUser1.BackgroundImage))
                Assert.True(Dashboard.tabRegister.Enabled)
                ' 5 + 3 = 8 licences.
                Assert.Equal("Apps in License Table: 2" & vbNewLine & "Total number of licenses: 8", Dashboard.lbSummary.Text)
            End Sub)
        ' Drawing App's minimum 0 shows as "Any", and Viewer's "*" shows as username with minimum
        ' 1.
        Assert.Equal({"Drawing App|5 - IP|2.0|Any|8|2", "Viewer|3 - username|1.1|1|Any|0"}, Rows(Dashboard.lvLicenseTable))
    End Sub

    <Fact>
    Public Sub Connect_ReportsNoServerAndAnInvalidPath()
        Open("")
        WaitFor(Function() Dashboard.cmdConnect.Enabled AndAlso Dashboard.lbConnectionStatus.Text <> "No connection", "the first connect")
        ' No server is listening on the dashboard's port, so the status names the refused
        ' connection.
        Assert.Contains("refused", Eval(Function() Dashboard.lbConnectionStatus.Text))
        Run(Sub() Dashboard.txtServerPath.Text = "/no/such/folder")
        Click(Dashboard.cmdConnect)
        Assert.Equal({"License Server ""Public Documents"" Path is invalid, or server is offline."}, TakeMessages())
    End Sub

    <Fact>
    Public Sub DroppedLink_ShowsNoConnection()
        OpenConnected(Drawing)
        ' Disposing the server drops the link from its side.
        Server.Dispose()
        Server = Nothing
        WaitFor(Function() Dashboard.lbConnectionStatus.Text = "No connection", "the dropped link")
        Run(Sub()
                ' Both the register tab and the connection box are disabled once the link is lost.
                Assert.False(Dashboard.tabRegister.Enabled Or Dashboard.grLicenseServerConnection.Enabled)
                Assert.False(Green(Dashboard.picServer.Image))
            End Sub)
    End Sub

    <Fact>
    Public Sub UnreadableData_IsShownOnTheNextTabChange()
        OpenConnected(Drawing)
        Server.Type("LicenseTable=no table here")
        ' A table that cannot be read leaves SumLicenseFile empty.
        WaitFor(Function() LicenseTable.SumLicenseFile Is Nothing, "the unreadable table")
        ShowTab(Dashboard.tabConnect)
        ' The error is held until the next tab change and shown there.
        Assert.StartsWith("Data from License Server could not be read (LicenseTable)", TakeMessages().Single)
        ShowTab(Dashboard.tabDashboard)
        ' It is shown once; a later tab change shows nothing.
        Assert.Empty(TakeMessages())
    End Sub

    <Fact>
    Public Sub EmptyLicenseTable_AsksToGoToTheLicenseTableTab()
        ' Queued before connecting, because the prompt comes while OpenConnected runs on an empty
        ' table.
        Answers.Enqueue("Yes")
        OpenConnected()
        Assert.Contains("No license found in License Table. Do you want to switch to License Table tab to import license file?", TakeMessages())
        Assert.Same(Dashboard.tabRegister, Eval(Function() Dashboard.tabPages.SelectedTab))
    End Sub

    <Fact>
    Public Sub ServiceConnectsRestartsReconnectsAndDisconnects()
        OpenConnected(Drawing)
        ConnectService("05")
        Assert.Equal("Connected", Eval(Function() Dashboard.lbServerStatus.Text))
        Assert.True(Eval(Function() Green(Dashboard.picUser1.BackgroundImage)))
        Run(Sub() Dashboard.cbPortNumber.SelectedItem = "07")
        ' Choosing a port other than the service's turns the button into Restart.
        Assert.Equal("Restart", Eval(Function() Dashboard.cmdRequestStart.Text))
        Click(Dashboard.cmdRequestStart)
        WaitFor(Function() ServerLicensorX.PortNumber = "07" AndAlso Dashboard.cmdRequestStart.Text = "Disconnect from Apps in Users PCs", "the service on port 07")
        Run(Sub() dashboardConnector.Current.SLReConnect())
        WaitFor(Function() ConsoleText.Contains("Reconnecting to the apps in users' PCs on port 56707") AndAlso ServerLicensorX.Connected, "the reconnect")
        ' Clicking the second user picture disconnects the service from the apps.
        Click(Dashboard.picUser2)
        WaitFor(Function() Dashboard.lbServerStatus.Text = "Disconnected" AndAlso Dashboard.cmdRequestStart.Text = "Connect to Apps in Users PCs", "the service disconnected")
        Assert.False(Eval(Function() Green(Dashboard.picUser1.BackgroundImage)))
    End Sub

    <Fact>
    Public Sub RestartWithNoReply_PutsTheOldPortBack()
        ' This listener takes the server's place on the dashboard's port and answers nothing after
        ' its first lines.
        Dim listener As New TcpListener(IPAddress.Loopback, dashboardConnector.Port)
        listener.Start()
        Dim request As String = Nothing
        Dim silentServer As New Thread(Sub()
                                           Using client As TcpClient = listener.AcceptTcpClient(), reader As New StreamReader(client.GetStream()), writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True}
                                               ' In VB "\n" is two plain characters, not a line
                                               ' break, so each message with its inner lines goes
                                               ' as one line ended by vbLf.
                                               writer.Write("LicenseTable=F@@@SRV-1\n" & Drawing & vbLf & "ServerLicensor=ComNumber=SRV-1\nConnected=T\nPortNumber=05" & vbLf & "Connected" & vbLf)
                                               ' Keeps the first request line to check which
                                               ' command was sent.
                                               request = reader.ReadLine()
                                               ' Waiting for another line holds the connection open
                                               ' without ever replying.
                                               reader.ReadLine()
                                           End Using
                                       End Sub) With {.IsBackground = True}
        silentServer.Start()
        Try
            Open("")
            WaitFor(Function() Dashboard.cmdRequestStart.Text = "Disconnect from Apps in Users PCs", "the service on port 05")
            ShowTab(Dashboard.tabConnect)
            Run(Sub() Dashboard.cbPortNumber.SelectedItem = "07")
            Click(Dashboard.cmdRequestStart)
            WaitForMessage("Server does not reply to PortNumber change request.")
            Assert.Equal("SLChangePort=07", request)
            ' With no reply the combo box goes back to the service's port.
            Assert.Equal("05", Eval(Function() Dashboard.cbPortNumber.SelectedItem))
        Finally
            ' Stopping the listener frees the port for the next test.
            listener.Stop()
        End Try
    End Sub
End Class
