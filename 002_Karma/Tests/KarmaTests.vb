' Drives the Karma start-up path and its remote-mode dialog through real forms on the test thread.
' Each interaction is queued with Later, a one-shot Windows Forms timer whose tick runs inside
' whatever modal loop is pumping messages, so it must be queued before the blocking call it
' belongs to. The constructor resets the shared state the tests read back, modMain.RemoteMode and
' the saved remote path, and creates the folder used as a path. Tests that run modMain.Main then
' set Forms.frmRemoteMode to Nothing so the next test meets a fresh default instance.
Imports Karma
Imports Settings = Karma.My.MySettings

''' <summary>
''' Drives the forms on the test's own thread: each step runs from a one-shot timer while a
''' dialog or the main window is up, and the asserts run once the loop has ended.
''' </summary>
Public Class KarmaTests

    ''' <summary>
    ''' The My.Forms default instances, so the test reaches the same dialog and main form that Main
    ''' shows.
    ''' </summary>
    Private Shared ReadOnly Forms As Karma.My.MyProject.MyForms = Karma.My.MyProject.Forms
    Private Shared ReadOnly ValidFolder As String = "/tmp/karma-tests/valid"
    Private Const ValidUnc As String = "\\tmp\karma-tests\valid"

    Public Sub New()
        ' Creates the folder and its Commands subfolder; the tests still expect this path, in
        ' slash form, to be refused.
        IO.Directory.CreateDirectory(ValidFolder & "/Commands")
        modMain.RemoteMode = modEnums.RemoteModes.None
        Settings.Default.RemoteKarmaDataFolderPath = "\\saved\path\"
    End Sub

    Private Shared Sub Later(ByVal [step] As Action)
        ' Tick only fires while this thread pumps messages, so the step waits for ShowDialog, Main
        ' or a message box to start its loop.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   ' The timer is disposed before the step runs, so it ticks once
                                   ' only, even when the step opens a modal loop that keeps
                                   ' pumping.
                                   timer.Dispose()
                                   [step]()
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Shows a new dialog modally, runs the step in it, and gives the dialog back once it is hidden.
    ''' </summary>
    Private Shared Function ShowDialog(ByVal [step] As Action(Of frmRemoteMode)) As frmRemoteMode
        Dim dialog As New frmRemoteMode()
        ' Queued before ShowDialog, which blocks until the dialog is hidden; the step then runs
        ' inside the dialog's modal loop.
        Later(Sub() [step](dialog))
        dialog.ShowDialog()
        Return dialog
    End Function

    Private Shared Sub EnterRemotePath(ByVal dialog As frmRemoteMode, ByVal path As String)
        dialog.rbRemote.PerformClick()
        dialog.txtKarmaDataPath.Text = path
    End Sub

    ''' <summary>
    ''' Clicks OK and closes the message box that it shows; gives the message, or Nothing.
    ''' </summary>
    Private Shared Function OkMessage(ByVal dialog As frmRemoteMode) As String
        Dim message As String = Nothing
        ' OK may show a modal message box that blocks PerformClick, so the closer is queued first:
        ' it takes the last open form, reads its private msgbox_text field by reflection and
        ' closes it. A form without that field is left open and message stays Nothing.
        Later(Sub()
                  Dim box As Form = Application.OpenForms.Cast(Of Form).Last()
                  Dim text = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                  If text Is Nothing Then Return
                  message = CStr(text.GetValue(box))
                  box.Close()
              End Sub)
        dialog.cmdOK.PerformClick()
        Return message
    End Function

    <Fact>
    Public Sub StartShowsRemoteModeThenForm1WithMoviePlayer()
        Dim dialogShown, formShown As Boolean
        Dim player As Control = Nothing
        Dim playerLeft, playerTop As Double
        ' The second step is queued only after OK, so it runs once Form1 is up in Main's loop.
        Later(Sub()
                  dialogShown = Forms.frmRemoteMode.Visible
                  Forms.frmRemoteMode.cmdOK.PerformClick()
                  Later(Sub()
                            Dim main As Form1 = Forms.Form1
                            formShown = main.Visible
                            player = main.Controls.Cast(Of Control).Single()
                            ' Position as a fraction of the client area, so 472/800 and 226/450
                            ' hold at any window size, to two decimal places.
                            playerLeft = player.Left / main.ClientSize.Width
                            playerTop = player.Top / main.ClientSize.Height
                            main.Close()
                        End Sub)
              End Sub)
        modMain.Main()
        Assert.True(dialogShown)
        Assert.True(formShown)
        Assert.IsType(Of AxMOVIEPLAYERLib.AxMoviePlayer)(player)
        Assert.Equal(472 / 800, playerLeft, 2)
        Assert.Equal(226 / 450, playerTop, 2)
        ' Clears the default instance so the next access creates a new dialog.
        Forms.frmRemoteMode = Nothing
    End Sub

    <Fact>
    Public Sub DialogOpensWithCurrentModeAndSavedPath()
        modMain.RemoteMode = modEnums.RemoteModes.Remote
        Dim remoteChecked, groupVisible As Boolean
        Dim path As String = Nothing
        ShowDialog(Sub(dialog)
                       remoteChecked = dialog.rbRemote.Checked
                       groupVisible = dialog.gbReceiverKarmaDataFolderPath.Visible
                       path = dialog.txtKarmaDataPath.Text
                       dialog.cmdCancel.PerformClick()
                   End Sub)
        Assert.True(remoteChecked)
        Assert.True(groupVisible)
        Assert.Equal("\\saved\path\", path)
    End Sub

    <Fact>
    Public Sub PathGroupIsVisibleOnlyWhileRemoteIsChecked()
        modMain.RemoteMode = modEnums.RemoteModes.Receiver
        Dim seen As New List(Of Boolean)
        ShowDialog(Sub(dialog)
                       ' Starting as Receiver, this entry is True when Receiver is checked and the
                       ' group hidden; Remote, None, Remote, Receiver then give True, False, True,
                       ' False.
                       seen.Add(dialog.rbReceiver.Checked And Not dialog.gbReceiverKarmaDataFolderPath.Visible)
                       For Each radio In {dialog.rbRemote, dialog.rbNone, dialog.rbRemote, dialog.rbReceiver}
                           radio.PerformClick()
                           seen.Add(dialog.gbReceiverKarmaDataFolderPath.Visible)
                       Next
                       dialog.cmdCancel.PerformClick()
                   End Sub)
        Assert.Equal({True, True, False, True, False}, seen)
    End Sub

    <Fact>
    Public Sub BrowseFillsThePathBoxWithTheChosenFolder()
        Dim path As String = Nothing
        ShowDialog(Sub(dialog)
                       dialog.rbRemote.PerformClick()
                       dialog.FolderBrowserDialog1.SelectedPath = ValidFolder
                       ' Queued before Browse because the folder dialog is modal; the step presses
                       ' the accept button of the last open form.
                       Later(Sub() Application.OpenForms.Cast(Of Form).Last().AcceptButton.PerformClick())
                       dialog.cmdBrowse.PerformClick()
                       path = dialog.txtKarmaDataPath.Text
                       dialog.cmdCancel.PerformClick()
                   End Sub)
        Assert.Equal(ValidFolder, path)
    End Sub

    <Fact>
    Public Sub InvalidRemotePathsAreRefusedAndNothingIsStored()
        Dim messages As New List(Of String)
        Dim stillShown As Boolean
        ShowDialog(Sub(dialog)
                       EnterRemotePath(dialog, ValidFolder)
                       messages.Add(OkMessage(dialog))
                       ' The slash-form folder and a missing UNC path both bring the same refusal,
                       ' and the dialog stays up.
                       EnterRemotePath(dialog, "\\tmp\karma-tests\missing")
                       messages.Add(OkMessage(dialog))
                       stillShown = dialog.Visible
                       dialog.cmdCancel.PerformClick()
                   End Sub)
        Assert.Equal({"Not a valid Network Karma Data Path", "Not a valid Network Karma Data Path"}, messages)
        Assert.True(stillShown)
        Assert.Equal(modEnums.RemoteModes.None, modMain.RemoteMode)
        Assert.Equal("\\saved\path\", Settings.Default.RemoteKarmaDataFolderPath)
    End Sub

    <Fact>
    Public Sub OkWithValidRemotePathStoresModeAndPath()
        Dim dialog As frmRemoteMode = ShowDialog(Sub(shown)
                                                     EnterRemotePath(shown, ValidUnc)
                                                     shown.cmdOK.PerformClick()
                                                 End Sub)
        Assert.False(dialog.Visible)
        Assert.False(dialog.Cancelled)
        Assert.Equal(modEnums.RemoteModes.Remote, modMain.RemoteMode)
        ' The stored path gains a trailing backslash.
        Assert.Equal(ValidUnc & "\", Settings.Default.RemoteKarmaDataFolderPath)
    End Sub

    <Fact>
    Public Sub OkWithNoneOrReceiverStoresThatModeOnly()
        For Each mode In {modEnums.RemoteModes.Receiver, modEnums.RemoteModes.None}
            ' Each pass starts from the other mode, so the expected mode can only come from OK;
            ' the typed path is not stored for None or Receiver.
            modMain.RemoteMode = If(mode = modEnums.RemoteModes.None, modEnums.RemoteModes.Receiver, modEnums.RemoteModes.None)
            Dim dialog As frmRemoteMode = ShowDialog(Sub(shown)
                                                         shown.txtKarmaDataPath.Text = "C:\other"
                                                         If mode = modEnums.RemoteModes.None Then shown.rbNone.PerformClick() Else shown.rbReceiver.PerformClick()
                                                         shown.cmdOK.PerformClick()
                                                     End Sub)
            Assert.False(dialog.Cancelled)
            Assert.Equal(mode, modMain.RemoteMode)
        Next
        Assert.Equal("\\saved\path\", Settings.Default.RemoteKarmaDataFolderPath)
    End Sub

    <Fact>
    Public Sub CancelStoresNothing()
        Dim dialog As frmRemoteMode = ShowDialog(Sub(shown)
                                                     shown.rbRemote.PerformClick()
                                                     shown.txtKarmaDataPath.Text = ValidUnc
                                                     shown.cmdCancel.PerformClick()
                                                 End Sub)
        Assert.False(dialog.Visible)
        Assert.True(dialog.Cancelled)
        Assert.Equal(modEnums.RemoteModes.None, modMain.RemoteMode)
        Assert.Equal("\\saved\path\", Settings.Default.RemoteKarmaDataFolderPath)
    End Sub

    <Fact>
    Public Sub SavedPathIsInTheDialogOnTheNextStart()
        Later(Sub()
                  EnterRemotePath(Forms.frmRemoteMode, ValidUnc)
                  Forms.frmRemoteMode.cmdOK.PerformClick()
                  Later(Sub() Forms.Form1.Close())
              End Sub)
        modMain.Main()
        Forms.frmRemoteMode = Nothing
        ' Changes the setting in memory only; Reload replaces it with the saved value, so the
        ' dialog can show the path only if OK saved it.
        Settings.Default.RemoteKarmaDataFolderPath = "changed in memory only"
        Settings.Default.Reload()
        Dim path As String = Nothing
        ShowDialog(Sub(dialog)
                       path = dialog.txtKarmaDataPath.Text
                       dialog.cmdOK.PerformClick()
                   End Sub)
        Assert.Equal(ValidUnc & "\", path)
        Assert.Equal(ValidUnc & "\", Settings.Default.RemoteKarmaDataFolderPath)
    End Sub

End Class
