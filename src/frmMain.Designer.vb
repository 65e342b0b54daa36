<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuQuit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddUdl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBulkUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFrameWizard = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAutosize = New System.Windows.Forms.ToolStripMenuItem()
        Me.FontPresetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DefaultToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LargerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyAbove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewModel = New System.Windows.Forms.ToolStripMenuItem()
        Me.SupportReactionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuShowLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMemberForces = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAnalysis = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSolveFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUserGuide = New System.Windows.Forms.ToolStripMenuItem()
        Me.PopulateSampleDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Example1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Example2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Example3TrussToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.pgbCalc = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dgvNodes = New System.Windows.Forms.DataGridView()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dgvMembers = New System.Windows.Forms.DataGridView()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgvOutput = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdbTruss = New System.Windows.Forms.RadioButton()
        Me.rdbFrame = New System.Windows.Forms.RadioButton()
        Me.pixSave = New System.Windows.Forms.PictureBox()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.dgvNodes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvMembers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.dgvOutput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.pixSave, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuAnalysis, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(4, 1, 0, 1)
        Me.MenuStrip1.Size = New System.Drawing.Size(963, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileSave, Me.mnuFileSaveAs, Me.ToolStripSeparator1, Me.mnuQuit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 22)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Image = My.Resources._new
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.Size = New System.Drawing.Size(168, 22)
        Me.mnuFileNew.Text = "&New"
        Me.mnuFileNew.ToolTipText = "Clears everything"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Image = My.Resources.open
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Size = New System.Drawing.Size(168, 22)
        Me.mnuFileOpen.Text = "&Open..."
        Me.mnuFileOpen.ToolTipText = "Opens PlenFrem input file"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Image = My.Resources.save
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.mnuFileSave.Size = New System.Drawing.Size(168, 22)
        Me.mnuFileSave.Text = "&Save"
        Me.mnuFileSave.ToolTipText = "Saves currently loaded file"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Image = My.Resources.save
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.mnuFileSaveAs.Size = New System.Drawing.Size(168, 22)
        Me.mnuFileSaveAs.Text = "Save &As..."
        Me.mnuFileSaveAs.ToolTipText = "Saves current data as a new file"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(165, 6)
        '
        'mnuQuit
        '
        Me.mnuQuit.Image = My.Resources._exit
        Me.mnuQuit.Name = "mnuQuit"
        Me.mnuQuit.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.mnuQuit.Size = New System.Drawing.Size(168, 22)
        Me.mnuQuit.Text = "&Quit"
        Me.mnuQuit.ToolTipText = "Exits PlenFrem"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddUdl, Me.mnuBulkUpdate, Me.mnuFrameWizard, Me.ToolStripSeparator3, Me.mnuAutosize, Me.FontPresetToolStripMenuItem, Me.mnuCopyAbove})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 22)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuAddUdl
        '
        Me.mnuAddUdl.Image = My.Resources.green_down
        Me.mnuAddUdl.Name = "mnuAddUdl"
        Me.mnuAddUdl.Size = New System.Drawing.Size(188, 22)
        Me.mnuAddUdl.Text = "Add &UDL..."
        Me.mnuAddUdl.ToolTipText = "Splits member and adds multiple loads"
        '
        'mnuBulkUpdate
        '
        Me.mnuBulkUpdate.Image = My.Resources.pencil
        Me.mnuBulkUpdate.Name = "mnuBulkUpdate"
        Me.mnuBulkUpdate.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.mnuBulkUpdate.Size = New System.Drawing.Size(188, 22)
        Me.mnuBulkUpdate.Text = "&Bulk update..."
        Me.mnuBulkUpdate.ToolTipText = "Updates values conditionally"
        '
        'mnuFrameWizard
        '
        Me.mnuFrameWizard.Image = My.Resources.building
        Me.mnuFrameWizard.Name = "mnuFrameWizard"
        Me.mnuFrameWizard.Size = New System.Drawing.Size(188, 22)
        Me.mnuFrameWizard.Text = "Frame &Wizard..."
        Me.mnuFrameWizard.ToolTipText = "Generates multistorey portal frame"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(185, 6)
        '
        'mnuAutosize
        '
        Me.mnuAutosize.Image = My.Resources.fit
        Me.mnuAutosize.Name = "mnuAutosize"
        Me.mnuAutosize.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.mnuAutosize.Size = New System.Drawing.Size(188, 22)
        Me.mnuAutosize.Text = "A&uto size cells"
        '
        'FontPresetToolStripMenuItem
        '
        Me.FontPresetToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DefaultToolStripMenuItem, Me.LargerToolStripMenuItem})
        Me.FontPresetToolStripMenuItem.Image = My.Resources.Body_Font
        Me.FontPresetToolStripMenuItem.Name = "FontPresetToolStripMenuItem"
        Me.FontPresetToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.FontPresetToolStripMenuItem.Text = "&Font preset"
        '
        'DefaultToolStripMenuItem
        '
        Me.DefaultToolStripMenuItem.Name = "DefaultToolStripMenuItem"
        Me.DefaultToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.DefaultToolStripMenuItem.Text = "&Default"
        '
        'LargerToolStripMenuItem
        '
        Me.LargerToolStripMenuItem.Name = "LargerToolStripMenuItem"
        Me.LargerToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.LargerToolStripMenuItem.Text = "&Larger"
        '
        'mnuCopyAbove
        '
        Me.mnuCopyAbove.Name = "mnuCopyAbove"
        Me.mnuCopyAbove.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.mnuCopyAbove.Size = New System.Drawing.Size(188, 22)
        Me.mnuCopyAbove.Text = "Copy from above"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewModel, Me.SupportReactionsToolStripMenuItem, Me.ToolStripSeparator2, Me.mnuShowLog, Me.mnuMemberForces})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(44, 22)
        Me.mnuView.Text = "&View"
        '
        'mnuViewModel
        '
        Me.mnuViewModel.Image = My.Resources.table1
        Me.mnuViewModel.Name = "mnuViewModel"
        Me.mnuViewModel.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.mnuViewModel.Size = New System.Drawing.Size(173, 22)
        Me.mnuViewModel.Text = "&Model"
        Me.mnuViewModel.ToolTipText = "Shows structure geometry"
        '
        'SupportReactionsToolStripMenuItem
        '
        Me.SupportReactionsToolStripMenuItem.Image = My.Resources.up_arrow
        Me.SupportReactionsToolStripMenuItem.Name = "SupportReactionsToolStripMenuItem"
        Me.SupportReactionsToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.SupportReactionsToolStripMenuItem.Text = "Support Reactions"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(170, 6)
        '
        'mnuShowLog
        '
        Me.mnuShowLog.Image = My.Resources.log
        Me.mnuShowLog.Name = "mnuShowLog"
        Me.mnuShowLog.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.mnuShowLog.Size = New System.Drawing.Size(173, 22)
        Me.mnuShowLog.Text = "Sho&w log"
        Me.mnuShowLog.ToolTipText = "Shows step by step calculation of last run"
        '
        'mnuMemberForces
        '
        Me.mnuMemberForces.Image = My.Resources.moment1
        Me.mnuMemberForces.Name = "mnuMemberForces"
        Me.mnuMemberForces.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.mnuMemberForces.Size = New System.Drawing.Size(173, 22)
        Me.mnuMemberForces.Text = "&Member forces"
        Me.mnuMemberForces.ToolTipText = "Shows member forces after solving"
        '
        'mnuAnalysis
        '
        Me.mnuAnalysis.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSolveFrame})
        Me.mnuAnalysis.Name = "mnuAnalysis"
        Me.mnuAnalysis.Size = New System.Drawing.Size(62, 22)
        Me.mnuAnalysis.Text = "Ana&lysis"
        '
        'mnuSolveFrame
        '
        Me.mnuSolveFrame.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSolveFrame.Image = My.Resources.cog3
        Me.mnuSolveFrame.Name = "mnuSolveFrame"
        Me.mnuSolveFrame.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuSolveFrame.Size = New System.Drawing.Size(125, 22)
        Me.mnuSolveFrame.Text = "Sol&ve"
        Me.mnuSolveFrame.ToolTipText = "Solves the structure"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpAbout, Me.mnuUserGuide, Me.PopulateSampleDataToolStripMenuItem})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 22)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Image = My.Resources.info
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(188, 22)
        Me.mnuHelpAbout.Text = "A&bout"
        '
        'mnuUserGuide
        '
        Me.mnuUserGuide.Image = My.Resources.book
        Me.mnuUserGuide.Name = "mnuUserGuide"
        Me.mnuUserGuide.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuUserGuide.Size = New System.Drawing.Size(188, 22)
        Me.mnuUserGuide.Text = "&User Guide"
        '
        'PopulateSampleDataToolStripMenuItem
        '
        Me.PopulateSampleDataToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Example1ToolStripMenuItem, Me.Example2ToolStripMenuItem, Me.Example3TrussToolStripMenuItem})
        Me.PopulateSampleDataToolStripMenuItem.Image = My.Resources.bulb
        Me.PopulateSampleDataToolStripMenuItem.Name = "PopulateSampleDataToolStripMenuItem"
        Me.PopulateSampleDataToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.PopulateSampleDataToolStripMenuItem.Text = "&Populate sample data"
        '
        'Example1ToolStripMenuItem
        '
        Me.Example1ToolStripMenuItem.Name = "Example1ToolStripMenuItem"
        Me.Example1ToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.Example1ToolStripMenuItem.Text = "Example 1 frame"
        '
        'Example2ToolStripMenuItem
        '
        Me.Example2ToolStripMenuItem.Name = "Example2ToolStripMenuItem"
        Me.Example2ToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.Example2ToolStripMenuItem.Text = "Example 2 frame"
        '
        'Example3TrussToolStripMenuItem
        '
        Me.Example3TrussToolStripMenuItem.Name = "Example3TrussToolStripMenuItem"
        Me.Example3TrussToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.Example3TrussToolStripMenuItem.Text = "Example 3 truss"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pgbCalc, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 552)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(963, 24)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'pgbCalc
        '
        Me.pgbCalc.Name = "pgbCalc"
        Me.pgbCalc.Size = New System.Drawing.Size(80, 18)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(119, 19)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(119, 19)
        Me.ToolStripStatusLabel2.Text = "ToolStripStatusLabel2"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer1.Size = New System.Drawing.Size(963, 528)
        Me.SplitContainer1.SplitterDistance = 593
        Me.SplitContainer1.TabIndex = 2
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer2.Panel1.Controls.Add(Me.dgvNodes)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label5)
        Me.SplitContainer2.Panel2.Controls.Add(Me.dgvMembers)
        Me.SplitContainer2.Size = New System.Drawing.Size(593, 528)
        Me.SplitContainer2.SplitterDistance = 219
        Me.SplitContainer2.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(10, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(132, 15)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Nodes, supports, loads"
        '
        'dgvNodes
        '
        Me.dgvNodes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvNodes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvNodes.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvNodes.Location = New System.Drawing.Point(11, 25)
        Me.dgvNodes.Name = "dgvNodes"
        Me.dgvNodes.RowHeadersWidth = 62
        Me.dgvNodes.Size = New System.Drawing.Size(577, 191)
        Me.dgvNodes.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(9, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(168, 15)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Members, materials, sections"
        '
        'dgvMembers
        '
        Me.dgvMembers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMembers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvMembers.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvMembers.Location = New System.Drawing.Point(11, 22)
        Me.dgvMembers.Name = "dgvMembers"
        Me.dgvMembers.RowHeadersWidth = 62
        Me.dgvMembers.Size = New System.Drawing.Size(577, 280)
        Me.dgvMembers.TabIndex = 19
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer3.Panel1.Controls.Add(Me.txtDesc)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer3.Panel2.Controls.Add(Me.dgvOutput)
        Me.SplitContainer3.Size = New System.Drawing.Size(366, 528)
        Me.SplitContainer3.SplitterDistance = 105
        Me.SplitContainer3.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 15)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Description"
        '
        'txtDesc
        '
        Me.txtDesc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDesc.Location = New System.Drawing.Point(11, 25)
        Me.txtDesc.Multiline = True
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDesc.Size = New System.Drawing.Size(345, 77)
        Me.txtDesc.TabIndex = 26
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(10, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(227, 15)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Result (displacements, forces/moments)"
        '
        'dgvOutput
        '
        Me.dgvOutput.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvOutput.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOutput.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvOutput.Location = New System.Drawing.Point(11, 26)
        Me.dgvOutput.Name = "dgvOutput"
        Me.dgvOutput.ReadOnly = True
        Me.dgvOutput.RowHeadersWidth = 62
        Me.dgvOutput.Size = New System.Drawing.Size(345, 390)
        Me.dgvOutput.TabIndex = 24
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(639, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 16
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rdbTruss)
        Me.GroupBox1.Controls.Add(Me.rdbFrame)
        Me.GroupBox1.Location = New System.Drawing.Point(735, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(199, 23)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Type"
        '
        'rdbTruss
        '
        Me.rdbTruss.AutoSize = True
        Me.rdbTruss.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbTruss.Location = New System.Drawing.Point(118, 2)
        Me.rdbTruss.Name = "rdbTruss"
        Me.rdbTruss.Size = New System.Drawing.Size(55, 19)
        Me.rdbTruss.TabIndex = 1
        Me.rdbTruss.Text = "Truss"
        Me.rdbTruss.UseVisualStyleBackColor = True
        '
        'rdbFrame
        '
        Me.rdbFrame.AutoSize = True
        Me.rdbFrame.Checked = True
        Me.rdbFrame.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbFrame.Location = New System.Drawing.Point(47, 2)
        Me.rdbFrame.Name = "rdbFrame"
        Me.rdbFrame.Size = New System.Drawing.Size(61, 19)
        Me.rdbFrame.TabIndex = 0
        Me.rdbFrame.TabStop = True
        Me.rdbFrame.Text = "Frame"
        Me.rdbFrame.UseVisualStyleBackColor = True
        '
        'pixSave
        '
        Me.pixSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pixSave.BackColor = System.Drawing.Color.LimeGreen
        Me.pixSave.Location = New System.Drawing.Point(939, 6)
        Me.pixSave.Name = "pixSave"
        Me.pixSave.Size = New System.Drawing.Size(14, 14)
        Me.pixSave.TabIndex = 18
        Me.pixSave.TabStop = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(963, 576)
        Me.Controls.Add(Me.pixSave)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "PlenFrem - 2D Frame / Truss Analysis"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.dgvNodes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvMembers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.dgvOutput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.pixSave, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQuit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuAnalysis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSolveFrame As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PopulateSampleDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Example1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Example2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUserGuide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewModel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SupportReactionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pgbCalc As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgvNodes As System.Windows.Forms.DataGridView
    Friend WithEvents dgvMembers As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbTruss As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFrame As System.Windows.Forms.RadioButton
    Friend WithEvents Example3TrussToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dgvOutput As System.Windows.Forms.DataGridView
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBulkUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFrameWizard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutosize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontPresetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DefaultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LargerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyAbove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuShowLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMemberForces As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuAddUdl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pixSave As System.Windows.Forms.PictureBox

End Class
