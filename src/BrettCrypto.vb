Namespace XProtocol
    ''' <summary>
    ''' Holds an error that could not be shown where it happened (such as data from the License Server
    ''' that could not be read) until the user next acts.
    ''' </summary>
    Public Class BrettCrypto
        Friend Shared PendingError As String = ""

        ''' <summary>Shows the waiting error once; nothing when there is none.</summary>
        Public Shared Sub ShowErrorMessage()
            If PendingError = "" Then Exit Sub
            Dim message As String = PendingError
            PendingError = ""
            MessageBox.Show(message, MessageBoxTitle)
        End Sub
    End Class
End Namespace
