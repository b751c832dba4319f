''' <summary>
''' Starts the program by running frmServer as its main window.
''' </summary>
Module Program
    <STAThread>
    Sub Main()
        Application.Run(New frmServer)
    End Sub
End Module
