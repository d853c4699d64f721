' Runs a text search-and-replace over the files in a chosen folder, optionally including its
' subfolders, from a two-tab form. The first tab replaces one string with another, and the second
' replaces what lies between two marker strings. cmdExecute_Click locks the inputs and calls
' PrepareList to turn the mask list into colMasks. It then calls ReplaceStringInAllFiles, which
' walks the folders and hands each matching file to ReplaceStringInFile to read, transform, write
' back and report. The walk runs on the UI thread, and DoEvents lets the Abort button set
' blnAbortNow, which the walk polls between files.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Threading
Imports System.IO

Namespace SearchAndReplace
Partial Friend Class frmMain

    ''' <summary>
    ''' Keeps the Application object for the About box and builds the helper objects that the Load
    ''' handler and the replace methods use.
    ''' </summary>
    Public Sub New(ByRef objA As Application)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        MyAppl = objA
        SY = New SysUtilities
        SU = New StringUtilities
        FU = New FileUtilities
        RU = New RegUtilities
    End Sub

    Private Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)

    Private MyAppl As Application          ' Instance of Application class
    Private SY As SysUtilities      ' Instance of SysUtilities class
    Private SU As StringUtilities      ' Instance of StringUtilities class
    Private FU As FileUtilities      ' Instance of FileUtilities class
    Private RU As RegUtilities       ' Instance of RegUtilities Class

    ''' <summary>
    ''' Rebuilt by PrepareList at the start of each run and keyed by mask text; it is only read when
    ''' blnAllFiles is False.
    ''' </summary>
    Private colMasks As Collection

    ''' <summary>
    ''' Reset to zero at the start of each run and increased only after a file has been written
    ''' without error.
    ''' </summary>
    Private intUpdatedFiles As Integer
    Private blnAllSubdirs As Boolean
    ''' <summary>
    ''' Set by cmdAbort_Click, polled by ReplaceStringInAllFiles between files and cleared again
    ''' when the run ends.
    ''' </summary>
    Private blnAbortNow As Boolean
    Private blnAllFiles As Boolean
    Private blnIgnoreCase As Boolean

    Private mintCurFrame As Short             ' Holds previous tab index

    Private Sub frmMain_Load(ByVal eventSender As Object, _
        ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Call SY.CenterForm(Me)
        Me.Text = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        Call AddDefaultMasks()
        cmdAbort.Visible = False
        blnAbortNow = False
        txtStatusMessage.Enabled = False
        txtFind1.Text = "<title>"
        txtFind2.Text = "</title>"
        SSTab1.SelectedIndex = 0
        ' Calls the tab handler directly so txtTo and lblBy match the first tab, because setting
        ' SelectedIndex to its current value may not raise the event.
        SSTab1_SelectedIndexChanged(SSTab1, New System.EventArgs())
        ' Only a stored value of "N", in any case, unchecks the monthly update item; any other
        ' value leaves it checked.
        If UCase(RU.GetKeyValue("HKEY_LOCAL_MACHINE\SOFTWARE\ElraVan\" & Replace(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name, " ", ""), "CheckForUpdates", "")) = "N" Then
            Me.mnuUpdateMonthly.Checked = False
        Else
            Me.mnuUpdateMonthly.Checked = True
        End If
    End Sub

    Private Sub frmMain_Closing(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub

    ''' <summary>
    ''' Opening this menu item closes the form, just as clicking it does.
    ''' </summary>
    Public Sub mnuFileExit_Popup(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles mnuFileExit.Popup

        mnuFileExit_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuFileExit_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles mnuFileExit.Click

        Call Me.Close()
    End Sub

    Public Sub mnuHelpAbout_Popup(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpAbout.Popup

        mnuHelpAbout_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuHelpAbout_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpAbout.Click

        Call MyAppl.ShowAboutBox()
    End Sub

    ''' <summary>
    ''' Any error while setting the panel text is ignored. The Finally Refresh repaints the bar
    ''' right away, because the file walk keeps the form busy.
    ''' </summary>
    Public Sub UpdateStatusBar(ByVal strText As String)

        Try
            sbInfo.Panels(0).Text = strText
        Catch
        Finally
            sbInfo.Refresh()
        End Try

    End Sub


    Private Sub chkIgnoreCase_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkIgnoreCase.CheckStateChanged

        If chkIgnoreCase.CheckState = CheckState.Checked Then
            blnIgnoreCase = True
        Else
            blnIgnoreCase = False
        End If

    End Sub

    Private Sub chkAllFiles_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAllFiles.CheckStateChanged

        ' Unchecked shows the mask controls and selects the mask text for typing. Checked hides
        ' them and sets blnAllFiles, so the walk ignores the mask list.
        If chkAllFiles.CheckState = CheckState.Unchecked Then
            lblAddMask.Visible = True
            lblMasks.Visible = True
            txtMask.Visible = True
            lstMasks.Visible = True
            cmdAdd.Visible = True
            cmdRemove.Visible = True
            cmdClear.Visible = True
            blnAllFiles = False
            txtMask.Focus()
            txtMask.SelectionStart = 0
            txtMask.SelectionLength = Len(txtMask.Text)
            System.Windows.Forms.Application.DoEvents()
        Else
            lblAddMask.Visible = False
            lblMasks.Visible = False
            txtMask.Visible = False
            lstMasks.Visible = False
            cmdAdd.Visible = False
            cmdRemove.Visible = False
            cmdClear.Visible = False
            blnAllFiles = True
            System.Windows.Forms.Application.DoEvents()
        End If

    End Sub

    ''' <summary>
    ''' Only raises the flag. The file in progress still finishes, and the walk stops at its next
    ''' check.
    ''' </summary>
    Private Sub cmdAbort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAbort.Click

        blnAbortNow = True
        cmdAbort.Enabled = False

    End Sub

    Private Sub cmdExecute_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExecute.Click

        blnAllSubdirs = (chkSubDir.CheckState)
        ' If the path is not an existing directory, nothing happens and no message is shown. A
        ' dropped file path (txtPath_DragDrop) ends up here the same way.
        If System.IO.Directory.Exists(txtPath.Text) Then
            ' Inputs are locked because DoEvents runs during the walk, and the walk reads txtFrom,
            ' txtTo, the markers and the selected tab for every file. Abort stays usable.
            txtStatusMessage.Enabled = False
            fraFileMask.Enabled = False
            txtPath.Enabled = False
            chkSubDir.Enabled = False
            txtFrom.Enabled = False
            txtTo.Enabled = False
            cmdExecute.Enabled = False
            lstMasks.Enabled = False
            cmdClear.Enabled = False
            cmdRemove.Enabled = False
            txtMask.Enabled = False
            cmdAdd.Enabled = False
            chkAllFiles.Enabled = False
            cmdAbort.Visible = True
            SSTab1.Enabled = False

            Cursor.Current = Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()

            ' colMasks is rebuilt only when masks are in use; with All Files checked it is never
            ' read.
            If Not blnAllFiles Then
                Call PrepareList(lstMasks)
            End If


            intUpdatedFiles = 0
            Call ClearStatusText()
            Call AddToStatusText("The following file(s) have been modified:")
            Call ReplaceStringInAllFiles(txtPath.Text)
            Call UpdateStatusBar("Updated: " & intUpdatedFiles & " files.")
            cmdAbort.Visible = False
            ' Clears the flag so that an abort does not end the next run at once.
            blnAbortNow = False
            fraFileMask.Enabled = True
            txtPath.Enabled = True
            chkSubDir.Enabled = True
            txtFrom.Enabled = True
            txtTo.Enabled = True
            cmdExecute.Enabled = True
            lstMasks.Enabled = True
            cmdClear.Enabled = True
            cmdRemove.Enabled = True
            txtMask.Enabled = True
            cmdAdd.Enabled = True
            cmdAbort.Enabled = True
            chkAllFiles.Enabled = True
            txtStatusMessage.Enabled = True
            SSTab1.Enabled = True
            Cursor.Current = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        End If

    End Sub

    Public Sub AddToStatusText(ByVal strText As String)

        txtStatusMessage.Text = txtStatusMessage.Text + strText + vbCrLf
        txtStatusMessage.SelectionStart = 0
        ' The box stays hidden while it holds only the header line, so it appears only once at
        ' least one file has been listed.
        If txtStatusMessage.Text = ("The following file(s) have been modified:" + vbCrLf) Then
            txtStatusMessage.Visible = False
        Else
            txtStatusMessage.Visible = True
        End If
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Public Sub ClearStatusText()

        txtStatusMessage.Text = ""
        txtStatusMessage.Visible = False

    End Sub

    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click

        ' No duplicate check here; PrepareList drops repeated masks when a run starts.
        lstMasks.Items.Add(txtMask.Text)
        txtMask.Text = ""
        cmdAdd.Enabled = False

    End Sub

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click

        lstMasks.Items.Clear()
        txtMask.Focus()

    End Sub

    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click

        Dim intCount As Integer

        intCount = 0
        ' After a removal the index is not advanced, because the next item moves down into it.
        ' Example: items 0 to 2 with 0 and 1 selected. Remove 0, then the old item 1 is at 0 and
        ' is removed too, then the old item 2 is at 0, unselected, so the index moves on.
        Do While intCount <= lstMasks.Items.Count - 1

            If (lstMasks.GetSelected(intCount) = True) Then
                lstMasks.Items.RemoveAt(intCount)
            Else
                intCount = intCount + 1
            End If
        Loop

    End Sub

    Private Sub frmMain_Activated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Static keeps its value between activations, so this block runs only on the first
        ' activation.
        Static blnAlreadyLoaded As Boolean

        If blnAlreadyLoaded = False Then
            blnAlreadyLoaded = True


            Cursor.Current = Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()
            txtMask.Focus()

            Dim v As VersionCheck = New VersionCheck
            ' The version check runs on a background thread so it does not block the form, and it
            ' does not keep the process alive after the form closes.
            Dim oThrd As Thread = New Thread(AddressOf v.ScheduleCheckNewVersion)
            oThrd.IsBackground = True
            oThrd.Start()
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub SSTab1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab1.SelectedIndexChanged
        Static mintCurFrame As Short = SSTab1.SelectedIndex

        ' Tab 0 is the plain replace, where txtTo starts as a copy of txtFrom. Other tabs use the
        ' marker mode, where txtTo is rebuilt from the markers.
        If SSTab1.SelectedIndex = 0 Then
            Call txtFrom_TextChanged(txtFrom, New System.EventArgs())
            lblBy.Text = "By"
        Else
            Call txtFind1_TextChanged(txtFind1, New System.EventArgs())
            lblBy.Text = "New Text"
        End If

        mintCurFrame = SSTab1.SelectedIndex
    End Sub

    Private Sub txtFind1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFind1.TextChanged

        ' With the default markers this gives "<title>Enter Your New Text Here</title>".
        txtTo.Text = txtFind1.Text + "Enter Your New Text Here" + txtFind2.Text

    End Sub

    Private Sub txtFind1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFind1.Enter

        txtFind1.SelectionStart = 0
        txtFind1.SelectionLength = Len(txtFind1.Text)

    End Sub

    Private Sub txtFind2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFind2.Enter

        txtFind2.SelectionStart = 0
        txtFind2.SelectionLength = Len(txtFind2.Text)

    End Sub

    Private Sub txtFind2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFind2.TextChanged

        ' A change to either marker rebuilds the same template.
        txtFind1_TextChanged(txtFind1, New System.EventArgs())

    End Sub


    Private Sub txtFrom_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrom.TextChanged

        txtTo.Text = txtFrom.Text

    End Sub

    Private Sub txtMask_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMask.KeyPress
        ' KeyPress fires before the typed character reaches Text, so this length check sees the
        ' earlier text; txtMask_TextChanged checks again afterwards.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next

        ' At least two characters after trimming are needed, so "*" alone keeps Add disabled while
        ' "*.c" enables it, and Return adds it at once.
        If Len(Trim(txtMask.Text)) > 1 Then
            cmdAdd.Enabled = True
            If KeyAscii = 13 Then ' Return key
                cmdAdd_Click(cmdAdd, New System.EventArgs())
            End If
        Else
            cmdAdd.Enabled = False
        End If

        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub txtMask_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMask.TextChanged

        If Len(Trim(txtMask.Text)) > 1 Then
            cmdAdd.Enabled = True
        Else
            cmdAdd.Enabled = False
        End If

    End Sub

    Private Sub txtMask_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMask.Enter

        txtMask.SelectionStart = 0
        txtMask.SelectionLength = Len(txtMask.Text)

    End Sub

    Private Sub txtPath_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPath.Enter

        txtPath.SelectionStart = 0
        txtPath.SelectionLength = Len(txtPath.Text)

    End Sub

    Private Sub txtFrom_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrom.Enter

        txtFrom.SelectionStart = 0
        txtFrom.SelectionLength = Len(txtFrom.Text)

    End Sub

    Private Sub AddDefaultMasks()

        lstMasks.Items.Add("*.html")
        lstMasks.Items.Add("*.txt")

    End Sub

    Public Function ReplaceStringInAllFiles(ByVal strPath As String) As Boolean

        'Edits every file in a directory specified by the strPath String
        'sending every file found to ReplaceStringInFile
        'sending every file with a matching mask found to ReplaceStringInFile

        Dim strFiles() As String
        Dim strFolders() As String
        Dim strNextFile As String
        Dim strNextFolder As String
        Dim objMask As FileMask
        Dim intCount As Integer

        Try
            strFiles = System.IO.Directory.GetFiles(strPath)
        Catch
            ' A folder that cannot be listed shows a message and is skipped; the run goes on.
            MsgBox("Could not read " & strPath)
            GoTo EndFn
        End Try

        ' With All Files checked every file goes to ReplaceStringInFile; otherwise only files that
        ' match a mask do.
        For Each strNextFile In strFiles

            If blnAllFiles Then

                If blnAbortNow Then
                    ' Jumping to EndFn skips the assignment of True at the end, so an aborted
                    ' call returns False.
                    GoTo EndFn
                Else
                    Call ReplaceStringInFile(strNextFile)
                End If

            Else

                ' one big For loop
                'Check if filename matches this mask
                For intCount = 1 To colMasks.Count

                    objMask = colMasks.Item(intCount)

                    If blnAbortNow Then
                        GoTo EndFn

                    Else
                        'Check if this file matches this mask
                        If SU.MatchesFileMask(strNextFile, objMask.mask, False) Then

                            Call ReplaceStringInFile(strNextFile)

                            ' Setting the counter to Count ends the loop after Next, so a file
                            ' that matches several masks, such as "a.txt" against "*.txt" and
                            ' "*.*", is processed only once.
                            intCount = colMasks.Count

                            System.Windows.Forms.Application.DoEvents()

                        End If
                    End If
                Next
            End If
            System.Windows.Forms.Application.DoEvents()
        Next

        'do it to all the subdirs too if necessary
        If blnAllSubdirs Then

            ' Subfolders are visited only after every file in this folder, each through a
            ' recursive call that uses the same flags and masks.
            strFolders = System.IO.Directory.GetDirectories(strPath)

            For Each strNextFolder In strFolders

                If blnAbortNow Then
                    GoTo EndFn
                Else
                    ' Recursive
                    If ReplaceStringInAllFiles(strNextFolder) = False Then
                        ReplaceStringInAllFiles = False
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()

            Next strNextFolder

        End If

        ReplaceStringInAllFiles = True
        System.Windows.Forms.Application.DoEvents()

EndFn:

    End Function ' End of ReplaceStringInAllFiles function

    Public Function ReplaceStringInFile(ByRef p_strFileName As String) As Boolean

        Dim strBulk As String

        Try
            UpdateStatusBar("Reading: " & p_strFileName)
            ' GetFileString returns "" for a file it cannot read, so that file is left as it is;
            ' an exception here shows a message and skips this file only.
            strBulk = FU.GetFileString(p_strFileName)
        Catch
            MsgBox("Could not read " & p_strFileName)
            GoTo EndFn
        End Try

        Dim blnNeedSave As Boolean
        Dim strTempBulk As String
        blnNeedSave = False

        ' The mode is read from the tab for each file. The tab control is disabled during a run,
        ' so every file in one run uses the same mode.
        If SSTab1.SelectedIndex = 0 Then
            ' The test compares with or without case as ReplaceString does, so a file that passes
            ' is rewritten and counted.
            If InStr(1, strBulk, txtFrom.Text, If(blnIgnoreCase, CompareMethod.Text, CompareMethod.Binary)) > 0 Then
                'String found, replace it!
                strBulk = SU.ReplaceString(strBulk, txtFrom.Text, txtTo.Text, blnIgnoreCase)
                blnNeedSave = True
            End If
        Else

            ' The result is compared with the original text below, so a file is saved only if this
            ' call changed it.
            strTempBulk = SU.ReplaceStringBetween(strBulk, txtFind1.Text, txtFind2.Text, txtTo.Text)

            If strTempBulk <> strBulk Then
                strBulk = strTempBulk
                blnNeedSave = True
            End If

        End If

        ' Unchanged files are neither written nor counted nor listed.
        If blnNeedSave Then

            'write the file
            UpdateStatusBar("Writing: " & p_strFileName)

            Try
                FU.WriteBytesToFile(p_strFileName, strBulk, True)
                ' The count goes up only when the write does not throw, so intUpdatedFiles counts
                ' files that were actually saved.
                intUpdatedFiles = intUpdatedFiles + 1

                Call AddToStatusText(p_strFileName)
            Catch
                MsgBox("Could not write to " & p_strFileName)
                GoTo EndFn
            End Try

        End If

        ' The second call blanks the panel between files. cmdExecute_Click writes the final count
        ' after the whole walk.
        UpdateStatusBar("Updated: " & intUpdatedFiles & " files.")
        UpdateStatusBar("")

EndFn:

    End Function

    Private Sub PrepareList(ByRef lstList As ListBox)
        colMasks = New Collection
        Dim mask As FileMask
        Dim i As Integer

        ' Collection keys are compared without regard to case, so "*.TXT" after "*.txt" is skipped
        ' as a duplicate. Only the first of equal masks is kept.
        For i = 0 To lstList.Items.Count - 1
            mask = New FileMask
            mask.mask = lstList.Items(i)
            If Not colMasks.Contains(mask.mask) Then
                colMasks.Add(mask, mask.mask)
            End If
        Next

    End Sub

    Private Sub txtPath_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtPath.DragEnter
        ' Only file-drop data gets the Copy effect; other dragged data is refused.
        If Not e.Data.GetData(DataFormats.FileDrop, False) Is Nothing Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub txtPath_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtPath.DragDrop
        Dim data() As String = e.Data.GetData(DataFormats.FileDrop)
        ' Only the first dropped path is used. If it is a file rather than a folder, the
        ' Directory.Exists check in cmdExecute_Click makes Execute do nothing.
        txtPath.Text = data(0)
    End Sub

    Private Sub mnuCheckForUpdates_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCheckForUpdates.Click
        Cursor.Current = Cursors.WaitCursor

        Dim v As VersionCheck = New VersionCheck
        ' Unlike the startup check, this runs on the UI thread, so the wait cursor stays until it
        ' returns.
        v.CheckNewVersion(True)

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub mnuUpdateMonthly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUpdateMonthly.Click
        ' Toggles the check mark and stores "Y" or "N" under the same value that frmMain_Load
        ' reads at startup.
        Me.mnuUpdateMonthly.Checked = Not Me.mnuUpdateMonthly.Checked
        If Me.mnuUpdateMonthly.Checked Then
            RU.SetKeyValue("HKEY_LOCAL_MACHINE\SOFTWARE\ElraVan\" & Replace(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name, " ", ""), "CheckForUpdates", "Y")
        Else
            RU.SetKeyValue("HKEY_LOCAL_MACHINE\SOFTWARE\ElraVan\" & Replace(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name, " ", ""), "CheckForUpdates", "N")
        End If
    End Sub
End Class
End Namespace
