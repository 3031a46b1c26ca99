Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.sbMain = New Xceed.SmartUI.Controls.StatusBar.SmartStatusBar(Me.components)
        Me.sbpMain = New Xceed.SmartUI.Controls.StatusBar.SpringPanel("Ready", 12)
        Me.sbppMain = New Xceed.SmartUI.Controls.StatusBar.ProgressPanel()
        Me.sbpElapsedTime = New Xceed.SmartUI.Controls.StatusBar.Panel("Elapsed:", 10)
        Me.sbpLight = New Xceed.SmartUI.Controls.StatusBar.Panel(13)
        Me.ilMain = New System.Windows.Forms.ImageList(Me.components)
        Me.SmartExplorerTaskPane1 = New Xceed.SmartUI.Controls.ExplorerTaskPane.SmartExplorerTaskPane(Me.components)
        Me.Group1 = New Xceed.SmartUI.Controls.ExplorerTaskPane.Group("Convert", 0)
        Me.tskPickVBProject = New Xceed.SmartUI.Controls.ExplorerTaskPane.Task("Pick VB.Net Project to Convert to C#", 15)
        Me.tskConvertOneProject = New Xceed.SmartUI.Controls.ExplorerTaskPane.Task("Convert VB.Net Project to C#", 0)
        Me.tskConvertMultipleProjects = New Xceed.SmartUI.Controls.ExplorerTaskPane.Task("Convert Multiple Projects", 2)
        Me.tskConvertScript = New Xceed.SmartUI.Controls.ExplorerTaskPane.Task("Convert Script", 9)
        Me.Group4 = New Xceed.SmartUI.Controls.ExplorerTaskPane.Group("Open Projects", 15)
        Me.tskOpenVBProject = New Xceed.SmartUI.Controls.ExplorerTaskPane.Task("Open Original VB.Net Project", 22)
        Me.tskOpenCSharpProject = New Xceed.SmartUI.Controls.ExplorerTaskPane.Task("Open Converted C# project", 19)
        Me.Group3 = New Xceed.SmartUI.Controls.ExplorerTaskPane.Group("Help", 7)
        Me.tskFaq = New Xceed.SmartUI.Controls.ExplorerTaskPane.Task("Frequently Asked Questions (FAQ)", 27)
        Me.tskWhyConvert = New Xceed.SmartUI.Controls.ExplorerTaskPane.Task("Why Convert My Project to C#?")
        Me.tskTips = New Xceed.SmartUI.Controls.ExplorerTaskPane.Task("Tips for Conversion")
        Me.tskROICalculator = New Xceed.SmartUI.Controls.ExplorerTaskPane.Task("ROI Calculator", 28)
        Me.Group2 = New Xceed.SmartUI.Controls.ExplorerTaskPane.Group("Registration", 4)
        Me.tskBuyProgram = New Xceed.SmartUI.Controls.ExplorerTaskPane.Task("Buy Program and Get Registration Code", 19)
        Me.tskEnterUnlockCode = New Xceed.SmartUI.Controls.ExplorerTaskPane.Task("Enter Registration Code")
        Me.tcMain = New System.Windows.Forms.TabControl()
        Me.tpConvert = New System.Windows.Forms.TabPage()
        Me.pnlConvertOne = New System.Windows.Forms.Panel()
        Me.llConvertOneProject = New System.Windows.Forms.LinkLabel()
        Me.llOpenCSharpProject = New System.Windows.Forms.LinkLabel()
        Me.llBrowse = New System.Windows.Forms.LinkLabel()
        Me.lvProjectTotals = New ReportListView.ReportListView()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.lvProjectFiles = New ReportListView.ReportListView()
        Me.chAction = New System.Windows.Forms.ColumnHeader()
        Me.chFileName = New System.Windows.Forms.ColumnHeader()
        Me.chLines = New System.Windows.Forms.ColumnHeader()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tpLog = New System.Windows.Forms.TabPage()
        Me.txtDebug = New System.Windows.Forms.TextBox()
        Me.ofdVbProject = New System.Windows.Forms.OpenFileDialog()
        Me.fbdVBProjects = New System.Windows.Forms.FolderBrowserDialog()
        Me.tcMain.SuspendLayout()
        Me.tpConvert.SuspendLayout()
        Me.pnlConvertOne.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tpLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbMain
        '
        Me.sbMain.Items.AddRange(New Object() {Me.sbpMain, Me.sbppMain, Me.sbpElapsedTime, Me.sbpLight})
        Me.sbMain.ItemsImageList = Me.ilMain
        Me.sbMain.Location = New System.Drawing.Point(0, 526)
        Me.sbMain.Name = "sbMain"
        Me.sbMain.Size = New System.Drawing.Size(640, 23)
        Me.sbMain.TabIndex = 46
        Me.sbMain.Text = "Ready"
        '
        'sbpMain
        '
        Me.sbpMain.FitHeightToLayout = False
        Me.sbpMain.ImageIndex = 12
        Me.sbpMain.Text = "Ready"
        '
        'sbppMain
        '
        Me.sbppMain.Step = 1
        '
        'sbpElapsedTime
        '
        Me.sbpElapsedTime.ImageIndex = 10
        Me.sbpElapsedTime.Text = "Elapsed:"
        '
        'sbpLight
        '
        Me.sbpLight.ImageIndex = 13
        '
        'ilMain
        '
        Me.ilMain.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilMain.ImageStream = CType(resources.GetObject("ilMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilMain.TransparentColor = System.Drawing.Color.Transparent
        '
        'SmartExplorerTaskPane1
        '
        Me.SmartExplorerTaskPane1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SmartExplorerTaskPane1.Items.AddRange(New Object() {Me.Group1, Me.Group4, Me.Group3, Me.Group2})
        Me.SmartExplorerTaskPane1.ItemsImageList = Me.ilMain
        Me.SmartExplorerTaskPane1.Location = New System.Drawing.Point(0, 0)
        Me.SmartExplorerTaskPane1.Name = "SmartExplorerTaskPane1"
        Me.SmartExplorerTaskPane1.Size = New System.Drawing.Size(184, 526)
        Me.SmartExplorerTaskPane1.TabIndex = 47
        Me.SmartExplorerTaskPane1.Text = "VB To C# Converter"
        '
        'Group1
        '
        Me.Group1.ImageIndex = 0
        Me.Group1.Items.AddRange(New Object() {Me.tskPickVBProject, Me.tskConvertOneProject, Me.tskConvertMultipleProjects, Me.tskConvertScript})
        Me.Group1.Text = "Convert"
        '
        'tskPickVBProject
        '
        Me.tskPickVBProject.ImageIndex = 15
        Me.tskPickVBProject.Text = "Pick VB.Net Project to Convert to C#"
        '
        'tskConvertOneProject
        '
        Me.tskConvertOneProject.ImageIndex = 0
        Me.tskConvertOneProject.OverFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tskConvertOneProject.OverForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tskConvertOneProject.OverImageIndex = 15
        Me.tskConvertOneProject.Text = "Convert VB.Net Project to C#"
        Me.tskConvertOneProject.ToolTipText = "Convert My Project From VB.NET to C#"
        '
        'tskConvertMultipleProjects
        '
        Me.tskConvertMultipleProjects.ImageIndex = 2
        Me.tskConvertMultipleProjects.OverFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tskConvertMultipleProjects.OverForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tskConvertMultipleProjects.OverImageIndex = 16
        Me.tskConvertMultipleProjects.Text = "Convert Multiple Projects"
        Me.tskConvertMultipleProjects.ToolTipText = "Convert Multiple Projects From VB.NET to C#"
        Me.tskConvertMultipleProjects.Visible = False
        '
        'tskConvertScript
        '
        Me.tskConvertScript.ImageIndex = 9
        Me.tskConvertScript.OverFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tskConvertScript.OverForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tskConvertScript.OverImageIndex = 18
        Me.tskConvertScript.Text = "Convert Script"
        Me.tskConvertScript.ToolTipText = "Convert Script From VB.NET to C#"
        Me.tskConvertScript.Visible = False
        '
        'Group4
        '
        Me.Group4.ImageIndex = 15
        Me.Group4.Items.AddRange(New Object() {Me.tskOpenVBProject, Me.tskOpenCSharpProject})
        Me.Group4.Text = "Open Projects"
        '
        'tskOpenVBProject
        '
        Me.tskOpenVBProject.ImageIndex = 22
        Me.tskOpenVBProject.Text = "Open Original VB.Net Project"
        '
        'tskOpenCSharpProject
        '
        Me.tskOpenCSharpProject.ImageIndex = 19
        Me.tskOpenCSharpProject.Text = "Open Converted C# project"
        '
        'Group3
        '
        Me.Group3.Image = CType(resources.GetObject("Group3.Image"), System.Drawing.Image)
        Me.Group3.ImageIndex = 7
        Me.Group3.Items.AddRange(New Object() {Me.tskFaq, Me.tskWhyConvert, Me.tskTips, Me.tskROICalculator})
        Me.Group3.Text = "Help"
        '
        'tskFaq
        '
        Me.tskFaq.ImageIndex = 27
        Me.tskFaq.Text = "Frequently Asked Questions (FAQ)"
        '
        'tskWhyConvert
        '
        Me.tskWhyConvert.Image = CType(resources.GetObject("tskWhyConvert.Image"), System.Drawing.Image)
        Me.tskWhyConvert.Text = "Why Convert My Project to C#?"
        '
        'tskTips
        '
        Me.tskTips.Image = CType(resources.GetObject("tskTips.Image"), System.Drawing.Image)
        Me.tskTips.Text = "Tips for Conversion"
        '
        'tskROICalculator
        '
        Me.tskROICalculator.ImageIndex = 28
        Me.tskROICalculator.Text = "ROI Calculator"
        '
        'Group2
        '
        Me.Group2.ImageIndex = 4
        Me.Group2.Items.AddRange(New Object() {Me.tskBuyProgram, Me.tskEnterUnlockCode})
        Me.Group2.Text = "Registration"
        '
        'tskBuyProgram
        '
        Me.tskBuyProgram.ImageIndex = 19
        Me.tskBuyProgram.Text = "Buy Program and Get Registration Code"
        '
        'tskEnterUnlockCode
        '
        Me.tskEnterUnlockCode.Image = CType(resources.GetObject("tskEnterUnlockCode.Image"), System.Drawing.Image)
        Me.tskEnterUnlockCode.Text = "Enter Registration Code"
        '
        'tcMain
        '
        Me.tcMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.tcMain.Controls.Add(Me.tpConvert)
        Me.tcMain.Controls.Add(Me.tpLog)
        Me.tcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcMain.ImageList = Me.ilMain
        Me.tcMain.Location = New System.Drawing.Point(184, 0)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(456, 526)
        Me.tcMain.TabIndex = 48
        '
        'tpConvert
        '
        Me.tpConvert.Controls.Add(Me.pnlConvertOne)
        Me.tpConvert.ImageIndex = 0
        Me.tpConvert.Location = New System.Drawing.Point(4, 4)
        Me.tpConvert.Name = "tpConvert"
        Me.tpConvert.Size = New System.Drawing.Size(448, 499)
        Me.tpConvert.TabIndex = 0
        Me.tpConvert.Text = "Convert"
        '
        'pnlConvertOne
        '
        Me.pnlConvertOne.Controls.Add(Me.llConvertOneProject)
        Me.pnlConvertOne.Controls.Add(Me.llOpenCSharpProject)
        Me.pnlConvertOne.Controls.Add(Me.llBrowse)
        Me.pnlConvertOne.Controls.Add(Me.lvProjectTotals)
        Me.pnlConvertOne.Controls.Add(Me.lvProjectFiles)
        Me.pnlConvertOne.Controls.Add(Me.Panel1)
        Me.pnlConvertOne.Controls.Add(Me.txtFileName)
        Me.pnlConvertOne.Controls.Add(Me.Label1)
        Me.pnlConvertOne.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlConvertOne.Location = New System.Drawing.Point(0, 0)
        Me.pnlConvertOne.Name = "pnlConvertOne"
        Me.pnlConvertOne.Size = New System.Drawing.Size(448, 499)
        Me.pnlConvertOne.TabIndex = 0
        '
        'llConvertOneProject
        '
        Me.llConvertOneProject.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.llConvertOneProject.ImageIndex = 0
        Me.llConvertOneProject.ImageList = Me.ilMain
        Me.llConvertOneProject.Location = New System.Drawing.Point(8, 72)
        Me.llConvertOneProject.Name = "llConvertOneProject"
        Me.llConvertOneProject.Size = New System.Drawing.Size(168, 16)
        Me.llConvertOneProject.TabIndex = 60
        Me.llConvertOneProject.TabStop = True
        Me.llConvertOneProject.Text = "Convert VB.Net Project to C#"
        Me.llConvertOneProject.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'llOpenCSharpProject
        '
        Me.llOpenCSharpProject.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.llOpenCSharpProject.ImageIndex = 15
        Me.llOpenCSharpProject.ImageList = Me.ilMain
        Me.llOpenCSharpProject.Location = New System.Drawing.Point(200, 72)
        Me.llOpenCSharpProject.Name = "llOpenCSharpProject"
        Me.llOpenCSharpProject.Size = New System.Drawing.Size(160, 16)
        Me.llOpenCSharpProject.TabIndex = 59
        Me.llOpenCSharpProject.TabStop = True
        Me.llOpenCSharpProject.Text = "Open Converted C# Project"
        Me.llOpenCSharpProject.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'llBrowse
        '
        Me.llBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.llBrowse.ImageIndex = 15
        Me.llBrowse.ImageList = Me.ilMain
        Me.llBrowse.Location = New System.Drawing.Point(360, 43)
        Me.llBrowse.Name = "llBrowse"
        Me.llBrowse.Size = New System.Drawing.Size(72, 16)
        Me.llBrowse.TabIndex = 58
        Me.llBrowse.TabStop = True
        Me.llBrowse.Text = "Browse..."
        Me.llBrowse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lvProjectTotals
        '
        Me.lvProjectTotals.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvProjectTotals.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lvProjectTotals.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvProjectTotals.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader1, Me.ColumnHeader3})
        Me.lvProjectTotals.EvenColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lvProjectTotals.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvProjectTotals.FullRowSelect = True
        Me.lvProjectTotals.GridLines = True
        Me.lvProjectTotals.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvProjectTotals.HideSelection = False
        Me.lvProjectTotals.Location = New System.Drawing.Point(8, 475)
        Me.lvProjectTotals.MultiSelect = False
        Me.lvProjectTotals.Name = "lvProjectTotals"
        Me.lvProjectTotals.OddColor = System.Drawing.Color.White
        Me.lvProjectTotals.Size = New System.Drawing.Size(432, 18)
        Me.lvProjectTotals.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvProjectTotals.TabIndex = 57
        Me.lvProjectTotals.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Action"
        Me.ColumnHeader2.Width = 67
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "File Name"
        Me.ColumnHeader1.Width = 303
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Lines"
        '
        'lvProjectFiles
        '
        Me.lvProjectFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvProjectFiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvProjectFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chAction, Me.chFileName, Me.chLines})
        Me.lvProjectFiles.EvenColor = System.Drawing.Color.LightCyan
        Me.lvProjectFiles.FullRowSelect = True
        Me.lvProjectFiles.GridLines = True
        Me.lvProjectFiles.HideSelection = False
        Me.lvProjectFiles.Location = New System.Drawing.Point(8, 96)
        Me.lvProjectFiles.MultiSelect = False
        Me.lvProjectFiles.Name = "lvProjectFiles"
        Me.lvProjectFiles.OddColor = System.Drawing.Color.White
        Me.lvProjectFiles.Size = New System.Drawing.Size(432, 379)
        Me.lvProjectFiles.SmallImageList = Me.ilMain
        Me.lvProjectFiles.TabIndex = 53
        Me.lvProjectFiles.View = System.Windows.Forms.View.Details
        '
        'chAction
        '
        Me.chAction.Text = "Action"
        Me.chAction.Width = 67
        '
        'chFileName
        '
        Me.chFileName.Text = "File Name"
        Me.chFileName.Width = 303
        '
        'chLines
        '
        Me.chLines.Text = "Lines"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(154, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(448, 32)
        Me.Panel1.TabIndex = 50
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.ImageIndex = 0
        Me.Label3.ImageList = Me.ilMain
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(208, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "VB.Net to C# Converter"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFileName
        '
        Me.txtFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileName.Location = New System.Drawing.Point(86, 40)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(266, 20)
        Me.txtFileName.TabIndex = 47
        Me.txtFileName.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "VB Project File:"
        '
        'tpLog
        '
        Me.tpLog.Controls.Add(Me.txtDebug)
        Me.tpLog.ImageIndex = 3
        Me.tpLog.Location = New System.Drawing.Point(4, 4)
        Me.tpLog.Name = "tpLog"
        Me.tpLog.Size = New System.Drawing.Size(448, 499)
        Me.tpLog.TabIndex = 1
        Me.tpLog.Text = "Log"
        '
        'txtDebug
        '
        Me.txtDebug.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDebug.Location = New System.Drawing.Point(0, 0)
        Me.txtDebug.Multiline = True
        Me.txtDebug.Name = "txtDebug"
        Me.txtDebug.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDebug.Size = New System.Drawing.Size(448, 499)
        Me.txtDebug.TabIndex = 46
        Me.txtDebug.Text = ""
        '
        'ofdVbProject
        '
        Me.ofdVbProject.DefaultExt = "vbproj"
        Me.ofdVbProject.Filter = "VB.NET Project Files|*.vbproj"
        '
        'fbdVBProjects
        '
        Me.fbdVBProjects.Description = "Pick a Folder - All VB.Net Projects Found in it and its Subfolders will be Conv" & _
            "erted"
        Me.fbdVBProjects.ShowNewFolderButton = False
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(640, 549)
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.SmartExplorerTaskPane1)
        Me.Controls.Add(Me.sbMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VB.NET to C# Converter"
        Me.tcMain.ResumeLayout(False)
        Me.tpConvert.ResumeLayout(False)
        Me.pnlConvertOne.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.tpLog.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents sbMain As Xceed.SmartUI.Controls.StatusBar.SmartStatusBar
    Friend WithEvents SmartExplorerTaskPane1 As Xceed.SmartUI.Controls.ExplorerTaskPane.SmartExplorerTaskPane
    Friend WithEvents Group1 As Xceed.SmartUI.Controls.ExplorerTaskPane.Group
    Friend WithEvents Group3 As Xceed.SmartUI.Controls.ExplorerTaskPane.Group
    Friend WithEvents ilMain As System.Windows.Forms.ImageList
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents pnlConvertOne As System.Windows.Forms.Panel
    Friend WithEvents tskConvertOneProject As Xceed.SmartUI.Controls.ExplorerTaskPane.Task
    Friend WithEvents txtDebug As System.Windows.Forms.TextBox
    Friend WithEvents tcMain As System.Windows.Forms.TabControl
    Friend WithEvents tpLog As System.Windows.Forms.TabPage
    Friend WithEvents tpConvert As System.Windows.Forms.TabPage
    Friend WithEvents ofdVbProject As System.Windows.Forms.OpenFileDialog
    Friend WithEvents fbdVBProjects As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents tskConvertScript As Xceed.SmartUI.Controls.ExplorerTaskPane.Task
    Friend WithEvents Group2 As Xceed.SmartUI.Controls.ExplorerTaskPane.Group
    Friend WithEvents sbpElapsedTime As Xceed.SmartUI.Controls.StatusBar.Panel
    Friend WithEvents tskPickVBProject As Xceed.SmartUI.Controls.ExplorerTaskPane.Task
    Friend WithEvents Group4 As Xceed.SmartUI.Controls.ExplorerTaskPane.Group
    Friend WithEvents tskOpenVBProject As Xceed.SmartUI.Controls.ExplorerTaskPane.Task
    Friend WithEvents tskOpenCSharpProject As Xceed.SmartUI.Controls.ExplorerTaskPane.Task
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tskFaq As Xceed.SmartUI.Controls.ExplorerTaskPane.Task
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvProjectTotals As ReportListView.ReportListView
    Friend WithEvents tskWhyConvert As Xceed.SmartUI.Controls.ExplorerTaskPane.Task
    Friend WithEvents chLines As System.Windows.Forms.ColumnHeader
    Friend WithEvents tskTips As Xceed.SmartUI.Controls.ExplorerTaskPane.Task
    Friend WithEvents tskBuyProgram As Xceed.SmartUI.Controls.ExplorerTaskPane.Task
    Friend WithEvents tskEnterUnlockCode As Xceed.SmartUI.Controls.ExplorerTaskPane.Task
    Friend WithEvents llBrowse As System.Windows.Forms.LinkLabel
    Friend WithEvents chAction As System.Windows.Forms.ColumnHeader
    Friend WithEvents llOpenCSharpProject As System.Windows.Forms.LinkLabel
    Friend WithEvents llConvertOneProject As System.Windows.Forms.LinkLabel
    Friend WithEvents tskROICalculator As Xceed.SmartUI.Controls.ExplorerTaskPane.Task
    Friend WithEvents chFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents tskConvertMultipleProjects As Xceed.SmartUI.Controls.ExplorerTaskPane.Task
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lvProjectFiles As ReportListView.ReportListView
    Friend WithEvents sbpMain As Xceed.SmartUI.Controls.StatusBar.SpringPanel
    Friend WithEvents sbppMain As Xceed.SmartUI.Controls.StatusBar.ProgressPanel
    Friend WithEvents sbpLight As Xceed.SmartUI.Controls.StatusBar.Panel

End Class
