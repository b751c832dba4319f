' Stand-in for Ookii.Dialogs' VistaFolderBrowserDialog, which no package registry here serves:
' only the members that frmServer calls, handed on to Windows Forms' FolderBrowserDialog.
Namespace Global.Ookii.Dialogs
    Public Class VistaFolderBrowserDialog
        Public Property SelectedPath As String = ""

        Public Function ShowDialog() As DialogResult
            Using dlg As New FolderBrowserDialog With {.SelectedPath = SelectedPath}
                Dim result As DialogResult = dlg.ShowDialog()
                If result = DialogResult.OK Then SelectedPath = dlg.SelectedPath
                Return result
            End Using
        End Function
    End Class
End Namespace
