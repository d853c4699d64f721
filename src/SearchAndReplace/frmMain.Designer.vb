Namespace SearchAndReplace
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuUpdateMonthly As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCheckForUpdates As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents txtFind2 As System.Windows.Forms.TextBox
    Friend WithEvents txtFind1 As System.Windows.Forms.TextBox
    Friend WithEvents txtFrom As System.Windows.Forms.TextBox
    Public WithEvents txtStatusMessage As System.Windows.Forms.TextBox
    Public WithEvents lblBy As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents chkIgnoreCase As System.Windows.Forms.CheckBox
    Public WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Public WithEvents txtTo As System.Windows.Forms.TextBox
    Public WithEvents mnuFile As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Public WithEvents cmdExecute As System.Windows.Forms.Button
    Friend WithEvents sbInfo As System.Windows.Forms.StatusBar
    Public WithEvents cmdAbort As System.Windows.Forms.Button
    Friend WithEvents Info As System.Windows.Forms.StatusBarPanel
    Public WithEvents fraFile As System.Windows.Forms.GroupBox
    Public WithEvents fraFileMask As System.Windows.Forms.GroupBox
    Public WithEvents fraReplace As System.Windows.Forms.GroupBox
    Public WithEvents chkAllFiles As System.Windows.Forms.CheckBox
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents cmdRemove As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Public WithEvents lstMasks As System.Windows.Forms.ListBox
    Public WithEvents txtMask As System.Windows.Forms.TextBox
    Public WithEvents txtPath As System.Windows.Forms.TextBox
    Public WithEvents lblMasks As System.Windows.Forms.Label
    Public WithEvents lblAddMask As System.Windows.Forms.Label
    Public WithEvents chkSubDir As System.Windows.Forms.CheckBox
    Public MainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.txtFrom = New System.Windows.Forms.TextBox
        Me.txtFind2 = New System.Windows.Forms.TextBox
        Me.txtFind1 = New System.Windows.Forms.TextBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem
        Me.sbInfo = New System.Windows.Forms.StatusBar
        Me.Info = New System.Windows.Forms.StatusBarPanel
        Me.fraFile = New System.Windows.Forms.GroupBox
        Me.fraFileMask = New System.Windows.Forms.GroupBox
        Me.chkAllFiles = New System.Windows.Forms.CheckBox
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.lstMasks = New System.Windows.Forms.ListBox
        Me.txtMask = New System.Windows.Forms.TextBox
        Me.lblMasks = New System.Windows.Forms.Label
        Me.lblAddMask = New System.Windows.Forms.Label
        Me.chkSubDir = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.fraReplace = New System.Windows.Forms.GroupBox
        Me.cmdAbort = New System.Windows.Forms.Button
        Me.cmdExecute = New System.Windows.Forms.Button
        Me.chkIgnoreCase = New System.Windows.Forms.CheckBox
        Me.SSTab1 = New System.Windows.Forms.TabControl
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.Label4 = New System.Windows.Forms.Label
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblBy = New System.Windows.Forms.Label
        Me.txtStatusMessage = New System.Windows.Forms.TextBox
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuCheckForUpdates = New System.Windows.Forms.MenuItem
        Me.mnuUpdateMonthly = New System.Windows.Forms.MenuItem
        CType(Me.Info, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFile.SuspendLayout()
        Me.fraFileMask.SuspendLayout()
        Me.fraReplace.SuspendLayout()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        Me._SSTab1_TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPath
        '
        Me.txtPath.AcceptsReturn = True
        Me.txtPath.AllowDrop = True
        Me.txtPath.AutoSize = False
        Me.txtPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPath.Location = New System.Drawing.Point(8, 32)
        Me.txtPath.MaxLength = 0
        Me.txtPath.Name = "txtPath"
        Me.txtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPath.Size = New System.Drawing.Size(225, 25)
        Me.txtPath.TabIndex = 1
        Me.txtPath.Text = "C:\"
        Me.ToolTip1.SetToolTip(Me.txtPath, "You can drag and drop a directory here")
        '
        'txtTo
        '
        Me.txtTo.AcceptsReturn = True
        Me.txtTo.AcceptsTab = True
        Me.txtTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTo.Location = New System.Drawing.Point(8, 320)
        Me.txtTo.MaxLength = 0
        Me.txtTo.Multiline = True
        Me.txtTo.Name = "txtTo"
        Me.txtTo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtTo.Size = New System.Drawing.Size(249, 89)
        Me.txtTo.TabIndex = 15
        Me.txtTo.Text = "html is good"
        Me.ToolTip1.SetToolTip(Me.txtTo, "Enter the correct text here. Be mindful of the TAB and ENTER here, as it will be " & _
                "written exactly like it is here.")
        Me.txtTo.WordWrap = False
        '
        'txtFrom
        '
        Me.txtFrom.AcceptsReturn = True
        Me.txtFrom.AcceptsTab = True
        Me.txtFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFrom.Location = New System.Drawing.Point(8, 24)
        Me.txtFrom.Multiline = True
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.Size = New System.Drawing.Size(232, 224)
        Me.txtFrom.TabIndex = 13
        Me.txtFrom.TabStop = False
        Me.txtFrom.Text = "soem speling eror"
        Me.ToolTip1.SetToolTip(Me.txtFrom, "Enter the text you want to replace here. You can use TAB and ENTER if you want to" & _
                ".")
        '
        'txtFind2
        '
        Me.txtFind2.AcceptsReturn = True
        Me.txtFind2.AcceptsTab = True
        Me.txtFind2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFind2.Location = New System.Drawing.Point(8, 144)
        Me.txtFind2.Multiline = True
        Me.txtFind2.Name = "txtFind2"
        Me.txtFind2.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFind2.Size = New System.Drawing.Size(232, 104)
        Me.txtFind2.TabIndex = 22
        Me.txtFind2.Text = "TextBox1"
        Me.ToolTip1.SetToolTip(Me.txtFind2, "You can use TAB and ENTER if you want to.")
        '
        'txtFind1
        '
        Me.txtFind1.AcceptsReturn = True
        Me.txtFind1.AcceptsTab = True
        Me.txtFind1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFind1.Location = New System.Drawing.Point(8, 24)
        Me.txtFind1.Multiline = True
        Me.txtFind1.Name = "txtFind1"
        Me.txtFind1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFind1.Size = New System.Drawing.Size(232, 96)
        Me.txtFind1.TabIndex = 20
        Me.txtFind1.Text = "TextBox1"
        Me.ToolTip1.SetToolTip(Me.txtFind1, "You can use TAB and ENTER if you want to.")
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.MenuItem1, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 0
        Me.mnuFileExit.Text = "&Exit"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 2
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Index = 0
        Me.mnuHelpAbout.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.mnuHelpAbout.Text = "&About..."
        '
        'sbInfo
        '
        Me.sbInfo.Location = New System.Drawing.Point(0, 531)
        Me.sbInfo.Name = "sbInfo"
        Me.sbInfo.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.Info})
        Me.sbInfo.ShowPanels = True
        Me.sbInfo.Size = New System.Drawing.Size(536, 22)
        Me.sbInfo.TabIndex = 0
        '
        'Info
        '
        Me.Info.Width = 2000
        '
        'fraFile
        '
        Me.fraFile.BackColor = System.Drawing.SystemColors.Control
        Me.fraFile.Controls.AddRange(New System.Windows.Forms.Control() {Me.fraFileMask, Me.chkSubDir, Me.txtPath, Me.Label3})
        Me.fraFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFile.Location = New System.Drawing.Point(8, 8)
        Me.fraFile.Name = "fraFile"
        Me.fraFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraFile.Size = New System.Drawing.Size(241, 473)
        Me.fraFile.TabIndex = 16
        Me.fraFile.TabStop = False
        Me.fraFile.Text = "File Section"
        '
        'fraFileMask
        '
        Me.fraFileMask.BackColor = System.Drawing.SystemColors.Control
        Me.fraFileMask.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkAllFiles, Me.cmdClear, Me.cmdRemove, Me.cmdAdd, Me.lstMasks, Me.txtMask, Me.lblMasks, Me.lblAddMask})
        Me.fraFileMask.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraFileMask.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFileMask.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFileMask.Location = New System.Drawing.Point(8, 88)
        Me.fraFileMask.Name = "fraFileMask"
        Me.fraFileMask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraFileMask.Size = New System.Drawing.Size(225, 377)
        Me.fraFileMask.TabIndex = 16
        Me.fraFileMask.TabStop = False
        Me.fraFileMask.Text = "File Mask Selection"
        '
        'chkAllFiles
        '
        Me.chkAllFiles.BackColor = System.Drawing.SystemColors.Control
        Me.chkAllFiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAllFiles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAllFiles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllFiles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllFiles.Location = New System.Drawing.Point(8, 24)
        Me.chkAllFiles.Name = "chkAllFiles"
        Me.chkAllFiles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAllFiles.Size = New System.Drawing.Size(81, 13)
        Me.chkAllFiles.TabIndex = 3
        Me.chkAllFiles.Text = "&All Files"
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(120, 152)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(97, 25)
        Me.cmdClear.TabIndex = 11
        Me.cmdClear.Text = "R&emove All"
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdRemove.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Location = New System.Drawing.Point(120, 120)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemove.Size = New System.Drawing.Size(97, 25)
        Me.cmdRemove.TabIndex = 10
        Me.cmdRemove.Text = "Remove &selected"
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAdd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Location = New System.Drawing.Point(120, 64)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdd.Size = New System.Drawing.Size(49, 25)
        Me.cmdAdd.TabIndex = 7
        Me.cmdAdd.Text = "A&dd"
        '
        'lstMasks
        '
        Me.lstMasks.BackColor = System.Drawing.SystemColors.Window
        Me.lstMasks.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstMasks.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMasks.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstMasks.ItemHeight = 14
        Me.lstMasks.Location = New System.Drawing.Point(8, 120)
        Me.lstMasks.Name = "lstMasks"
        Me.lstMasks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstMasks.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstMasks.Size = New System.Drawing.Size(105, 242)
        Me.lstMasks.Sorted = True
        Me.lstMasks.TabIndex = 9
        '
        'txtMask
        '
        Me.txtMask.AcceptsReturn = True
        Me.txtMask.AutoSize = False
        Me.txtMask.BackColor = System.Drawing.SystemColors.Window
        Me.txtMask.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMask.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMask.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMask.Location = New System.Drawing.Point(8, 64)
        Me.txtMask.MaxLength = 0
        Me.txtMask.Name = "txtMask"
        Me.txtMask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMask.Size = New System.Drawing.Size(105, 27)
        Me.txtMask.TabIndex = 6
        Me.txtMask.Text = "*.dll"
        '
        'lblMasks
        '
        Me.lblMasks.BackColor = System.Drawing.SystemColors.Control
        Me.lblMasks.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMasks.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMasks.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMasks.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMasks.Location = New System.Drawing.Point(8, 104)
        Me.lblMasks.Name = "lblMasks"
        Me.lblMasks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMasks.Size = New System.Drawing.Size(105, 17)
        Me.lblMasks.TabIndex = 8
        Me.lblMasks.Text = "&Current masks"
        '
        'lblAddMask
        '
        Me.lblAddMask.BackColor = System.Drawing.SystemColors.Control
        Me.lblAddMask.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAddMask.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAddMask.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddMask.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAddMask.Location = New System.Drawing.Point(8, 48)
        Me.lblAddMask.Name = "lblAddMask"
        Me.lblAddMask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAddMask.Size = New System.Drawing.Size(105, 17)
        Me.lblAddMask.TabIndex = 4
        Me.lblAddMask.Text = "&Mask to add to list"
        '
        'chkSubDir
        '
        Me.chkSubDir.BackColor = System.Drawing.SystemColors.Control
        Me.chkSubDir.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSubDir.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSubDir.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubDir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubDir.Location = New System.Drawing.Point(8, 64)
        Me.chkSubDir.Name = "chkSubDir"
        Me.chkSubDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSubDir.Size = New System.Drawing.Size(145, 17)
        Me.chkSubDir.TabIndex = 2
        Me.chkSubDir.Text = "&Include All Subdirectories"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(169, 17)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Director&y to search for files:"
        '
        'fraReplace
        '
        Me.fraReplace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraReplace.BackColor = System.Drawing.SystemColors.Control
        Me.fraReplace.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdAbort, Me.cmdExecute, Me.txtTo, Me.chkIgnoreCase, Me.SSTab1, Me.lblBy})
        Me.fraReplace.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fraReplace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraReplace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReplace.Location = New System.Drawing.Point(264, 8)
        Me.fraReplace.Name = "fraReplace"
        Me.fraReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraReplace.Size = New System.Drawing.Size(265, 473)
        Me.fraReplace.TabIndex = 15
        Me.fraReplace.TabStop = False
        Me.fraReplace.Text = "Text Replacement"
        '
        'cmdAbort
        '
        Me.cmdAbort.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAbort.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAbort.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAbort.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAbort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAbort.Location = New System.Drawing.Point(112, 440)
        Me.cmdAbort.Name = "cmdAbort"
        Me.cmdAbort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAbort.Size = New System.Drawing.Size(97, 25)
        Me.cmdAbort.TabIndex = 18
        Me.cmdAbort.Text = "Ca&ncel"
        '
        'cmdExecute
        '
        Me.cmdExecute.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExecute.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExecute.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdExecute.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExecute.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExecute.Location = New System.Drawing.Point(8, 440)
        Me.cmdExecute.Name = "cmdExecute"
        Me.cmdExecute.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExecute.Size = New System.Drawing.Size(97, 25)
        Me.cmdExecute.TabIndex = 17
        Me.cmdExecute.Text = "Re&place"
        '
        'chkIgnoreCase
        '
        Me.chkIgnoreCase.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoreCase.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIgnoreCase.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIgnoreCase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreCase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoreCase.Location = New System.Drawing.Point(8, 416)
        Me.chkIgnoreCase.Name = "chkIgnoreCase"
        Me.chkIgnoreCase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreCase.Size = New System.Drawing.Size(249, 17)
        Me.chkIgnoreCase.TabIndex = 16
        Me.chkIgnoreCase.Text = "Ignor&e Case (Much slower)"
        '
        'SSTab1
        '
        Me.SSTab1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SSTab1.Controls.AddRange(New System.Windows.Forms.Control() {Me._SSTab1_TabPage0, Me._SSTab1_TabPage1})
        Me.SSTab1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(8, 16)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(251, 281)
        Me.SSTab1.TabIndex = 12
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtFrom, Me.Label4})
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(243, 255)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Simple Mode"
        Me._SSTab1_TabPage0.Visible = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(81, 17)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "&Replace"
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtFind2, Me.txtFind1, Me.Label1, Me.Label5})
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(243, 255)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "Extended Mode"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(81, 17)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "&until"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(81, 17)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Replace &from"
        '
        'lblBy
        '
        Me.lblBy.BackColor = System.Drawing.SystemColors.Control
        Me.lblBy.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblBy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBy.Location = New System.Drawing.Point(8, 304)
        Me.lblBy.Name = "lblBy"
        Me.lblBy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBy.Size = New System.Drawing.Size(81, 33)
        Me.lblBy.TabIndex = 14
        Me.lblBy.Text = "&With"
        '
        'txtStatusMessage
        '
        Me.txtStatusMessage.AcceptsReturn = True
        Me.txtStatusMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStatusMessage.AutoSize = False
        Me.txtStatusMessage.BackColor = System.Drawing.SystemColors.Window
        Me.txtStatusMessage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStatusMessage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStatusMessage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStatusMessage.Location = New System.Drawing.Point(8, 488)
        Me.txtStatusMessage.MaxLength = 0
        Me.txtStatusMessage.Multiline = True
        Me.txtStatusMessage.Name = "txtStatusMessage"
        Me.txtStatusMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStatusMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtStatusMessage.Size = New System.Drawing.Size(521, 33)
        Me.txtStatusMessage.TabIndex = 14
        Me.txtStatusMessage.Text = ""
        Me.txtStatusMessage.Visible = False
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCheckForUpdates, Me.mnuUpdateMonthly})
        Me.MenuItem1.Text = "Tools"
        '
        'mnuCheckForUpdates
        '
        Me.mnuCheckForUpdates.Index = 0
        Me.mnuCheckForUpdates.Text = "Check for updates now"
        '
        'mnuUpdateMonthly
        '
        Me.mnuUpdateMonthly.Checked = True
        Me.mnuUpdateMonthly.Index = 1
        Me.mnuUpdateMonthly.Text = "Check for updates every month"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(536, 553)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.fraFile, Me.fraReplace, Me.txtStatusMessage, Me.sbInfo})
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(11, 49)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.Text = "Search And Replace"
        CType(Me.Info, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFile.ResumeLayout(False)
        Me.fraFileMask.ResumeLayout(False)
        Me.fraReplace.ResumeLayout(False)
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me._SSTab1_TabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
