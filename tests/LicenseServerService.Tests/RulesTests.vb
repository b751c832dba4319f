''' <summary>The rules that the jobs rest on: license rows, the License Table, licences left, service state and events.</summary>
Public Class LicenseTableRules
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from cleared shared state.
    ''' </summary>
    Public Sub New()
        FreshProgramState()
    End Sub

    ''' <summary>
    ''' The first line is the server ID; Viewer lacks the last field, Short has only five and Broken
    ''' four, and a blank line ends the text.
    ''' </summary>
    Private Const Table As String = "SRV-1" & vbCrLf &
        "Drawing App|5|2.0|DRW|A|0|8|2|4" & vbCrLf &
        "Viewer|3*|1.1|VWR|r|1|0|0" & vbCrLf &
        "Short|2|1.0|SHT|A" & vbCrLf &
        "Broken|1|1.0|BRK" & vbCrLf & vbCrLf

    <Fact>
    Public Sub Init_ReadsRowsCountFlagsAndShortRows()
        ' The text before "@@@" is the modified flag: "T" sets it, while "t" on the second Init
        ' leaves it False, so the match is case-sensitive.
        LicenseTable.Init("T@@@" & Table)
        Assert.True(LicenseTable.modified)
        Assert.Equal("SRV-1", LicenseTable.SumLicenseFile.ID)
        ' Broken, with four fields, is dropped, while shorter rows that keep the A/R field are
        ' read.
        Assert.Equal({"DRW", "VWR", "SHT"}, LicenseTable.SumLicenseFile.Select(Function(r) r.AppCode))
        Dim drawing As LicenseRow = LicenseTable.QLicenseRow("", "DRW")
        ' The eighth and ninth fields become ServerDownAllow and DaysToClearSave.
        Assert.Equal({5.0, 0, 8, 2, 4}, {drawing.Number, drawing.MinHoursEachUse, drawing.MaxHoursEachUse, drawing.ServerDownAllow, drawing.DaysToClearSave})
        ' "A" leaves IsReplacement False, and a count with no "*" leaves AttachToUserName False.
        Assert.False(drawing.AttachToUserName Or drawing.IsReplacement)
        Dim viewer As LicenseRow = LicenseTable.QLicenseRow("", "VWR")
        ' The "*" after Viewer's count sets AttachToUserName, and lower-case "r" still marks a
        ' replacement.
        Assert.True(viewer.AttachToUserName And viewer.IsReplacement)
        ' Viewer's missing ninth field defaults DaysToClearSave to 3.
        Assert.Equal({3.0, 1, 0, 0, 3}, {viewer.Number, viewer.MinHoursEachUse, viewer.MaxHoursEachUse, viewer.ServerDownAllow, viewer.DaysToClearSave})
        Dim shortRow As LicenseRow = LicenseTable.QLicenseRow("", "SHT")
        ' Short's missing hour and allowance fields default to 0, and DaysToClearSave to 3.
        Assert.Equal({0.0, 0, 0, 3}, {shortRow.MinHoursEachUse, shortRow.MaxHoursEachUse, shortRow.ServerDownAllow, shortRow.DaysToClearSave})
        ' 5 + 3 + 2 = 10; Broken adds nothing because it was not read.
        Assert.Equal(10, LicenseTable.QTotalLicenses)

        LicenseTable.Init("t@@@" & Table)
        Assert.False(LicenseTable.modified)
    End Sub

    <Fact>
    Public Sub InitLicenseLeft_SetsListedRowsAndIgnoresTheRest()
        LicenseTable.Init("F@@@" & Table)
        ' An unknown code, a line with no "|" and a count that is not a number are each skipped
        ' without throwing.
        LicenseTable.InitLicenseLeft("DRW|4" & vbCrLf & "XXX|1" & vbCrLf & "garbage" & vbCrLf & "VWR|x" & vbCrLf)
        ' A later call updates only the codes it lists, so DRW keeps 4.
        LicenseTable.InitLicenseLeft("VWR|2")
        Dim notFound As Boolean = False
        Assert.Equal(4, LicenseTable.QCountFreeLicenses("", "DRW", notFound))
        Assert.False(notFound)
        Assert.Equal(2, LicenseTable.QCountFreeLicenses("", "VWR"))
        ' For an unknown code the count is 0 and the ByRef flag turns True.
        Assert.Equal(0, LicenseTable.QCountFreeLicenses("", "XXX", notFound))
        Assert.True(notFound)
        Assert.Equal(0, LicenseTable.QLicenseCount("", "XXX"))
    End Sub

    <Fact>
    Public Sub LicenseFileOpen_DecryptsAFileForThisServerOnly()
        ' The server ID set here must match the ID the file was written for before rows come out.
        ServerLicensorX.ServerComNumber = "SRV-7"
        Dim file As String = DashboardTest.WriteLicenseFile("SRV-7", "Drawing App|5|2.0|DRW|A|0|8|2|3", "Viewer|2|1.1|VWR|R|0|0|1|3")
        Dim opened As LicenseFile = LicenseFile.Open(file)
        Assert.Equal("SRV-7", opened.ID)
        Assert.Equal({"DRW", "VWR"}, opened.Select(Function(r) r.AppCode))
        ' FileTextContent keeps the file's text exactly as read.
        Assert.Equal(IO.File.ReadAllText(file), opened.FileTextContent)

        ServerLicensorX.ServerComNumber = "SRV-8"
        ' A file for another server opens without throwing but gives no rows.
        Assert.Empty(LicenseFile.Open(file))

        IO.File.WriteAllText(file, "not a license file")
        ' Plain text throws instead of giving an empty file.
        Assert.ThrowsAny(Of Exception)(Function() LicenseFile.Open(file))
    End Sub
End Class

Public Class ServerLicensorRules
    Public Sub New()
        FreshProgramState()
    End Sub

    <Fact>
    Public Sub ClientRecord_ReadsHostIdActiveCodesUserAndFlag()
        ' With the last flag 1 the PC is known by its host name; the codes are split at ";" and
        ' the repeated A is kept once.
        Dim byHost As New connectedLicenseDLLX("PC1|U7:S2|1|A;B;A|bob|1")
        Assert.Equal({"PC1", "U7:S2", "PC1", "bob"}, {byHost.HostName, byHost.Id, byHost.PcId, byHost.mUserName})
        Assert.True(byHost.Active)
        Assert.Equal({"A", "B"}, byHost.mLicenseRowInstants.Cast(Of String))
        ' With flag 0 the PC is the part of the id before ":", and "0" in the active field gives
        ' False.
        Dim byId As New connectedLicenseDLLX("PC2|U8:S1|0|C|ann|0")
        Assert.Equal("U8", byId.PcId)
        Assert.False(byId.Active)
        ' A record with only four fields has an empty user name.
        Assert.Equal("", New connectedLicenseDLLX("PC3|U9:S1|1|D").mUserName)
        Assert.ThrowsAny(Of Exception)(Function() New connectedLicenseDLLX("no separators"))
    End Sub

    <Fact>
    Public Sub Init_ReadsServiceStateAndCountsPCs()
        ' Key=value lines set the service state; "broken line" and the blank line are skipped, and
        ' the three client lines give PCs U7, U7 and U8, so 2 PCs.
        ServerLicensorX.Init("ComNumber=SRV-9" & vbCrLf & "Connected=T" & vbCrLf & "PortNumber=05" & vbCrLf &
                             "PC1|U7:S1|1|A|bob|0" & vbCrLf & "PC1|U7:S2|1|B|bob|0" & vbCrLf & "broken line" & vbCrLf & vbCrLf & "PC2|U8:S1|0||ann|0")
        Assert.Equal({"SRV-9", "05"}, {ServerLicensorX.ServerComNumber, ServerLicensorX.PortNumber})
        Assert.True(ServerLicensorX.Connected)
        Assert.Equal(3, ServerLicensorX.ClientsCount)
        Assert.Equal(2, ServerLicensorX.PCsCount)
        ' Init replaces the whole state, so the clients read before are gone.
        ServerLicensorX.Init("Connected=F")
        Assert.False(ServerLicensorX.Connected)
        Assert.Equal(0, ServerLicensorX.ClientsCount)
    End Sub

    <Fact>
    Public Sub Received_HandlesEachServiceEvent()
        Dim seen As New List(Of String)
        Dim added As ServerLicensorX.NewlyAddedEventHandler = Sub(c, n, code, v) seen.Add("added " & c.Id & " " & code)
        Dim rejected As ServerLicensorX.NewlyRejectedEventHandler = Sub(c, n, code, v, reason) seen.Add("rejected " & code & " " & reason)
        ' ClientAdded gets no handler here, so it adds nothing to seen.
        Dim gone As ServerLicensorX.LicenseDllDisconnectedEventHandler = Sub(c, noReturn) seen.Add("gone " & c.Id & " " & noReturn)
        AddHandler ServerLicensorX.NewlyAdded, added
        AddHandler ServerLicensorX.NewlyRejected, rejected
        AddHandler ServerLicensorX.LicenseDllDisconnected, gone
        Try
            ServerLicensorX.Init("Connected=T")
            ServerLicensorX.Received("ClientAdded=PC1|U7:S1|1||bob|0")
            ServerLicensorX.Received("NewlyAdded=U7:S1|Drawing App|DRW|2.0|0|PC1|bob|0")
            Dim client As connectedLicenseDLLX = ServerLicensorX.clients("U7:S1")
            Assert.True(client.mLicenseRowInstants.Contains("DRW"))
            ' The rejection takes DRW back out of the client's codes and passes the reason 1.5 to
            ' the handler.
            ServerLicensorX.Received("NewlyRejected=U7:S1|Drawing App|DRW|2.0|1.5|PC1|bob|0")
            Assert.False(client.mLicenseRowInstants.Contains("DRW"))

            ' An unknown id creates its client from the event's host and user; flag 1 makes the
            ' host the PC.
            ServerLicensorX.Received("NewlyAdded=U9:S1|Viewer|VWR|1.1|0|PC9|eve|1")
            Assert.Equal({"PC9", "PC9", "eve"}, {ServerLicensorX.clients("U9:S1").HostName, ServerLicensorX.clients("U9:S1").PcId, ServerLicensorX.clients("U9:S1").mUserName})

            ServerLicensorX.Received("Disconnected")
            Assert.False(ServerLicensorX.Connected)
            ' Disconnected marks every client inactive but keeps them.
            Assert.All(ServerLicensorX.clients, Sub(c) Assert.False(c.Active))
            ServerLicensorX.Received("Connected")
            Assert.True(ServerLicensorX.Connected)

            ' T keeps the client, so two remain; F on the next line removes it.
            ServerLicensorX.Received("LicenseDllDisconnected=U7:S1|T")
            Assert.Equal(2, ServerLicensorX.ClientsCount)
            ServerLicensorX.Received("LicenseDllDisconnected=U7:S1|F")
            Assert.Equal(1, ServerLicensorX.ClientsCount)
            Assert.Equal({"added U7:S1 DRW", "rejected DRW 1.5", "added U9:S1 VWR", "gone U7:S1 True", "gone U7:S1 False"}, seen)
        Finally
            RemoveHandler ServerLicensorX.NewlyAdded, added
            RemoveHandler ServerLicensorX.NewlyRejected, rejected
            RemoveHandler ServerLicensorX.LicenseDllDisconnected, gone
        End Try
    End Sub
End Class
