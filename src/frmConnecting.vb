''' <summary>
''' The small "waiting" window: it shows DefaultMessage, modeless, and closes itself CloseAfter
''' milliseconds after it is shown, unless it is closed before.
''' </summary>
Public Class frmConnecting
    Inherits Form

    Private WithEvents lbMessage As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
    Private WithEvents closeTimer As New Timer

    Public Sub New()
        Text = MessageBoxTitle
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False
        ControlBox = False
        ClientSize = New Size(320, 80)
        Controls.Add(lbMessage)
    End Sub

    Public Property DefaultMessage As String
        Get
            Return lbMessage.Text
        End Get
        Set(value As String)
            lbMessage.Text = value
        End Set
    End Property

    Public Property CloseAfter As Integer

    ''' <summary>
    ''' The wait is counted from Shown, not from construction, and a CloseAfter of zero or less
    ''' starts no timer, so the form then stays open until something else closes it.
    ''' </summary>
    Private Sub frmConnecting_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If CloseAfter > 0 Then
            closeTimer.Interval = CloseAfter
            closeTimer.Start()
        End If
    End Sub

    Private Sub closeTimer_Tick(sender As Object, e As EventArgs) Handles closeTimer.Tick
        ' Stopping first keeps the timer from ticking again while the form closes.
        closeTimer.Stop()
        Close()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' The timer is not one of the form's controls, so the form disposes it itself here.
        If disposing Then closeTimer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
