Imports System.Text.RegularExpressions

''' <summary>
''' Each test drives a real window through WithForm; saved settings carry from one window to the
''' next, so a test must reset whatever earlier tests may have left.
''' </summary>
Public Class frmReNameFileTests

    <Fact>
    Sub StartRestoresSavedSettingsAndListsFiles()
        Dim strPath As String = MakeFolder("a.txt", "b.txt", "c.txt")

        ' The first window only sets values; the test relies on its close saving them, and on the
        ' next window's load restoring them and listing the folder.
        WithForm(Sub(frm)
                     frm.TxtPathMoto.Text = strPath
                     frm.TxtPathSaki.Text = strPath
                     frm.ChkRemoveSpace.Checked = True
                     frm.LstName.Items.Add("_start")
                 End Sub)

        WithForm(Sub(frm)
                     Assert.Equal(strPath, frm.TxtPathMoto.Text)
                     Assert.Equal(strPath, frm.TxtPathSaki.Text)
                     Assert.True(frm.ChkRemoveSpace.Checked)
                     Assert.Contains("_start", Items(frm.LstName))
                     Dim lstFiles = Items(frm.lstFileMoto)
                     ' The test does not fix the listing order, so both sides are compared sorted.
                     lstFiles.Sort()
                     Assert.Equal({"a.txt", "b.txt", "c.txt"}, lstFiles)
                 End Sub)
    End Sub

    <Fact>
    Sub CancelledFolderDialogKeepsPathAndList()
        Dim strPath As String = MakeFolder("a.txt")
        WithForm(Sub(frm)
                     frm.TxtPathMoto.Text = strPath
                     frm.CmdRefresh.PerformClick()

                     ' The closer must start before the click, because PerformClick does not
                     ' return while the folder dialog is modal; the timer answers Cancel from
                     ' inside that dialog.
                     Dim objCloser As New ModalCloser(DialogResult.Cancel)
                     frm.CmdRefMoto.PerformClick()

                     ' A set Dialog proves a modal window really opened; cancelling it must leave
                     ' both the path and the earlier list.
                     Assert.NotNull(objCloser.Dialog)
                     Assert.Equal(strPath, frm.TxtPathMoto.Text)
                     Assert.Equal({"a.txt"}, Items(frm.lstFileMoto))
                 End Sub)
    End Sub

    <Fact>
    Sub DropFolderOnInputPath()
        Dim strPath As String = MakeFolder("a.txt")
        WithForm(Sub(frm)
                     Dim objFiles As New DataObject(DataFormats.FileDrop, New String() {strPath})
                     ' The arguments are data, key state, x, y, allowed effects and starting
                     ' effect; the effect starts at None, so Copy must come from the handler.
                     Dim objEnter As New DragEventArgs(objFiles, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
                     Raise(frm.TxtPathMoto, "OnDragEnter", objEnter)
                     Assert.Equal(DragDropEffects.Copy, objEnter.Effect)

                     ' This effect starts at Copy, so a None result shows the handler clears it
                     ' for data that is not a file drop.
                     Dim objText As New DragEventArgs(New DataObject(DataFormats.Text, "a"), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
                     Raise(frm.TxtPathMoto, "OnDragEnter", objText)
                     Assert.Equal(DragDropEffects.None, objText.Effect)

                     ' Dropping the folder fills both the source and the target path and lists its
                     ' files.
                     Raise(frm.TxtPathMoto, "OnDragDrop", New DragEventArgs(objFiles, 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy))
                     Assert.Equal(strPath, frm.TxtPathMoto.Text)
                     Assert.Equal(strPath, frm.TxtPathSaki.Text)
                     Assert.Equal({"a.txt"}, Items(frm.lstFileMoto))

                     ' The folder already shown is not read again.
                     File.WriteAllText(Path.Combine(strPath, "b.txt"), "")
                     Raise(frm.TxtPathMoto, "OnDragDrop", New DragEventArgs(objFiles, 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy))
                     ' b.txt is on disk but not in the list, so the second drop of the same path
                     ' left the list as it was.
                     Assert.Equal({"a.txt"}, Items(frm.lstFileMoto))
                 End Sub)
    End Sub

    <Fact>
    Sub RefreshListsNewFileAndClearsSelection()
        Dim strPath As String = MakeFolder("a.txt")
        WithForm(Sub(frm)
                     frm.TxtPathMoto.Text = strPath
                     frm.CmdRefresh.PerformClick()
                     ' The new file exists only on disk until the next refresh, and the selected
                     ' name is filled so that the refresh can be seen clearing it.
                     File.WriteAllText(Path.Combine(strPath, "b.txt"), "")
                     frm.TxtSelectFileMoto.Text = "a.txt"

                     frm.CmdRefresh.PerformClick()

                     Assert.Contains("b.txt", Items(frm.lstFileMoto))
                     Assert.Equal("", frm.TxtSelectFileMoto.Text)
                 End Sub)
    End Sub

    <Fact>
    Sub SelectedFileNameIsShown()
        Dim strPath As String = MakeFolder("a.txt")
        WithForm(Sub(frm)
                     frm.TxtPathMoto.Text = strPath
                     frm.CmdRefresh.PerformClick()

                     ' Setting SelectedIndex raises the selection change that copies the chosen
                     ' name into the text box, with no click needed.
                     frm.lstFileMoto.SelectedIndex = 0

                     Assert.Equal("a.txt", frm.TxtSelectFileMoto.Text)
                 End Sub)
    End Sub

    ''' <summary>
    ''' Sets the folder and clears the name list that earlier tests may have saved.
    ''' </summary>
    Private Sub PrepareRename(frm As frmReNameFile, strPath As String, bolRemoveSpace As Boolean)
        frm.TxtPathMoto.Text = strPath
        frm.TxtPathSaki.Text = strPath
        ' This refresh loads the file list that the rename run works from, not a fresh read of the
        ' disk.
        frm.CmdRefresh.PerformClick()
        ' The name list is saved with the settings, so entries from earlier tests are cleared
        ' here.
        frm.LstName.Items.Clear()
        frm.ChkRemoveSpace.Checked = bolRemoveSpace
        ' With this on, the run adds its from-texts to the name list, as the first rename test
        ' checks with "-old".
        frm.ChkNameList.Checked = True
    End Sub

    <Fact>
    Sub RenameReplacesInOrderAndRemovesSpacesAndNames()
        Dim strPath As String = MakeFolder("abc 01　-old.txt", "abc 02_tmp.txt", "zz.dat")
        WithForm(Sub(frm)
                     PrepareRename(frm, strPath, True)
                     frm.LstName.Items.Add("_tmp")
                     frm.TxtFrom1.Text = "abc" : frm.TxtTo1.Text = "ab"
                     frm.TxtFrom2.Text = "ab" : frm.TxtTo2.Text = "cd"
                     frm.TxtFrom3.Text = "-old" : frm.TxtTo3.Text = ""

                     frm.CmdStart.PerformClick()

                     Dim lstDisk = DiskFiles(strPath)
                     Assert.Equal({"cd01.txt", "cd02.txt", "zz.dat"}, lstDisk)
                     Dim lstLog = Items(frm.lstLog)
                     Assert.Contains("ReName:abc 01　-old.txt", lstLog)
                     Assert.Contains("--> cd01.txt", lstLog)
                     Assert.Contains("ReName:abc 02_tmp.txt", lstLog)
                     Assert.Contains("--> cd02.txt", lstLog)
                     Assert.Contains("-old", Items(frm.LstName))
                     Assert.Contains(strPath, Items(frm.LstFolderHistory))
                     Dim lstFiles = Items(frm.lstFileMoto)
                     lstFiles.Sort()
                     Assert.Equal(lstDisk, lstFiles)
                 End Sub)
    End Sub

    <Fact>
    Sub RenameClashMarksSourceAndShowsErrorLog()
        ' This marked name contains "_x" yet must survive unchanged, so names carrying the clash
        ' mark are left out of renaming.
        Dim strMarked As String = "×重複_[20200101-010101]_b_x.txt"
        Dim strPath As String = MakeFolder("a_x.txt", "a_y.txt", strMarked)
        WithForm(Sub(frm)
                     PrepareRename(frm, strPath, False)
                     frm.TxtFrom1.Text = "_x" : frm.TxtTo1.Text = "_y"

                     frm.CmdStart.PerformClick()

                     Dim lstDisk = DiskFiles(strPath)
                     Assert.Equal(3, lstDisk.Count)
                     Assert.Contains("a_y.txt", lstDisk)
                     Assert.Contains(strMarked, lstDisk)
                     ' a_x.txt would become a_y.txt, which exists, so a_x.txt itself is renamed to
                     ' the mark, a bracketed stamp of eight and six digits, and its old name.
                     Assert.Contains(lstDisk, Function(s) Regex.IsMatch(s, "^×重複_\[\d{8}-\d{6}\]_a_x\.txt$"))
                     Assert.True(frm.LstLogErr.Visible)
                     Dim lstErr = Items(frm.LstLogErr)
                     ' The error log holds the source name, then the clash with its target, then
                     ' the line saying the source was renamed.
                     Assert.Equal("a_x.txt", lstErr(0))
                     Assert.Equal("--> 同一ファイル名が存在している.a_y.txt", lstErr(1))
                     Assert.StartsWith("--> 元ファイル名を置換しました.", lstErr(2))

                     ' A clashing source that can no longer be renamed is logged and the run ends.
                     File.WriteAllText(Path.Combine(strPath, "c_x.txt"), "")
                     File.WriteAllText(Path.Combine(strPath, "c_y.txt"), "")
                     frm.CmdRefresh.PerformClick()
                     ' c_x.txt is listed by the refresh and then deleted, so the run meets a clash
                     ' whose source is gone and cannot be marked.
                     File.Delete(Path.Combine(strPath, "c_x.txt"))

                     frm.CmdStart.PerformClick()

                     ' Index 2 holds this error line only if the error log is rebuilt for each
                     ' run.
                     Assert.StartsWith("--> 処理エラー:", Items(frm.LstLogErr)(2))
                     ' Even when the run ends on the error, the start button is enabled again and
                     ' the list is reread from disk.
                     Assert.True(frm.CmdStart.Enabled)
                     Assert.DoesNotContain("c_x.txt", Items(frm.lstFileMoto))
                 End Sub)
    End Sub

    <Fact>
    Sub RenameWithNothingToChangeSaysSo()
        Dim strPath As String = MakeFolder("a.txt")
        WithForm(Sub(frm)
                     PrepareRename(frm, strPath, False)
                     frm.TxtFrom1.Text = "zzz" : frm.TxtTo1.Text = "q"

                     frm.CmdStart.PerformClick()

                     ' A from-text that matches nothing gives one log line saying nothing changed,
                     ' and the file stays.
                     Assert.Equal({"変更はありませんでした."}, Items(frm.lstLog))
                     Assert.True(File.Exists(Path.Combine(strPath, "a.txt")))
                 End Sub)
    End Sub

    <Fact>
    Sub RenameRefusesMissingFromTextAndMissingFolder()
        Dim strPath As String = MakeFolder("a b.txt")
        WithForm(Sub(frm)
                     PrepareRename(frm, strPath, False)
                     frm.TxtTo1.Text = "q"

                     ' The closer answers the message box with OK; MessageText reads the box's
                     ' private text field once the click returns.
                     Dim objCloser As New ModalCloser(DialogResult.OK)
                     frm.CmdStart.PerformClick()
                     Assert.Equal("変更前文字列が未設定です.", objCloser.MessageText)
                     Assert.True(File.Exists(Path.Combine(strPath, "a b.txt")))

                     ' The from-text is still empty, yet the folder message comes, so the folder
                     ' is checked before the from-text.
                     frm.TxtPathMoto.Text = ""
                     objCloser = New ModalCloser(DialogResult.OK)
                     frm.CmdStart.PerformClick()
                     Assert.Equal("フォルダが未設定のようです.", objCloser.MessageText)
                 End Sub)
    End Sub

    <Fact>
    Sub ClearEmptiesFromToAndSelectedName()
        WithForm(Sub(frm)
                     For Each objT In {frm.TxtFrom1, frm.TxtFrom2, frm.TxtFrom3, frm.TxtTo1, frm.TxtTo2, frm.TxtTo3, frm.TxtSelectFileMoto}
                         objT.Text = "x"
                     Next

                     frm.CmdClear.PerformClick()

                     For Each objT In {frm.TxtFrom1, frm.TxtFrom2, frm.TxtFrom3, frm.TxtTo1, frm.TxtTo2, frm.TxtTo3, frm.TxtSelectFileMoto}
                         Assert.Equal("", objT.Text)
                     Next
                 End Sub)
    End Sub

    <Fact>
    Sub NameListFillsFirstEmptyFromAndDeletesSelected()
        WithForm(Sub(frm)
                     frm.LstName.Items.Clear()
                     frm.LstName.Items.AddRange({"n1", "n2", "n3"})
                     frm.TxtFrom1.Text = "a" : frm.TxtFrom2.Text = "" : frm.TxtFrom3.Text = ""
                     ' From1 holds "a" and the other two are empty, so a double-click on "n2" must
                     ' fill From2 only, the first empty box.
                     frm.LstName.SelectedIndex = 1

                     Raise(frm.LstName, "OnDoubleClick", EventArgs.Empty)
                     Assert.Equal("n2", frm.TxtFrom2.Text)
                     Assert.Equal("", frm.TxtFrom3.Text)

                     ' The delete menu works on the list with focus, so the name list is focused
                     ' first; it removes the selected "n2".
                     frm.LstName.Select()
                     frm.objMenuDel1.PerformClick()
                     Assert.Equal({"n1", "n3"}, Items(frm.LstName))

                     frm.LstFolderHistory.Items.Clear()
                     frm.LstFolderHistory.Items.AddRange({"f1", "f2", "f3"})
                     ' The history list is made visible so it can take focus; rows 0 and 2 must
                     ' both go, leaving "f2", while the name list stays as it was.
                     frm.LstFolderHistory.Visible = True
                     frm.LstFolderHistory.SetSelected(0, True)
                     frm.LstFolderHistory.SetSelected(2, True)
                     frm.LstFolderHistory.Select()
                     frm.objMenuDel1.PerformClick()
                     Assert.Equal({"f2"}, Items(frm.LstFolderHistory))
                     Assert.Equal({"n1", "n3"}, Items(frm.LstName))
                 End Sub)
    End Sub

    <Fact>
    Sub FolderHistoryTogglesAndLoadsFolder()
        Dim strPath As String = MakeFolder("h.txt")
        WithForm(Sub(frm)
                     ' Each click on the history button flips the list's visibility.
                     frm.CmdHistory.PerformClick()
                     Assert.True(frm.LstFolderHistory.Visible)
                     frm.CmdHistory.PerformClick()
                     Assert.False(frm.LstFolderHistory.Visible)

                     frm.CmdHistory.PerformClick()
                     frm.LstFolderHistory.Items.Add(strPath)
                     frm.LstFolderHistory.ClearSelected()
                     ' A double-click on a history row loads that folder into both paths, lists
                     ' its files and hides the history again.
                     frm.LstFolderHistory.SelectedItem = strPath
                     Raise(frm.LstFolderHistory, "OnDoubleClick", EventArgs.Empty)

                     Assert.Equal(strPath, frm.TxtPathMoto.Text)
                     Assert.Equal(strPath, frm.TxtPathSaki.Text)
                     Assert.Equal({"h.txt"}, Items(frm.lstFileMoto))
                     Assert.False(frm.LstFolderHistory.Visible)
                 End Sub)
    End Sub

    <Fact>
    Sub CloseLogErrHidesLogAndButton()
        WithForm(Sub(frm)
                     frm.LstLogErr.Visible = True
                     frm.CmdCloseLogErr.Visible = True

                     frm.CmdCloseLogErr.PerformClick()

                     Assert.False(frm.LstLogErr.Visible)
                     Assert.False(frm.CmdCloseLogErr.Visible)
                 End Sub)
    End Sub

    <Fact>
    Sub EnterMovesFocusInTabOrder()
        WithForm(Sub(frm)
                     frm.TxtFrom1.Select()

                     ' Keys are raised on the form itself: Enter moves focus to the next control
                     ' in tab order, and Shift+Enter moves it back.
                     Raise(frm, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                     Assert.Same(frm.TxtFrom2, frm.ActiveControl)

                     Raise(frm, "OnKeyDown", New KeyEventArgs(Keys.Enter Or Keys.Shift))
                     Assert.Same(frm.TxtFrom1, frm.ActiveControl)
                 End Sub)
    End Sub

    <Fact>
    Sub CloseAnsweredNoKeepsWindow()
        WithForm(Sub(frm)
                     ' Answering No to the closing question must leave the window open and not
                     ' disposed.
                     Dim objCloser As New ModalCloser(DialogResult.No)
                     frm.CmdClose.PerformClick()

                     Assert.Equal("終了します.", objCloser.MessageText)
                     Assert.True(frm.Visible)
                     Assert.False(frm.IsDisposed)
                 End Sub)
    End Sub

End Class
