Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading

''' <summary>Runs the License Server stand-in for one test, with a Public Documents folder of its own.</summary>
Friend Class StandInServer
    Implements IDisposable
    Public ReadOnly PublicDocuments As String = Path.Combine(Path.GetTempPath(), "lsd-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly server As Process

    Public Sub New(serverId As String, rows As String())
        Directory.CreateDirectory(Folder)
        If rows.Length > 0 Then File.WriteAllLines(TableFile, {serverId}.Concat(rows))
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LicenseServer.exe")
        server = Process.Start(New ProcessStartInfo("mono", $"""{exe}"" ""{PublicDocuments}"" {serverId}") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        server.StandardOutput.ReadLine() ' its first log line comes once it listens
        Dim drain As New Thread(Sub()
                                    Do While server.StandardOutput.ReadLine() IsNot Nothing
                                    Loop
                                End Sub) With {.IsBackground = True}
        drain.Start()
    End Sub

    Public ReadOnly Property Folder As String
        Get
            Return Path.Combine(PublicDocuments, LicenseServer_PublicDocumentFolderName)
        End Get
    End Property

    Public ReadOnly Property TableFile As String
        Get
            Return Path.Combine(Folder, "License Table.lic")
        End Get
    End Property

    ''' <summary>A line typed on the stand-in's standard input: what an app in a user's PC did.</summary>
    Public Sub Type(line As String)
        server.StandardInput.WriteLine(line)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not server.HasExited Then server.Kill()
        server.WaitForExit()
        Directory.Delete(PublicDocuments, True)
    End Sub
End Class

''' <summary>
''' Opens the dashboard as a fresh start of the program does, and closes it after the test.
''' </summary>
Public MustInherit Class DashboardTest
    Implements IDisposable
    Friend Dashboard As frmServer
    Friend Server As StandInServer
    Protected Const ServerId As String = "SRV-1"

    Friend Sub Open(serverPath As String)
        FreshProgramState()
        Global.LicenseServerService.My.MySettings.Default.ServerPath = serverPath
        Run(Sub()
                Dashboard = New frmServer
                Dashboard.Show()
            End Sub)
    End Sub

    ''' <summary>Starts the stand-in with these License Table rows and connects the dashboard to it.</summary>
    Friend Sub OpenConnected(ParamArray rows As String())
        Server = New StandInServer(ServerId, rows)
        Open(Server.PublicDocuments)
        WaitFor(Function() Dashboard.txComNumber.Text = ServerId, "the server's data")
    End Sub

    Friend Sub Click(button As Button)
        Run(Sub() button.PerformClick())
    End Sub

    Friend Sub ShowTab(tab As TabPage)
        Run(Sub() Dashboard.tabPages.SelectedTab = tab)
    End Sub

    Friend Function Rows(list As ListView) As String()
        Return Eval(Function() list.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray)
    End Function

    ''' <summary>Connects the License Server to the apps in users' PCs on this port, as the Connect button does.</summary>
    Friend Sub ConnectService(port As String)
        ShowTab(Dashboard.tabConnect)
        Run(Sub() Dashboard.cbPortNumber.SelectedItem = port)
        Click(Dashboard.cmdRequestStart)
        WaitFor(Function() Dashboard.cmdRequestStart.Text = "Disconnect from Apps in Users PCs" AndAlso ServerLicensorX.PortNumber = port, "the service on port " & port)
    End Sub

    ''' <summary>Opens a license file made for this server on the License Table tab and imports it.</summary>
    Friend Sub Import(ParamArray rows As String())
        ShowTab(Dashboard.tabRegister)
        FileToOpen = WriteLicenseFile(ServerId, rows)
        Click(Dashboard.cmdOpenLicenseFile)
        Click(Dashboard.cmdImportLicenceFile)
        WaitFor(Function() LicenseTable.modified, "the imported table")
    End Sub

    Friend Sub WaitForMessage(text As String)
        Dim seen As New List(Of String)
        WaitFor(Function()
                    seen.AddRange(TakeMessages())
                    Return seen.Contains(text)
                End Function, "the message " & text)
    End Sub

    Friend Function ConsoleText() As String
        Return Eval(Function() Dashboard.txtConsole.Text)
    End Function

    ''' <summary>A license file made with the key that LicenseFile computes for the Server ID.</summary>
    Friend Shared Function WriteLicenseFile(serverId As String, ParamArray rows As String()) As String
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".lic")
        Dim plain As Byte() = Encoding.UTF8.GetBytes(String.Join(vbCrLf, {serverId}.Concat(rows)))
        Using aes As Aes = Aes.Create(), sha As SHA256 = SHA256.Create()
            aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(LicenseFile.encryptkey & serverId))
            aes.GenerateIV()
            Using enc As ICryptoTransform = aes.CreateEncryptor()
                IO.File.WriteAllText(file, Convert.ToBase64String(aes.IV.Concat(enc.TransformFinalBlock(plain, 0, plain.Length)).ToArray))
            End Using
        End Using
        Return file
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        If Dashboard IsNot Nothing Then
            Run(Sub()
                    dashboardConnector.Reset()
                    For Each timed As Control In {Dashboard.cmdConnect, Dashboard.cbPortNumber}
                        Dashboard.getButtonTimer(timed)?.Close("")
                    Next
                    If Not Dashboard.IsDisposed Then Dashboard.Close()
                End Sub)
        End If
        If Server IsNot Nothing Then Server.Dispose()
        FreshProgramState()
        Dim unused As String = Nothing
        Do While Answers.TryDequeue(unused)
        Loop
        Assert.Empty(TakeErrors())
    End Sub
End Class
