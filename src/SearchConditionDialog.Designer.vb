Partial Class SearchConditionDialog
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchConditionDialog))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TreeView_ExtractionConditions = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.ToolStrip_ExtractionConditions = New System.Windows.Forms.ToolStrip
        Me.ToolStrip_ExtractionConditions_And = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_ExtractionConditions_Or = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_ExtractionConditions_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_ExtractionConditions_Copy = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_ExtractionConditions_Delete = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_ExtractionConditions_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_ExtractionConditions_CalcPattern = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_ExtractionConditions_Formula = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_ExtractionConditions_Addincalc = New System.Windows.Forms.ToolStripButton
        Me.CheckBox_ExtractionConditions_Open = New System.Windows.Forms.CheckBox
        Me.Button_Ok = New System.Windows.Forms.Button
        Me.Button_Cancel = New System.Windows.Forms.Button
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ContextStrip_ExtractionConditions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenu_ExtractionConditions_Input = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu_ExtractionConditions_SearchPattern = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Input1_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextMenu_ExtractionConditions_Valid = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu_ExtractionConditions_Available = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu_ExtractionConditions_UseExternalLink = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu_ExtractionConditions_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextMenu_ExtractionConditions_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu_ExtractionConditions_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Norrowing = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip_Norrowing_Ope1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Norrowing_Ope2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Norrowing_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip_Norrowing_SearchPattern = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Norrowing_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip_Norrowing_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.Tab_ExtractionConditions = New System.Windows.Forms.TabPage
        Me.Tab_Norrowing = New System.Windows.Forms.TabPage
        Me.TreeView_Norrowing = New System.Windows.Forms.TreeView
        Me.ToolStrip_Norrowing = New System.Windows.Forms.ToolStrip
        Me.ToolStrip_Norrowing_Delete = New System.Windows.Forms.ToolStripButton
        Me.Tab_Drilldown = New System.Windows.Forms.TabPage
        Me.TreeView_Drilldown = New System.Windows.Forms.TreeView
        Me.Tab_SummaryResultDataExtractionConditions = New System.Windows.Forms.TabPage
        Me.TreeView_SummaryResultDataExtractionConditions = New System.Windows.Forms.TreeView
        Me.ToolStrip_SummaryResultDataExtractionConditions = New System.Windows.Forms.ToolStrip
        Me.ToolStrip_SummaryResultDataExtractionConditions_Copy = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_SummaryResultDataExtractionConditions_Delete = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_SummaryResultDataExtractionConditions_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_SummaryResultDataExtractionConditions_CalcPattern = New System.Windows.Forms.ToolStripButton
        Me.Button_Run = New System.Windows.Forms.Button
        Me.ContextStrip_SummaryResultDataExtractionConditions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenu_SummaryResultDataExtractionConditions_Input = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu_SummaryResultDataExtractionConditions_SearchPattern = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu_SummaryResultDataExtractionConditions_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextMenu_SummaryResultDataExtractionConditions_Valid = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu_SummaryResultDataExtractionConditions_Available = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu_SummaryResultDataExtractionConditions_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextMenu_SummaryResultDataExtractionConditions_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu_SummaryResultDataExtractionConditions_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckBox_ExtractionConditions_Open2 = New System.Windows.Forms.CheckBox
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip_ExtractionConditions.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextStrip_ExtractionConditions.SuspendLayout()
        Me.ContextStrip_Norrowing.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Tab_ExtractionConditions.SuspendLayout()
        Me.Tab_Norrowing.SuspendLayout()
        Me.ToolStrip_Norrowing.SuspendLayout()
        Me.Tab_Drilldown.SuspendLayout()
        Me.Tab_SummaryResultDataExtractionConditions.SuspendLayout()
        Me.ToolStrip_SummaryResultDataExtractionConditions.SuspendLayout()
        Me.ContextStrip_SummaryResultDataExtractionConditions.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.AccessibleDescription = Nothing
        Me.SplitContainer1.AccessibleName = Nothing
        Me.SplitContainer1.AllowDrop = True
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.BackgroundImage = Nothing
        Me.SplitContainer1.Font = Nothing
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AccessibleDescription = Nothing
        Me.SplitContainer1.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        Me.SplitContainer1.Panel1.BackgroundImage = Nothing
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView_ExtractionConditions)
        Me.SplitContainer1.Panel1.Font = Nothing
        Me.ToolTip2.SetToolTip(Me.SplitContainer1.Panel1, resources.GetString("SplitContainer1.Panel1.ToolTip"))
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AccessibleDescription = Nothing
        Me.SplitContainer1.Panel2.AccessibleName = Nothing
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.BackgroundImage = Nothing
        Me.SplitContainer1.Panel2.Controls.Add(Me.RichTextBox1)
        Me.SplitContainer1.Panel2.Font = Nothing
        Me.ToolTip2.SetToolTip(Me.SplitContainer1.Panel2, resources.GetString("SplitContainer1.Panel2.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.SplitContainer1, resources.GetString("SplitContainer1.ToolTip"))
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Name = "Label2"
        Me.ToolTip2.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Name = "Label1"
        Me.ToolTip2.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'TreeView_ExtractionConditions
        '
        Me.TreeView_ExtractionConditions.AccessibleDescription = Nothing
        Me.TreeView_ExtractionConditions.AccessibleName = Nothing
        Me.TreeView_ExtractionConditions.AllowDrop = True
        resources.ApplyResources(Me.TreeView_ExtractionConditions, "TreeView_ExtractionConditions")
        Me.TreeView_ExtractionConditions.BackgroundImage = Nothing
        Me.TreeView_ExtractionConditions.FullRowSelect = True
        Me.TreeView_ExtractionConditions.ImageList = Me.ImageList1
        Me.TreeView_ExtractionConditions.ItemHeight = 18
        Me.TreeView_ExtractionConditions.Name = "TreeView_ExtractionConditions"
        Me.TreeView_ExtractionConditions.ShowNodeToolTips = True
        Me.TreeView_ExtractionConditions.ShowPlusMinus = False
        Me.TreeView_ExtractionConditions.ShowRootLines = False
        Me.ToolTip2.SetToolTip(Me.TreeView_ExtractionConditions, resources.GetString("TreeView_ExtractionConditions.ToolTip"))
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "varchar_16.gif")
        Me.ImageList1.Images.SetKeyName(1, "int_16.gif")
        Me.ImageList1.Images.SetKeyName(2, "date_16.gif")
        Me.ImageList1.Images.SetKeyName(3, "ext_16.gif")
        Me.ImageList1.Images.SetKeyName(4, "Search_1.gif")
        Me.ImageList1.Images.SetKeyName(5, "Search_2.gif")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "SearchTreeAndOr.gif")
        Me.ImageList1.Images.SetKeyName(8, "SearchTreeAndOr.gif")
        Me.ImageList1.Images.SetKeyName(9, "Conde_non_16.ico")
        Me.ImageList1.Images.SetKeyName(10, "SearchOpenRun.gif")
        '
        'RichTextBox1
        '
        Me.RichTextBox1.AccessibleDescription = Nothing
        Me.RichTextBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.RichTextBox1, "RichTextBox1")
        Me.RichTextBox1.BackgroundImage = Nothing
        Me.RichTextBox1.Font = Nothing
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.TabStop = False
        Me.ToolTip2.SetToolTip(Me.RichTextBox1, resources.GetString("RichTextBox1.ToolTip"))
        '
        'ToolStrip_ExtractionConditions
        '
        Me.ToolStrip_ExtractionConditions.AccessibleDescription = Nothing
        Me.ToolStrip_ExtractionConditions.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_ExtractionConditions, "ToolStrip_ExtractionConditions")
        Me.ToolStrip_ExtractionConditions.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip_ExtractionConditions.BackgroundImage = Nothing
        Me.ToolStrip_ExtractionConditions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_ExtractionConditions_And, Me.ToolStrip_ExtractionConditions_Or, Me.ToolStrip_ExtractionConditions_Separator1, Me.ToolStrip_ExtractionConditions_Copy, Me.ToolStrip_ExtractionConditions_Delete, Me.ToolStrip_ExtractionConditions_Separator2, Me.ToolStrip_ExtractionConditions_CalcPattern, Me.ToolStrip_ExtractionConditions_Formula, Me.ToolStrip_ExtractionConditions_Addincalc})
        Me.ToolStrip_ExtractionConditions.Name = "ToolStrip_ExtractionConditions"
        Me.ToolStrip_ExtractionConditions.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolTip2.SetToolTip(Me.ToolStrip_ExtractionConditions, resources.GetString("ToolStrip_ExtractionConditions.ToolTip"))
        '
        'ToolStrip_ExtractionConditions_And
        '
        Me.ToolStrip_ExtractionConditions_And.AccessibleDescription = Nothing
        Me.ToolStrip_ExtractionConditions_And.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_ExtractionConditions_And, "ToolStrip_ExtractionConditions_And")
        Me.ToolStrip_ExtractionConditions_And.BackgroundImage = Nothing
        Me.ToolStrip_ExtractionConditions_And.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_ExtractionConditions_And.Name = "ToolStrip_ExtractionConditions_And"
        '
        'ToolStrip_ExtractionConditions_Or
        '
        Me.ToolStrip_ExtractionConditions_Or.AccessibleDescription = Nothing
        Me.ToolStrip_ExtractionConditions_Or.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_ExtractionConditions_Or, "ToolStrip_ExtractionConditions_Or")
        Me.ToolStrip_ExtractionConditions_Or.BackgroundImage = Nothing
        Me.ToolStrip_ExtractionConditions_Or.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_ExtractionConditions_Or.Name = "ToolStrip_ExtractionConditions_Or"
        '
        'ToolStrip_ExtractionConditions_Separator1
        '
        Me.ToolStrip_ExtractionConditions_Separator1.AccessibleDescription = Nothing
        Me.ToolStrip_ExtractionConditions_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_ExtractionConditions_Separator1, "ToolStrip_ExtractionConditions_Separator1")
        Me.ToolStrip_ExtractionConditions_Separator1.Name = "ToolStrip_ExtractionConditions_Separator1"
        '
        'ToolStrip_ExtractionConditions_Copy
        '
        Me.ToolStrip_ExtractionConditions_Copy.AccessibleDescription = Nothing
        Me.ToolStrip_ExtractionConditions_Copy.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_ExtractionConditions_Copy, "ToolStrip_ExtractionConditions_Copy")
        Me.ToolStrip_ExtractionConditions_Copy.BackgroundImage = Nothing
        Me.ToolStrip_ExtractionConditions_Copy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_ExtractionConditions_Copy.Name = "ToolStrip_ExtractionConditions_Copy"
        '
        'ToolStrip_ExtractionConditions_Delete
        '
        Me.ToolStrip_ExtractionConditions_Delete.AccessibleDescription = Nothing
        Me.ToolStrip_ExtractionConditions_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_ExtractionConditions_Delete, "ToolStrip_ExtractionConditions_Delete")
        Me.ToolStrip_ExtractionConditions_Delete.BackgroundImage = Nothing
        Me.ToolStrip_ExtractionConditions_Delete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_ExtractionConditions_Delete.Name = "ToolStrip_ExtractionConditions_Delete"
        '
        'ToolStrip_ExtractionConditions_Separator2
        '
        Me.ToolStrip_ExtractionConditions_Separator2.AccessibleDescription = Nothing
        Me.ToolStrip_ExtractionConditions_Separator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_ExtractionConditions_Separator2, "ToolStrip_ExtractionConditions_Separator2")
        Me.ToolStrip_ExtractionConditions_Separator2.Name = "ToolStrip_ExtractionConditions_Separator2"
        '
        'ToolStrip_ExtractionConditions_CalcPattern
        '
        Me.ToolStrip_ExtractionConditions_CalcPattern.AccessibleDescription = Nothing
        Me.ToolStrip_ExtractionConditions_CalcPattern.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_ExtractionConditions_CalcPattern, "ToolStrip_ExtractionConditions_CalcPattern")
        Me.ToolStrip_ExtractionConditions_CalcPattern.BackgroundImage = Nothing
        Me.ToolStrip_ExtractionConditions_CalcPattern.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_ExtractionConditions_CalcPattern.Name = "ToolStrip_ExtractionConditions_CalcPattern"
        '
        'ToolStrip_ExtractionConditions_Formula
        '
        Me.ToolStrip_ExtractionConditions_Formula.AccessibleDescription = Nothing
        Me.ToolStrip_ExtractionConditions_Formula.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_ExtractionConditions_Formula, "ToolStrip_ExtractionConditions_Formula")
        Me.ToolStrip_ExtractionConditions_Formula.BackgroundImage = Nothing
        Me.ToolStrip_ExtractionConditions_Formula.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_ExtractionConditions_Formula.Name = "ToolStrip_ExtractionConditions_Formula"
        '
        'ToolStrip_ExtractionConditions_Addincalc
        '
        Me.ToolStrip_ExtractionConditions_Addincalc.AccessibleDescription = Nothing
        Me.ToolStrip_ExtractionConditions_Addincalc.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_ExtractionConditions_Addincalc, "ToolStrip_ExtractionConditions_Addincalc")
        Me.ToolStrip_ExtractionConditions_Addincalc.BackgroundImage = Nothing
        Me.ToolStrip_ExtractionConditions_Addincalc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_ExtractionConditions_Addincalc.Name = "ToolStrip_ExtractionConditions_Addincalc"
        '
        'CheckBox_ExtractionConditions_Open
        '
        Me.CheckBox_ExtractionConditions_Open.AccessibleDescription = Nothing
        Me.CheckBox_ExtractionConditions_Open.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox_ExtractionConditions_Open, "CheckBox_ExtractionConditions_Open")
        Me.CheckBox_ExtractionConditions_Open.BackgroundImage = Nothing
        Me.CheckBox_ExtractionConditions_Open.Font = Nothing
        Me.CheckBox_ExtractionConditions_Open.Name = "CheckBox_ExtractionConditions_Open"
        Me.ToolTip2.SetToolTip(Me.CheckBox_ExtractionConditions_Open, resources.GetString("CheckBox_ExtractionConditions_Open.ToolTip"))
        '
        'Button_Ok
        '
        Me.Button_Ok.AccessibleDescription = Nothing
        Me.Button_Ok.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Ok, "Button_Ok")
        Me.Button_Ok.BackgroundImage = Nothing
        Me.Button_Ok.Font = Nothing
        Me.Button_Ok.Name = "Button_Ok"
        Me.ToolTip2.SetToolTip(Me.Button_Ok, resources.GetString("Button_Ok.ToolTip"))
        Me.Button_Ok.UseVisualStyleBackColor = True
        '
        'Button_Cancel
        '
        Me.Button_Cancel.AccessibleDescription = Nothing
        Me.Button_Cancel.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.BackgroundImage = Nothing
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Font = Nothing
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.ToolTip2.SetToolTip(Me.Button_Cancel, resources.GetString("Button_Cancel.ToolTip"))
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.AccessibleDescription = Nothing
        Me.PictureBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.BackgroundImage = Nothing
        Me.PictureBox2.Font = Nothing
        Me.PictureBox2.ImageLocation = Nothing
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox2, resources.GetString("PictureBox2.ToolTip"))
        '
        'PictureBox1
        '
        Me.PictureBox1.AccessibleDescription = Nothing
        Me.PictureBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackgroundImage = Nothing
        Me.PictureBox1.Font = Nothing
        Me.PictureBox1.ImageLocation = Nothing
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox1, resources.GetString("PictureBox1.ToolTip"))
        '
        'ContextStrip_ExtractionConditions
        '
        Me.ContextStrip_ExtractionConditions.AccessibleDescription = Nothing
        Me.ContextStrip_ExtractionConditions.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_ExtractionConditions, "ContextStrip_ExtractionConditions")
        Me.ContextStrip_ExtractionConditions.BackgroundImage = Nothing
        Me.ContextStrip_ExtractionConditions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenu_ExtractionConditions_Input, Me.ContextMenu_ExtractionConditions_SearchPattern, Me.ContextStrip_Input1_Separator1, Me.ContextMenu_ExtractionConditions_Valid, Me.ContextMenu_ExtractionConditions_Available, Me.ContextMenu_ExtractionConditions_UseExternalLink, Me.ContextMenu_ExtractionConditions_Separator1, Me.ContextMenu_ExtractionConditions_Copy, Me.ContextMenu_ExtractionConditions_Delete})
        Me.ContextStrip_ExtractionConditions.Name = "ContextStrip_Input1"
        Me.ContextStrip_ExtractionConditions.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolTip2.SetToolTip(Me.ContextStrip_ExtractionConditions, resources.GetString("ContextStrip_ExtractionConditions.ToolTip"))
        '
        'ContextMenu_ExtractionConditions_Input
        '
        Me.ContextMenu_ExtractionConditions_Input.AccessibleDescription = Nothing
        Me.ContextMenu_ExtractionConditions_Input.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_ExtractionConditions_Input, "ContextMenu_ExtractionConditions_Input")
        Me.ContextMenu_ExtractionConditions_Input.BackgroundImage = Nothing
        Me.ContextMenu_ExtractionConditions_Input.Name = "ContextMenu_ExtractionConditions_Input"
        Me.ContextMenu_ExtractionConditions_Input.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_ExtractionConditions_SearchPattern
        '
        Me.ContextMenu_ExtractionConditions_SearchPattern.AccessibleDescription = Nothing
        Me.ContextMenu_ExtractionConditions_SearchPattern.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_ExtractionConditions_SearchPattern, "ContextMenu_ExtractionConditions_SearchPattern")
        Me.ContextMenu_ExtractionConditions_SearchPattern.BackgroundImage = Nothing
        Me.ContextMenu_ExtractionConditions_SearchPattern.Name = "ContextMenu_ExtractionConditions_SearchPattern"
        Me.ContextMenu_ExtractionConditions_SearchPattern.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Input1_Separator1
        '
        Me.ContextStrip_Input1_Separator1.AccessibleDescription = Nothing
        Me.ContextStrip_Input1_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Input1_Separator1, "ContextStrip_Input1_Separator1")
        Me.ContextStrip_Input1_Separator1.Name = "ContextStrip_Input1_Separator1"
        '
        'ContextMenu_ExtractionConditions_Valid
        '
        Me.ContextMenu_ExtractionConditions_Valid.AccessibleDescription = Nothing
        Me.ContextMenu_ExtractionConditions_Valid.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_ExtractionConditions_Valid, "ContextMenu_ExtractionConditions_Valid")
        Me.ContextMenu_ExtractionConditions_Valid.BackgroundImage = Nothing
        Me.ContextMenu_ExtractionConditions_Valid.Name = "ContextMenu_ExtractionConditions_Valid"
        Me.ContextMenu_ExtractionConditions_Valid.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_ExtractionConditions_Available
        '
        Me.ContextMenu_ExtractionConditions_Available.AccessibleDescription = Nothing
        Me.ContextMenu_ExtractionConditions_Available.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_ExtractionConditions_Available, "ContextMenu_ExtractionConditions_Available")
        Me.ContextMenu_ExtractionConditions_Available.BackgroundImage = Nothing
        Me.ContextMenu_ExtractionConditions_Available.Name = "ContextMenu_ExtractionConditions_Available"
        Me.ContextMenu_ExtractionConditions_Available.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_ExtractionConditions_UseExternalLink
        '
        Me.ContextMenu_ExtractionConditions_UseExternalLink.AccessibleDescription = Nothing
        Me.ContextMenu_ExtractionConditions_UseExternalLink.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_ExtractionConditions_UseExternalLink, "ContextMenu_ExtractionConditions_UseExternalLink")
        Me.ContextMenu_ExtractionConditions_UseExternalLink.BackgroundImage = Nothing
        Me.ContextMenu_ExtractionConditions_UseExternalLink.Name = "ContextMenu_ExtractionConditions_UseExternalLink"
        Me.ContextMenu_ExtractionConditions_UseExternalLink.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_ExtractionConditions_Separator1
        '
        Me.ContextMenu_ExtractionConditions_Separator1.AccessibleDescription = Nothing
        Me.ContextMenu_ExtractionConditions_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_ExtractionConditions_Separator1, "ContextMenu_ExtractionConditions_Separator1")
        Me.ContextMenu_ExtractionConditions_Separator1.Name = "ContextMenu_ExtractionConditions_Separator1"
        '
        'ContextMenu_ExtractionConditions_Copy
        '
        Me.ContextMenu_ExtractionConditions_Copy.AccessibleDescription = Nothing
        Me.ContextMenu_ExtractionConditions_Copy.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_ExtractionConditions_Copy, "ContextMenu_ExtractionConditions_Copy")
        Me.ContextMenu_ExtractionConditions_Copy.BackgroundImage = Nothing
        Me.ContextMenu_ExtractionConditions_Copy.Name = "ContextMenu_ExtractionConditions_Copy"
        Me.ContextMenu_ExtractionConditions_Copy.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_ExtractionConditions_Delete
        '
        Me.ContextMenu_ExtractionConditions_Delete.AccessibleDescription = Nothing
        Me.ContextMenu_ExtractionConditions_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_ExtractionConditions_Delete, "ContextMenu_ExtractionConditions_Delete")
        Me.ContextMenu_ExtractionConditions_Delete.BackgroundImage = Nothing
        Me.ContextMenu_ExtractionConditions_Delete.Name = "ContextMenu_ExtractionConditions_Delete"
        Me.ContextMenu_ExtractionConditions_Delete.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Norrowing
        '
        Me.ContextStrip_Norrowing.AccessibleDescription = Nothing
        Me.ContextStrip_Norrowing.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Norrowing, "ContextStrip_Norrowing")
        Me.ContextStrip_Norrowing.BackgroundImage = Nothing
        Me.ContextStrip_Norrowing.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Norrowing_Ope1, Me.ContextStrip_Norrowing_Ope2, Me.ContextStrip_Norrowing_Separator1, Me.ContextStrip_Norrowing_SearchPattern, Me.ContextStrip_Norrowing_Separator2, Me.ContextStrip_Norrowing_Delete})
        Me.ContextStrip_Norrowing.Name = "ContextStrip_DrillDown"
        Me.ContextStrip_Norrowing.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolTip2.SetToolTip(Me.ContextStrip_Norrowing, resources.GetString("ContextStrip_Norrowing.ToolTip"))
        '
        'ContextStrip_Norrowing_Ope1
        '
        Me.ContextStrip_Norrowing_Ope1.AccessibleDescription = Nothing
        Me.ContextStrip_Norrowing_Ope1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Norrowing_Ope1, "ContextStrip_Norrowing_Ope1")
        Me.ContextStrip_Norrowing_Ope1.BackgroundImage = Nothing
        Me.ContextStrip_Norrowing_Ope1.Name = "ContextStrip_Norrowing_Ope1"
        Me.ContextStrip_Norrowing_Ope1.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Norrowing_Ope2
        '
        Me.ContextStrip_Norrowing_Ope2.AccessibleDescription = Nothing
        Me.ContextStrip_Norrowing_Ope2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Norrowing_Ope2, "ContextStrip_Norrowing_Ope2")
        Me.ContextStrip_Norrowing_Ope2.BackgroundImage = Nothing
        Me.ContextStrip_Norrowing_Ope2.Name = "ContextStrip_Norrowing_Ope2"
        Me.ContextStrip_Norrowing_Ope2.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Norrowing_Separator1
        '
        Me.ContextStrip_Norrowing_Separator1.AccessibleDescription = Nothing
        Me.ContextStrip_Norrowing_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Norrowing_Separator1, "ContextStrip_Norrowing_Separator1")
        Me.ContextStrip_Norrowing_Separator1.Name = "ContextStrip_Norrowing_Separator1"
        '
        'ContextStrip_Norrowing_SearchPattern
        '
        Me.ContextStrip_Norrowing_SearchPattern.AccessibleDescription = Nothing
        Me.ContextStrip_Norrowing_SearchPattern.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Norrowing_SearchPattern, "ContextStrip_Norrowing_SearchPattern")
        Me.ContextStrip_Norrowing_SearchPattern.BackgroundImage = Nothing
        Me.ContextStrip_Norrowing_SearchPattern.Name = "ContextStrip_Norrowing_SearchPattern"
        Me.ContextStrip_Norrowing_SearchPattern.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Norrowing_Separator2
        '
        Me.ContextStrip_Norrowing_Separator2.AccessibleDescription = Nothing
        Me.ContextStrip_Norrowing_Separator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Norrowing_Separator2, "ContextStrip_Norrowing_Separator2")
        Me.ContextStrip_Norrowing_Separator2.Name = "ContextStrip_Norrowing_Separator2"
        '
        'ContextStrip_Norrowing_Delete
        '
        Me.ContextStrip_Norrowing_Delete.AccessibleDescription = Nothing
        Me.ContextStrip_Norrowing_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Norrowing_Delete, "ContextStrip_Norrowing_Delete")
        Me.ContextStrip_Norrowing_Delete.BackgroundImage = Nothing
        Me.ContextStrip_Norrowing_Delete.Name = "ContextStrip_Norrowing_Delete"
        Me.ContextStrip_Norrowing_Delete.ShortcutKeyDisplayString = Nothing
        '
        'ToolTip2
        '
        Me.ToolTip2.AutoPopDelay = 32767
        Me.ToolTip2.InitialDelay = 100
        Me.ToolTip2.ReshowDelay = 100
        '
        'TabControl1
        '
        Me.TabControl1.AccessibleDescription = Nothing
        Me.TabControl1.AccessibleName = Nothing
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.BackgroundImage = Nothing
        Me.TabControl1.Controls.Add(Me.Tab_ExtractionConditions)
        Me.TabControl1.Controls.Add(Me.Tab_Norrowing)
        Me.TabControl1.Controls.Add(Me.Tab_Drilldown)
        Me.TabControl1.Controls.Add(Me.Tab_SummaryResultDataExtractionConditions)
        Me.TabControl1.Font = Nothing
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.ToolTip2.SetToolTip(Me.TabControl1, resources.GetString("TabControl1.ToolTip"))
        '
        'Tab_ExtractionConditions
        '
        Me.Tab_ExtractionConditions.AccessibleDescription = Nothing
        Me.Tab_ExtractionConditions.AccessibleName = Nothing
        resources.ApplyResources(Me.Tab_ExtractionConditions, "Tab_ExtractionConditions")
        Me.Tab_ExtractionConditions.BackgroundImage = Nothing
        Me.Tab_ExtractionConditions.Controls.Add(Me.PictureBox1)
        Me.Tab_ExtractionConditions.Controls.Add(Me.SplitContainer1)
        Me.Tab_ExtractionConditions.Controls.Add(Me.PictureBox2)
        Me.Tab_ExtractionConditions.Controls.Add(Me.ToolStrip_ExtractionConditions)
        Me.Tab_ExtractionConditions.Font = Nothing
        Me.Tab_ExtractionConditions.Name = "Tab_ExtractionConditions"
        Me.ToolTip2.SetToolTip(Me.Tab_ExtractionConditions, resources.GetString("Tab_ExtractionConditions.ToolTip"))
        Me.Tab_ExtractionConditions.UseVisualStyleBackColor = True
        '
        'Tab_Norrowing
        '
        Me.Tab_Norrowing.AccessibleDescription = Nothing
        Me.Tab_Norrowing.AccessibleName = Nothing
        resources.ApplyResources(Me.Tab_Norrowing, "Tab_Norrowing")
        Me.Tab_Norrowing.BackgroundImage = Nothing
        Me.Tab_Norrowing.Controls.Add(Me.TreeView_Norrowing)
        Me.Tab_Norrowing.Controls.Add(Me.ToolStrip_Norrowing)
        Me.Tab_Norrowing.Font = Nothing
        Me.Tab_Norrowing.Name = "Tab_Norrowing"
        Me.ToolTip2.SetToolTip(Me.Tab_Norrowing, resources.GetString("Tab_Norrowing.ToolTip"))
        Me.Tab_Norrowing.UseVisualStyleBackColor = True
        '
        'TreeView_Norrowing
        '
        Me.TreeView_Norrowing.AccessibleDescription = Nothing
        Me.TreeView_Norrowing.AccessibleName = Nothing
        Me.TreeView_Norrowing.AllowDrop = True
        resources.ApplyResources(Me.TreeView_Norrowing, "TreeView_Norrowing")
        Me.TreeView_Norrowing.BackgroundImage = Nothing
        Me.TreeView_Norrowing.FullRowSelect = True
        Me.TreeView_Norrowing.ImageList = Me.ImageList1
        Me.TreeView_Norrowing.Name = "TreeView_Norrowing"
        Me.TreeView_Norrowing.ShowNodeToolTips = True
        Me.TreeView_Norrowing.ShowPlusMinus = False
        Me.TreeView_Norrowing.ShowRootLines = False
        Me.ToolTip2.SetToolTip(Me.TreeView_Norrowing, resources.GetString("TreeView_Norrowing.ToolTip"))
        '
        'ToolStrip_Norrowing
        '
        Me.ToolStrip_Norrowing.AccessibleDescription = Nothing
        Me.ToolStrip_Norrowing.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Norrowing, "ToolStrip_Norrowing")
        Me.ToolStrip_Norrowing.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip_Norrowing.BackgroundImage = Nothing
        Me.ToolStrip_Norrowing.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_Norrowing_Delete})
        Me.ToolStrip_Norrowing.Name = "ToolStrip_Norrowing"
        Me.ToolStrip_Norrowing.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolTip2.SetToolTip(Me.ToolStrip_Norrowing, resources.GetString("ToolStrip_Norrowing.ToolTip"))
        '
        'ToolStrip_Norrowing_Delete
        '
        Me.ToolStrip_Norrowing_Delete.AccessibleDescription = Nothing
        Me.ToolStrip_Norrowing_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Norrowing_Delete, "ToolStrip_Norrowing_Delete")
        Me.ToolStrip_Norrowing_Delete.BackgroundImage = Nothing
        Me.ToolStrip_Norrowing_Delete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Norrowing_Delete.Name = "ToolStrip_Norrowing_Delete"
        '
        'Tab_Drilldown
        '
        Me.Tab_Drilldown.AccessibleDescription = Nothing
        Me.Tab_Drilldown.AccessibleName = Nothing
        resources.ApplyResources(Me.Tab_Drilldown, "Tab_Drilldown")
        Me.Tab_Drilldown.BackgroundImage = Nothing
        Me.Tab_Drilldown.Controls.Add(Me.TreeView_Drilldown)
        Me.Tab_Drilldown.Font = Nothing
        Me.Tab_Drilldown.Name = "Tab_Drilldown"
        Me.ToolTip2.SetToolTip(Me.Tab_Drilldown, resources.GetString("Tab_Drilldown.ToolTip"))
        Me.Tab_Drilldown.UseVisualStyleBackColor = True
        '
        'TreeView_Drilldown
        '
        Me.TreeView_Drilldown.AccessibleDescription = Nothing
        Me.TreeView_Drilldown.AccessibleName = Nothing
        Me.TreeView_Drilldown.AllowDrop = True
        resources.ApplyResources(Me.TreeView_Drilldown, "TreeView_Drilldown")
        Me.TreeView_Drilldown.BackgroundImage = Nothing
        Me.TreeView_Drilldown.FullRowSelect = True
        Me.TreeView_Drilldown.ImageList = Me.ImageList1
        Me.TreeView_Drilldown.Name = "TreeView_Drilldown"
        Me.TreeView_Drilldown.ShowNodeToolTips = True
        Me.TreeView_Drilldown.ShowPlusMinus = False
        Me.TreeView_Drilldown.ShowRootLines = False
        Me.ToolTip2.SetToolTip(Me.TreeView_Drilldown, resources.GetString("TreeView_Drilldown.ToolTip"))
        '
        'Tab_SummaryResultDataExtractionConditions
        '
        Me.Tab_SummaryResultDataExtractionConditions.AccessibleDescription = Nothing
        Me.Tab_SummaryResultDataExtractionConditions.AccessibleName = Nothing
        resources.ApplyResources(Me.Tab_SummaryResultDataExtractionConditions, "Tab_SummaryResultDataExtractionConditions")
        Me.Tab_SummaryResultDataExtractionConditions.BackgroundImage = Nothing
        Me.Tab_SummaryResultDataExtractionConditions.Controls.Add(Me.TreeView_SummaryResultDataExtractionConditions)
        Me.Tab_SummaryResultDataExtractionConditions.Controls.Add(Me.ToolStrip_SummaryResultDataExtractionConditions)
        Me.Tab_SummaryResultDataExtractionConditions.Font = Nothing
        Me.Tab_SummaryResultDataExtractionConditions.Name = "Tab_SummaryResultDataExtractionConditions"
        Me.ToolTip2.SetToolTip(Me.Tab_SummaryResultDataExtractionConditions, resources.GetString("Tab_SummaryResultDataExtractionConditions.ToolTip"))
        Me.Tab_SummaryResultDataExtractionConditions.UseVisualStyleBackColor = True
        '
        'TreeView_SummaryResultDataExtractionConditions
        '
        Me.TreeView_SummaryResultDataExtractionConditions.AccessibleDescription = Nothing
        Me.TreeView_SummaryResultDataExtractionConditions.AccessibleName = Nothing
        Me.TreeView_SummaryResultDataExtractionConditions.AllowDrop = True
        resources.ApplyResources(Me.TreeView_SummaryResultDataExtractionConditions, "TreeView_SummaryResultDataExtractionConditions")
        Me.TreeView_SummaryResultDataExtractionConditions.BackgroundImage = Nothing
        Me.TreeView_SummaryResultDataExtractionConditions.FullRowSelect = True
        Me.TreeView_SummaryResultDataExtractionConditions.ImageList = Me.ImageList1
        Me.TreeView_SummaryResultDataExtractionConditions.ItemHeight = 18
        Me.TreeView_SummaryResultDataExtractionConditions.Name = "TreeView_SummaryResultDataExtractionConditions"
        Me.TreeView_SummaryResultDataExtractionConditions.ShowNodeToolTips = True
        Me.TreeView_SummaryResultDataExtractionConditions.ShowPlusMinus = False
        Me.TreeView_SummaryResultDataExtractionConditions.ShowRootLines = False
        Me.ToolTip2.SetToolTip(Me.TreeView_SummaryResultDataExtractionConditions, resources.GetString("TreeView_SummaryResultDataExtractionConditions.ToolTip"))
        '
        'ToolStrip_SummaryResultDataExtractionConditions
        '
        Me.ToolStrip_SummaryResultDataExtractionConditions.AccessibleDescription = Nothing
        Me.ToolStrip_SummaryResultDataExtractionConditions.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_SummaryResultDataExtractionConditions, "ToolStrip_SummaryResultDataExtractionConditions")
        Me.ToolStrip_SummaryResultDataExtractionConditions.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip_SummaryResultDataExtractionConditions.BackgroundImage = Nothing
        Me.ToolStrip_SummaryResultDataExtractionConditions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_SummaryResultDataExtractionConditions_Copy, Me.ToolStrip_SummaryResultDataExtractionConditions_Delete, Me.ToolStrip_SummaryResultDataExtractionConditions_Separator1, Me.ToolStrip_SummaryResultDataExtractionConditions_CalcPattern})
        Me.ToolStrip_SummaryResultDataExtractionConditions.Name = "ToolStrip_SummaryResultDataExtractionConditions"
        Me.ToolStrip_SummaryResultDataExtractionConditions.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolTip2.SetToolTip(Me.ToolStrip_SummaryResultDataExtractionConditions, resources.GetString("ToolStrip_SummaryResultDataExtractionConditions.ToolTip"))
        '
        'ToolStrip_SummaryResultDataExtractionConditions_Copy
        '
        Me.ToolStrip_SummaryResultDataExtractionConditions_Copy.AccessibleDescription = Nothing
        Me.ToolStrip_SummaryResultDataExtractionConditions_Copy.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_SummaryResultDataExtractionConditions_Copy, "ToolStrip_SummaryResultDataExtractionConditions_Copy")
        Me.ToolStrip_SummaryResultDataExtractionConditions_Copy.BackgroundImage = Nothing
        Me.ToolStrip_SummaryResultDataExtractionConditions_Copy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_SummaryResultDataExtractionConditions_Copy.Name = "ToolStrip_SummaryResultDataExtractionConditions_Copy"
        '
        'ToolStrip_SummaryResultDataExtractionConditions_Delete
        '
        Me.ToolStrip_SummaryResultDataExtractionConditions_Delete.AccessibleDescription = Nothing
        Me.ToolStrip_SummaryResultDataExtractionConditions_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_SummaryResultDataExtractionConditions_Delete, "ToolStrip_SummaryResultDataExtractionConditions_Delete")
        Me.ToolStrip_SummaryResultDataExtractionConditions_Delete.BackgroundImage = Nothing
        Me.ToolStrip_SummaryResultDataExtractionConditions_Delete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_SummaryResultDataExtractionConditions_Delete.Name = "ToolStrip_SummaryResultDataExtractionConditions_Delete"
        '
        'ToolStrip_SummaryResultDataExtractionConditions_Separator1
        '
        Me.ToolStrip_SummaryResultDataExtractionConditions_Separator1.AccessibleDescription = Nothing
        Me.ToolStrip_SummaryResultDataExtractionConditions_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_SummaryResultDataExtractionConditions_Separator1, "ToolStrip_SummaryResultDataExtractionConditions_Separator1")
        Me.ToolStrip_SummaryResultDataExtractionConditions_Separator1.Name = "ToolStrip_SummaryResultDataExtractionConditions_Separator1"
        '
        'ToolStrip_SummaryResultDataExtractionConditions_CalcPattern
        '
        Me.ToolStrip_SummaryResultDataExtractionConditions_CalcPattern.AccessibleDescription = Nothing
        Me.ToolStrip_SummaryResultDataExtractionConditions_CalcPattern.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_SummaryResultDataExtractionConditions_CalcPattern, "ToolStrip_SummaryResultDataExtractionConditions_CalcPattern")
        Me.ToolStrip_SummaryResultDataExtractionConditions_CalcPattern.BackgroundImage = Nothing
        Me.ToolStrip_SummaryResultDataExtractionConditions_CalcPattern.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_SummaryResultDataExtractionConditions_CalcPattern.Name = "ToolStrip_SummaryResultDataExtractionConditions_CalcPattern"
        '
        'Button_Run
        '
        Me.Button_Run.AccessibleDescription = Nothing
        Me.Button_Run.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Run, "Button_Run")
        Me.Button_Run.BackgroundImage = Nothing
        Me.Button_Run.Font = Nothing
        Me.Button_Run.Name = "Button_Run"
        Me.ToolTip2.SetToolTip(Me.Button_Run, resources.GetString("Button_Run.ToolTip"))
        Me.Button_Run.UseVisualStyleBackColor = True
        '
        'ContextStrip_SummaryResultDataExtractionConditions
        '
        Me.ContextStrip_SummaryResultDataExtractionConditions.AccessibleDescription = Nothing
        Me.ContextStrip_SummaryResultDataExtractionConditions.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_SummaryResultDataExtractionConditions, "ContextStrip_SummaryResultDataExtractionConditions")
        Me.ContextStrip_SummaryResultDataExtractionConditions.BackgroundImage = Nothing
        Me.ContextStrip_SummaryResultDataExtractionConditions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenu_SummaryResultDataExtractionConditions_Input, Me.ContextMenu_SummaryResultDataExtractionConditions_SearchPattern, Me.ContextMenu_SummaryResultDataExtractionConditions_Separator1, Me.ContextMenu_SummaryResultDataExtractionConditions_Valid, Me.ContextMenu_SummaryResultDataExtractionConditions_Available, Me.ContextMenu_SummaryResultDataExtractionConditions_Separator2, Me.ContextMenu_SummaryResultDataExtractionConditions_Copy, Me.ContextMenu_SummaryResultDataExtractionConditions_Delete})
        Me.ContextStrip_SummaryResultDataExtractionConditions.Name = "ContextStrip_Input1"
        Me.ContextStrip_SummaryResultDataExtractionConditions.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolTip2.SetToolTip(Me.ContextStrip_SummaryResultDataExtractionConditions, resources.GetString("ContextStrip_SummaryResultDataExtractionConditions.ToolTip"))
        '
        'ContextMenu_SummaryResultDataExtractionConditions_Input
        '
        Me.ContextMenu_SummaryResultDataExtractionConditions_Input.AccessibleDescription = Nothing
        Me.ContextMenu_SummaryResultDataExtractionConditions_Input.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_SummaryResultDataExtractionConditions_Input, "ContextMenu_SummaryResultDataExtractionConditions_Input")
        Me.ContextMenu_SummaryResultDataExtractionConditions_Input.BackgroundImage = Nothing
        Me.ContextMenu_SummaryResultDataExtractionConditions_Input.Name = "ContextMenu_SummaryResultDataExtractionConditions_Input"
        Me.ContextMenu_SummaryResultDataExtractionConditions_Input.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_SummaryResultDataExtractionConditions_SearchPattern
        '
        Me.ContextMenu_SummaryResultDataExtractionConditions_SearchPattern.AccessibleDescription = Nothing
        Me.ContextMenu_SummaryResultDataExtractionConditions_SearchPattern.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_SummaryResultDataExtractionConditions_SearchPattern, "ContextMenu_SummaryResultDataExtractionConditions_SearchPattern")
        Me.ContextMenu_SummaryResultDataExtractionConditions_SearchPattern.BackgroundImage = Nothing
        Me.ContextMenu_SummaryResultDataExtractionConditions_SearchPattern.Name = "ContextMenu_SummaryResultDataExtractionConditions_SearchPattern"
        Me.ContextMenu_SummaryResultDataExtractionConditions_SearchPattern.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_SummaryResultDataExtractionConditions_Separator1
        '
        Me.ContextMenu_SummaryResultDataExtractionConditions_Separator1.AccessibleDescription = Nothing
        Me.ContextMenu_SummaryResultDataExtractionConditions_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_SummaryResultDataExtractionConditions_Separator1, "ContextMenu_SummaryResultDataExtractionConditions_Separator1")
        Me.ContextMenu_SummaryResultDataExtractionConditions_Separator1.Name = "ContextMenu_SummaryResultDataExtractionConditions_Separator1"
        '
        'ContextMenu_SummaryResultDataExtractionConditions_Valid
        '
        Me.ContextMenu_SummaryResultDataExtractionConditions_Valid.AccessibleDescription = Nothing
        Me.ContextMenu_SummaryResultDataExtractionConditions_Valid.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_SummaryResultDataExtractionConditions_Valid, "ContextMenu_SummaryResultDataExtractionConditions_Valid")
        Me.ContextMenu_SummaryResultDataExtractionConditions_Valid.BackgroundImage = Nothing
        Me.ContextMenu_SummaryResultDataExtractionConditions_Valid.Name = "ContextMenu_SummaryResultDataExtractionConditions_Valid"
        Me.ContextMenu_SummaryResultDataExtractionConditions_Valid.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_SummaryResultDataExtractionConditions_Available
        '
        Me.ContextMenu_SummaryResultDataExtractionConditions_Available.AccessibleDescription = Nothing
        Me.ContextMenu_SummaryResultDataExtractionConditions_Available.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_SummaryResultDataExtractionConditions_Available, "ContextMenu_SummaryResultDataExtractionConditions_Available")
        Me.ContextMenu_SummaryResultDataExtractionConditions_Available.BackgroundImage = Nothing
        Me.ContextMenu_SummaryResultDataExtractionConditions_Available.Name = "ContextMenu_SummaryResultDataExtractionConditions_Available"
        Me.ContextMenu_SummaryResultDataExtractionConditions_Available.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_SummaryResultDataExtractionConditions_Separator2
        '
        Me.ContextMenu_SummaryResultDataExtractionConditions_Separator2.AccessibleDescription = Nothing
        Me.ContextMenu_SummaryResultDataExtractionConditions_Separator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_SummaryResultDataExtractionConditions_Separator2, "ContextMenu_SummaryResultDataExtractionConditions_Separator2")
        Me.ContextMenu_SummaryResultDataExtractionConditions_Separator2.Name = "ContextMenu_SummaryResultDataExtractionConditions_Separator2"
        '
        'ContextMenu_SummaryResultDataExtractionConditions_Copy
        '
        Me.ContextMenu_SummaryResultDataExtractionConditions_Copy.AccessibleDescription = Nothing
        Me.ContextMenu_SummaryResultDataExtractionConditions_Copy.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_SummaryResultDataExtractionConditions_Copy, "ContextMenu_SummaryResultDataExtractionConditions_Copy")
        Me.ContextMenu_SummaryResultDataExtractionConditions_Copy.BackgroundImage = Nothing
        Me.ContextMenu_SummaryResultDataExtractionConditions_Copy.Name = "ContextMenu_SummaryResultDataExtractionConditions_Copy"
        Me.ContextMenu_SummaryResultDataExtractionConditions_Copy.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_SummaryResultDataExtractionConditions_Delete
        '
        Me.ContextMenu_SummaryResultDataExtractionConditions_Delete.AccessibleDescription = Nothing
        Me.ContextMenu_SummaryResultDataExtractionConditions_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_SummaryResultDataExtractionConditions_Delete, "ContextMenu_SummaryResultDataExtractionConditions_Delete")
        Me.ContextMenu_SummaryResultDataExtractionConditions_Delete.BackgroundImage = Nothing
        Me.ContextMenu_SummaryResultDataExtractionConditions_Delete.Name = "ContextMenu_SummaryResultDataExtractionConditions_Delete"
        Me.ContextMenu_SummaryResultDataExtractionConditions_Delete.ShortcutKeyDisplayString = Nothing
        '
        'CheckBox_ExtractionConditions_Open2
        '
        Me.CheckBox_ExtractionConditions_Open2.AccessibleDescription = Nothing
        Me.CheckBox_ExtractionConditions_Open2.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox_ExtractionConditions_Open2, "CheckBox_ExtractionConditions_Open2")
        Me.CheckBox_ExtractionConditions_Open2.BackgroundImage = Nothing
        Me.CheckBox_ExtractionConditions_Open2.Font = Nothing
        Me.CheckBox_ExtractionConditions_Open2.Name = "CheckBox_ExtractionConditions_Open2"
        Me.ToolTip2.SetToolTip(Me.CheckBox_ExtractionConditions_Open2, resources.GetString("CheckBox_ExtractionConditions_Open2.ToolTip"))
        '
        'SearchConditionDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.CheckBox_ExtractionConditions_Open2)
        Me.Controls.Add(Me.Button_Run)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Ok)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CheckBox_ExtractionConditions_Open)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SearchConditionDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.ToolTip2.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip_ExtractionConditions.ResumeLayout(False)
        Me.ToolStrip_ExtractionConditions.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextStrip_ExtractionConditions.ResumeLayout(False)
        Me.ContextStrip_Norrowing.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.Tab_ExtractionConditions.ResumeLayout(False)
        Me.Tab_ExtractionConditions.PerformLayout()
        Me.Tab_Norrowing.ResumeLayout(False)
        Me.Tab_Norrowing.PerformLayout()
        Me.ToolStrip_Norrowing.ResumeLayout(False)
        Me.ToolStrip_Norrowing.PerformLayout()
        Me.Tab_Drilldown.ResumeLayout(False)
        Me.Tab_SummaryResultDataExtractionConditions.ResumeLayout(False)
        Me.Tab_SummaryResultDataExtractionConditions.PerformLayout()
        Me.ToolStrip_SummaryResultDataExtractionConditions.ResumeLayout(False)
        Me.ToolStrip_SummaryResultDataExtractionConditions.PerformLayout()
        Me.ContextStrip_SummaryResultDataExtractionConditions.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
