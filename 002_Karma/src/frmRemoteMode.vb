''' <summary>
''' Shows the current remote mode and saved network data path, and writes the user's choice back.
''' Load fills the controls from RemoteMode and the setting, and each radio handler shows the path
''' group only while Remote is checked. OK validates and stores the choice, while Cancel stores
''' nothing. Both set Cancelled and hide the form rather than close it.
''' </summary>
Public Class frmRemoteMode

    ''' <summary>
    ''' Set by OK (False) and Cancel (True), for the caller that showed the dialog.
    ''' </summary>
    Public Cancelled As Boolean

    Private Sub frmRemoteMode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtKarmaDataPath.Text = My.Settings.RemoteKarmaDataFolderPath
        ' Checking a radio here raises its CheckedChanged handler, so the path group's visibility
        ' follows the loaded mode.
        Select Case RemoteMode
            Case Karma.modEnums.RemoteModes.None
                rbNone.Checked = True
            Case Karma.modEnums.RemoteModes.Remote
                rbRemote.Checked = True
            Case Karma.modEnums.RemoteModes.Receiver
                rbReceiver.Checked = True
        End Select

    End Sub

    Private Sub rbNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbNone.CheckedChanged
        gbReceiverKarmaDataFolderPath.Visible = rbRemote.Checked
    End Sub

    Private Sub rbRemote_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbRemote.CheckedChanged
        gbReceiverKarmaDataFolderPath.Visible = rbRemote.Checked
    End Sub

    Private Sub rbReceiver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbReceiver.CheckedChanged
        gbReceiverKarmaDataFolderPath.Visible = rbRemote.Checked
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        If FolderBrowserDialog1.ShowDialog(Me) = DialogResult.OK Then
            txtKarmaDataPath.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Only Remote is validated: "\\server\karma" passes if "\\server\karma\Commands" exists,
        ' while "C:\karma" fails. Or evaluates both sides, so the folder check runs even for a
        ' non-UNC path.
        If rbRemote.Checked = True AndAlso (Mid(txtKarmaDataPath.Text, 1, 2) <> "\\" _
                Or System.IO.Directory.Exists(txtKarmaDataPath.Text & "\Commands") = False) Then
            MsgBox("Not a valid Network Karma Data Path")
            Exit Sub
        End If

        If rbNone.Checked Then RemoteMode = Karma.modEnums.RemoteModes.None
        If rbReceiver.Checked Then RemoteMode = Karma.modEnums.RemoteModes.Receiver
        If rbRemote.Checked Then
            RemoteMode = Karma.modEnums.RemoteModes.Remote
            ' The stored path ends in one backslash, also when the box already has one, as the
            ' saved path loaded into it does.
            My.Settings.RemoteKarmaDataFolderPath = txtKarmaDataPath.Text.TrimEnd("\"c) & "\"
        End If
        Cancelled = False
        Me.Hide()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Cancelled = True
        Me.Hide()
    End Sub


End Class
