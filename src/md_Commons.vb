''' <summary>
''' Names, constants and small helpers that the dashboard's forms share.
''' </summary>
Module md_Commons
    Public Const FENROTOR_World_Name As String = "FENROTOR"
    Public Const FENROTOR_World_Email As String = "licenses@vendor.example"
    Public Const MessageBoxTitle As String = FENROTOR_World_Name & " License Server Dashboard"
    ''' <summary>
    ''' The first three digits of every port: the License Server listens for dashboards on prefix &amp; "00",
    ''' and for the apps in users' PCs on prefix &amp; "01" to prefix &amp; const_portnumber_maxRange.
    ''' </summary>
    Public Const const_portnumber_prefix As String = "567"
    Public Const const_portnumber_maxRange As Integer = 99
    ''' <summary>The License Server's folder under Public Documents; it holds the Logs folder.</summary>
    Public Const LicenseServer_PublicDocumentFolderName As String = FENROTOR_World_Name & " License Server"
    Private Const WebSite As String = "http://www.vendor.example"

    Public ReadOnly Property Logo As Image
        Get
            Return My.Resources.Logo
        End Get
    End Property

    Public Sub LogoClick()
        Try
            Process.Start(WebSite)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Makes the e-mail address in the label's text its link.
    ''' </summary>
    Public Sub SetLinks(label As LinkLabel)
        Dim start As Integer = label.Text.IndexOf(FENROTOR_World_Email)
        If start >= 0 Then
            label.LinkArea = New LinkArea(start, FENROTOR_World_Email.Length)
        Else
            label.LinkArea = New LinkArea(0, 0)
        End If
    End Sub

    Public Sub MessageBoxShow(Message As String, Owner As IWin32Window)
        MessageBox.Show(Owner, Message, MessageBoxTitle)
    End Sub
End Module
