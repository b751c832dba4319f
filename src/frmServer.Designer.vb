<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServer))
        Me.tabPages = New System.Windows.Forms.TabControl()
        Me.tabDashboard = New System.Windows.Forms.TabPage()
        Me.lbNote3 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtIP2 = New System.Windows.Forms.TextBox()
        Me.lbSummary = New System.Windows.Forms.Label()
        Me.chDebugMode = New System.Windows.Forms.CheckBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chContract = New System.Windows.Forms.CheckBox()
        Me.cmdRequestReturn = New System.Windows.Forms.Button()
        Me.lvConnectedPCs = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colUser1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvConnectedPCs_Contract = New System.Windows.Forms.ListView()
        Me.ColumnHeader18 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader19 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader20 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader21 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader22 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colUser2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvRejected = New System.Windows.Forms.ListView()
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colUser3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lbClients = New System.Windows.Forms.Label()
        Me.tabRegister = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.cmdOpenLicenseFile = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbMessage1 = New System.Windows.Forms.LinkLabel()
        Me.txComNumber = New System.Windows.Forms.TextBox()
        Me.cmdImportLicenceFile = New System.Windows.Forms.Button()
        Me.lvLicenseFile = New System.Windows.Forms.ListView()
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader23 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader24 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader25 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdReinit = New System.Windows.Forms.Button()
        Me.lvLicenseTable = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader26 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader27 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader28 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tabConnect = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.grLicenseServerConnection = New System.Windows.Forms.GroupBox()
        Me.cbPortNumber = New System.Windows.Forms.ComboBox()
        Me.cmdRequestStart = New System.Windows.Forms.Button()
        Me.lbPort = New System.Windows.Forms.Label()
        Me.txtIP = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lbServerStatus = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbConnectionStatus = New System.Windows.Forms.Label()
        Me.cmdConnect = New System.Windows.Forms.Button()
        Me.cmdBrowseServerPath = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbEmptyServerPath = New System.Windows.Forms.Label()
        Me.txtServerPath = New System.Windows.Forms.TextBox()
        Me.txtConsole = New System.Windows.Forms.TextBox()
        Me.cmdOpenLogs = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.picDashBoard = New System.Windows.Forms.PictureBox()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.picServer = New System.Windows.Forms.Button()
        Me.picUser1 = New System.Windows.Forms.Button()
        Me.picUser2 = New System.Windows.Forms.Button()
        Me.picUser3 = New System.Windows.Forms.Button()
        Me.tabPages.SuspendLayout()
        Me.tabDashboard.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tabRegister.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.tabConnect.SuspendLayout()
        Me.grLicenseServerConnection.SuspendLayout()
        CType(Me.picDashBoard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabPages
        '
        Me.tabPages.Controls.Add(Me.tabDashboard)
        Me.tabPages.Controls.Add(Me.tabRegister)
        Me.tabPages.Controls.Add(Me.tabConnect)
        Me.tabPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabPages.Location = New System.Drawing.Point(0, 0)
        Me.tabPages.Margin = New System.Windows.Forms.Padding(2)
        Me.tabPages.Name = "tabPages"
        Me.tabPages.SelectedIndex = 0
        Me.tabPages.Size = New System.Drawing.Size(984, 413)
        Me.tabPages.TabIndex = 13
        '
        'tabDashboard
        '
        Me.tabDashboard.Controls.Add(Me.lbNote3)
        Me.tabDashboard.Controls.Add(Me.Label11)
        Me.tabDashboard.Controls.Add(Me.txtIP2)
        Me.tabDashboard.Controls.Add(Me.lbSummary)
        Me.tabDashboard.Controls.Add(Me.chDebugMode)
        Me.tabDashboard.Controls.Add(Me.SplitContainer1)
        Me.tabDashboard.Controls.Add(Me.lbClients)
        Me.tabDashboard.Location = New System.Drawing.Point(4, 22)
        Me.tabDashboard.Margin = New System.Windows.Forms.Padding(2)
        Me.tabDashboard.Name = "tabDashboard"
        Me.tabDashboard.Padding = New System.Windows.Forms.Padding(2)
        Me.tabDashboard.Size = New System.Drawing.Size(976, 387)
        Me.tabDashboard.TabIndex = 0
        Me.tabDashboard.Text = "Dashboard"
        Me.tabDashboard.UseVisualStyleBackColor = True
        '
        'lbNote3
        '
        Me.lbNote3.AutoSize = True
        Me.lbNote3.ForeColor = System.Drawing.Color.Red
        Me.lbNote3.Location = New System.Drawing.Point(332, 11)
        Me.lbNote3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbNote3.Name = "lbNote3"
        Me.lbNote3.Size = New System.Drawing.Size(228, 13)
        Me.lbNote3.TabIndex = 63
        Me.lbNote3.Text = "Server is disconnected from Apps in Users PCs"
        Me.lbNote3.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(6, 10)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 13)
        Me.Label11.TabIndex = 56
        Me.Label11.Text = "Server Name"
        '
        'txtIP2
        '
        Me.txtIP2.Location = New System.Drawing.Point(79, 8)
        Me.txtIP2.Margin = New System.Windows.Forms.Padding(2)
        Me.txtIP2.Name = "txtIP2"
        Me.txtIP2.ReadOnly = True
        Me.txtIP2.Size = New System.Drawing.Size(239, 20)
        Me.txtIP2.TabIndex = 55
        Me.txtIP2.TabStop = False
        '
        'lbSummary
        '
        Me.lbSummary.AutoSize = True
        Me.lbSummary.Location = New System.Drawing.Point(6, 43)
        Me.lbSummary.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbSummary.Name = "lbSummary"
        Me.lbSummary.Size = New System.Drawing.Size(109, 13)
        Me.lbSummary.TabIndex = 48
        Me.lbSummary.Text = "Registered Licenses :"
        '
        'chDebugMode
        '
        Me.chDebugMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chDebugMode.Location = New System.Drawing.Point(886, 8)
        Me.chDebugMode.Margin = New System.Windows.Forms.Padding(2)
        Me.chDebugMode.Name = "chDebugMode"
        Me.chDebugMode.Size = New System.Drawing.Size(113, 44)
        Me.chDebugMode.TabIndex = 47
        Me.chDebugMode.TabStop = False
        Me.chDebugMode.Text = "Debug mode: 1 PC but 3 instants" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of test apps will be c" & _
    "onnected" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "as 3 different PCs" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.chDebugMode.UseVisualStyleBackColor = True
        Me.chDebugMode.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Location = New System.Drawing.Point(7, 79)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(2)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chContract)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdRequestReturn)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lvConnectedPCs)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lvConnectedPCs_Contract)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.Black
        Me.SplitContainer1.Panel2.Controls.Add(Me.lvRejected)
        Me.SplitContainer1.Size = New System.Drawing.Size(965, 306)
        Me.SplitContainer1.SplitterDistance = 188
        Me.SplitContainer1.SplitterWidth = 3
        Me.SplitContainer1.TabIndex = 44
        Me.SplitContainer1.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(2, 5)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(97, 13)
        Me.Label6.TabIndex = 42
        Me.Label6.Text = "Activated Licenses"
        '
        'chContract
        '
        Me.chContract.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chContract.AutoSize = True
        Me.chContract.Location = New System.Drawing.Point(866, 4)
        Me.chContract.Margin = New System.Windows.Forms.Padding(2)
        Me.chContract.Name = "chContract"
        Me.chContract.Size = New System.Drawing.Size(92, 17)
        Me.chContract.TabIndex = 2
        Me.chContract.Text = "Contract View"
        Me.chContract.UseVisualStyleBackColor = True
        '
        'cmdRequestReturn
        '
        Me.cmdRequestReturn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRequestReturn.BackColor = System.Drawing.Color.White
        Me.cmdRequestReturn.Location = New System.Drawing.Point(822, 149)
        Me.cmdRequestReturn.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdRequestReturn.Name = "cmdRequestReturn"
        Me.cmdRequestReturn.Size = New System.Drawing.Size(136, 32)
        Me.cmdRequestReturn.TabIndex = 38
        Me.cmdRequestReturn.TabStop = False
        Me.cmdRequestReturn.Text = "Reset selected PCs"
        Me.ToolTip1.SetToolTip(Me.cmdRequestReturn, "Restart connections to selected PC(s)")
        Me.cmdRequestReturn.UseVisualStyleBackColor = False
        '
        'lvConnectedPCs
        '
        Me.lvConnectedPCs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvConnectedPCs.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvConnectedPCs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader14, Me.ColumnHeader15, Me.colUser1})
        Me.lvConnectedPCs.FullRowSelect = True
        Me.lvConnectedPCs.GridLines = True
        Me.lvConnectedPCs.HideSelection = False
        Me.lvConnectedPCs.Location = New System.Drawing.Point(6, 25)
        Me.lvConnectedPCs.Margin = New System.Windows.Forms.Padding(2)
        Me.lvConnectedPCs.Name = "lvConnectedPCs"
        Me.lvConnectedPCs.Size = New System.Drawing.Size(952, 130)
        Me.lvConnectedPCs.TabIndex = 13
        Me.lvConnectedPCs.UseCompatibleStateImageBehavior = False
        Me.lvConnectedPCs.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "PC Name"
        Me.ColumnHeader4.Width = 143
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Window ID"
        Me.ColumnHeader5.Width = 133
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "App"
        Me.ColumnHeader6.Width = 176
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Version"
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "License(s) left"
        Me.ColumnHeader15.Width = 99
        '
        'colUser1
        '
        Me.colUser1.Text = "User"
        Me.colUser1.Width = 120
        '
        'lvConnectedPCs_Contract
        '
        Me.lvConnectedPCs_Contract.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvConnectedPCs_Contract.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvConnectedPCs_Contract.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader18, Me.ColumnHeader19, Me.ColumnHeader20, Me.ColumnHeader21, Me.ColumnHeader22, Me.colUser2})
        Me.lvConnectedPCs_Contract.FullRowSelect = True
        Me.lvConnectedPCs_Contract.GridLines = True
        Me.lvConnectedPCs_Contract.HideSelection = False
        Me.lvConnectedPCs_Contract.Location = New System.Drawing.Point(6, 25)
        Me.lvConnectedPCs_Contract.Margin = New System.Windows.Forms.Padding(2)
        Me.lvConnectedPCs_Contract.Name = "lvConnectedPCs_Contract"
        Me.lvConnectedPCs_Contract.Size = New System.Drawing.Size(952, 130)
        Me.lvConnectedPCs_Contract.TabIndex = 1
        Me.lvConnectedPCs_Contract.UseCompatibleStateImageBehavior = False
        Me.lvConnectedPCs_Contract.View = System.Windows.Forms.View.Details
        Me.lvConnectedPCs_Contract.Visible = False
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "PC Name"
        Me.ColumnHeader18.Width = 143
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.Text = "Windows"
        Me.ColumnHeader19.Width = 109
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.Text = "App"
        Me.ColumnHeader20.Width = 176
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "Version"
        '
        'ColumnHeader22
        '
        Me.ColumnHeader22.Text = "License(s) left"
        Me.ColumnHeader22.Width = 99
        '
        'colUser2
        '
        Me.colUser2.Text = "User"
        Me.colUser2.Width = 120
        '
        'lvRejected
        '
        Me.lvRejected.BackColor = System.Drawing.Color.White
        Me.lvRejected.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvRejected.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader13, Me.ColumnHeader16, Me.ColumnHeader17, Me.colUser3})
        Me.lvRejected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvRejected.ForeColor = System.Drawing.Color.Black
        Me.lvRejected.FullRowSelect = True
        Me.lvRejected.GridLines = True
        Me.lvRejected.HideSelection = False
        Me.lvRejected.Location = New System.Drawing.Point(0, 0)
        Me.lvRejected.Margin = New System.Windows.Forms.Padding(2)
        Me.lvRejected.Name = "lvRejected"
        Me.lvRejected.Size = New System.Drawing.Size(961, 111)
        Me.lvRejected.TabIndex = 40
        Me.lvRejected.TabStop = False
        Me.lvRejected.UseCompatibleStateImageBehavior = False
        Me.lvRejected.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "PC Name"
        Me.ColumnHeader11.Width = 140
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Window ID"
        Me.ColumnHeader12.Width = 140
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Rejected App"
        Me.ColumnHeader13.Width = 176
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Version"
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "Note"
        Me.ColumnHeader17.Width = 300
        '
        'colUser3
        '
        Me.colUser3.Text = "User"
        Me.colUser3.Width = 120
        '
        'lbClients
        '
        Me.lbClients.AutoSize = True
        Me.lbClients.Location = New System.Drawing.Point(256, 43)
        Me.lbClients.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbClients.Name = "lbClients"
        Me.lbClients.Size = New System.Drawing.Size(24, 13)
        Me.lbClients.TabIndex = 43
        Me.lbClients.Text = "PC:"
        '
        'tabRegister
        '
        Me.tabRegister.Controls.Add(Me.SplitContainer2)
        Me.tabRegister.Location = New System.Drawing.Point(4, 22)
        Me.tabRegister.Margin = New System.Windows.Forms.Padding(2)
        Me.tabRegister.Name = "tabRegister"
        Me.tabRegister.Padding = New System.Windows.Forms.Padding(2)
        Me.tabRegister.Size = New System.Drawing.Size(976, 387)
        Me.tabRegister.TabIndex = 1
        Me.tabRegister.Text = "License Table"
        Me.tabRegister.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Location = New System.Drawing.Point(4, 9)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(2)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.cmdOpenLicenseFile)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lbMessage1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txComNumber)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cmdImportLicenceFile)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lvLicenseFile)
        Me.SplitContainer2.Panel1MinSize = 330
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.cmdReinit)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lvLicenseTable)
        Me.SplitContainer2.Panel2.Controls.Add(Me.cmdOK)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label5)
        Me.SplitContainer2.Panel2MinSize = 330
        Me.SplitContainer2.Size = New System.Drawing.Size(968, 376)
        Me.SplitContainer2.SplitterDistance = 330
        Me.SplitContainer2.SplitterWidth = 3
        Me.SplitContainer2.TabIndex = 45
        '
        'cmdOpenLicenseFile
        '
        Me.cmdOpenLicenseFile.Location = New System.Drawing.Point(14, 191)
        Me.cmdOpenLicenseFile.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdOpenLicenseFile.Name = "cmdOpenLicenseFile"
        Me.cmdOpenLicenseFile.Size = New System.Drawing.Size(166, 27)
        Me.cmdOpenLicenseFile.TabIndex = 3
        Me.cmdOpenLicenseFile.Text = "Open Your New License File"
        Me.cmdOpenLicenseFile.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 11)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 13)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "This Server ID"
        '
        'lbMessage1
        '
        Me.lbMessage1.LinkArea = New System.Windows.Forms.LinkArea(62, 17)
        Me.lbMessage1.Location = New System.Drawing.Point(14, 58)
        Me.lbMessage1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbMessage1.Name = "lbMessage1"
        Me.lbMessage1.Size = New System.Drawing.Size(308, 139)
        Me.lbMessage1.TabIndex = 2
        Me.lbMessage1.TabStop = True
        Me.lbMessage1.Text = resources.GetString("lbMessage1.Text")
        Me.lbMessage1.UseCompatibleTextRendering = True
        '
        'txComNumber
        '
        Me.txComNumber.Location = New System.Drawing.Point(14, 28)
        Me.txComNumber.Margin = New System.Windows.Forms.Padding(2)
        Me.txComNumber.Name = "txComNumber"
        Me.txComNumber.ReadOnly = True
        Me.txComNumber.Size = New System.Drawing.Size(308, 20)
        Me.txComNumber.TabIndex = 1
        '
        'cmdImportLicenceFile
        '
        Me.cmdImportLicenceFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdImportLicenceFile.Location = New System.Drawing.Point(111, 344)
        Me.cmdImportLicenceFile.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdImportLicenceFile.Name = "cmdImportLicenceFile"
        Me.cmdImportLicenceFile.Size = New System.Drawing.Size(211, 25)
        Me.cmdImportLicenceFile.TabIndex = 4
        Me.cmdImportLicenceFile.Text = "Import to Your License Table >>>"
        Me.cmdImportLicenceFile.UseVisualStyleBackColor = True
        '
        'lvLicenseFile
        '
        Me.lvLicenseFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvLicenseFile.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvLicenseFile.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader23, Me.ColumnHeader24, Me.ColumnHeader25})
        Me.lvLicenseFile.FullRowSelect = True
        Me.lvLicenseFile.GridLines = True
        Me.lvLicenseFile.HideSelection = False
        Me.lvLicenseFile.Location = New System.Drawing.Point(14, 222)
        Me.lvLicenseFile.Margin = New System.Windows.Forms.Padding(2)
        Me.lvLicenseFile.Name = "lvLicenseFile"
        Me.lvLicenseFile.Size = New System.Drawing.Size(308, 116)
        Me.lvLicenseFile.TabIndex = 43
        Me.lvLicenseFile.TabStop = False
        Me.lvLicenseFile.UseCompatibleStateImageBehavior = False
        Me.lvLicenseFile.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Application Name"
        Me.ColumnHeader7.Width = 116
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Number Of Licenses"
        Me.ColumnHeader8.Width = 117
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Version"
        Me.ColumnHeader9.Width = 79
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Add/Replace"
        Me.ColumnHeader10.Width = 73
        '
        'ColumnHeader23
        '
        Me.ColumnHeader23.Text = "Min Hrs Each Use"
        Me.ColumnHeader23.Width = 120
        '
        'ColumnHeader24
        '
        Me.ColumnHeader24.Text = "Max Hrs Each Use"
        Me.ColumnHeader24.Width = 120
        '
        'ColumnHeader25
        '
        Me.ColumnHeader25.Text = "Server Down Allowance (days)"
        Me.ColumnHeader25.Width = 200
        '
        'cmdReinit
        '
        Me.cmdReinit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdReinit.Location = New System.Drawing.Point(4, 345)
        Me.cmdReinit.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdReinit.Name = "cmdReinit"
        Me.cmdReinit.Size = New System.Drawing.Size(311, 25)
        Me.cmdReinit.TabIndex = 5
        Me.cmdReinit.Text = "Restart License Server - Reinitialize License Table.lic"
        Me.cmdReinit.UseVisualStyleBackColor = True
        '
        'lvLicenseTable
        '
        Me.lvLicenseTable.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvLicenseTable.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvLicenseTable.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader26, Me.ColumnHeader27, Me.ColumnHeader28})
        Me.lvLicenseTable.FullRowSelect = True
        Me.lvLicenseTable.GridLines = True
        Me.lvLicenseTable.HideSelection = False
        Me.lvLicenseTable.Location = New System.Drawing.Point(4, 28)
        Me.lvLicenseTable.Margin = New System.Windows.Forms.Padding(2)
        Me.lvLicenseTable.Name = "lvLicenseTable"
        Me.lvLicenseTable.Size = New System.Drawing.Size(646, 310)
        Me.lvLicenseTable.TabIndex = 42
        Me.lvLicenseTable.TabStop = False
        Me.lvLicenseTable.UseCompatibleStateImageBehavior = False
        Me.lvLicenseTable.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Application Name"
        Me.ColumnHeader1.Width = 157
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Number Of Licenses"
        Me.ColumnHeader2.Width = 115
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Version"
        Me.ColumnHeader3.Width = 67
        '
        'ColumnHeader26
        '
        Me.ColumnHeader26.Text = "Min Hrs Each Use"
        Me.ColumnHeader26.Width = 82
        '
        'ColumnHeader27
        '
        Me.ColumnHeader27.Text = "Max Hrs Each Use"
        Me.ColumnHeader27.Width = 77
        '
        'ColumnHeader28
        '
        Me.ColumnHeader28.Text = "Server Down Allowance (days)"
        Me.ColumnHeader28.Width = 200
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(575, 344)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(55, 25)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "Save"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(2, 14)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 13)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "Your License Table"
        '
        'tabConnect
        '
        Me.tabConnect.BackColor = System.Drawing.Color.White
        Me.tabConnect.Controls.Add(Me.Label7)
        Me.tabConnect.Controls.Add(Me.grLicenseServerConnection)
        Me.tabConnect.Controls.Add(Me.lbConnectionStatus)
        Me.tabConnect.Controls.Add(Me.cmdConnect)
        Me.tabConnect.Controls.Add(Me.cmdBrowseServerPath)
        Me.tabConnect.Controls.Add(Me.Label2)
        Me.tabConnect.Controls.Add(Me.lbEmptyServerPath)
        Me.tabConnect.Controls.Add(Me.txtServerPath)
        Me.tabConnect.Location = New System.Drawing.Point(4, 22)
        Me.tabConnect.Margin = New System.Windows.Forms.Padding(2)
        Me.tabConnect.Name = "tabConnect"
        Me.tabConnect.Padding = New System.Windows.Forms.Padding(2)
        Me.tabConnect.Size = New System.Drawing.Size(976, 387)
        Me.tabConnect.TabIndex = 3
        Me.tabConnect.Text = "Connect"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(16, 83)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 13)
        Me.Label7.TabIndex = 66
        Me.Label7.Text = "Connection Status: "
        '
        'grLicenseServerConnection
        '
        Me.grLicenseServerConnection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grLicenseServerConnection.BackColor = System.Drawing.Color.Transparent
        Me.grLicenseServerConnection.Controls.Add(Me.cbPortNumber)
        Me.grLicenseServerConnection.Controls.Add(Me.cmdRequestStart)
        Me.grLicenseServerConnection.Controls.Add(Me.lbPort)
        Me.grLicenseServerConnection.Controls.Add(Me.txtIP)
        Me.grLicenseServerConnection.Controls.Add(Me.Label8)
        Me.grLicenseServerConnection.Controls.Add(Me.lbServerStatus)
        Me.grLicenseServerConnection.Controls.Add(Me.Label1)
        Me.grLicenseServerConnection.ForeColor = System.Drawing.Color.Black
        Me.grLicenseServerConnection.Location = New System.Drawing.Point(62, 125)
        Me.grLicenseServerConnection.Margin = New System.Windows.Forms.Padding(2)
        Me.grLicenseServerConnection.Name = "grLicenseServerConnection"
        Me.grLicenseServerConnection.Padding = New System.Windows.Forms.Padding(2)
        Me.grLicenseServerConnection.Size = New System.Drawing.Size(905, 108)
        Me.grLicenseServerConnection.TabIndex = 65
        Me.grLicenseServerConnection.TabStop = False
        Me.grLicenseServerConnection.Text = "2. Connect License Server >>> Apps in Users PCs"
        '
        'cbPortNumber
        '
        Me.cbPortNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbPortNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPortNumber.FormattingEnabled = True
        Me.cbPortNumber.Location = New System.Drawing.Point(669, 34)
        Me.cbPortNumber.Margin = New System.Windows.Forms.Padding(2)
        Me.cbPortNumber.Name = "cbPortNumber"
        Me.cbPortNumber.Size = New System.Drawing.Size(66, 21)
        Me.cbPortNumber.TabIndex = 5
        '
        'cmdRequestStart
        '
        Me.cmdRequestStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRequestStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRequestStart.ForeColor = System.Drawing.Color.Red
        Me.cmdRequestStart.Location = New System.Drawing.Point(752, 33)
        Me.cmdRequestStart.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdRequestStart.Name = "cmdRequestStart"
        Me.cmdRequestStart.Size = New System.Drawing.Size(149, 44)
        Me.cmdRequestStart.TabIndex = 6
        Me.cmdRequestStart.Text = "Connect to Apps in Users PCs"
        Me.cmdRequestStart.UseVisualStyleBackColor = True
        '
        'lbPort
        '
        Me.lbPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbPort.AutoSize = True
        Me.lbPort.ForeColor = System.Drawing.Color.Black
        Me.lbPort.Location = New System.Drawing.Point(558, 37)
        Me.lbPort.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbPort.Name = "lbPort"
        Me.lbPort.Size = New System.Drawing.Size(99, 13)
        Me.lbPort.TabIndex = 55
        Me.lbPort.Text = "Port Number:    567"
        '
        'txtIP
        '
        Me.txtIP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIP.Location = New System.Drawing.Point(95, 34)
        Me.txtIP.Margin = New System.Windows.Forms.Padding(2)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.ReadOnly = True
        Me.txtIP.Size = New System.Drawing.Size(453, 20)
        Me.txtIP.TabIndex = 4
        Me.txtIP.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(13, 73)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 13)
        Me.Label8.TabIndex = 64
        Me.Label8.Text = "Connection Status: "
        '
        'lbServerStatus
        '
        Me.lbServerStatus.AutoSize = True
        Me.lbServerStatus.ForeColor = System.Drawing.Color.Red
        Me.lbServerStatus.Location = New System.Drawing.Point(123, 73)
        Me.lbServerStatus.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbServerStatus.Name = "lbServerStatus"
        Me.lbServerStatus.Size = New System.Drawing.Size(10, 13)
        Me.lbServerStatus.TabIndex = 63
        Me.lbServerStatus.Text = "-"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(13, 36)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 54
        Me.Label1.Text = "Server Name"
        '
        'lbConnectionStatus
        '
        Me.lbConnectionStatus.AutoSize = True
        Me.lbConnectionStatus.ForeColor = System.Drawing.Color.Red
        Me.lbConnectionStatus.Location = New System.Drawing.Point(118, 83)
        Me.lbConnectionStatus.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbConnectionStatus.Name = "lbConnectionStatus"
        Me.lbConnectionStatus.Size = New System.Drawing.Size(78, 13)
        Me.lbConnectionStatus.TabIndex = 62
        Me.lbConnectionStatus.Text = "No Connection"
        '
        'cmdConnect
        '
        Me.cmdConnect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdConnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConnect.ForeColor = System.Drawing.Color.Red
        Me.cmdConnect.Location = New System.Drawing.Point(818, 36)
        Me.cmdConnect.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(149, 42)
        Me.cmdConnect.TabIndex = 3
        Me.cmdConnect.Text = "Connect to License Server"
        Me.cmdConnect.UseVisualStyleBackColor = True
        '
        'cmdBrowseServerPath
        '
        Me.cmdBrowseServerPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseServerPath.Location = New System.Drawing.Point(748, 53)
        Me.cmdBrowseServerPath.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBrowseServerPath.Name = "cmdBrowseServerPath"
        Me.cmdBrowseServerPath.Size = New System.Drawing.Size(53, 25)
        Me.cmdBrowseServerPath.TabIndex = 2
        Me.cmdBrowseServerPath.Text = "..."
        Me.cmdBrowseServerPath.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(13, 11)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(337, 39)
        Me.Label2.TabIndex = 58
        Me.Label2.Text = "1. Connect Dashboard >>> Server" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Enter or browse Pub" & _
    "lic Documents folder on License Server machine: "
        '
        'lbEmptyServerPath
        '
        Me.lbEmptyServerPath.BackColor = System.Drawing.Color.Transparent
        Me.lbEmptyServerPath.ForeColor = System.Drawing.Color.DimGray
        Me.lbEmptyServerPath.Location = New System.Drawing.Point(20, 60)
        Me.lbEmptyServerPath.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbEmptyServerPath.Name = "lbEmptyServerPath"
        Me.lbEmptyServerPath.Size = New System.Drawing.Size(150, 12)
        Me.lbEmptyServerPath.TabIndex = 64
        Me.lbEmptyServerPath.Text = "(Public Documents)"
        '
        'txtServerPath
        '
        Me.txtServerPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServerPath.Location = New System.Drawing.Point(15, 56)
        Me.txtServerPath.Margin = New System.Windows.Forms.Padding(2)
        Me.txtServerPath.Name = "txtServerPath"
        Me.txtServerPath.Size = New System.Drawing.Size(720, 20)
        Me.txtServerPath.TabIndex = 1
        '
        'txtConsole
        '
        Me.txtConsole.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConsole.BackColor = System.Drawing.Color.Black
        Me.txtConsole.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConsole.ForeColor = System.Drawing.Color.White
        Me.txtConsole.Location = New System.Drawing.Point(8, 0)
        Me.txtConsole.Margin = New System.Windows.Forms.Padding(2)
        Me.txtConsole.Multiline = True
        Me.txtConsole.Name = "txtConsole"
        Me.txtConsole.ReadOnly = True
        Me.txtConsole.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtConsole.Size = New System.Drawing.Size(976, 246)
        Me.txtConsole.TabIndex = 7
        Me.txtConsole.TabStop = False
        Me.txtConsole.WordWrap = False
        '
        'cmdOpenLogs
        '
        Me.cmdOpenLogs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpenLogs.Location = New System.Drawing.Point(1002, 568)
        Me.cmdOpenLogs.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdOpenLogs.Name = "cmdOpenLogs"
        Me.cmdOpenLogs.Size = New System.Drawing.Size(74, 42)
        Me.cmdOpenLogs.TabIndex = 67
        Me.cmdOpenLogs.Text = "Open Logs Folder"
        Me.cmdOpenLogs.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(1002, 624)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(74, 25)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Close"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(999, 208)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 13)
        Me.Label4.TabIndex = 69
        Me.Label4.Text = "This Dashboard"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(998, 296)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(78, 13)
        Me.Label9.TabIndex = 70
        Me.Label9.Text = "License Server"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(1005, 362)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(68, 30)
        Me.Label10.TabIndex = 71
        Me.Label10.Text = "Apps in Users PCs"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.Location = New System.Drawing.Point(1002, 529)
        Me.cmdHelp.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(74, 25)
        Me.cmdHelp.TabIndex = 76
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'picDashBoard
        '
        Me.picDashBoard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picDashBoard.Image = My.Resources.Resources.PC_On
        Me.picDashBoard.Location = New System.Drawing.Point(1021, 168)
        Me.picDashBoard.Margin = New System.Windows.Forms.Padding(2)
        Me.picDashBoard.Name = "picDashBoard"
        Me.picDashBoard.Size = New System.Drawing.Size(34, 29)
        Me.picDashBoard.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picDashBoard.TabIndex = 72
        Me.picDashBoard.TabStop = False
        '
        'picLogo
        '
        Me.picLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picLogo.Location = New System.Drawing.Point(1002, 7)
        Me.picLogo.Margin = New System.Windows.Forms.Padding(2)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(75, 75)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLogo.TabIndex = 39
        Me.picLogo.TabStop = False
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.tabPages)
        Me.SplitContainer3.Panel1MinSize = 400
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.txtConsole)
        Me.SplitContainer3.Panel2MinSize = 100
        Me.SplitContainer3.Size = New System.Drawing.Size(984, 663)
        Me.SplitContainer3.SplitterDistance = 413
        Me.SplitContainer3.TabIndex = 77
        '
        'picServer
        '
        Me.picServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picServer.FlatAppearance.BorderSize = 0
        Me.picServer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.picServer.Image = My.Resources.Resources.PC_Off
        Me.picServer.Location = New System.Drawing.Point(1002, 235)
        Me.picServer.Name = "picServer"
        Me.picServer.Size = New System.Drawing.Size(71, 56)
        Me.picServer.TabIndex = 78
        Me.picServer.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.picServer.UseVisualStyleBackColor = True
        '
        'picUser1
        '
        Me.picUser1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picUser1.BackgroundImage = My.Resources.Resources.PC_Off
        Me.picUser1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picUser1.FlatAppearance.BorderSize = 0
        Me.picUser1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.picUser1.Location = New System.Drawing.Point(986, 330)
        Me.picUser1.Name = "picUser1"
        Me.picUser1.Size = New System.Drawing.Size(30, 26)
        Me.picUser1.TabIndex = 78
        Me.picUser1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.picUser1.UseVisualStyleBackColor = True
        '
        'picUser2
        '
        Me.picUser2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picUser2.BackgroundImage = My.Resources.Resources.PC_Off
        Me.picUser2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picUser2.FlatAppearance.BorderSize = 0
        Me.picUser2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.picUser2.Location = New System.Drawing.Point(1018, 330)
        Me.picUser2.Name = "picUser2"
        Me.picUser2.Size = New System.Drawing.Size(30, 26)
        Me.picUser2.TabIndex = 78
        Me.picUser2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.picUser2.UseVisualStyleBackColor = True
        '
        'picUser3
        '
        Me.picUser3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picUser3.BackgroundImage = My.Resources.Resources.PC_Off
        Me.picUser3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picUser3.FlatAppearance.BorderSize = 0
        Me.picUser3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.picUser3.Location = New System.Drawing.Point(1050, 330)
        Me.picUser3.Name = "picUser3"
        Me.picUser3.Size = New System.Drawing.Size(30, 26)
        Me.picUser3.TabIndex = 78
        Me.picUser3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.picUser3.UseVisualStyleBackColor = True
        '
        'frmServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(1085, 661)
        Me.Controls.Add(Me.picUser3)
        Me.Controls.Add(Me.picUser2)
        Me.Controls.Add(Me.picUser1)
        Me.Controls.Add(Me.picServer)
        Me.Controls.Add(Me.SplitContainer3)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.picDashBoard)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdOpenLogs)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.cmdCancel)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MinimumSize = New System.Drawing.Size(820, 700)
        Me.Name = "frmServer"
        Me.ShowIcon = False
        Me.Text = "FENROTOR License Server Dashboard"
        Me.tabPages.ResumeLayout(False)
        Me.tabDashboard.ResumeLayout(False)
        Me.tabDashboard.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tabRegister.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.tabConnect.ResumeLayout(False)
        Me.tabConnect.PerformLayout()
        Me.grLicenseServerConnection.ResumeLayout(False)
        Me.grLicenseServerConnection.PerformLayout()
        CType(Me.picDashBoard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tabPages As System.Windows.Forms.TabControl
    Friend WithEvents tabDashboard As System.Windows.Forms.TabPage
    Friend WithEvents tabRegister As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txComNumber As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lvLicenseTable As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdOpenLicenseFile As System.Windows.Forms.Button
    Friend WithEvents lvConnectedPCs As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdImportLicenceFile As System.Windows.Forms.Button
    Friend WithEvents lvLicenseFile As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdRequestReturn As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lvRejected As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lbClients As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents chContract As System.Windows.Forms.CheckBox
    Friend WithEvents lvConnectedPCs_Contract As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader20 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader21 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader22 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader19 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDebugMode As System.Windows.Forms.CheckBox
    Friend WithEvents lbSummary As System.Windows.Forms.Label
    Friend WithEvents lbMessage1 As System.Windows.Forms.LinkLabel
    Friend WithEvents ColumnHeader23 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader24 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader25 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader26 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader27 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader28 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tabConnect As System.Windows.Forms.TabPage
    Friend WithEvents cmdBrowseServerPath As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtServerPath As System.Windows.Forms.TextBox
    Friend WithEvents cbPortNumber As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbPort As System.Windows.Forms.Label
    Friend WithEvents cmdRequestStart As System.Windows.Forms.Button
    Friend WithEvents txtIP As System.Windows.Forms.TextBox
    Friend WithEvents txtConsole As System.Windows.Forms.TextBox
    Friend WithEvents cmdConnect As System.Windows.Forms.Button
    Friend WithEvents lbServerStatus As System.Windows.Forms.Label
    Friend WithEvents lbConnectionStatus As System.Windows.Forms.Label
    Friend WithEvents lbEmptyServerPath As System.Windows.Forms.Label
    Friend WithEvents grLicenseServerConnection As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdOpenLogs As System.Windows.Forms.Button
    Friend WithEvents cmdReinit As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents picDashBoard As System.Windows.Forms.PictureBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtIP2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents lbNote3 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents colUser2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents colUser1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents colUser3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents picServer As System.Windows.Forms.Button
    Friend WithEvents picUser1 As System.Windows.Forms.Button
    Friend WithEvents picUser2 As System.Windows.Forms.Button
    Friend WithEvents picUser3 As System.Windows.Forms.Button

End Class
