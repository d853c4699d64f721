''' <summary>
''' Drives the main window the way a user would, then checks the files on disk, the status bar and
''' the status text. The tests cover simple mode, extended mode on the second tab, the all-files
''' box, mask editing, cancelling, a folder that goes away mid-run, encodings and dropping a folder.
''' Several tests run twice in one window, so the second run shows what the first one left behind.
''' </summary>
Public Class ReplaceTests
    Inherits FormTest

    <Fact>
    Public Sub Simple_ReplacesInFilesThatFitTheMasks_AndSubfoldersOnlyWhenChecked()
        ' The default masks are *.html and *.txt, so a.txt and b.html fit, c.dat fits none, and
        ' sub\d.txt fits but lies below the folder.
        Dim strA As String = WriteFile("a.txt", "hello world")
        Dim strB As String = WriteFile("b.html", "world wide")
        WriteFile("c.dat", "world")
        WriteFile(Path.Combine("sub", "d.txt"), "world")

        Assert.Equal("Updated: 2 files.", Run("world", "there"))
        ' The bytes are compared so that a mark added to a file written without one would fail the
        ' test.
        Assert.Equal(Text.Encoding.ASCII.GetBytes("hello there"), File.ReadAllBytes(strA))
        Assert.Equal("there wide", ReadFile("b.html"))
        Assert.Equal("world", ReadFile("c.dat"))
        Assert.Equal("world", ReadFile(Path.Combine("sub", "d.txt")))
        ' The status text is a heading line followed by each changed path, each ending in CRLF.
        Assert.StartsWith("The following file(s) have been modified:" & vbCrLf, F.txtStatusMessage.Text)
        Assert.Contains(strA & vbCrLf, F.txtStatusMessage.Text)
        Assert.Contains(strB & vbCrLf, F.txtStatusMessage.Text)

        F.chkSubDir.CheckState = CheckState.Checked
        ' a.txt and b.html no longer hold "world", so only sub\d.txt counts: files without a match
        ' are not counted.
        Assert.Equal("Updated: 1 files.", Run("world", "there"))
        Assert.Equal("there", ReadFile(Path.Combine("sub", "d.txt")))
    End Sub

    <Fact>
    Public Sub Simple_IgnoreCase()
        WriteFile("a.txt", "Hello hello")
        ' The comparison is case-sensitive by default, so "Hello" survives.
        Run("hello", "bye")
        Assert.Equal("Hello bye", ReadFile("a.txt"))

        F.chkIgnoreCase.CheckState = CheckState.Checked
        Run("hello", "bye")
        ' With case ignored, "Hello" now matches too.
        Assert.Equal("bye bye", ReadFile("a.txt"))
    End Sub

    <Fact>
    Public Sub Simple_KeepsTheEncodingAndMarkOfUtf8AndUtf16Files()
        ' These are UTF-8 with a mark and little-endian UTF-16 with a mark, and the text holds
        ' non-ASCII letters, so any change of encoding or loss of the mark shows in the bytes.
        For Each objEncoding As Text.Encoding In {New Text.UTF8Encoding(True), New Text.UnicodeEncoding(False, True)}
            Dim strPath As String = Path.Combine(Folder, "a.txt")
            File.WriteAllText(strPath, "grüße world", objEncoding)
            Run("world", "there")
            Assert.Equal(objEncoding.GetPreamble().Concat(objEncoding.GetBytes("grüße there")), File.ReadAllBytes(strPath))
        Next
    End Sub

    <Fact>
    Public Sub Simple_AFolderThatCannotBeListedIsSkipped_AndTheRunEnds()
        WriteFile(Path.Combine("sub1", "a.txt"), "world")
        WriteFile(Path.Combine("sub2", "a.txt"), "world")
        ' The folder that is not yet done goes away while the other one is being done.
        AddHandler F.txtStatusMessage.TextChanged,
            Sub()
                ' Whichever subfolder the status names first, the other one is deleted before it
                ' is listed.
                For Each strName In {"sub1", "sub2"}
                    If F.txtStatusMessage.Text.Contains(strName) Then Directory.Delete(Path.Combine(Folder, If(strName = "sub1", "sub2", "sub1")), True)
                Next
            End Sub
        F.chkSubDir.CheckState = CheckState.Checked
        Dim strStatus As String = Nothing
        ' The message box names the vanished folder, yet the run still reports the one file it did
        ' change.
        Assert.StartsWith("Could not read " & Path.Combine(Folder, "sub"), MessageDuring(Sub() strStatus = Run("world", "there")))
        Assert.Equal("Updated: 1 files.", strStatus)
        ' The window must be back at rest: Execute enabled and Abort hidden.
        Assert.True(F.cmdExecute.Enabled)
        Assert.False(F.cmdAbort.Visible)
    End Sub

    <Fact>
    Public Sub Simple_ReadsOfAFileThatCannotBeOpenedGiveAnEmptyText()
        Dim objFiles As New SearchAndReplace.FileUtilities
        Dim strMissing As String = Path.Combine(Folder, "missing.txt")
        ' A missing file reads as an empty string instead of raising an error.
        Assert.Equal("", objFiles.GetFileString(strMissing))
        Assert.Equal("", objFiles.GetFirstBytesFromFile(strMissing, 4))
    End Sub

    <Fact>
    Public Sub Simple_TheSecondWindowKeepsFilesWithoutAMark_AndLeavesTextOnlyInAnotherCase()
        Dim strA As String = WriteFile("a.txt", "HELLO")
        Dim strB As String = WriteFile("b.txt", "say hello")
        ' "HELLO" does not match "hello" case-sensitively, so only b.txt changes.
        Using objForm As New ElraVan.SearchAndReplace.frmMain(New ElraVan.SearchAndReplace.Application)
            objForm.Show()
            objForm.txtPath.Text = Folder
            objForm.txtFrom.Text = "hello"
            objForm.txtTo.Text = "bye"
            objForm.cmdExecute.PerformClick()
            Assert.Equal("Updated: 1 files.", objForm.sbInfo.Panels(0).Text)
            Assert.Contains(strB & " - Updated", objForm.txtStatusMessage.Text)
            Assert.DoesNotContain(strA & " - Updated", objForm.txtStatusMessage.Text)
        End Using
        ' The ASCII byte comparison shows that no mark was written.
        Assert.Equal(Text.Encoding.ASCII.GetBytes("say bye"), File.ReadAllBytes(strB))
    End Sub

    <Fact>
    Public Sub Simple_PathThatDoesNotExistChangesNothing()
        F.txtPath.Text = Path.Combine(Folder, "missing")
        F.cmdExecute.PerformClick()
        ' A missing path writes no status text and leaves Execute enabled.
        Assert.Equal("", F.txtStatusMessage.Text)
        Assert.True(F.cmdExecute.Enabled)
    End Sub

    <Fact>
    Public Sub Extended_ReplacesFromMarkerThroughMarker_AndLeavesFilesWithoutBoth()
        WriteFile("a.html", "<html><title>Old</title><p/><title>Two</title></html>")
        WriteFile("b.txt", "<title>no end")
        F.SSTab1.SelectedIndex = 1
        ' Switching to the second tab fills the new-text box with this template.
        Assert.Equal("<title>Enter Your New Text Here</title>", F.txtTo.Text)

        F.txtPath.Text = Folder
        F.txtTo.Text = "<title>New</title>"
        F.cmdExecute.PerformClick()

        ' Both title spans are replaced, each running from <title> through the next </title>.
        Assert.Equal("<html><title>New</title><p/><title>New</title></html>", ReadFile("a.html"))
        ' b.txt has a start marker but no end marker, so it is left as it was and is not counted.
        Assert.Equal("<title>no end", ReadFile("b.txt"))
        Assert.Equal("Updated: 1 files.", F.sbInfo.Panels(0).Text)
    End Sub

    <Fact>
    Public Sub AllFiles_HidesTheMasksAndTakesEveryFile()
        WriteFile("c.dat", "world")
        F.chkAllFiles.CheckState = CheckState.Checked
        ' Checking all files hides the mask list and the mask box, and c.dat, which fits no mask,
        ' is now changed.
        Assert.False(F.lstMasks.Visible)
        Assert.False(F.txtMask.Visible)
        Assert.Equal("Updated: 1 files.", Run("world", "there"))
        Assert.Equal("there", ReadFile("c.dat"))
    End Sub

    <Fact>
    Public Sub Masks_AddByButtonAndEnter_RemoveSelected_RemoveAll_AndDuplicatesUsedOnce()
        F.txtMask.Text = "x"
        ' Add stays disabled for the text x.
        Assert.False(F.cmdAdd.Enabled)
        F.txtMask.Text = "*.dat"
        F.cmdAdd.PerformClick()
        F.txtMask.Text = "*.txt"
        ' Pressing Enter (character 13) in the mask box adds the mask just as the button does.
        Raise(F.txtMask, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
        ' The list ends in this order and keeps *.txt twice.
        Assert.Equal({"*.dat", "*.html", "*.txt", "*.txt"}, F.lstMasks.Items.Cast(Of String)())

        WriteFile("a.txt", "world")
        WriteFile("c.dat", "world")
        ' a.txt is counted once even though *.txt is listed twice.
        Assert.Equal("Updated: 2 files.", Run("world", "there"))

        F.lstMasks.SetSelected(0, True)
        F.cmdRemove.PerformClick()
        Assert.Equal({"*.html", "*.txt", "*.txt"}, F.lstMasks.Items.Cast(Of String)())
        F.cmdClear.PerformClick()
        Assert.Equal(0, F.lstMasks.Items.Count)
    End Sub

    <Fact>
    Public Sub Cancel_StopsBeforeTheNextFile_AndTheNextRunTakesAll()
        For i = 1 To 4
            WriteFile("a" & i & ".txt", "world")
        Next
        ' Abort is clicked as soon as the status names a file in the folder, so only the first
        ' file gets done.
        Dim objCancel As EventHandler = Sub() If F.txtStatusMessage.Text.Contains(Folder) Then F.cmdAbort.PerformClick()
        AddHandler F.txtStatusMessage.TextChanged, objCancel
        Assert.Equal("Updated: 1 files.", Run("world", "there"))

        RemoveHandler F.txtStatusMessage.TextChanged, objCancel
        ' The first file no longer holds "world", so the remaining three are changed, which shows
        ' the cancel does not carry over to the next run.
        Assert.Equal("Updated: 3 files.", Run("world", "there"))
    End Sub

    <Fact>
    Public Sub DroppingAFolderOnThePathBoxPutsItsPathThere()
        Dim objData As New DataObject(DataFormats.FileDrop, New String() {Folder})
        ' The same arguments object goes to both calls, so the drop sees the Effect that DragEnter
        ' set.
        Dim objArgs As New DragEventArgs(objData, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        Raise(F.txtPath, "OnDragEnter", objArgs)
        Assert.Equal(DragDropEffects.Copy, objArgs.Effect)
        Raise(F.txtPath, "OnDragDrop", objArgs)
        Assert.Equal(Folder, F.txtPath.Text)
    End Sub

End Class
