''' <summary>
''' The start: asks for the remote mode, runs the main window, and saves the settings once it has
''' closed, so the chosen data path is there on the next start.
''' </summary>
Module modMain

    ''' <summary>
    ''' The current remote mode, which frmRemoteMode shows and sets.
    ''' </summary>
    Public RemoteMode As modEnums.RemoteModes

    Public Sub Main()
        My.Forms.frmRemoteMode.ShowDialog()
        Application.Run(My.Forms.Form1)
        My.Settings.Save()
    End Sub

End Module
