' Runs the license server dashboard window. It connects to a license server folder through the
' shared dashboardConnector, shows the state of that connection and of ServerLicensorX, and keeps
' list views of apps on user PCs that were granted or rejected a license. It also lets the user
' open, import and save license files. Connector events (BeginConnect, GetConnected,
' LicenseTableInitDone, ServerLicensorInitDone) drive the tabs and the waiting dialog, while
' ServerLicensorX events added in Load keep lvConnectedPCs and lvConnectedPCs_Contract in step.
' Timeouts use TimerAppendToControl objects that later code reaches through the owning control's
' Tag.
Option Explicit On

Imports System.IO
Imports System.Threading

Public Class frmServer
    ''' <summary>
    ''' Reassigning this WithEvents field moves every Handles dConnector.* subscription below to the
    ''' new instance, which cmdConnect_Click relies on after dashboardConnector.Reset.
    ''' </summary>
    Private WithEvents dConnector As dashboardConnector
    Private frmConnecting As frmConnecting = New frmConnecting
    ''' <summary>
    ''' While True, cbPortNumber_SelectedIndexChanged leaves the Start button label unchanged.
    ''' </summary>
    Private mFreeze As Boolean
    ''' <summary>
    ''' "Waiting for data" dialog opened in connector_GetConnected. Both status-change methods close
    ''' it and set this to Nothing, so it is never closed twice.
    ''' </summary>
    Private frmServerLicensorConnect As frmConnecting
    ''' <summary>
    ''' Cleared in connector_BeginConnect when the server name changes, so ImportLicenseFile_Click
    ''' then has nothing to send until a file is opened again.
    ''' </summary>
    Private mNewLicenseFile As LicenseFile 'License file just opened
    ''' <summary>
    ''' Ever-increasing sequence stored in the app-name subitem Tag of each lvConnectedPCs row.
    ''' ListViewItemComparer uses it to restore arrival order when sorting is None.
    ''' </summary>
    Private itemCounter As Integer

    ''' <summary>
    ''' Shared by the connect-button timer, the port-change timer and the waiting dialog's
    ''' CloseAfter.
    ''' </summary>
    Private Const replyTimeout As Integer = 10000 '10 seconds

#Region "Events"
    Private Sub frmServer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SharedAssemblyLoadingPatch.Patch(Nothing, Nothing)
        picLogo.Image = Logo
        lbPort.Text = "Port Number:    " & const_portnumber_prefix

        SetLinks(lbMessage1)
        ' Setting Checked raises chContract_CheckedChanged when the saved value differs from the
        ' current one, and that handler applies the list visibility.
        chContract.Checked = My.MySettings.Default.ContractView
        Me.Text = FENROTOR_World_Name & " License Server Dashboard - Version " + My.Application.Info.Version.ToString

        'Initialize Timer for connect button
        Dim t As New TimerAppendToControl(cmdConnect, "Time out. Can not connect to server.", replyTimeout, True, True, "")

        'Populating port number to control
        For i As Integer = 1 To const_portnumber_maxRange
            ' "0#" pads to two digits, so 1 becomes "01" and 12 stays "12". These strings are what
            ' SLChangePort receives.
            cbPortNumber.Items.Add(i.ToString("0#"))
        Next

        txtServerPath.Text = dashboardConnector.ServerPath

        dConnector = dashboardConnector.Current

        'Connect class object events
        AddHandler ServerLicensorX.GetConnected, AddressOf GetConnected
        AddHandler ServerLicensorX.GetDisconnected, AddressOf GetDisconnected
        AddHandler ServerLicensorX.ClientAdded, AddressOf ClientAdded
        AddHandler ServerLicensorX.NewlyAdded, AddressOf NewlyAdded
        AddHandler ServerLicensorX.LicenseDllDisconnected, AddressOf LicenseDllDisconnected
        AddHandler ServerLicensorX.NewlyRejected, AddressOf NewlyRejected

        ' Renders the disconnected state before the first connection attempt.
        dConnectorStatusChange()
        ServerLicensorStatusChange()

        AddHandler Me.Shown, AddressOf frmServer_Shown

    End Sub

    Dim shownOnce As Boolean
    Private Sub frmServer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' frmServer_Shown is attached both through Handles and by the AddHandler in Load. The flag
        ' makes the automatic connect run once.
        If Not shownOnce Then
            shownOnce = True
            RemoveHandler Shown, AddressOf frmServer_Shown
            ' cmdConnect_Click ignores its arguments, so Nothing is passed.
            cmdConnect_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Expects the control's Tag to hold its TimerAppendToControl. DirectCast returns Nothing for
    ''' an empty Tag and throws for any other type, so callers on controls that may have no timer
    ''' yet wrap the call in Try.
    ''' </summary>
    Function getButtonTimer(button As Control) As TimerAppendToControl
        Return DirectCast(button.Tag, TimerAppendToControl)
    End Function


#End Region

#Region "Dashboard Connector"

    Private Sub cmdBrowseServerPath_Click(sender As Object, e As EventArgs) Handles cmdBrowseServerPath.Click
        Dim dlg As New Ookii.Dialogs.VistaFolderBrowserDialog

        ' An invalid or unusable path already in the text box is ignored, and the dialog opens at
        ' its default folder.
        Try
            dlg.SelectedPath = txtServerPath.Text
        Catch
        End Try

        If dlg.ShowDialog() = DialogResult.OK Then
            txtServerPath.Text = dlg.SelectedPath
        End If
    End Sub

    Private Sub txtServerPath_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtServerPath.Validating
        ' Trimming here keeps stray spaces out of the saved ServerPath and out of the
        ' Directory.Exists check.
        txtServerPath.Text = txtServerPath.Text.Trim
    End Sub

    Private Sub txtServerPath_TextChanged(sender As Object, e As EventArgs) Handles txtServerPath.TextChanged
        ' An empty path is allowed. cmdOpenLogs_Click treats an empty ServerPath as the common
        ' documents folder.
        lbEmptyServerPath.Visible = (txtServerPath.Text = "")
    End Sub

    Private Sub cmdConnect_Click(sender As Object, e As EventArgs) Handles picServer.Click, cmdConnect.Click


        ' Persisted to disk only in frmServer_Closing through My.Settings.Save.
        My.Settings.ServerPath = txtServerPath.Text

        ' The connector is rebuilt on every click, including Reconnect, and the new Current is
        ' taken so the Handles bindings follow it.
        dashboardConnector.Reset()
        dConnector = dashboardConnector.Current

        ' Directory.Exists is also False for an unreachable network share, so an offline server
        ' gets the message and no connect attempt is made.
        If (txtServerPath.Text = "") OrElse (Directory.Exists(txtServerPath.Text)) Then
            dConnector.ConnectAsync()
        Else
            tabPages.SelectedTab = tabConnect
            MessageBox.Show(Me, "License Server ""Public Documents"" Path is invalid, or server is offline.", MessageBoxTitle)
        End If


    End Sub

    ''' <summary>
    ''' An empty message from the connector is replaced by a default hint about the path.
    ''' </summary>
    Private Sub connector_CannotConnect(Msg As String) Handles dConnector.CannotConnect
        If Msg = "" Then
            Msg = "The server ""Public Documents"" path might be invalid"
        End If
        lbConnectionStatus.Text = Msg
        cmdConnect.Enabled = True
        UpdateDiagramPics()
        tabPages.SelectedTab = tabConnect
        Me.Activate()
    End Sub

    ''' <summary>
    ''' The server picture follows dConnector. The three user pictures show On only when both
    ''' dConnector and ServerLicensorX are connected, and picUser2 and picUser3 copy picUser1.
    ''' </summary>
    Private Sub UpdateDiagramPics()
        If dConnector.Connected Then
            picServer.Image = My.Resources.PC_On
            If ServerLicensorX.Connected Then
                picUser1.BackgroundImage = My.Resources.PC_On
            Else
                picUser1.BackgroundImage = My.Resources.PC_Off
            End If

        Else
            picServer.Image = My.Resources.PC_Off
            picUser1.BackgroundImage = My.Resources.PC_Off
        End If
        picUser2.BackgroundImage = picUser1.BackgroundImage
        picUser3.BackgroundImage = picUser1.BackgroundImage
    End Sub

    Private Sub connector_BeginConnect() Handles dConnector.BeginConnect
        ' txtIP still holds the previous server name here. A different name drops the opened
        ' license file and its preview list.
        If txtIP.Text <> dConnector.ServerName Then
            mNewLicenseFile = Nothing
            lvLicenseFile.Items.Clear()
        End If

        txtIP.Text = dConnector.ServerName
        txtIP2.Text = txtIP.Text
        ' Closed with "" by connector_GetConnected, or with "No connection" by
        ' connector_GetDisconnected while still active. Otherwise it reports its own timeout text
        ' after replyTimeout.
        getButtonTimer(cmdConnect).Start()
    End Sub

    Private Sub connector_GetConnected() Handles dConnector.GetConnected
        getButtonTimer(cmdConnect).Close("")
        dConnectorStatusChange()

        frmServerLicensorConnect = New frmConnecting
        With frmServerLicensorConnect
            .DefaultMessage = "Waiting for data from License Server ..."
            ' The dialog also closes on any service status change or server disconnect.
            .CloseAfter = replyTimeout
            .Show(Me)
        End With
    End Sub

    Private Sub connector_GetDisconnected() Handles dConnector.GetDisconnected
        ' Only a disconnect during a pending connect reports "No connection" and returns to the
        ' connect tab.
        If getButtonTimer(cmdConnect).Active Then
            getButtonTimer(cmdConnect).Close("No connection")
            tabPages.SelectedTab = tabConnect
        End If
        dConnectorStatusChange()

    End Sub

    Private Sub connector_LicenseTableInitDone() Handles dConnector.LicenseTableInitDone
        pShowLicenseTable()
        tabRegister.Enabled = True

        ' AndAlso short-circuits, so the Yes/No question appears only when the table is empty and
        ' the user is not already on the License Table tab.
        If (LicenseTable.QTotalLicenses = 0) AndAlso tabPages.SelectedTab IsNot tabRegister AndAlso MessageBox.Show(Me, "No license found in License Table. Do you want to switch to License Table tab to import license file?", MessageBoxTitle, MessageBoxButtons.YesNo) = DialogResult.Yes Then
            tabPages.SelectedTab = tabRegister
        End If


    End Sub

    Private Sub connector_ServerLicensorInitDone() Handles dConnector.ServerLicensorInitDone
        ' Fills the PC lists before the connection group is enabled.
        pShowServerLicensor()

        grLicenseServerConnection.Enabled = True
    End Sub

    Private Sub connector_LogAdded(Text As String) Handles dConnector.LogAdded
        txtConsole.AppendText(Text + vbNewLine)
        ' Moves the caret to the end so ScrollToCaret keeps the newest line in view.
        txtConsole.Select(txtConsole.TextLength, 0)
        txtConsole.ScrollToCaret()
    End Sub

    Private Sub connector_FreeLicensesChanged() Handles dConnector.ReceivedNewFreeLicensesTable
        updateLicenseLeft()
    End Sub

    ''' <summary>
    ''' The connected branch enables nothing. The tabs and group are enabled later by
    ''' connector_LicenseTableInitDone, connector_ServerLicensorInitDone and
    ''' ServerLicensorStatusChange. The disconnected branch disables all three and closes the
    ''' waiting dialog.
    ''' </summary>
    Private Sub dConnectorStatusChange()
        Dim conn As Boolean = dConnector.Connected
        ' Hidden here; ServerLicensorStatusChange shows it again when ServerLicensorX is not
        ' connected.
        lbNote3.Visible = False
        If conn Then
            lbConnectionStatus.Text = "Connected"
            cmdConnect.Text = "Reconnect to License Server"
        Else
            lbConnectionStatus.Text = "No connection"
            lbServerStatus.Text = "Not available. Connect to server first"
            tabDashboard.Enabled = conn
            tabRegister.Enabled = conn
            grLicenseServerConnection.Enabled = conn
            If frmServerLicensorConnect IsNot Nothing Then
                frmServerLicensorConnect.Close()
            End If
            frmServerLicensorConnect = Nothing
        End If
        UpdateDiagramPics()
    End Sub


    Private Sub cbPortNumber_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPortNumber.SelectedIndexChanged
        If Not mFreeze Then

            ' The label chosen here is what startButton_Click dispatches on. "Restart" means a
            ' different port was picked while connected, and the Disconnect label means the
            ' current port was picked again.
            If ServerLicensorX.Connected Then
                If cbPortNumber.SelectedItem <> ServerLicensorX.PortNumber Then
                    cmdRequestStart.Text = "Restart"
                Else
                    cmdRequestStart.Text = "Disconnect from Apps in Users PCs"
                End If
            Else
                cmdRequestStart.Text = "Connect to Apps in Users PCs" 'Connect
            End If

        End If
    End Sub


    Private Sub startButton_Click(sender As Object, e As EventArgs) Handles cmdRequestStart.Click, picUser1.Click, picUser2.Click, picUser3.Click

        ' Like "Connect *" matches only the "Connect to Apps in Users PCs" label. "Disconnect …"
        ' does not match because it starts with "Disconnect".
        If cmdRequestStart.Text Like "Connect *" Then
            dashboardConnector.Current.SLChangePort(CStr(cbPortNumber.SelectedItem))
        ElseIf cmdRequestStart.Text = "Restart" Then
            If cbPortNumber.SelectedItem <> ServerLicensorX.PortNumber Then
                'Timer: server does not reply to port change request
                Dim timer As New TimerAppendToControl(cbPortNumber, "Server does not reply to PortNumber change request.", replyTimeout, True, False, "Request Change PortNumber")
                AddHandler timer.Elapsed, AddressOf cbPortNumber_Elapsed
                timer.Start()

                dashboardConnector.Current.SLChangePort(CStr(cbPortNumber.SelectedItem))
            Else
                ' The same port was selected while the label read "Restart", so only a reconnect
                ' is requested.
                dashboardConnector.Current.SLReConnect()
            End If

        Else 'Disconnect
            dashboardConnector.Current.SLDisconnect()
        End If

    End Sub

    Private Sub cbPortNumber_Elapsed()
        ' Puts the combo back to the port the service is still using after a port-change request
        ' went unanswered.
        cbPortNumber.Text = ServerLicensorX.PortNumber
    End Sub

    Private Sub ServerLicensorStatusChange()
        Dim conn As Boolean = ServerLicensorX.Connected

        ' Any service status change ends the wait, whether it reports connected or disconnected.
        If frmServerLicensorConnect IsNot Nothing Then
            frmServerLicensorConnect.Close()
        End If
        frmServerLicensorConnect = Nothing

        lbServerStatus.Text = IIf(conn, "Connected", "Disconnected")
        lbNote3.Visible = Not conn
        tabDashboard.Enabled = conn
        UpdateDiagramPics()
        ' Example text: "License Service is running", then a new line with "PCs: 2" and "Windows:
        ' 3", taken from PCsCount and ClientsCount.
        lbClients.Text = IIf(conn, "License Service is running", "No License Service found.") + vbCrLf + "PCs: " + ServerLicensorX.PCsCount.ToString + _
            "           Windows: " + ServerLicensorX.ClientsCount.ToString

    End Sub

    Private Sub pShowServerLicensor()

        ' Without a license table there are no app names or versions to show, so the lists are
        ' left as they are.
        If LicenseTable.SumLicenseFile Is Nothing Then
            Exit Sub
        End If

        lvConnectedPCs.Items.Clear()
        lvConnectedPCs_Contract.Items.Clear()
        ' Replays NewlyAdded for each app code of each client, rebuilding both lists from scratch.
        ' Codes that are not in the license table get no row.
        For Each tmpClient As connectedLicenseDLLX In ServerLicensorX.clients
            For Each appcode As String In tmpClient.mLicenseRowInstants
                Dim row As LicenseRow = LicenseTable.SumLicenseFile.GetLicenseRow(appcode)
                If row IsNot Nothing Then
                    NewlyAdded(tmpClient, row.AppName, appcode, row.Version)
                End If
            Next
        Next
        ' cbPortNumber has a timer only after a port change was requested. Otherwise the Close
        ' call fails and the failure is ignored.
        Try
            getButtonTimer(cbPortNumber).Close("")
        Catch ex As Exception

        End Try
        cbPortNumber.SelectedItem = ServerLicensorX.PortNumber
        txComNumber.Text = ServerLicensorX.ServerComNumber

        ' Refreshes contract-view counts and the status label after the rebuild.
        ClientAdded()
    End Sub
    Private Sub chDebugMode_CheckedChanged(sender As Object, e As EventArgs) Handles chDebugMode.CheckedChanged

    End Sub

    Private Sub chContract_CheckedChanged(sender As Object, e As EventArgs) Handles chContract.CheckedChanged
        lvConnectedPCs_Contract.Visible = chContract.Checked
        lvConnectedPCs.Visible = Not lvConnectedPCs_Contract.Visible
        ' Saved so Load can restore the chosen view on the next start.
        My.Settings.ContractView = chContract.Checked
    End Sub
#End Region

#Region "ServerLicensor "
    ''' <summary>
    ''' Shared refresh after any client change: regroup the contract view, then update counts and
    ''' status.
    ''' </summary>
    Private Sub ClientAdded()
        updatelvContract()
        ServerLicensorStatusChange()
    End Sub

    Private Sub GetConnected()
        ' ServerLicensorX may raise this off the UI thread. Invoke runs the same method again on
        ' the UI thread and waits for it.
        If cmdRequestStart.InvokeRequired Then
            cmdRequestStart.Invoke(New ServerLicensorX.GetConnectedEventHandler(AddressOf GetConnected))


        Else

            cmdRequestStart.Text = "Disconnect from Apps in Users PCs"
            cbPortNumber.SelectedItem = ServerLicensorX.PortNumber
            ServerLicensorStatusChange()
        End If
    End Sub

    Private Sub GetDisconnected()
        If cmdRequestStart.InvokeRequired Then
            cmdRequestStart.Invoke(New ServerLicensorX.GetDisconnectedEventHandler(AddressOf GetDisconnected))
        Else

            cmdRequestStart.Text = "Connect to Apps in Users PCs" 'Connect
            ServerLicensorStatusChange()
            ' Contract rows are kept but greyed. NewlyAdded turns a row black again when an active
            ' client reports the same app.
            For Each itm As ListViewItem In lvConnectedPCs_Contract.Items
                itm.ForeColor = Color.LightGray
            Next
        End If
    End Sub

    ''' <summary>
    ''' lvConnectedPCs rows are tagged with the client Id and matched through that client's PcId.
    ''' Every matching row is renamed, and lookup errors for a row are ignored. Contract rows are
    ''' tagged with the PcId directly, and only the first row of the PC group, which shows the host
    ''' name, is updated.
    ''' </summary>
    Private Sub UpdateClientHostName(client As connectedLicenseDLLX)
        For Each itm As ListViewItem In lvConnectedPCs.Items
            Try
                If ServerLicensorX.clients(CStr(itm.Tag)).PcId = client.PcId Then
                    itm.Text = client.HostName
                    itm.SubItems(colUser1.Index).Text = client.mUserName
                End If
            Catch ex As Exception

            End Try
        Next

        For Each itm As ListViewItem In lvConnectedPCs_Contract.Items
            If itm.Tag = client.PcId Then
                itm.Text = client.HostName
                itm.SubItems(colUser2.Index).Text = client.mUserName
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Always appends a row to lvConnectedPCs. Its columns are host, Id, app name (Tag = sequence),
    ''' version (Tag = app code), free/total and user name. The contract view gets a row only if
    ''' none exists yet for this PC and app code.
    ''' </summary>
    Private Sub NewlyAdded(client As connectedLicenseDLLX, appname As String, appcode As String, appver As String)
        UpdateClientHostName(client)

        Dim itm As ListViewItem = lvConnectedPCs.Items.Add(client.HostName)
        itm.Tag = client.Id
        itm.SubItems.Add(client.Id)
        itm.SubItems.Add(appname).Tag = itemCounter
        itemCounter += 1

        If Not client.Active Then
            itm.ForeColor = Color.LightGray
        End If
        itm.SubItems.Add(appver).Tag = appcode
        itm.SubItems.Add("")
        itm.SubItems.Add(client.mUserName)

        itm.EnsureVisible()

        Dim added As Boolean = False
        Dim lastItem As ListViewItem = Nothing
        ' PC groups stay contiguous because new rows are inserted after the group's last row and
        ' the contract comparer sorts by PcId first. After the scan, lastItem is therefore the
        ' group's final row.
        For Each itm In lvConnectedPCs_Contract.Items
            If itm.Tag = client.PcId Then
                lastItem = itm
                If itm.SubItems(3).Tag = appcode Then
                    If client.Active Then
                        itm.ForeColor = Color.Black
                    End If
                    added = True
                    Exit For

                End If
            End If
        Next
        If (added = False) Then
            If lastItem Is Nothing Then
                ' The first app of a PC starts a group with the host name and a PC count of "1".
                ' updatelvContract later recounts it.
                itm = lvConnectedPCs_Contract.Items.Add(client.HostName)
                itm.SubItems.Add("1")
            Else
                ' Example: PC P has rows for apps X and Y, and app Z arrives. Z is inserted after
                ' Y with blank host and count cells, so only the head row names the PC.
                itm = lvConnectedPCs_Contract.Items.Insert(lastItem.Index + 1, "")
                itm.SubItems.Add("")
            End If

            itm.Tag = client.PcId

            If Not client.Active Then
                itm.ForeColor = Color.LightGray
            End If

            itm.SubItems.Add(appname)
            itm.SubItems.Add(appver).Tag = appcode
            updPCColor()
            itm.SubItems.Add("")
            itm.SubItems.Add(client.mUserName)
        End If
        ' Shows either the new row or the existing row that matched the app code.
        itm.EnsureVisible()

        updateLicenseLeft()

    End Sub

    ''' <summary>
    ''' A rejection for a client and app that already has a row in lvConnectedPCs removes that row
    ''' and logs nothing to lvRejected. Any other rejection is appended to lvRejected with a
    ''' readable reason.
    ''' </summary>
    Private Sub NewlyRejected(client As connectedLicenseDLLX, appname As String, appcode As String, appver As String, reason As Double)

        UpdateClientHostName(client)

        Dim itm As ListViewItem

        Dim removable As Boolean = False

        For Each itm In lvConnectedPCs.Items
            If (itm.Tag = client.Id) AndAlso (itm.SubItems(3).Tag = appcode) Then
                lvConnectedPCs.Items.Remove(itm)
                removable = True
                ' Only the first matching row is removed, so the For Each enumerator is not used
                ' after the collection changes.
                Exit For
            End If
        Next

        updatelvContract()

        If removable Then
            updateLicenseLeft()
            Exit Sub
        End If

        itm = lvRejected.Items.Add(client.HostName)
        itm.SubItems.Add(client.Id)
        itm.SubItems.Add(appname)
        itm.SubItems.Add(appver).Tag = appcode


        Dim message As String

        ' Positive values are hours and are formatted with "0.##", so 1.5 shows "1.5" and 2 shows
        ' "2". Zero and any value below -4 fall through to "All licenses are in use".
        If reason > 0 Then
            message = "License is locked for " + reason.ToString("0.##") + " hrs"
        ElseIf reason = -1 Then
            message = "No license"
        ElseIf reason = -2 Then
            message = "Max hour each use expired"
        ElseIf reason = -3 Then
            message = "Offline license reactivated"
        ElseIf reason = -4 Then
            message = "License is being used by the user at other PC"
        Else
            message = "All licenses are in use"
        End If

        itm.SubItems.Add(message)
        itm.SubItems.Add(client.mUserName)

        itm.EnsureVisible()

    End Sub

    ''' <summary>
    ''' For each contract row, counts the clients on the same PC that still hold the row's app code,
    ''' and removes rows whose count is 0. Head rows also get their PC client count refreshed in
    ''' column 1.
    ''' </summary>
    Private Sub updatelvContract()

        Dim removables As New List(Of ListViewItem)

        For Each itm As ListViewItem In lvConnectedPCs_Contract.Items
            Dim id As String = CStr(itm.Tag)
            Dim appcode As String = CStr(itm.SubItems(3).Tag)

            Dim pccount As Integer = 0
            ' Follow rows with blank text skip the PC count and go straight to the app check.
            If itm.Text = "" Then
                pccount = 1
            Else
                For Each tmp2 As connectedLicenseDLLX In ServerLicensorX.clients
                    If tmp2.PcId = id Then
                        pccount += 1
                    End If
                Next
                itm.SubItems(1).Text = pccount.ToString
            End If

            If pccount > 0 Then
                pccount = 0
                For Each tmp As connectedLicenseDLLX In ServerLicensorX.clients
                    If (tmp.PcId = id) AndAlso (tmp.mLicenseRowInstants.Contains(appcode)) Then
                        pccount += 1
                    End If
                Next
            End If

            If pccount = 0 Then
                removables.Add(itm)
                ' When a group head is removed, the next row of the same PC inherits the host
                ' name. Because the loop reaches that row next, it is then treated as the head and
                ' recounted.
                If Not itm.Text = "" Then
                    Try
                        ' Items(Index + 1) throws for the last row. That exception is swallowed
                        ' and nothing is inherited.
                        Dim tmp As ListViewItem = lvConnectedPCs_Contract.Items(itm.Index + 1)
                        If tmp.Tag = id Then
                            tmp.Text = itm.Text
                        End If
                    Catch

                    End Try
                End If
            End If

        Next

        ' Removal is deferred to this list because removing inside the For Each above would
        ' invalidate its enumerator.
        For Each itm As ListViewItem In removables
            lvConnectedPCs_Contract.Items.Remove(itm)
        Next

        updPCColor()

    End Sub

    ''' <summary>
    ''' Cycles four background colors by PC group. Only head rows advance the index, so follow rows
    ''' keep their group's color. Starting at 3 makes the first head wrap to 0: five groups get
    ''' AliceBlue, Yellow, Ivory, Gold, AliceBlue.
    ''' </summary>
    Private Sub updPCColor()
        Dim i As Integer = 3
        For Each itm As ListViewItem In lvConnectedPCs_Contract.Items
            If itm.Text <> "" Then
                i += 1
            End If
            If i > 3 Then
                i = 0
            End If
            Select Case i
                Case 0
                    itm.BackColor = Color.AliceBlue
                Case 1
                    itm.BackColor = Color.Yellow
                Case 2
                    itm.BackColor = Color.Ivory
                Case 3
                    itm.BackColor = Color.Gold
            End Select


        Next

    End Sub

    ''' <summary>
    ''' Both lists share the layout app name in column 2 and app code in the Tag of column 3. Column
    ''' 4 gets "free / total", for example "2 / 5". A free count of -1 is shown as 0.
    ''' </summary>
    Private Sub updateLicenseLeft()

        For Each LV As ListView In {lvConnectedPCs, lvConnectedPCs_Contract}
            For Each itm As ListViewItem In LV.Items
                Dim appname As String = itm.SubItems(2).Text
                Dim appcode As String = CStr(itm.SubItems(3).Tag)
                Dim free As Integer, total As Integer
                Try
                    free = LicenseTable.QCountFreeLicenses(appname, appcode, True)
                    total = LicenseTable.QLicenseCount(appname, appcode)
                    If free = -1 Then
                        free = 0
                    End If
                    ' Adds the column 4 cell if the row does not have it yet, so the assignment
                    ' below has a cell to write.
                    If itm.SubItems.Count <= 4 Then
                        itm.SubItems.Add("")
                    End If
                    itm.SubItems(4).Text = free.ToString + " / " + total.ToString

                Catch ex As Exception
                End Try
            Next
        Next

    End Sub

    Private Sub LicenseDllDisconnected(client As connectedLicenseDLLX, NoReturn As Boolean)
        Dim needLoop As Boolean
        Do
            needLoop = False
            For Each itm As ListViewItem In lvConnectedPCs.Items
                If itm.Tag = client.Id Then
                    ' NoReturn keeps the client's rows and greys them. Otherwise the rows are
                    ' removed.
                    If NoReturn Then
                        itm.ForeColor = Color.LightGray
                    Else
                        lvConnectedPCs.Items.Remove(itm)
                        needLoop = True
                    End If
                    ' After a removal the enumeration is abandoned and restarted by the Do loop.
                    ' The loop ends after a full pass removes nothing.
                    If Not NoReturn Then Exit For
                End If
            Next
        Loop Until needLoop = False

        ' Removing rows from lvConnectedPCs does not touch the contract view. ClientAdded regroups
        ' it from the current client list.
        ClientAdded()
        updateLicenseLeft()

    End Sub

#End Region

#Region "License Table"

    Private Sub cmdLicensesFile_Click(sender As Object, e As EventArgs) Handles cmdOpenLicenseFile.Click

        XProtocol.BrettCrypto.ShowErrorMessage()


        Dim dlg As New OpenFileDialog
        dlg.Filter = "License file|*.lic"
        dlg.FilterIndex = 0
        dlg.Title = "Select a License file"
        dlg.InitialDirectory = My.Application.Info.DirectoryPath
        dlg.RestoreDirectory = True
        dlg.Multiselect = False

        If dlg.ShowDialog = DialogResult.OK Then
            ' The preview is cleared before parsing, so a file that fails to open leaves it empty.
            lvLicenseFile.Items.Clear()
            Try
                Dim newLicense As LicenseFile = LicenseFile.Open(dlg.FileName, "")

                ' Kept even when the file holds no rows, and sent unchanged by
                ' ImportLicenseFile_Click.
                mNewLicenseFile = newLicense


                If newLicense.Count = 0 Then
                    MessageBox.Show(Me, "No license found in License File. Please check if Server ID is wrong, or file is corrupted.", MessageBoxTitle)
                Else


                    For Each Item As LicenseRow In newLicense
                        Dim itm As ListViewItem = lvLicenseFile.Items.Add(Item.AppName)
                        ' Example: Number 5 with AttachToUserName set shows "5 - username", and
                        ' otherwise "5 - IP".
                        itm.SubItems.Add(Item.Number.ToString + IIf(Item.AttachToUserName, " - username", " - IP"))
                        itm.SubItems.Add(Item.Version)
                        If Item.IsReplacement Then
                            itm.SubItems.Add("Replace")
                        Else
                            itm.SubItems.Add("Add")
                        End If
                        ' 0 hours is shown as "Any" for both the minimum and the maximum.
                        If Item.MinHoursEachUse = 0 Then
                            itm.SubItems.Add("Any")
                        Else
                            itm.SubItems.Add(Item.MinHoursEachUse)
                        End If
                        If Item.MaxHoursEachUse = 0 Then
                            itm.SubItems.Add("Any")
                        Else
                            itm.SubItems.Add(Item.MaxHoursEachUse)
                        End If
                        itm.SubItems.Add(Item.ServerDownAllow)
                    Next
                End If

            Catch ex As Exception
                MessageBox.Show(Me, "Invalid License File:" + vbCrLf + "-----------------------" + vbCrLf + ex.Message, MessageBoxTitle)
            End Try

        End If


    End Sub

    ''' <summary>
    ''' Uses the same columns as the file preview except the Replace/Add column.
    ''' </summary>
    Private Sub pShowLicenseTable()
        lvLicenseTable.Items.Clear()
        For Each Item In LicenseTable.SumLicenseFile
            Dim itm As ListViewItem = lvLicenseTable.Items.Add(Item.AppName)
            itm.SubItems.Add(Item.Number.ToString + IIf(Item.AttachToUserName, " - username", " - IP"))
            itm.SubItems.Add(Item.Version)
            If Item.MinHoursEachUse = 0 Then
                itm.SubItems.Add("Any")
            Else
                itm.SubItems.Add(Item.MinHoursEachUse)
            End If
            If Item.MaxHoursEachUse = 0 Then
                itm.SubItems.Add("Any")
            Else
                itm.SubItems.Add(Item.MaxHoursEachUse)
            End If
            itm.SubItems.Add(Item.ServerDownAllow.ToString)
        Next
        lbSummary.Text = "Apps in License Table: " + LicenseTable.SumLicenseFile.Count.ToString
        lbSummary.Text += vbNewLine + "Total number of licenses: " + LicenseTable.QTotalLicenses.ToString
    End Sub

    Private Sub ImportLicenseFile_Click(sender As Object, e As EventArgs) Handles cmdImportLicenceFile.Click
        If mNewLicenseFile IsNot Nothing Then
            ' Sends the raw file text, so the server receives the file exactly as opened.
            dConnector.SendLicenseFile(mNewLicenseFile.FileTextContent)
        End If
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Yes saves, No discards through Reset, and Cancel keeps the window open.
        If LicenseTable.modified Then
            Dim res As DialogResult = MessageBox.Show(Me, "License Table has been changed. Do you want to save License Table ?", MessageBoxTitle, MessageBoxButtons.YesNoCancel)
            If res = DialogResult.Yes Then
                LicenseTable.Save()
            ElseIf res = DialogResult.No Then
                LicenseTable.Reset()
            ElseIf res = DialogResult.Cancel Then
                Exit Sub
            End If
        End If


        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' Saves only and leaves the window open.
        LicenseTable.Save()
    End Sub

    Private Sub cmdReload_Click(sender As Object, e As EventArgs)

    End Sub


    Private Sub lbMessage1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbMessage1.LinkClicked

        Try
            ' The subject's spaces are encoded by hand, and the body carries the Server ID from
            ' txComNumber. A failure to start a mail handler is ignored.
            Process.Start("mailto:" & FENROTOR_World_Email & "?subject=" & FENROTOR_World_Name.Replace(" ", "%20") + "%20Apps%20%28request%20for%20Network%20license%29&body=Server%20ID%3A%20" + txComNumber.Text)
        Catch
        End Try

    End Sub


    Private Sub tabPages_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabPages.SelectedIndexChanged
        XProtocol.BrettCrypto.ShowErrorMessage()
        ' Any change to a tab other than the License Table tab, including one made from code, asks
        ' once: Yes saves, No discards the changes through Reset.
        If (tabPages.SelectedTab IsNot tabRegister) AndAlso (LicenseTable.modified) Then

            If (MessageBox.Show(Me, "License Table has been changed. Do you want to save License Table ?", MessageBoxTitle, MessageBoxButtons.YesNo) = DialogResult.Yes) Then
                LicenseTable.Save()
            Else
                LicenseTable.Reset()

            End If
        End If
    End Sub

    Private Sub lbCompanyInfo_Clicked()
        Try
            Process.Start("http://www.vendor.example")
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Sorts ListView rows by one column. In contract mode it orders by the row Tag (PcId) first,
    ''' so PC groups stay together.
    ''' </summary>
    Private Class ListViewItemComparer
        Implements IComparer

        Private col As Integer
        Private iscontract As Boolean
        Public Sub New()
            col = 0
        End Sub
        Public Sub New(ByVal column As Integer, Optional iscon As Boolean = False)
            col = column
            iscontract = iscon
        End Sub
        Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare

            Dim returnVal As Integer = 0
            Dim lv As ListView = Nothing
            Try
                lv = DirectCast(x, ListViewItem).ListView

                ' The clicked column's texts are used only when the primary key ties.
                Dim listX As String = DirectCast(x, ListViewItem).SubItems(col).Text
                Dim listY As String = DirectCast(y, ListViewItem).SubItems(col).Text

                If iscontract Then
                    Dim itmX As String = CStr(DirectCast(x, ListViewItem).Tag)
                    Dim itmY As String = CStr(DirectCast(y, ListViewItem).Tag)
                    returnVal = String.Compare(itmX, itmY)
                ElseIf lv.Sorting = SortOrder.None Then
                    Dim itmX As Integer = CInt(DirectCast(x, ListViewItem).SubItems(2).Tag)
                    Dim itmY As Integer = CInt(DirectCast(y, ListViewItem).SubItems(2).Tag)
                    If itmX < itmY Then
                        returnVal = -1
                    ElseIf itmX > itmY Then
                        returnVal = 1
                    End If
                End If

                If returnVal = 0 Then
                    ' Numeric texts compare as numbers, so "10" sorts after "9", where a string
                    ' comparison would put it first.
                    If IsNumeric(listX) AndAlso IsNumeric(listY) Then
                        Dim nFirst As Double = Double.Parse(listX)
                        Dim nSecond As Double = Double.Parse(listY)

                        If nFirst = nSecond Then
                            returnVal = 0
                        ElseIf nFirst > nSecond Then
                            returnVal = 1
                        Else
                            returnVal = -1
                        End If

                    Else
                        returnVal = String.Compare(listX, listY)
                    End If
                End If
            Catch ex As Exception

            End Try


            ' Descending flips every result, including the PcId and sequence orderings.
            If lv.Sorting = SortOrder.Descending Then
                returnVal *= -1
            End If
            Return returnVal

        End Function
    End Class


    Private Sub lvConnectedPCs_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvConnectedPCs_Contract.ColumnClick, lvConnectedPCs.ColumnClick
        Dim lv As ListView = DirectCast(sender, ListView)

        ' One lvsorting value is shared by both lists, so the next state follows the last click on
        ' either list: Ascending, then Descending, then None.
        If Me.lvsorting = SortOrder.Ascending Then
            lv.Sorting = SortOrder.Descending
        ElseIf Me.lvsorting = SortOrder.Descending Then
            lv.Sorting = SortOrder.None
        Else
            lv.Sorting = SortOrder.Ascending
        End If

        ' Create the number comparer and set
        ' the ListView control to use it.
        lv.ListViewItemSorter = New ListViewItemComparer(e.Column, lv Is lvConnectedPCs_Contract)
        lv.Sort()

        ' Sorting is reset to None and the sorter removed after one sort. A ListView with Sorting
        ' set would otherwise re-sort each row that NewlyAdded adds or inserts.
        lvsorting = lv.Sorting
        lv.Sorting = SortOrder.None
        lv.ListViewItemSorter = Nothing

        If lv Is lvConnectedPCs_Contract Then
            Dim itemID As String = ""
            Dim PCno As Integer = 0
            Dim client As connectedLicenseDLLX = Nothing
            ' After sorting, the first row of each PcId run becomes the head with the host name
            ' and client count, and later rows are blanked. Example: tags P1, P1, P2 give a P1
            ' head, a blank row and a P2 head.
            For Each row As ListViewItem In lv.Items
                If row.Tag <> itemID Then
                    itemID = CStr(row.Tag)
                    PCno = 0
                    For Each client In ServerLicensorX.clients
                        If client.PcId = itemID Then
                            row.Text = client.HostName
                            PCno += 1
                        End If
                    Next
                    row.SubItems(1).Text = PCno
                Else
                    row.Text = ""
                    row.SubItems(1).Text = ""
                End If
            Next



            updPCColor()
        End If
    End Sub
    ''' <summary>
    ''' Last sort direction applied by lvConnectedPCs_ColumnClick.
    ''' </summary>
    Dim lvsorting As SortOrder

    ''' <summary>
    ''' Setting widths below raises ColumnWidthChanged on the other lists. This flag stops that from
    ''' recursing.
    ''' </summary>
    Dim syncingColumnWidths As Boolean
    Private Sub lvConnectedPCs_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles lvConnectedPCs.ColumnWidthChanged, lvRejected.ColumnWidthChanged, lvConnectedPCs_Contract.ColumnWidthChanged
        If syncingColumnWidths = False Then
            syncingColumnWidths = True
            Dim wd As Integer = DirectCast(sender, ListView).Columns(e.ColumnIndex).Width
            ' A list with fewer columns throws on a missing index. The exception is ignored, and
            ' the lists before it keep the new width.
            Try
                lvConnectedPCs.Columns(e.ColumnIndex).Width = wd
                lvRejected.Columns(e.ColumnIndex).Width = wd
                lvConnectedPCs_Contract.Columns(e.ColumnIndex).Width = wd
            Catch ex As Exception

            End Try

            syncingColumnWidths = False
        End If
    End Sub

    Private Sub dConnector_MessageFromServer(Message As String) Handles dConnector.MessageFromServer
        MessageBox.Show(Me, Message, md_Commons.MessageBoxTitle)
    End Sub

#End Region

    Private Sub cmdOpenLogs_Click(sender As Object, e As EventArgs) Handles cmdOpenLogs.Click
        ' An empty setting means the common documents folder. The logs are in
        ' LicenseServer_PublicDocumentFolderName\Logs below that folder.
        Dim path As String = My.Settings.ServerPath
        If My.Settings.ServerPath = "" Then 'Use default value
            path = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments)
        Else
            path = My.Settings.ServerPath.Trim
        End If
        path = System.IO.Path.Combine(path, LicenseServer_PublicDocumentFolderName, "Logs")
        If Directory.Exists(path) Then
            ' Opens the folder in the shell's default file browser.
            Process.Start(path)
        Else
            MessageBox.Show(Me, "Logs folder not found in Server path.", md_Commons.MessageBoxTitle)
        End If
    End Sub

    Private Sub cmdReinit_Click(sender As Object, e As EventArgs) Handles cmdReinit.Click
        If LicenseTable.modified Then
            If MessageBox.Show(Me, "License Table has been changed. Do you want to save License Table ?", MessageBoxTitle, MessageBoxButtons.YesNo) = DialogResult.Yes Then
                LicenseTable.Save()
            End If
        End If
        ' Reset runs whether or not the user chose to save.
        LicenseTable.Reset()
    End Sub

    Private Sub frmServer_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Persists ServerPath and ContractView.
        My.Settings.Save()
    End Sub

    Private Sub frmServer_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' SuppressKeyPress stops F1 from also reaching the focused control.
            e.SuppressKeyPress = True
            cmdHelp.PerformClick()
        End If
    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        ' The help file is looked up next to the executable. A failure to open it is reported with
        ' its full path.
        Dim helpPath As String = Path.Combine(My.Application.Info.DirectoryPath, "Help", "help.htm")
        Try
            Process.Start(helpPath)
        Catch
            MessageBoxShow("Can't open help file at: " + helpPath, Nothing)
        End Try
    End Sub

    Private Sub picLogo_Click(sender As Object, e As EventArgs) Handles picLogo.Click
        LogoClick()
    End Sub

    ''' <summary>
    ''' Builds a list of unique PcIds from the selected rows of the visible view. Contract rows are
    ''' tagged with the PcId, and plain rows carry a client Id.
    ''' </summary>
    Private Async Sub cmdRequestReturn_Click(sender As Object, e As EventArgs) Handles cmdRequestReturn.Click
        Dim allIDs As New List(Of String) 'make unique list of selected PCs 
        If chContract.Checked Then
            For Each itm As ListViewItem In lvConnectedPCs_Contract.SelectedItems
                Dim id As String = CStr(itm.Tag)
                If Not allIDs.Contains(id) Then
                    allIDs.Add(id)
                End If
            Next
        Else
            For Each itm As ListViewItem In lvConnectedPCs.SelectedItems
                ' Plain rows carry the client Id, which is mapped here to its PC Id. A row whose
                ' client is no longer in clients has no PC to ask and is skipped.
                If Not ServerLicensorX.clients.Contains(itm.Tag.ToString) Then Continue For
                Dim id As String = ServerLicensorX.clients(itm.Tag.ToString).PcId
                If Not allIDs.Contains(id) Then
                    allIDs.Add(id)
                End If
            Next
        End If

        If allIDs.Count = 0 Then
            MessageBox.Show(Me, "No PC selected", md_Commons.MessageBoxTitle)
            Exit Sub
        End If

        If MessageBox.Show(Me, "This will send restart request to selected PC(s). All licenses will be returned." + vbCrLf + "Are you sure to proceed ?" + vbCrLf + "Note: request might fail if a PC does not respond.", md_Commons.MessageBoxTitle, MessageBoxButtons.OKCancel) = DialogResult.Cancel Then
            Exit Sub
        End If

        ' Each request is awaited before the next starts, so the PCs are asked one at a time in
        ' selection order.
        For Each item In allIDs
            Await dashboardConnector.Current.SLRequestReturn(item)
        Next

    End Sub


End Class
