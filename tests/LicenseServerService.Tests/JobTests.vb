''' <summary>
''' Drives the dashboard end to end against a test server: each test opens and connects the form,
''' acts through clicks, tab changes and lines typed on the server, then checks list rows, labels,
''' message-box texts and files. Message boxes are answered from the Answers queue, so an answer is
''' queued before the action that shows the box, and TakeMessages collects the box texts. WaitFor
''' polls on the UI thread wherever a result comes back from the server rather than at once.
''' LicenseTableJobs covers importing, saving, discarding and re-reading the License Table, and
''' DashboardJobs covers the lists of activated licences and rejected requests that service events
''' fill.
''' </summary>
Public Class LicenseTableJobs
    Inherits DashboardTest
    Private Const Drawing As String = StartAndConnect.Drawing
    ''' <summary>
    ''' Fields read as name|count|version|code|A or R|min hours|max hours|server-down allowance|days
    ''' to clear, the order RulesTests reads them in; a "*" after the count attaches the licence to
    ''' the user name.
    ''' </summary>
    Private Const Viewer As String = "Viewer|3|1.1|VWR|A|0|0|0|3"

    <Fact>
    Public Sub OpenAndImportLicenseFile_ChangesTheServersTable()
        OpenConnected(Drawing)
        Import("Drawing App|9*|2.1|DRW|R|1|0|2|3", Viewer)
        ' Zero hours show as "Any", "*" shows as "username" and plain counts as "IP", and R shows
        ' as Replace, so "9*|…|R|1|0|2" becomes "9 - username|2.1|Replace|1|Any|2".
        Assert.Equal({"Drawing App|9 - username|2.1|Replace|1|Any|2", "Viewer|3 - IP|1.1|Add|Any|Any|0"}, Rows(Dashboard.lvLicenseFile))
        ' The License Files list is checked at once, but the License Table list only changes after
        ' the import, so this polls every 50 ms for up to 15 seconds.
        WaitFor(Function() Dashboard.lvLicenseTable.Items.Count = 2, "the changed table")
        ' Drawing App shows 9, not the 5 it had plus 9, because the R row replaced the existing
        ' row instead of adding to it.
        Assert.Equal({"Drawing App|9 - username|2.1|1|Any|2", "Viewer|3 - IP|1.1|Any|Any|0"}, Rows(Dashboard.lvLicenseTable))
        ' 9 Drawing App licences plus 3 Viewer licences give 12.
        Assert.EndsWith("Total number of licenses: 12", Eval(Function() Dashboard.lbSummary.Text))
    End Sub

    <Fact>
    Public Sub OpenLicenseFile_ReportsFilesItCannotUse()
        OpenConnected(Drawing)
        ShowTab(Dashboard.tabRegister)
        ' The file is written for server SRV-2, which is not this server's ID, so LicenseFile.Open
        ' returns no rows and the dashboard reports that no license was found.
        FileToOpen = WriteLicenseFile("SRV-2", Viewer)
        Click(Dashboard.cmdOpenLicenseFile)
        Assert.Equal({"No license found in License File. Please check if Server ID is wrong, or file is corrupted."}, TakeMessages())
        ' Plain text makes LicenseFile.Open throw, and the dashboard shows that as an invalid
        ' file.
        File.WriteAllText(FileToOpen, "not a license file")
        Click(Dashboard.cmdOpenLicenseFile)
        Assert.StartsWith("Invalid License File:", TakeMessages().Single)
        ' Neither failure leaves rows in the License Files list.
        Assert.Empty(Rows(Dashboard.lvLicenseFile))
    End Sub

    <Fact>
    Public Sub Save_WritesTheTable_DiscardAndReinitializeReadItBack()
        OpenConnected(Drawing)
        Import(Viewer)
        Click(Dashboard.cmdOK)
        WaitFor(Function() File.Exists(Server.TableFile) AndAlso File.ReadAllText(Server.TableFile).Contains(Viewer), "the saved table")
        ' A second import marks the saved table as modified again.
        Import("Tracer|1|1.0|TRC|A|0|0|0|3")
        ' "No" answers the save prompt shown on leaving the tab, so the Tracer row is dropped and
        ' the two saved rows come back.
        Answers.Enqueue("No")
        ShowTab(Dashboard.tabConnect)
        WaitFor(Function() Not LicenseTable.modified AndAlso Dashboard.lvLicenseTable.Items.Count = 2, "the discarded change")
        ' Only Drawing is written to the file, so Reinit must read it from disk to reach a single
        ' row.
        File.WriteAllLines(Server.TableFile, {ServerId, Drawing})
        ShowTab(Dashboard.tabRegister)
        Click(Dashboard.cmdReinit)
        WaitFor(Function() Dashboard.lvLicenseTable.Items.Count = 1, "the table read again")
    End Sub

    <Fact>
    Public Sub Close_AsksToSaveAChangedTable_AndSavesTheSettings()
        OpenConnected(Drawing)
        Import(Viewer)
        ' Flipping the current value makes sure the saved setting differs from what it was before.
        Dim contractView As Boolean = Not Eval(Function() Dashboard.chContract.Checked)
        Run(Sub() Dashboard.chContract.Checked = contractView)
        ' Cancel on the save prompt keeps the form open without saving.
        Answers.Enqueue("Cancel")
        Click(Dashboard.cmdCancel)
        Assert.True(Eval(Function() Dashboard.Visible))
        Answers.Enqueue("Yes")
        Click(Dashboard.cmdCancel)
        WaitFor(Function() File.Exists(Server.TableFile) AndAlso File.ReadAllText(Server.TableFile).Contains(Viewer), "the saved table")
        Assert.True(Eval(Function() Dashboard.IsDisposed))
        ' Reload reads the settings back from storage, so the check sees what closing wrote and
        ' not only the value in memory.
        Global.LicenseServerService.My.MySettings.Default.Reload()
        Assert.Equal(contractView, Global.LicenseServerService.My.MySettings.Default.ContractView)
    End Sub
End Class

Public Class DashboardJobs
    Inherits DashboardTest
    Private Const Viewer As String = "Viewer|3|1.1|VWR|A|0|0|0|3"

    ''' <summary>The server connected to the apps, and what they did typed on the stand-in's input.</summary>
    Private Sub OpenWithApps(ParamArray lines As String())
        ' Both rows give the table Drawing App with 5 licences and Viewer with 3.
        OpenConnected(StartAndConnect.Drawing, Viewer)
        ConnectService("05")
        For Each line In lines
            Server.Type(line)
        Next
        ShowTab(Dashboard.tabDashboard)
    End Sub

    <Fact>
    Public Sub ShowsActivatedLicensesAndRejectedRequests()
        ' A ClientAdded record reads host|id|active|codes|user|flag, and with flag 0 the PC is
        ' known by the id before ":", so U7:S1 and U7:S2 are one PC with two windows.
        OpenWithApps("ClientAdded=PC1|U7:S1|1||bob|0", "ClientAdded=PC1|U7:S2|1||bob|0",
                     "NewlyAdded=U7:S1|Drawing App|DRW|2.0|0|PC1|bob|0", "NewlyAdded=U7:S2|Viewer|VWR|1.1|0|PC1|bob|0",
                     "LicenseLeft=DRW|4", "NewlyRejected=U7:S2|Drawing App|DRW|2.0|1.5|PC1|bob|0")
        WaitFor(Function() Dashboard.lvRejected.Items.Count = 1, "the rejected request")
        ' LicenseLeft=DRW|4 gives "4 / 5" for Drawing App; Viewer got no LicenseLeft line and
        ' shows its full "3 / 3".
        Assert.Equal({"PC1|U7:S1|Drawing App|2.0|4 / 5|bob", "PC1|U7:S2|Viewer|1.1|3 / 3|bob"}, Rows(Dashboard.lvConnectedPCs))
        ' The contract view names the PC and its window count only on that PC's first row and
        ' leaves later rows blank.
        Assert.Equal({"PC1|2|Drawing App|2.0|4 / 5|bob", "||Viewer|1.1|3 / 3|bob"}, Rows(Dashboard.lvConnectedPCs_Contract))
        ' The fifth field of NewlyRejected, 1.5, becomes the lock time in the reason text.
        Assert.Equal({"PC1|U7:S2|Drawing App|2.0|License is locked for 1.5 hrs|bob"}, Rows(Dashboard.lvRejected))
        Assert.Contains("PCs: 1           Windows: 2", Eval(Function() Dashboard.lbClients.Text))
    End Sub

    <Fact>
    Public Sub GreysAndRemovesRowsAsAppsGo()
        OpenWithApps("ClientAdded=PC1|U7:S1|1||bob|0", "ClientAdded=PC1|U7:S2|1||bob|0",
                     "NewlyAdded=U7:S1|Drawing App|DRW|2.0|0|PC1|bob|0", "NewlyAdded=U7:S2|Viewer|VWR|1.1|0|PC1|bob|0", "Disconnected")
        ' After Disconnected the rows stay in the lists, greyed as the next line checks.
        WaitFor(Function() Dashboard.lbServerStatus.Text = "Disconnected" AndAlso Dashboard.lvConnectedPCs_Contract.Items.Count = 2, "the service disconnected")
        Assert.All(Eval(Function() Dashboard.lvConnectedPCs_Contract.Items.Cast(Of ListViewItem).Select(Function(i) i.ForeColor).ToList), Sub(c) Assert.Equal(Color.LightGray, c))
        ' A NewlyRejected for a licence the client held, with -1 as the reason, removes its row
        ' and adds nothing to the rejected list.
        Server.Type("NewlyRejected=U7:S2|Viewer|VWR|1.1|-1|PC1|bob|0")
        WaitFor(Function() Dashboard.lvConnectedPCs.Items.Count = 1 AndAlso Dashboard.lvConnectedPCs_Contract.Items.Count = 1, "the returned licence")
        Assert.Empty(Rows(Dashboard.lvRejected))
        ' The trailing F removes the client, unlike T, which RulesTests shows keeps it.
        Server.Type("LicenseDllDisconnected=U7:S1|F")
        WaitFor(Function() Dashboard.lvConnectedPCs.Items.Count = 0 AndAlso Dashboard.lvConnectedPCs_Contract.Items.Count = 0, "the app gone")
    End Sub

    <Fact>
    Public Sub SortsByColumn_SwitchesContractView_KeepsWidthsInStep()
        OpenWithApps("ClientAdded=PC2|U8:S1|1||ann|0", "ClientAdded=PC1|U7:S1|1||bob|0",
                     "NewlyAdded=U8:S1|Drawing App|DRW|2.0|0|PC2|ann|0", "NewlyAdded=U7:S1|Viewer|VWR|1.1|0|PC1|bob|0")
        WaitFor(Function() Dashboard.lvConnectedPCs.Items.Count = 2, "the activated licences")
        ' The first click on column 0 sorts ascending by PC and a second click on the same column
        ' reverses it.
        Raise(Dashboard.lvConnectedPCs, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"PC1", "PC2"}, Rows(Dashboard.lvConnectedPCs).Select(Function(r) r.Split("|"c)(0)))
        Raise(Dashboard.lvConnectedPCs, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"PC2", "PC1"}, Rows(Dashboard.lvConnectedPCs).Select(Function(r) r.Split("|"c)(0)))
        Dim contractView As Boolean = Not Eval(Function() Dashboard.chContract.Checked)
        Run(Sub() Dashboard.chContract.Checked = contractView)
        Assert.Equal({contractView, Not contractView}, Eval(Function() {Dashboard.lvConnectedPCs_Contract.Visible, Dashboard.lvConnectedPCs.Visible}))
        ' The setting changes as soon as the box is checked, without closing the form.
        Assert.Equal(contractView, Global.LicenseServerService.My.MySettings.Default.ContractView)
        ' A width set on the rejected list is copied to column 2 of both licence lists.
        Run(Sub() Dashboard.lvRejected.Columns(2).Width = 150)
        Assert.Equal({150, 150}, Eval(Function() {Dashboard.lvConnectedPCs.Columns(2).Width, Dashboard.lvConnectedPCs_Contract.Columns(2).Width}))
    End Sub

    <Fact>
    Public Sub ResetSelectedPCs_SendsOneRequestAPC()
        OpenWithApps("ClientAdded=PC1|U7:S1|1||bob|0", "ClientAdded=PC1|U7:S2|1||bob|0", "ClientAdded=PC2|U8:S1|1||ann|0",
                     "NewlyAdded=U7:S1|Drawing App|DRW|2.0|0|PC1|bob|0", "NewlyAdded=U7:S2|Viewer|VWR|1.1|0|PC1|bob|0", "NewlyAdded=U8:S1|Viewer|VWR|1.1|0|PC2|ann|0")
        WaitFor(Function() Dashboard.lvConnectedPCs.Items.Count = 3, "the activated licences")
        Click(Dashboard.cmdRequestReturn)
        ' Clicking with nothing selected shows only this message and sends no request.
        Assert.Equal({"No PC selected"}, TakeMessages())
        Run(Sub()
                Dashboard.chContract.Checked = False
                For Each item As ListViewItem In Dashboard.lvConnectedPCs.Items
                    item.Selected = True
                Next
            End Sub)
        ' "OK" answers the confirmation box before requests are sent.
        Answers.Enqueue("OK")
        Click(Dashboard.cmdRequestReturn)
        WaitFor(Function() ConsoleText.Contains("requested from PC U8"), "the requests")
        ' Two selected rows belong to PC U7, yet only one request goes to it.
        Assert.Equal(1, ConsoleText.Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.Contains("requested from PC U7")))
        ' Rows stay, greyed, once their clients have left the service's list (its state came with no table to list them).
        For Each line In {"LicenseDllDisconnected=U8:S1|T", "LicenseTable=no table here", "ServerLicensor=Connected=T"}
            Server.Type(line)
        Next
        ' A state with no client lines leaves no clients.
        WaitFor(Function() ServerLicensorX.ClientsCount = 0, "the service's state")
        Click(Dashboard.cmdRequestReturn)
        ' The rows are still selected, but once their clients are gone they no longer count as a
        ' selection.
        Assert.Equal("No PC selected", TakeMessages().Last)
    End Sub

    <Fact>
    Public Sub ServerLogLinesAndMessagesShow()
        OpenConnected(StartAndConnect.Drawing)
        Assert.Contains("Dashboard connected from 127.0.0.1", ConsoleText())
        Server.Type("Message=The License Server restarts at noon.")
        WaitForMessage("The License Server restarts at noon.")
    End Sub

    <Fact>
    Public Sub OpenLogs_WithNoLogsFolderSaysSo()
        ' The temp folder, taken as the server path, has no Logs folder under it.
        Open(Path.GetTempPath())
        Click(Dashboard.cmdOpenLogs)
        Assert.Equal({"Logs folder not found in Server path."}, TakeMessages())
    End Sub

    <Fact>
    Public Sub F1_OpensTheHelpPageBesideTheProgram()
        Open("")
        Raise(Dashboard, "OnKeyDown", New KeyEventArgs(Keys.F1))
        ' The page is looked for in a Help folder under the program's own directory.
        Dim helpPage As String = Path.Combine(Global.LicenseServerService.My.MyProject.Application.Info.DirectoryPath, "Help", "help.htm")
        Assert.True(File.Exists(helpPage))
        ' Mono's Process.Start opens no document here, so the handler's own fallback names the page.
        Assert.Equal({"Can't open help file at: " & helpPage}, TakeMessages())
    End Sub
End Class
