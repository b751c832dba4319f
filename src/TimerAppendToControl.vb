''' <summary>
''' A time-out hung on a control's Tag. Start begins the wait (and disables the control when asked);
''' Close ends it; when the time runs out first, Elapsed is raised and the time-out message shown.
''' </summary>
Public Class TimerAppendToControl
    Private ReadOnly mControl As Control
    Private ReadOnly mTimeOutMessage As String
    Private ReadOnly mShowMessage As Boolean
    Private ReadOnly mDisableControl As Boolean
    Private ReadOnly mCaption As String
    Private WithEvents mTimer As New Timer

    Public Event Elapsed()

    ''' <param name="control">The control whose Tag holds this timer.</param>
    ''' <param name="TimeOutMessage">Shown when the time runs out.</param>
    ''' <param name="Interval">The time-out in milliseconds.</param>
    ''' <param name="ShowMessage">Whether the time-out message and a message given to Close are shown.</param>
    ''' <param name="DisableControl">Whether the control is disabled while the timer runs.</param>
    ''' <param name="Caption">The message box title; empty gives MessageBoxTitle.</param>
    Public Sub New(control As Control, TimeOutMessage As String, Interval As Integer, ShowMessage As Boolean, DisableControl As Boolean, Caption As String)
        mControl = control
        mTimeOutMessage = TimeOutMessage
        mTimer.Interval = Interval
        mShowMessage = ShowMessage
        mDisableControl = DisableControl
        mCaption = If(Caption = "", MessageBoxTitle, Caption)
        control.Tag = Me
    End Sub

    Public ReadOnly Property Active As Boolean
        Get
            Return mTimer.Enabled
        End Get
    End Property

    Public Sub Start()
        If mDisableControl Then mControl.Enabled = False
        mTimer.Stop()
        mTimer.Start()
    End Sub

    Public Sub Close(message As String)
        mTimer.Stop()
        If mDisableControl Then mControl.Enabled = True
        If mShowMessage AndAlso message <> "" Then
            MessageBox.Show(mControl.FindForm(), message, mCaption)
        End If
    End Sub

    Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
        mTimer.Stop()
        RaiseEvent Elapsed()
        Close(mTimeOutMessage)
    End Sub
End Class
