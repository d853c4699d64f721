' Collects a folder, file masks and search text, then rewrites every file under that folder whose
' text changes. cmdExecute_Click disables the controls and, unless All Files is checked, copies
' the list box masks into m_colMasks through PrepareList. It picks the replace mode from the
' selected tab and calls ReplaceStringInAllFiles, which walks folders recursively and hands each
' matching file to ReplaceStringInFile. The mask collection, the updated-file counter and the
' abort, all-files and ignore-case flags are fields shared by these calls and set by the control
' handlers. DoEvents calls keep the form responsive so Abort can set its flag mid-run; each file's
' result goes to the status text box and the total to the status bar.
Option Strict On
Option Explicit On
Namespace ElraVan.SearchAndReplace

Friend Class frmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tab 0 selects Simple, which replaces each occurrence of the From text; any other tab selects
    ''' Extended, which hands the two find strings and the new text to ReplaceStringBetween.
    ''' </summary>
    Enum ReplaceMode
        Simple = 0
        Extended = 1
    End Enum

    Private MyAppl As Application
    ''' <summary>
    ''' Rebuilt by PrepareList on every run that is not in All Files mode, keyed by the mask text so
    ''' duplicates are dropped; as a VB Collection it is indexed from 1.
    ''' </summary>
    Private m_colMasks As Collection
	''' <summary>
	''' Reset to zero at the start of each run and incremented only when WriteFileString reports
	''' success, so failed writes are not counted.
	''' </summary>
	Private m_intUpdatedFiles As Integer
	''' <summary>
	''' Set by the Abort button and polled between files, masks and folders; the Finally block in
	''' cmdExecute_Click clears it so the next run does not stop at once.
	''' </summary>
	Private m_blnAbortNow As Boolean
	''' <summary>
	''' These two flags start False and follow their check boxes only after a CheckStateChanged
	''' event fires.
	''' </summary>
	Private m_blnAllFiles As Boolean
	Private m_blnIgnoreCase As Boolean

    Public Sub New(ByRef objA As Application)

        MyBase.New()
        'Windows Form-Designer erfordert diesen Aufruf.
        InitializeComponent()
        MyAppl = objA
	End Sub

	Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ElraVan.Common.SysUtilities.CenterForm(Me)
        Me.Text = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name

        AddDefaultMasks()
        cmdAbort.Visible = False
        m_blnAbortNow = False

        txtStatusMessage.Enabled = False
        SSTab1.SelectedIndex = 0
        ' Called directly so lblBy matches tab 0 even if assigning the current index raises no
        ' SelectedIndexChanged event.
        SSTab1_SelectedIndexChanged(SSTab1, New System.EventArgs())
        Dim objV As New ElraVan.Common.VersionCheck()
        mnuUpdateMonthly.Checked = objV.GetMonthlyVersionCheck(False)

    End Sub

	Private Sub frmMain_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' The Static local survives between activations, so the focus change and the version-check
		' thread happen only the first time the form is activated.
		Static s_blnAlreadyActivated As Boolean
		Dim objThread As System.Threading.Thread
		Dim objV As ElraVan.Common.VersionCheck

        If s_blnAlreadyActivated Then
            Exit Sub
        End If

        s_blnAlreadyActivated = True

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()
        txtMask.Focus()

        objV = New ElraVan.Common.VersionCheck
        objThread = New System.Threading.Thread(AddressOf objV.ScheduleCheckNewVersion)
        ' A background thread does not keep the process alive once the form is closed.
        objThread.IsBackground = True
        objThread.Start()

        System.Windows.Forms.Cursor.Current = Cursors.Default

	End Sub

	Private Sub frmMain_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		

	End Sub

	Public Sub mnuFileExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileExit.Click
		Me.Close()
	End Sub

	Public Sub mnuHelpAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpAbout.Click
		MyAppl.ShowAboutBox()
	End Sub

    Private Sub mnuCheckForUpdates_Click(sender As System.Object, e As System.EventArgs) Handles mnuCheckForUpdates.Click
        Dim objV As ElraVan.Common.VersionCheck
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            objV = New ElraVan.Common.VersionCheck
            objV.CheckNewVersion()
        Catch ex As Exception
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub mnuUpdateMonthly_Click(sender As System.Object, e As System.EventArgs) Handles mnuUpdateMonthly.Click
        Dim objV As ElraVan.Common.VersionCheck
        Try
            ' The menu check is toggled before the setting is saved; exceptions are swallowed, so
            ' a failed save leaves the menu showing the new state.
            mnuUpdateMonthly.Checked = Not mnuUpdateMonthly.Checked
            objV = New ElraVan.Common.VersionCheck
            objV.SetMonthlyVersionCheck(mnuUpdateMonthly.Checked)
        Catch ex As Exception
        End Try
    End Sub

	Private Sub chkIgnoreCase_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkIgnoreCase.CheckStateChanged
		
        If chkIgnoreCase.CheckState = System.Windows.Forms.CheckState.Checked Then
			m_blnIgnoreCase = True
		Else
			m_blnIgnoreCase = False
		End If
		
	End Sub

	Private Sub chkAllFiles_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkAllFiles.CheckStateChanged
		
        If chkAllFiles.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            EnableMaskControls(True)
            m_blnAllFiles = False
            txtMask.Focus()
            txtMask.SelectionStart = 0
            txtMask.SelectionLength = Len(txtMask.Text)
            System.Windows.Forms.Application.DoEvents()
        Else
            EnableMaskControls(False)
            m_blnAllFiles = True
            System.Windows.Forms.Application.DoEvents()
        End If
		
	End Sub
	
	Private Sub EnableMaskControls(ByVal pEnable As Boolean)
		lblAddMask.Visible = pEnable
		lblMasks.Visible = pEnable
		txtMask.Visible = pEnable
		lstMasks.Visible = pEnable
		cmdAdd.Visible = pEnable
		cmdRemove.Visible = pEnable
		cmdClear.Visible = pEnable
	End Sub
	
	Private Sub cmdAbort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAbort.Click	
		' Only raises the flag; the current file finishes and the run stops at the next check. The
		' button stays disabled until the Finally block in cmdExecute_Click re-enables it.
		m_blnAbortNow = True
		cmdAbort.Enabled = False
	End Sub

	Private Sub cmdExecute_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExecute.Click
		
		Dim blnSubDirs As Boolean
		Dim enumReplaceMode As ReplaceMode

        ' Check path
        If System.IO.Directory.Exists(txtPath.Text) = False Then
            ' A missing folder ends the click silently, with no message and no change to the
            ' controls.
            Exit Sub
        End If
		
		Try
			
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()
            
            EnableControls(False)
			
			' Any state above Unchecked, Indeterminate included, turns on subfolder recursion.
			blnSubDirs = (chkSubDir.CheckState > CheckState.Unchecked)
			
			' In All Files mode m_colMasks is not rebuilt, and ReplaceStringInAllFiles never reads
			' it.
			If m_blnAllFiles = False Then
                PrepareList(lstMasks)
            End If
			
			If SSTab1.SelectedIndex = 0 Then
				enumReplaceMode = ReplaceMode.Simple
			Else
				enumReplaceMode = ReplaceMode.Extended
			End If
			
			m_intUpdatedFiles = 0
			ClearStatusText()
            AddToStatusText("The following file(s) have been processed:")
			ReplaceStringInAllFiles(txtPath.Text, txtFrom.Text, txtFind1.Text, txtFind2.Text, txtTo.Text, enumReplaceMode, blnSubDirs)
			' Moves the caret back to the start after the appends have left it at the end.
			txtStatusMessage.SelectionStart = 0
			
			UpdateStatusBar("Updated: " & m_intUpdatedFiles & " files.")
			
		Catch objException As System.Exception
			' Errors raised while listing files or folders, for example GetFiles on a folder that
			' cannot be read, end the whole run here; per-file errors are caught inside
			' ReplaceStringInFile.
			MsgBox(objException.Message)
		Finally
			m_blnAbortNow = False
			cmdAbort.Enabled = True
			EnableControls(True)
            System.Windows.Forms.Cursor.Current = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
		End Try
        
    End Sub
	
	Private Sub EnableControls(ByVal pEnable As Boolean)
		
		txtStatusMessage.Enabled = pEnable
		fraFileMask.Enabled = pEnable
		txtPath.Enabled = pEnable
		chkSubDir.Enabled = pEnable
		txtFrom.Enabled = pEnable
		txtTo.Enabled = pEnable
		cmdExecute.Enabled = pEnable
		lstMasks.Enabled = pEnable
		cmdClear.Enabled = pEnable
		cmdRemove.Enabled = pEnable
		txtMask.Enabled = pEnable
        cmdAdd.Enabled = pEnable
        chkAllFiles.Enabled = pEnable
        ' Abort is shown exactly while the other controls are disabled.
        cmdAbort.Visible = Not pEnable

        SSTab1.Enabled = pEnable

    End Sub

    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        ' The text is added untrimmed and without a duplicate check; PrepareList drops duplicates
        ' when the run starts.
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
        ' The index advances only when an item is kept, because RemoveAt shifts later items down.
        ' For example, with items 0 and 1 selected, removing item 0 moves item 1 to index 0, which
        ' is then checked again.
        While intCount <= lstMasks.Items.Count - 1
            If lstMasks.GetSelected(intCount) = True Then
                lstMasks.Items.RemoveAt(intCount)
            Else
                intCount = intCount + 1
            End If
        End While

    End Sub

    Private Sub SSTab1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab1.SelectedIndexChanged
        If SSTab1.SelectedIndex = 0 Then
            lblBy.Text = "By"
        Else
            lblBy.Text = "New Text"
        End If
    End Sub

    Private Sub txtFind1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFind1.Enter
        txtFind1.SelectionStart = 0
        txtFind1.SelectionLength = Len(txtFind1.Text)
    End Sub

    Private Sub txtFind2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFind2.Enter
        txtFind2.SelectionStart = 0
        txtFind2.SelectionLength = Len(txtFind2.Text)
    End Sub

    Private Sub txtMask_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMask.KeyPress
        Try
            Dim intKey As Integer

            ' KeyPress fires before the typed character reaches the text box, so the length test
            ' below sees the text as it was before this key.
            intKey = Asc(eventArgs.KeyChar)

            ' More than one character after trimming is required, so a single "*" can never be
            ' added, by Enter or by the button.
            If Len(Trim(txtMask.Text)) > 1 Then
                cmdAdd.Enabled = True
                If intKey = 13 Then
                    cmdAdd_Click(cmdAdd, New System.EventArgs())
                End If
            Else
                cmdAdd.Enabled = False
            End If

            ' A key whose character code is 0 is swallowed before it reaches the text box.
            If intKey = 0 Then
                eventArgs.Handled = True
            End If

        Catch objException As Exception
            Dim strFullMessage As String
            strFullMessage = String.Format("{0}.{1}: {2}", Me.GetType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, objException.Message)
            MsgBox(strFullMessage)
        End Try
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

    Private Sub txtPath_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtPath.DragEnter
        Dim objData As Object
        ' The Copy effect is granted only when the drag carries file-drop data; otherwise the
        ' effect keeps its default and the drop is refused.
        objData = e.Data.GetData(DataFormats.FileDrop, False)
        If Not objData Is Nothing Then
            e.Effect = DragDropEffects.Copy
        End If  
    End Sub

    Private Sub txtPath_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtPath.DragDrop
        Dim arrFiles() As String
        arrFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())
        ' Only the first dropped path is used. If it is a file rather than a folder, the
        ' Directory.Exists check in cmdExecute_Click stops the run.
        txtPath.Text = arrFiles(0)  
    End Sub

    Public Sub UpdateStatusBar(ByVal strText As String)
        Try
            ' A failure to set the panel text is ignored, but Refresh still repaints so progress
            ' shows during the long loop.
            sbInfo.Panels.Item(0).Text = strText
        Catch ex As Exception
        Finally
            sbInfo.Refresh()
        End Try
    End Sub

    Public Sub AddToStatusText(ByVal strText As String)
        txtStatusMessage.AppendText(strText & Environment.NewLine)
        ' ClearStatusText hides the box at the start of a run, and the first appended line shows
        ' it again.
        If Not txtStatusMessage.Visible Then
            txtStatusMessage.Visible = True
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Sub ClearStatusText()
        txtStatusMessage.Text = ""
        txtStatusMessage.Visible = False
    End Sub

	Private Sub AddDefaultMasks()

        lstMasks.Items.Add("*.html")
		lstMasks.Items.Add("*.txt")

	End Sub
	
	''' <summary>
	''' Turns the list box entries into FileMask objects keyed by mask text. For example, "*.txt",
	''' "*.html", "*.txt" gives two entries, in first-seen order.
	''' </summary>
	Private Sub PrepareList(ByRef lstList As ListBox)
		Dim objMask As FileMask
		Dim intCount As Integer
		
		m_colMasks = New Collection
		
		For intCount = 0 To lstList.Items.Count - 1
			objMask = New FileMask
			objMask.mask = CStr(lstList.Items.Item(intCount))
			If Not m_colMasks.Contains(objMask.mask) Then
				m_colMasks.Add(objMask, objMask.mask)
			End If
		Next
		
	End Sub


    Private Sub ReplaceStringInAllFiles(ByVal p_strPath As String, ByVal p_strFrom As String, ByVal p_strFind1 As String, ByVal p_strFind2 As String, ByVal p_strTo As String, ByVal p_ReplaceMode As ReplaceMode, ByVal p_blnAllSubdirs As Boolean)

        Dim strFile As String
        Dim intCount As Integer
        Dim objMask As FileMask
        Dim strFiles() As String
        Dim strDirectories() As String
        Dim strDirectory As String

        ' Files in this folder are handled before any subfolder, so a parent is always processed
        ' before its children.
        strFiles = System.IO.Directory.GetFiles(p_strPath)

        For Each strFile In strFiles
            ' The abort flag is checked before each file and, in mask mode, before each mask test.
            If m_blnAllFiles Then
                If m_blnAbortNow = True Then
                    Exit Sub
                End If
                ReplaceStringInFile(strFile, p_strFrom, p_strFind1, p_strFind2, p_strTo, p_ReplaceMode)
            Else
                For intCount = 1 To m_colMasks.Count
                    objMask = CType(m_colMasks.Item(intCount), FileMask)
                    If m_blnAbortNow = True Then
                        Exit Sub
                    End If
                    If ElraVan.Common.StringUtilities.MatchesFileMask(strFile, objMask.mask) Then
                        ReplaceStringInFile(strFile, p_strFrom, p_strFind1, p_strFind2, p_strTo, p_ReplaceMode)
                        ' Setting the counter to Count ends the loop after the first matching
                        ' mask, so a file matched by several masks is processed once. For example,
                        ' with masks "*.txt" and "a*.txt", the file a.txt matches the first, the
                        ' counter becomes 2, Next makes it 3, and the loop exits.
                        intCount = m_colMasks.Count
                        System.Windows.Forms.Application.DoEvents()
                    End If
                Next
            End If

            System.Windows.Forms.Application.DoEvents()
        Next

        If p_blnAllSubdirs Then

            strDirectories = System.IO.Directory.GetDirectories(p_strPath)

            For Each strDirectory In strDirectories
                If m_blnAbortNow Then
                    Exit Sub
                End If
                ' The same arguments are passed down, so the whole tree is searched with one set
                ' of masks and one mode; abort is checked before each subfolder.
                ReplaceStringInAllFiles(strDirectory, p_strFrom, p_strFind1, p_strFind2, p_strTo, p_ReplaceMode, p_blnAllSubdirs)
                System.Windows.Forms.Application.DoEvents()
            Next

        End If

        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Reads the file with its detected encoding and writes it back in the same encoding only if
    ''' the text changed. Each of the three inner Try blocks records its own audit text, and because
    ''' Exit Sub inside a Try still runs Finally, every file gets exactly one status line.
    ''' </summary>
    Private Sub ReplaceStringInFile(ByVal p_strFileName As String, ByVal p_strFrom As String, ByVal p_strFind1 As String, ByVal p_strFind2 As String, ByVal p_strTo As String, ByVal p_ReplaceMode As ReplaceMode)

        Dim blnChanged As Boolean
        Dim objFileUtilities As New ElraVan.Common.FileUtilities
        Dim strTempText As String
        Dim strAuditMessage As String
        Dim enEncoding As System.Text.Encoding

        ' A read failure exits before any write, so this default encoding never reaches
        ' WriteFileString.
        enEncoding = System.Text.Encoding.Default
        strAuditMessage = String.Empty

        Try

            Dim strText As String

            Try
                UpdateStatusBar("Reading: " & p_strFileName)
                enEncoding = objFileUtilities.GetFileEncoding(p_strFileName)
                strText = objFileUtilities.GetFileString(p_strFileName, enEncoding)
            Catch ex As Exception
                strAuditMessage = String.Format("- Read failed ({0})", ex.Message)
                Exit Sub
            End Try

            Try

                blnChanged = False
                If p_ReplaceMode = ReplaceMode.Simple Then
                    ' InStr uses the same case mode as the replace, so a file counts as changed
                    ' only when the From text really occurs in it. Extended mode instead compares
                    ' the text before and after the replace.
                    If InStr(1, strText, p_strFrom, If(m_blnIgnoreCase, CompareMethod.Text, CompareMethod.Binary)) > 0 Then
                        strText = ElraVan.Common.StringUtilities.ReplaceString(strText, p_strFrom, p_strTo, m_blnIgnoreCase)
                        blnChanged = True
                    End If
                Else
                    strTempText = ElraVan.Common.StringUtilities.ReplaceStringBetween(strText, p_strFind1, p_strFind2, p_strTo)
                    If strTempText <> strText Then
                        strText = strTempText
                        blnChanged = True
                    End If
                End If

            Catch ex As Exception
                strAuditMessage = String.Format("- Processing text failed ({0})", ex.Message)
                Exit Sub
            End Try

            Try
                If blnChanged Then
                    UpdateStatusBar("Writing: " & p_strFileName)
                    ' Failure can come back as a False return, with its text in
                    ' LastErrorDescription, or as an exception; both produce an "- Update failed"
                    ' line.
                    If objFileUtilities.WriteFileString(p_strFileName, strText, enEncoding) Then
                        m_intUpdatedFiles = m_intUpdatedFiles + 1
                        strAuditMessage = "- Updated"
                    Else
                        strAuditMessage = String.Format("- Update failed ({0})", objFileUtilities.LastErrorDescription)
                    End If
                End If
            Catch ex As Exception
                strAuditMessage = String.Format("- Update failed ({0})", ex.Message)
            End Try

        Finally
            ' A file that needed no change still gets a line, holding just its name followed by a
            ' space.
            AddToStatusText(String.Format("{0} {1}", p_strFileName, strAuditMessage))
        End Try

    End Sub

End Class
End Namespace
