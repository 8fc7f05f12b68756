Partial Class MultiLayoutDailog
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MultiLayoutDailog))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.RadioButton_ActionType_JoinSum = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Button_GroupClear = New System.Windows.Forms.Button
        Me.ComboBox_AutoRun = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ComboBox_WindowFrame = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Button_GroupGuide = New System.Windows.Forms.Button
        Me.ComboBox_ExceptionType = New System.Windows.Forms.ComboBox
        Me.TextBox_Group = New System.Windows.Forms.TextBox
        Me.Label_Public = New System.Windows.Forms.Label
        Me.ComboBox_Public = New System.Windows.Forms.ComboBox
        Me.RadioButton_ActionType_Multi = New System.Windows.Forms.RadioButton
        Me.ToolStrip_Fileinfo = New System.Windows.Forms.ToolStrip
        Me.ToolStrip_Fileinfo_FileSelect = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Fileinfo_Save = New System.Windows.Forms.ToolStripSplitButton
        Me.ToolStrip_Fileinfo_Save_Save = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip_Fileinfo_Save_SaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip_FileInfo_Close = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Fileinfo_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_Fileinfo_Lateststate = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Fileinfo_Transparence = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Fileinfo_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_Fileinfo_Copy = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Fileinfo_Del = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Fileinfo_Up = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Fileinfo_Down = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Fileinfo_Separator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_Fileinfo_Run = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Fileinfo_PDFOutput = New System.Windows.Forms.ToolStripButton
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Datagrid1_Column_ID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Datagrid1_Column_FileName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Datagrid1_Column_OutputSheet = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Datagrid1_Column_CellRange = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Datagrid1_Column_Lastupdate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Datagrid1_Column_Settingdate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Datagrid1_Column_Run = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.ToolStrip_Extraction = New System.Windows.Forms.ToolStrip
        Me.ToolStrip_Extraction_Up = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Extraction_Down = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Extraction_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_Extraction_Sum = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_Extraction_PDFOutput = New System.Windows.Forms.ToolStripButton
        Me.DataGridView2 = New System.Windows.Forms.DataGridView
        Me.Datagrid2_Column_Item = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Datagrid2_Column_ID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Datagrid2_Column_DisplayName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Datagrid2_Column_Undisplay = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Datagrid2_Column_PertinentItem = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.Datagrid2_Colmun_Comment = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.ToolStrip_JoinField = New System.Windows.Forms.ToolStrip
        Me.ToolStrip_JoinField_Up = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_JoinField_Down = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_JoinField_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_JoinField_Refresh = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_JoinField_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_JoinField_PostCalc = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_JoinField_PostCalcDel = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_JoinField_Separator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip_JoinField_Sum = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip_JoinField_PDFOutput = New System.Windows.Forms.ToolStripButton
        Me.DataGrid_JoinField = New System.Windows.Forms.DataGridView
        Me.DataGrid_JoinField_ID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGrid_JoinField_Title = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGrid_JoinField_Enabled = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.DataGrid_JoinField_Sumtype = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ContextStrip_Fileinfo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip_fileinfo_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_fileinfo_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_fileinfo_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip_fileinfo_Up = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_fileinfo_Down = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_fileinfo_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip_fileinfo_DisplayRange = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_fileinfo_LayoutShow = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Extraction = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip_Extraction_Up = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Extraction_Down = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Fileinfo2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip_Fileinfo2_FileSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Fileinfo2_Save = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Fileinfo2_Save_Save = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Fileinfo2_Save_SaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Fileinfo2_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip_Fileinfo2_Close = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Fileinfo2_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip_Fileinfo2_Lateststate = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Fileinfo2_Transparence = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Fileinfo2_Separator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip_Fileinfo2_Run = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Fileinfo2_PDFoutput = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Extraction2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip_Extraction2_Run = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Extraction2_PDFOutput = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip_FileName = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ContextStrip_JoinField = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip_JoinField_Up = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_JoinField_Down = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_JoinField_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip_JoinField_Refresh = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_JoinField_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip_JoinField_PostCalc = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_JoinField_PostCalcDel = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_JoinField_Separator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip_JoinField_WebFormat = New System.Windows.Forms.ToolStripMenuItem
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ToolStrip_Fileinfo.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.ToolStrip_Extraction.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.ToolStrip_JoinField.SuspendLayout()
        CType(Me.DataGrid_JoinField, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextStrip_Fileinfo.SuspendLayout()
        Me.ContextStrip_Extraction.SuspendLayout()
        Me.ContextStrip_Fileinfo2.SuspendLayout()
        Me.ContextStrip_Extraction2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextStrip_JoinField.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.AccessibleDescription = Nothing
        Me.TabControl1.AccessibleName = Nothing
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.BackgroundImage = Nothing
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Font = Nothing
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.AccessibleDescription = Nothing
        Me.TabPage1.AccessibleName = Nothing
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.BackgroundImage = Nothing
        Me.TabPage1.Controls.Add(Me.RadioButton_ActionType_JoinSum)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.RadioButton_ActionType_Multi)
        Me.TabPage1.Controls.Add(Me.ToolStrip_Fileinfo)
        Me.TabPage1.Controls.Add(Me.DataGridView1)
        Me.TabPage1.Font = Nothing
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'RadioButton_ActionType_JoinSum
        '
        Me.RadioButton_ActionType_JoinSum.AccessibleDescription = Nothing
        Me.RadioButton_ActionType_JoinSum.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton_ActionType_JoinSum, "RadioButton_ActionType_JoinSum")
        Me.RadioButton_ActionType_JoinSum.BackgroundImage = Nothing
        Me.RadioButton_ActionType_JoinSum.Font = Nothing
        Me.RadioButton_ActionType_JoinSum.Name = "RadioButton_ActionType_JoinSum"
        Me.RadioButton_ActionType_JoinSum.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleDescription = Nothing
        Me.GroupBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BackgroundImage = Nothing
        Me.GroupBox2.Controls.Add(Me.Button_GroupClear)
        Me.GroupBox2.Controls.Add(Me.ComboBox_AutoRun)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.ComboBox_WindowFrame)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Button_GroupGuide)
        Me.GroupBox2.Controls.Add(Me.ComboBox_ExceptionType)
        Me.GroupBox2.Controls.Add(Me.TextBox_Group)
        Me.GroupBox2.Controls.Add(Me.Label_Public)
        Me.GroupBox2.Controls.Add(Me.ComboBox_Public)
        Me.GroupBox2.Font = Nothing
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Button_GroupClear
        '
        Me.Button_GroupClear.AccessibleDescription = Nothing
        Me.Button_GroupClear.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_GroupClear, "Button_GroupClear")
        Me.Button_GroupClear.BackgroundImage = Nothing
        Me.Button_GroupClear.FlatAppearance.BorderSize = 0
        Me.Button_GroupClear.Font = Nothing
        Me.Button_GroupClear.ForeColor = System.Drawing.Color.Transparent
        Me.Button_GroupClear.Name = "Button_GroupClear"
        Me.Button_GroupClear.UseVisualStyleBackColor = True
        '
        'ComboBox_AutoRun
        '
        Me.ComboBox_AutoRun.AccessibleDescription = Nothing
        Me.ComboBox_AutoRun.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_AutoRun, "ComboBox_AutoRun")
        Me.ComboBox_AutoRun.BackgroundImage = Nothing
        Me.ComboBox_AutoRun.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_AutoRun.Font = Nothing
        Me.ComboBox_AutoRun.FormattingEnabled = True
        Me.ComboBox_AutoRun.Name = "ComboBox_AutoRun"
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Nothing
        Me.Label5.Name = "Label5"
        '
        'ComboBox_WindowFrame
        '
        Me.ComboBox_WindowFrame.AccessibleDescription = Nothing
        Me.ComboBox_WindowFrame.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_WindowFrame, "ComboBox_WindowFrame")
        Me.ComboBox_WindowFrame.BackgroundImage = Nothing
        Me.ComboBox_WindowFrame.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_WindowFrame.DropDownWidth = 220
        Me.ComboBox_WindowFrame.Font = Nothing
        Me.ComboBox_WindowFrame.FormattingEnabled = True
        Me.ComboBox_WindowFrame.Name = "ComboBox_WindowFrame"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'Button_GroupGuide
        '
        Me.Button_GroupGuide.AccessibleDescription = Nothing
        Me.Button_GroupGuide.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_GroupGuide, "Button_GroupGuide")
        Me.Button_GroupGuide.BackgroundImage = Nothing
        Me.Button_GroupGuide.FlatAppearance.BorderSize = 0
        Me.Button_GroupGuide.Font = Nothing
        Me.Button_GroupGuide.ForeColor = System.Drawing.Color.Transparent
        Me.Button_GroupGuide.Name = "Button_GroupGuide"
        Me.Button_GroupGuide.UseVisualStyleBackColor = True
        '
        'ComboBox_ExceptionType
        '
        Me.ComboBox_ExceptionType.AccessibleDescription = Nothing
        Me.ComboBox_ExceptionType.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_ExceptionType, "ComboBox_ExceptionType")
        Me.ComboBox_ExceptionType.BackgroundImage = Nothing
        Me.ComboBox_ExceptionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_ExceptionType.DropDownWidth = 220
        Me.ComboBox_ExceptionType.Font = Nothing
        Me.ComboBox_ExceptionType.FormattingEnabled = True
        Me.ComboBox_ExceptionType.Name = "ComboBox_ExceptionType"
        '
        'TextBox_Group
        '
        Me.TextBox_Group.AccessibleDescription = Nothing
        Me.TextBox_Group.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Group, "TextBox_Group")
        Me.TextBox_Group.BackColor = System.Drawing.Color.White
        Me.TextBox_Group.BackgroundImage = Nothing
        Me.TextBox_Group.Font = Nothing
        Me.TextBox_Group.Name = "TextBox_Group"
        Me.TextBox_Group.ReadOnly = True
        '
        'Label_Public
        '
        Me.Label_Public.AccessibleDescription = Nothing
        Me.Label_Public.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Public, "Label_Public")
        Me.Label_Public.Font = Nothing
        Me.Label_Public.Name = "Label_Public"
        '
        'ComboBox_Public
        '
        Me.ComboBox_Public.AccessibleDescription = Nothing
        Me.ComboBox_Public.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_Public, "ComboBox_Public")
        Me.ComboBox_Public.BackgroundImage = Nothing
        Me.ComboBox_Public.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Public.Font = Nothing
        Me.ComboBox_Public.FormattingEnabled = True
        Me.ComboBox_Public.Name = "ComboBox_Public"
        '
        'RadioButton_ActionType_Multi
        '
        Me.RadioButton_ActionType_Multi.AccessibleDescription = Nothing
        Me.RadioButton_ActionType_Multi.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton_ActionType_Multi, "RadioButton_ActionType_Multi")
        Me.RadioButton_ActionType_Multi.BackgroundImage = Nothing
        Me.RadioButton_ActionType_Multi.Checked = True
        Me.RadioButton_ActionType_Multi.Font = Nothing
        Me.RadioButton_ActionType_Multi.Name = "RadioButton_ActionType_Multi"
        Me.RadioButton_ActionType_Multi.TabStop = True
        Me.RadioButton_ActionType_Multi.UseVisualStyleBackColor = True
        '
        'ToolStrip_Fileinfo
        '
        Me.ToolStrip_Fileinfo.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo, "ToolStrip_Fileinfo")
        Me.ToolStrip_Fileinfo.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip_Fileinfo.BackgroundImage = Nothing
        Me.ToolStrip_Fileinfo.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip_Fileinfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_Fileinfo_FileSelect, Me.ToolStrip_Fileinfo_Save, Me.ToolStrip_FileInfo_Close, Me.ToolStrip_Fileinfo_Separator1, Me.ToolStrip_Fileinfo_Lateststate, Me.ToolStrip_Fileinfo_Transparence, Me.ToolStrip_Fileinfo_Separator2, Me.ToolStrip_Fileinfo_Copy, Me.ToolStrip_Fileinfo_Del, Me.ToolStrip_Fileinfo_Up, Me.ToolStrip_Fileinfo_Down, Me.ToolStrip_Fileinfo_Separator3, Me.ToolStrip_Fileinfo_Run, Me.ToolStrip_Fileinfo_PDFOutput})
        Me.ToolStrip_Fileinfo.Name = "ToolStrip_Fileinfo"
        Me.ToolStrip_Fileinfo.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStrip_Fileinfo_FileSelect
        '
        Me.ToolStrip_Fileinfo_FileSelect.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_FileSelect.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_FileSelect, "ToolStrip_Fileinfo_FileSelect")
        Me.ToolStrip_Fileinfo_FileSelect.BackgroundImage = Nothing
        Me.ToolStrip_Fileinfo_FileSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Fileinfo_FileSelect.Name = "ToolStrip_Fileinfo_FileSelect"
        '
        'ToolStrip_Fileinfo_Save
        '
        Me.ToolStrip_Fileinfo_Save.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_Save.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_Save, "ToolStrip_Fileinfo_Save")
        Me.ToolStrip_Fileinfo_Save.BackgroundImage = Nothing
        Me.ToolStrip_Fileinfo_Save.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Fileinfo_Save.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_Fileinfo_Save_Save, Me.ToolStrip_Fileinfo_Save_SaveAs})
        Me.ToolStrip_Fileinfo_Save.Name = "ToolStrip_Fileinfo_Save"
        '
        'ToolStrip_Fileinfo_Save_Save
        '
        Me.ToolStrip_Fileinfo_Save_Save.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_Save_Save.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_Save_Save, "ToolStrip_Fileinfo_Save_Save")
        Me.ToolStrip_Fileinfo_Save_Save.BackgroundImage = Nothing
        Me.ToolStrip_Fileinfo_Save_Save.Name = "ToolStrip_Fileinfo_Save_Save"
        Me.ToolStrip_Fileinfo_Save_Save.ShortcutKeyDisplayString = Nothing
        '
        'ToolStrip_Fileinfo_Save_SaveAs
        '
        Me.ToolStrip_Fileinfo_Save_SaveAs.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_Save_SaveAs.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_Save_SaveAs, "ToolStrip_Fileinfo_Save_SaveAs")
        Me.ToolStrip_Fileinfo_Save_SaveAs.BackgroundImage = Nothing
        Me.ToolStrip_Fileinfo_Save_SaveAs.Name = "ToolStrip_Fileinfo_Save_SaveAs"
        Me.ToolStrip_Fileinfo_Save_SaveAs.ShortcutKeyDisplayString = Nothing
        '
        'ToolStrip_FileInfo_Close
        '
        Me.ToolStrip_FileInfo_Close.AccessibleDescription = Nothing
        Me.ToolStrip_FileInfo_Close.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_FileInfo_Close, "ToolStrip_FileInfo_Close")
        Me.ToolStrip_FileInfo_Close.BackgroundImage = Nothing
        Me.ToolStrip_FileInfo_Close.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_FileInfo_Close.Name = "ToolStrip_FileInfo_Close"
        '
        'ToolStrip_Fileinfo_Separator1
        '
        Me.ToolStrip_Fileinfo_Separator1.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_Separator1, "ToolStrip_Fileinfo_Separator1")
        Me.ToolStrip_Fileinfo_Separator1.Name = "ToolStrip_Fileinfo_Separator1"
        '
        'ToolStrip_Fileinfo_Lateststate
        '
        Me.ToolStrip_Fileinfo_Lateststate.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_Lateststate.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_Lateststate, "ToolStrip_Fileinfo_Lateststate")
        Me.ToolStrip_Fileinfo_Lateststate.BackgroundImage = Nothing
        Me.ToolStrip_Fileinfo_Lateststate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Fileinfo_Lateststate.Name = "ToolStrip_Fileinfo_Lateststate"
        '
        'ToolStrip_Fileinfo_Transparence
        '
        Me.ToolStrip_Fileinfo_Transparence.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_Transparence.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_Transparence, "ToolStrip_Fileinfo_Transparence")
        Me.ToolStrip_Fileinfo_Transparence.BackgroundImage = Nothing
        Me.ToolStrip_Fileinfo_Transparence.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Fileinfo_Transparence.Name = "ToolStrip_Fileinfo_Transparence"
        '
        'ToolStrip_Fileinfo_Separator2
        '
        Me.ToolStrip_Fileinfo_Separator2.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_Separator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_Separator2, "ToolStrip_Fileinfo_Separator2")
        Me.ToolStrip_Fileinfo_Separator2.Name = "ToolStrip_Fileinfo_Separator2"
        '
        'ToolStrip_Fileinfo_Copy
        '
        Me.ToolStrip_Fileinfo_Copy.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_Copy.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_Copy, "ToolStrip_Fileinfo_Copy")
        Me.ToolStrip_Fileinfo_Copy.BackgroundImage = Nothing
        Me.ToolStrip_Fileinfo_Copy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Fileinfo_Copy.Name = "ToolStrip_Fileinfo_Copy"
        '
        'ToolStrip_Fileinfo_Del
        '
        Me.ToolStrip_Fileinfo_Del.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_Del.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_Del, "ToolStrip_Fileinfo_Del")
        Me.ToolStrip_Fileinfo_Del.BackgroundImage = Nothing
        Me.ToolStrip_Fileinfo_Del.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Fileinfo_Del.Name = "ToolStrip_Fileinfo_Del"
        '
        'ToolStrip_Fileinfo_Up
        '
        Me.ToolStrip_Fileinfo_Up.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_Up.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_Up, "ToolStrip_Fileinfo_Up")
        Me.ToolStrip_Fileinfo_Up.BackgroundImage = Nothing
        Me.ToolStrip_Fileinfo_Up.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Fileinfo_Up.Name = "ToolStrip_Fileinfo_Up"
        '
        'ToolStrip_Fileinfo_Down
        '
        Me.ToolStrip_Fileinfo_Down.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_Down.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_Down, "ToolStrip_Fileinfo_Down")
        Me.ToolStrip_Fileinfo_Down.BackgroundImage = Nothing
        Me.ToolStrip_Fileinfo_Down.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Fileinfo_Down.Name = "ToolStrip_Fileinfo_Down"
        '
        'ToolStrip_Fileinfo_Separator3
        '
        Me.ToolStrip_Fileinfo_Separator3.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_Separator3.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_Separator3, "ToolStrip_Fileinfo_Separator3")
        Me.ToolStrip_Fileinfo_Separator3.Name = "ToolStrip_Fileinfo_Separator3"
        '
        'ToolStrip_Fileinfo_Run
        '
        Me.ToolStrip_Fileinfo_Run.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_Run.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_Run, "ToolStrip_Fileinfo_Run")
        Me.ToolStrip_Fileinfo_Run.BackgroundImage = Nothing
        Me.ToolStrip_Fileinfo_Run.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Fileinfo_Run.Name = "ToolStrip_Fileinfo_Run"
        '
        'ToolStrip_Fileinfo_PDFOutput
        '
        Me.ToolStrip_Fileinfo_PDFOutput.AccessibleDescription = Nothing
        Me.ToolStrip_Fileinfo_PDFOutput.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Fileinfo_PDFOutput, "ToolStrip_Fileinfo_PDFOutput")
        Me.ToolStrip_Fileinfo_PDFOutput.BackgroundImage = Nothing
        Me.ToolStrip_Fileinfo_PDFOutput.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Fileinfo_PDFOutput.Name = "ToolStrip_Fileinfo_PDFOutput"
        '
        'DataGridView1
        '
        Me.DataGridView1.AccessibleDescription = Nothing
        Me.DataGridView1.AccessibleName = Nothing
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.BackgroundImage = Nothing
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Datagrid1_Column_ID, Me.Datagrid1_Column_FileName, Me.Datagrid1_Column_OutputSheet, Me.Datagrid1_Column_CellRange, Me.Datagrid1_Column_Lastupdate, Me.Datagrid1_Column_Settingdate, Me.Datagrid1_Column_Run})
        Me.DataGridView1.Font = Nothing
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Datagrid1_Column_ID
        '
        Me.Datagrid1_Column_ID.FillWeight = 60.0!
        Me.Datagrid1_Column_ID.Frozen = True
        resources.ApplyResources(Me.Datagrid1_Column_ID, "Datagrid1_Column_ID")
        Me.Datagrid1_Column_ID.Name = "Datagrid1_Column_ID"
        Me.Datagrid1_Column_ID.ReadOnly = True
        Me.Datagrid1_Column_ID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Datagrid1_Column_FileName
        '
        Me.Datagrid1_Column_FileName.FillWeight = 400.0!
        Me.Datagrid1_Column_FileName.Frozen = True
        resources.ApplyResources(Me.Datagrid1_Column_FileName, "Datagrid1_Column_FileName")
        Me.Datagrid1_Column_FileName.Name = "Datagrid1_Column_FileName"
        Me.Datagrid1_Column_FileName.ReadOnly = True
        Me.Datagrid1_Column_FileName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Datagrid1_Column_OutputSheet
        '
        Me.Datagrid1_Column_OutputSheet.Frozen = True
        resources.ApplyResources(Me.Datagrid1_Column_OutputSheet, "Datagrid1_Column_OutputSheet")
        Me.Datagrid1_Column_OutputSheet.Name = "Datagrid1_Column_OutputSheet"
        Me.Datagrid1_Column_OutputSheet.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Datagrid1_Column_CellRange
        '
        Me.Datagrid1_Column_CellRange.Frozen = True
        resources.ApplyResources(Me.Datagrid1_Column_CellRange, "Datagrid1_Column_CellRange")
        Me.Datagrid1_Column_CellRange.Name = "Datagrid1_Column_CellRange"
        Me.Datagrid1_Column_CellRange.ReadOnly = True
        Me.Datagrid1_Column_CellRange.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Datagrid1_Column_Lastupdate
        '
        Me.Datagrid1_Column_Lastupdate.Frozen = True
        resources.ApplyResources(Me.Datagrid1_Column_Lastupdate, "Datagrid1_Column_Lastupdate")
        Me.Datagrid1_Column_Lastupdate.Name = "Datagrid1_Column_Lastupdate"
        Me.Datagrid1_Column_Lastupdate.ReadOnly = True
        Me.Datagrid1_Column_Lastupdate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Datagrid1_Column_Settingdate
        '
        Me.Datagrid1_Column_Settingdate.Frozen = True
        resources.ApplyResources(Me.Datagrid1_Column_Settingdate, "Datagrid1_Column_Settingdate")
        Me.Datagrid1_Column_Settingdate.Name = "Datagrid1_Column_Settingdate"
        Me.Datagrid1_Column_Settingdate.ReadOnly = True
        Me.Datagrid1_Column_Settingdate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Datagrid1_Column_Run
        '
        Me.Datagrid1_Column_Run.FalseValue = "0"
        Me.Datagrid1_Column_Run.Frozen = True
        resources.ApplyResources(Me.Datagrid1_Column_Run, "Datagrid1_Column_Run")
        Me.Datagrid1_Column_Run.Name = "Datagrid1_Column_Run"
        Me.Datagrid1_Column_Run.TrueValue = "1"
        '
        'TabPage2
        '
        Me.TabPage2.AccessibleDescription = Nothing
        Me.TabPage2.AccessibleName = Nothing
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.BackgroundImage = Nothing
        Me.TabPage2.Controls.Add(Me.ToolStrip_Extraction)
        Me.TabPage2.Controls.Add(Me.DataGridView2)
        Me.TabPage2.Font = Nothing
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ToolStrip_Extraction
        '
        Me.ToolStrip_Extraction.AccessibleDescription = Nothing
        Me.ToolStrip_Extraction.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Extraction, "ToolStrip_Extraction")
        Me.ToolStrip_Extraction.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip_Extraction.BackgroundImage = Nothing
        Me.ToolStrip_Extraction.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip_Extraction.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_Extraction_Up, Me.ToolStrip_Extraction_Down, Me.ToolStrip_Extraction_Separator1, Me.ToolStrip_Extraction_Sum, Me.ToolStrip_Extraction_PDFOutput})
        Me.ToolStrip_Extraction.Name = "ToolStrip_Extraction"
        Me.ToolStrip_Extraction.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStrip_Extraction_Up
        '
        Me.ToolStrip_Extraction_Up.AccessibleDescription = Nothing
        Me.ToolStrip_Extraction_Up.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Extraction_Up, "ToolStrip_Extraction_Up")
        Me.ToolStrip_Extraction_Up.BackgroundImage = Nothing
        Me.ToolStrip_Extraction_Up.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Extraction_Up.Name = "ToolStrip_Extraction_Up"
        '
        'ToolStrip_Extraction_Down
        '
        Me.ToolStrip_Extraction_Down.AccessibleDescription = Nothing
        Me.ToolStrip_Extraction_Down.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Extraction_Down, "ToolStrip_Extraction_Down")
        Me.ToolStrip_Extraction_Down.BackgroundImage = Nothing
        Me.ToolStrip_Extraction_Down.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Extraction_Down.Name = "ToolStrip_Extraction_Down"
        '
        'ToolStrip_Extraction_Separator1
        '
        Me.ToolStrip_Extraction_Separator1.AccessibleDescription = Nothing
        Me.ToolStrip_Extraction_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Extraction_Separator1, "ToolStrip_Extraction_Separator1")
        Me.ToolStrip_Extraction_Separator1.Name = "ToolStrip_Extraction_Separator1"
        '
        'ToolStrip_Extraction_Sum
        '
        Me.ToolStrip_Extraction_Sum.AccessibleDescription = Nothing
        Me.ToolStrip_Extraction_Sum.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Extraction_Sum, "ToolStrip_Extraction_Sum")
        Me.ToolStrip_Extraction_Sum.BackgroundImage = Nothing
        Me.ToolStrip_Extraction_Sum.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Extraction_Sum.Name = "ToolStrip_Extraction_Sum"
        '
        'ToolStrip_Extraction_PDFOutput
        '
        Me.ToolStrip_Extraction_PDFOutput.AccessibleDescription = Nothing
        Me.ToolStrip_Extraction_PDFOutput.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Extraction_PDFOutput, "ToolStrip_Extraction_PDFOutput")
        Me.ToolStrip_Extraction_PDFOutput.BackgroundImage = Nothing
        Me.ToolStrip_Extraction_PDFOutput.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Extraction_PDFOutput.Name = "ToolStrip_Extraction_PDFOutput"
        '
        'DataGridView2
        '
        Me.DataGridView2.AccessibleDescription = Nothing
        Me.DataGridView2.AccessibleName = Nothing
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToResizeRows = False
        resources.ApplyResources(Me.DataGridView2, "DataGridView2")
        Me.DataGridView2.BackgroundImage = Nothing
        Me.DataGridView2.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Datagrid2_Column_Item, Me.Datagrid2_Column_ID, Me.Datagrid2_Column_DisplayName, Me.Datagrid2_Column_Undisplay, Me.Datagrid2_Column_PertinentItem, Me.Datagrid2_Colmun_Comment})
        Me.DataGridView2.Font = Nothing
        Me.DataGridView2.MultiSelect = False
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.RowTemplate.Height = 21
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Datagrid2_Column_Item
        '
        resources.ApplyResources(Me.Datagrid2_Column_Item, "Datagrid2_Column_Item")
        Me.Datagrid2_Column_Item.Name = "Datagrid2_Column_Item"
        Me.Datagrid2_Column_Item.ReadOnly = True
        Me.Datagrid2_Column_Item.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Datagrid2_Column_ID
        '
        resources.ApplyResources(Me.Datagrid2_Column_ID, "Datagrid2_Column_ID")
        Me.Datagrid2_Column_ID.Name = "Datagrid2_Column_ID"
        Me.Datagrid2_Column_ID.ReadOnly = True
        Me.Datagrid2_Column_ID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Datagrid2_Column_DisplayName
        '
        resources.ApplyResources(Me.Datagrid2_Column_DisplayName, "Datagrid2_Column_DisplayName")
        Me.Datagrid2_Column_DisplayName.Name = "Datagrid2_Column_DisplayName"
        Me.Datagrid2_Column_DisplayName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Datagrid2_Column_Undisplay
        '
        Me.Datagrid2_Column_Undisplay.FalseValue = "false"
        resources.ApplyResources(Me.Datagrid2_Column_Undisplay, "Datagrid2_Column_Undisplay")
        Me.Datagrid2_Column_Undisplay.Name = "Datagrid2_Column_Undisplay"
        Me.Datagrid2_Column_Undisplay.TrueValue = "true"
        '
        'Datagrid2_Column_PertinentItem
        '
        resources.ApplyResources(Me.Datagrid2_Column_PertinentItem, "Datagrid2_Column_PertinentItem")
        Me.Datagrid2_Column_PertinentItem.MaxDropDownItems = 15
        Me.Datagrid2_Column_PertinentItem.Name = "Datagrid2_Column_PertinentItem"
        '
        'Datagrid2_Colmun_Comment
        '
        resources.ApplyResources(Me.Datagrid2_Colmun_Comment, "Datagrid2_Colmun_Comment")
        Me.Datagrid2_Colmun_Comment.Name = "Datagrid2_Colmun_Comment"
        '
        'TabPage3
        '
        Me.TabPage3.AccessibleDescription = Nothing
        Me.TabPage3.AccessibleName = Nothing
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.BackgroundImage = Nothing
        Me.TabPage3.Controls.Add(Me.ToolStrip_JoinField)
        Me.TabPage3.Controls.Add(Me.DataGrid_JoinField)
        Me.TabPage3.Font = Nothing
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'ToolStrip_JoinField
        '
        Me.ToolStrip_JoinField.AccessibleDescription = Nothing
        Me.ToolStrip_JoinField.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_JoinField, "ToolStrip_JoinField")
        Me.ToolStrip_JoinField.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip_JoinField.BackgroundImage = Nothing
        Me.ToolStrip_JoinField.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip_JoinField.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_JoinField_Up, Me.ToolStrip_JoinField_Down, Me.ToolStrip_JoinField_Separator1, Me.ToolStrip_JoinField_Refresh, Me.ToolStrip_JoinField_Separator2, Me.ToolStrip_JoinField_PostCalc, Me.ToolStrip_JoinField_PostCalcDel, Me.ToolStrip_JoinField_Separator3, Me.ToolStrip_JoinField_Sum, Me.ToolStrip_JoinField_PDFOutput})
        Me.ToolStrip_JoinField.Name = "ToolStrip_JoinField"
        Me.ToolStrip_JoinField.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStrip_JoinField_Up
        '
        Me.ToolStrip_JoinField_Up.AccessibleDescription = Nothing
        Me.ToolStrip_JoinField_Up.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_JoinField_Up, "ToolStrip_JoinField_Up")
        Me.ToolStrip_JoinField_Up.BackgroundImage = Nothing
        Me.ToolStrip_JoinField_Up.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_JoinField_Up.Name = "ToolStrip_JoinField_Up"
        '
        'ToolStrip_JoinField_Down
        '
        Me.ToolStrip_JoinField_Down.AccessibleDescription = Nothing
        Me.ToolStrip_JoinField_Down.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_JoinField_Down, "ToolStrip_JoinField_Down")
        Me.ToolStrip_JoinField_Down.BackgroundImage = Nothing
        Me.ToolStrip_JoinField_Down.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_JoinField_Down.Name = "ToolStrip_JoinField_Down"
        '
        'ToolStrip_JoinField_Separator1
        '
        Me.ToolStrip_JoinField_Separator1.AccessibleDescription = Nothing
        Me.ToolStrip_JoinField_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_JoinField_Separator1, "ToolStrip_JoinField_Separator1")
        Me.ToolStrip_JoinField_Separator1.Name = "ToolStrip_JoinField_Separator1"
        '
        'ToolStrip_JoinField_Refresh
        '
        Me.ToolStrip_JoinField_Refresh.AccessibleDescription = Nothing
        Me.ToolStrip_JoinField_Refresh.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_JoinField_Refresh, "ToolStrip_JoinField_Refresh")
        Me.ToolStrip_JoinField_Refresh.BackgroundImage = Nothing
        Me.ToolStrip_JoinField_Refresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_JoinField_Refresh.Name = "ToolStrip_JoinField_Refresh"
        '
        'ToolStrip_JoinField_Separator2
        '
        Me.ToolStrip_JoinField_Separator2.AccessibleDescription = Nothing
        Me.ToolStrip_JoinField_Separator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_JoinField_Separator2, "ToolStrip_JoinField_Separator2")
        Me.ToolStrip_JoinField_Separator2.Name = "ToolStrip_JoinField_Separator2"
        '
        'ToolStrip_JoinField_PostCalc
        '
        Me.ToolStrip_JoinField_PostCalc.AccessibleDescription = Nothing
        Me.ToolStrip_JoinField_PostCalc.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_JoinField_PostCalc, "ToolStrip_JoinField_PostCalc")
        Me.ToolStrip_JoinField_PostCalc.BackgroundImage = Nothing
        Me.ToolStrip_JoinField_PostCalc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_JoinField_PostCalc.Name = "ToolStrip_JoinField_PostCalc"
        '
        'ToolStrip_JoinField_PostCalcDel
        '
        Me.ToolStrip_JoinField_PostCalcDel.AccessibleDescription = Nothing
        Me.ToolStrip_JoinField_PostCalcDel.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_JoinField_PostCalcDel, "ToolStrip_JoinField_PostCalcDel")
        Me.ToolStrip_JoinField_PostCalcDel.BackgroundImage = Nothing
        Me.ToolStrip_JoinField_PostCalcDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_JoinField_PostCalcDel.Name = "ToolStrip_JoinField_PostCalcDel"
        '
        'ToolStrip_JoinField_Separator3
        '
        Me.ToolStrip_JoinField_Separator3.AccessibleDescription = Nothing
        Me.ToolStrip_JoinField_Separator3.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_JoinField_Separator3, "ToolStrip_JoinField_Separator3")
        Me.ToolStrip_JoinField_Separator3.Name = "ToolStrip_JoinField_Separator3"
        '
        'ToolStrip_JoinField_Sum
        '
        Me.ToolStrip_JoinField_Sum.AccessibleDescription = Nothing
        Me.ToolStrip_JoinField_Sum.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_JoinField_Sum, "ToolStrip_JoinField_Sum")
        Me.ToolStrip_JoinField_Sum.BackgroundImage = Nothing
        Me.ToolStrip_JoinField_Sum.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_JoinField_Sum.Name = "ToolStrip_JoinField_Sum"
        '
        'ToolStrip_JoinField_PDFOutput
        '
        Me.ToolStrip_JoinField_PDFOutput.AccessibleDescription = Nothing
        Me.ToolStrip_JoinField_PDFOutput.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_JoinField_PDFOutput, "ToolStrip_JoinField_PDFOutput")
        Me.ToolStrip_JoinField_PDFOutput.BackgroundImage = Nothing
        Me.ToolStrip_JoinField_PDFOutput.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_JoinField_PDFOutput.Name = "ToolStrip_JoinField_PDFOutput"
        '
        'DataGrid_JoinField
        '
        Me.DataGrid_JoinField.AccessibleDescription = Nothing
        Me.DataGrid_JoinField.AccessibleName = Nothing
        Me.DataGrid_JoinField.AllowUserToAddRows = False
        Me.DataGrid_JoinField.AllowUserToDeleteRows = False
        Me.DataGrid_JoinField.AllowUserToResizeRows = False
        resources.ApplyResources(Me.DataGrid_JoinField, "DataGrid_JoinField")
        Me.DataGrid_JoinField.BackgroundImage = Nothing
        Me.DataGrid_JoinField.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.DataGrid_JoinField.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid_JoinField.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGrid_JoinField_ID, Me.DataGrid_JoinField_Title, Me.DataGrid_JoinField_Enabled, Me.DataGrid_JoinField_Sumtype})
        Me.DataGrid_JoinField.Font = Nothing
        Me.DataGrid_JoinField.MultiSelect = False
        Me.DataGrid_JoinField.Name = "DataGrid_JoinField"
        Me.DataGrid_JoinField.RowHeadersVisible = False
        Me.DataGrid_JoinField.RowTemplate.Height = 21
        Me.DataGrid_JoinField.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'DataGrid_JoinField_ID
        '
        resources.ApplyResources(Me.DataGrid_JoinField_ID, "DataGrid_JoinField_ID")
        Me.DataGrid_JoinField_ID.Name = "DataGrid_JoinField_ID"
        Me.DataGrid_JoinField_ID.ReadOnly = True
        Me.DataGrid_JoinField_ID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGrid_JoinField_Title
        '
        resources.ApplyResources(Me.DataGrid_JoinField_Title, "DataGrid_JoinField_Title")
        Me.DataGrid_JoinField_Title.Name = "DataGrid_JoinField_Title"
        Me.DataGrid_JoinField_Title.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGrid_JoinField_Enabled
        '
        Me.DataGrid_JoinField_Enabled.FalseValue = "0"
        resources.ApplyResources(Me.DataGrid_JoinField_Enabled, "DataGrid_JoinField_Enabled")
        Me.DataGrid_JoinField_Enabled.Name = "DataGrid_JoinField_Enabled"
        Me.DataGrid_JoinField_Enabled.TrueValue = "1"
        '
        'DataGrid_JoinField_Sumtype
        '
        resources.ApplyResources(Me.DataGrid_JoinField_Sumtype, "DataGrid_JoinField_Sumtype")
        Me.DataGrid_JoinField_Sumtype.Name = "DataGrid_JoinField_Sumtype"
        Me.DataGrid_JoinField_Sumtype.ReadOnly = True
        Me.DataGrid_JoinField_Sumtype.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ContextStrip_Fileinfo
        '
        Me.ContextStrip_Fileinfo.AccessibleDescription = Nothing
        Me.ContextStrip_Fileinfo.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Fileinfo, "ContextStrip_Fileinfo")
        Me.ContextStrip_Fileinfo.BackgroundImage = Nothing
        Me.ContextStrip_Fileinfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_fileinfo_Copy, Me.ContextStrip_fileinfo_Delete, Me.ContextStrip_fileinfo_Separator1, Me.ContextStrip_fileinfo_Up, Me.ContextStrip_fileinfo_Down, Me.ContextStrip_fileinfo_Separator2, Me.ContextStrip_fileinfo_DisplayRange, Me.ContextStrip_fileinfo_LayoutShow})
        Me.ContextStrip_Fileinfo.Name = "ContextStrip_Fileinfo"
        Me.ContextStrip_Fileinfo.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextStrip_fileinfo_Copy
        '
        Me.ContextStrip_fileinfo_Copy.AccessibleDescription = Nothing
        Me.ContextStrip_fileinfo_Copy.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_fileinfo_Copy, "ContextStrip_fileinfo_Copy")
        Me.ContextStrip_fileinfo_Copy.BackgroundImage = Nothing
        Me.ContextStrip_fileinfo_Copy.Name = "ContextStrip_fileinfo_Copy"
        Me.ContextStrip_fileinfo_Copy.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_fileinfo_Delete
        '
        Me.ContextStrip_fileinfo_Delete.AccessibleDescription = Nothing
        Me.ContextStrip_fileinfo_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_fileinfo_Delete, "ContextStrip_fileinfo_Delete")
        Me.ContextStrip_fileinfo_Delete.BackgroundImage = Nothing
        Me.ContextStrip_fileinfo_Delete.Name = "ContextStrip_fileinfo_Delete"
        Me.ContextStrip_fileinfo_Delete.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_fileinfo_Separator1
        '
        Me.ContextStrip_fileinfo_Separator1.AccessibleDescription = Nothing
        Me.ContextStrip_fileinfo_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_fileinfo_Separator1, "ContextStrip_fileinfo_Separator1")
        Me.ContextStrip_fileinfo_Separator1.Name = "ContextStrip_fileinfo_Separator1"
        '
        'ContextStrip_fileinfo_Up
        '
        Me.ContextStrip_fileinfo_Up.AccessibleDescription = Nothing
        Me.ContextStrip_fileinfo_Up.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_fileinfo_Up, "ContextStrip_fileinfo_Up")
        Me.ContextStrip_fileinfo_Up.BackgroundImage = Nothing
        Me.ContextStrip_fileinfo_Up.Name = "ContextStrip_fileinfo_Up"
        Me.ContextStrip_fileinfo_Up.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_fileinfo_Down
        '
        Me.ContextStrip_fileinfo_Down.AccessibleDescription = Nothing
        Me.ContextStrip_fileinfo_Down.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_fileinfo_Down, "ContextStrip_fileinfo_Down")
        Me.ContextStrip_fileinfo_Down.BackgroundImage = Nothing
        Me.ContextStrip_fileinfo_Down.Name = "ContextStrip_fileinfo_Down"
        Me.ContextStrip_fileinfo_Down.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_fileinfo_Separator2
        '
        Me.ContextStrip_fileinfo_Separator2.AccessibleDescription = Nothing
        Me.ContextStrip_fileinfo_Separator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_fileinfo_Separator2, "ContextStrip_fileinfo_Separator2")
        Me.ContextStrip_fileinfo_Separator2.Name = "ContextStrip_fileinfo_Separator2"
        '
        'ContextStrip_fileinfo_DisplayRange
        '
        Me.ContextStrip_fileinfo_DisplayRange.AccessibleDescription = Nothing
        Me.ContextStrip_fileinfo_DisplayRange.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_fileinfo_DisplayRange, "ContextStrip_fileinfo_DisplayRange")
        Me.ContextStrip_fileinfo_DisplayRange.BackgroundImage = Nothing
        Me.ContextStrip_fileinfo_DisplayRange.Name = "ContextStrip_fileinfo_DisplayRange"
        Me.ContextStrip_fileinfo_DisplayRange.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_fileinfo_LayoutShow
        '
        Me.ContextStrip_fileinfo_LayoutShow.AccessibleDescription = Nothing
        Me.ContextStrip_fileinfo_LayoutShow.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_fileinfo_LayoutShow, "ContextStrip_fileinfo_LayoutShow")
        Me.ContextStrip_fileinfo_LayoutShow.BackgroundImage = Nothing
        Me.ContextStrip_fileinfo_LayoutShow.Name = "ContextStrip_fileinfo_LayoutShow"
        Me.ContextStrip_fileinfo_LayoutShow.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Extraction
        '
        Me.ContextStrip_Extraction.AccessibleDescription = Nothing
        Me.ContextStrip_Extraction.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Extraction, "ContextStrip_Extraction")
        Me.ContextStrip_Extraction.BackgroundImage = Nothing
        Me.ContextStrip_Extraction.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Extraction_Up, Me.ContextStrip_Extraction_Down})
        Me.ContextStrip_Extraction.Name = "ContextStrip_Extraction"
        Me.ContextStrip_Extraction.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextStrip_Extraction_Up
        '
        Me.ContextStrip_Extraction_Up.AccessibleDescription = Nothing
        Me.ContextStrip_Extraction_Up.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Extraction_Up, "ContextStrip_Extraction_Up")
        Me.ContextStrip_Extraction_Up.BackgroundImage = Nothing
        Me.ContextStrip_Extraction_Up.Name = "ContextStrip_Extraction_Up"
        Me.ContextStrip_Extraction_Up.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Extraction_Down
        '
        Me.ContextStrip_Extraction_Down.AccessibleDescription = Nothing
        Me.ContextStrip_Extraction_Down.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Extraction_Down, "ContextStrip_Extraction_Down")
        Me.ContextStrip_Extraction_Down.BackgroundImage = Nothing
        Me.ContextStrip_Extraction_Down.Name = "ContextStrip_Extraction_Down"
        Me.ContextStrip_Extraction_Down.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Fileinfo2
        '
        Me.ContextStrip_Fileinfo2.AccessibleDescription = Nothing
        Me.ContextStrip_Fileinfo2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Fileinfo2, "ContextStrip_Fileinfo2")
        Me.ContextStrip_Fileinfo2.BackgroundImage = Nothing
        Me.ContextStrip_Fileinfo2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Fileinfo2_FileSelect, Me.ContextStrip_Fileinfo2_Save, Me.ContextStrip_Fileinfo2_Separator1, Me.ContextStrip_Fileinfo2_Close, Me.ContextStrip_Fileinfo2_Separator2, Me.ContextStrip_Fileinfo2_Lateststate, Me.ContextStrip_Fileinfo2_Transparence, Me.ContextStrip_Fileinfo2_Separator3, Me.ContextStrip_Fileinfo2_Run, Me.ContextStrip_Fileinfo2_PDFoutput})
        Me.ContextStrip_Fileinfo2.Name = "ContextStrip_Fileinfo2"
        Me.ContextStrip_Fileinfo2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextStrip_Fileinfo2_FileSelect
        '
        Me.ContextStrip_Fileinfo2_FileSelect.AccessibleDescription = Nothing
        Me.ContextStrip_Fileinfo2_FileSelect.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Fileinfo2_FileSelect, "ContextStrip_Fileinfo2_FileSelect")
        Me.ContextStrip_Fileinfo2_FileSelect.BackgroundImage = Nothing
        Me.ContextStrip_Fileinfo2_FileSelect.Name = "ContextStrip_Fileinfo2_FileSelect"
        Me.ContextStrip_Fileinfo2_FileSelect.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Fileinfo2_Save
        '
        Me.ContextStrip_Fileinfo2_Save.AccessibleDescription = Nothing
        Me.ContextStrip_Fileinfo2_Save.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Fileinfo2_Save, "ContextStrip_Fileinfo2_Save")
        Me.ContextStrip_Fileinfo2_Save.BackgroundImage = Nothing
        Me.ContextStrip_Fileinfo2_Save.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Fileinfo2_Save_Save, Me.ContextStrip_Fileinfo2_Save_SaveAs})
        Me.ContextStrip_Fileinfo2_Save.Name = "ContextStrip_Fileinfo2_Save"
        Me.ContextStrip_Fileinfo2_Save.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Fileinfo2_Save_Save
        '
        Me.ContextStrip_Fileinfo2_Save_Save.AccessibleDescription = Nothing
        Me.ContextStrip_Fileinfo2_Save_Save.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Fileinfo2_Save_Save, "ContextStrip_Fileinfo2_Save_Save")
        Me.ContextStrip_Fileinfo2_Save_Save.BackgroundImage = Nothing
        Me.ContextStrip_Fileinfo2_Save_Save.Name = "ContextStrip_Fileinfo2_Save_Save"
        Me.ContextStrip_Fileinfo2_Save_Save.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Fileinfo2_Save_SaveAs
        '
        Me.ContextStrip_Fileinfo2_Save_SaveAs.AccessibleDescription = Nothing
        Me.ContextStrip_Fileinfo2_Save_SaveAs.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Fileinfo2_Save_SaveAs, "ContextStrip_Fileinfo2_Save_SaveAs")
        Me.ContextStrip_Fileinfo2_Save_SaveAs.BackgroundImage = Nothing
        Me.ContextStrip_Fileinfo2_Save_SaveAs.Name = "ContextStrip_Fileinfo2_Save_SaveAs"
        Me.ContextStrip_Fileinfo2_Save_SaveAs.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Fileinfo2_Separator1
        '
        Me.ContextStrip_Fileinfo2_Separator1.AccessibleDescription = Nothing
        Me.ContextStrip_Fileinfo2_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Fileinfo2_Separator1, "ContextStrip_Fileinfo2_Separator1")
        Me.ContextStrip_Fileinfo2_Separator1.Name = "ContextStrip_Fileinfo2_Separator1"
        '
        'ContextStrip_Fileinfo2_Close
        '
        Me.ContextStrip_Fileinfo2_Close.AccessibleDescription = Nothing
        Me.ContextStrip_Fileinfo2_Close.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Fileinfo2_Close, "ContextStrip_Fileinfo2_Close")
        Me.ContextStrip_Fileinfo2_Close.BackgroundImage = Nothing
        Me.ContextStrip_Fileinfo2_Close.Name = "ContextStrip_Fileinfo2_Close"
        Me.ContextStrip_Fileinfo2_Close.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Fileinfo2_Separator2
        '
        Me.ContextStrip_Fileinfo2_Separator2.AccessibleDescription = Nothing
        Me.ContextStrip_Fileinfo2_Separator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Fileinfo2_Separator2, "ContextStrip_Fileinfo2_Separator2")
        Me.ContextStrip_Fileinfo2_Separator2.Name = "ContextStrip_Fileinfo2_Separator2"
        '
        'ContextStrip_Fileinfo2_Lateststate
        '
        Me.ContextStrip_Fileinfo2_Lateststate.AccessibleDescription = Nothing
        Me.ContextStrip_Fileinfo2_Lateststate.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Fileinfo2_Lateststate, "ContextStrip_Fileinfo2_Lateststate")
        Me.ContextStrip_Fileinfo2_Lateststate.BackgroundImage = Nothing
        Me.ContextStrip_Fileinfo2_Lateststate.Name = "ContextStrip_Fileinfo2_Lateststate"
        Me.ContextStrip_Fileinfo2_Lateststate.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Fileinfo2_Transparence
        '
        Me.ContextStrip_Fileinfo2_Transparence.AccessibleDescription = Nothing
        Me.ContextStrip_Fileinfo2_Transparence.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Fileinfo2_Transparence, "ContextStrip_Fileinfo2_Transparence")
        Me.ContextStrip_Fileinfo2_Transparence.BackgroundImage = Nothing
        Me.ContextStrip_Fileinfo2_Transparence.Name = "ContextStrip_Fileinfo2_Transparence"
        Me.ContextStrip_Fileinfo2_Transparence.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Fileinfo2_Separator3
        '
        Me.ContextStrip_Fileinfo2_Separator3.AccessibleDescription = Nothing
        Me.ContextStrip_Fileinfo2_Separator3.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Fileinfo2_Separator3, "ContextStrip_Fileinfo2_Separator3")
        Me.ContextStrip_Fileinfo2_Separator3.Name = "ContextStrip_Fileinfo2_Separator3"
        '
        'ContextStrip_Fileinfo2_Run
        '
        Me.ContextStrip_Fileinfo2_Run.AccessibleDescription = Nothing
        Me.ContextStrip_Fileinfo2_Run.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Fileinfo2_Run, "ContextStrip_Fileinfo2_Run")
        Me.ContextStrip_Fileinfo2_Run.BackgroundImage = Nothing
        Me.ContextStrip_Fileinfo2_Run.Name = "ContextStrip_Fileinfo2_Run"
        Me.ContextStrip_Fileinfo2_Run.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Fileinfo2_PDFoutput
        '
        Me.ContextStrip_Fileinfo2_PDFoutput.AccessibleDescription = Nothing
        Me.ContextStrip_Fileinfo2_PDFoutput.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Fileinfo2_PDFoutput, "ContextStrip_Fileinfo2_PDFoutput")
        Me.ContextStrip_Fileinfo2_PDFoutput.BackgroundImage = Nothing
        Me.ContextStrip_Fileinfo2_PDFoutput.Name = "ContextStrip_Fileinfo2_PDFoutput"
        Me.ContextStrip_Fileinfo2_PDFoutput.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Extraction2
        '
        Me.ContextStrip_Extraction2.AccessibleDescription = Nothing
        Me.ContextStrip_Extraction2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Extraction2, "ContextStrip_Extraction2")
        Me.ContextStrip_Extraction2.BackgroundImage = Nothing
        Me.ContextStrip_Extraction2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Extraction2_Run, Me.ContextStrip_Extraction2_PDFOutput})
        Me.ContextStrip_Extraction2.Name = "ContextStrip_Extraction2"
        Me.ContextStrip_Extraction2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextStrip_Extraction2_Run
        '
        Me.ContextStrip_Extraction2_Run.AccessibleDescription = Nothing
        Me.ContextStrip_Extraction2_Run.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Extraction2_Run, "ContextStrip_Extraction2_Run")
        Me.ContextStrip_Extraction2_Run.BackgroundImage = Nothing
        Me.ContextStrip_Extraction2_Run.Name = "ContextStrip_Extraction2_Run"
        Me.ContextStrip_Extraction2_Run.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Extraction2_PDFOutput
        '
        Me.ContextStrip_Extraction2_PDFOutput.AccessibleDescription = Nothing
        Me.ContextStrip_Extraction2_PDFOutput.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Extraction2_PDFOutput, "ContextStrip_Extraction2_PDFOutput")
        Me.ContextStrip_Extraction2_PDFOutput.BackgroundImage = Nothing
        Me.ContextStrip_Extraction2_PDFOutput.Name = "ContextStrip_Extraction2_PDFOutput"
        Me.ContextStrip_Extraction2_PDFOutput.ShortcutKeyDisplayString = Nothing
        '
        'StatusStrip_FileName
        '
        Me.StatusStrip_FileName.AccessibleDescription = Nothing
        Me.StatusStrip_FileName.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusStrip_FileName, "StatusStrip_FileName")
        Me.StatusStrip_FileName.BackgroundImage = Nothing
        Me.StatusStrip_FileName.Name = "StatusStrip_FileName"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AccessibleDescription = Nothing
        Me.StatusStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.BackgroundImage = Nothing
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStrip_FileName})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ContextStrip_JoinField
        '
        Me.ContextStrip_JoinField.AccessibleDescription = Nothing
        Me.ContextStrip_JoinField.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_JoinField, "ContextStrip_JoinField")
        Me.ContextStrip_JoinField.BackgroundImage = Nothing
        Me.ContextStrip_JoinField.Font = Nothing
        Me.ContextStrip_JoinField.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_JoinField_Up, Me.ContextStrip_JoinField_Down, Me.ContextStrip_JoinField_Separator1, Me.ContextStrip_JoinField_Refresh, Me.ContextStrip_JoinField_Separator2, Me.ContextStrip_JoinField_PostCalc, Me.ContextStrip_JoinField_PostCalcDel, Me.ContextStrip_JoinField_Separator3, Me.ContextStrip_JoinField_WebFormat})
        Me.ContextStrip_JoinField.Name = "ContextStrip_Extraction"
        Me.ContextStrip_JoinField.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextStrip_JoinField_Up
        '
        Me.ContextStrip_JoinField_Up.AccessibleDescription = Nothing
        Me.ContextStrip_JoinField_Up.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_JoinField_Up, "ContextStrip_JoinField_Up")
        Me.ContextStrip_JoinField_Up.BackgroundImage = Nothing
        Me.ContextStrip_JoinField_Up.Name = "ContextStrip_JoinField_Up"
        Me.ContextStrip_JoinField_Up.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_JoinField_Down
        '
        Me.ContextStrip_JoinField_Down.AccessibleDescription = Nothing
        Me.ContextStrip_JoinField_Down.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_JoinField_Down, "ContextStrip_JoinField_Down")
        Me.ContextStrip_JoinField_Down.BackgroundImage = Nothing
        Me.ContextStrip_JoinField_Down.Name = "ContextStrip_JoinField_Down"
        Me.ContextStrip_JoinField_Down.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_JoinField_Separator1
        '
        Me.ContextStrip_JoinField_Separator1.AccessibleDescription = Nothing
        Me.ContextStrip_JoinField_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_JoinField_Separator1, "ContextStrip_JoinField_Separator1")
        Me.ContextStrip_JoinField_Separator1.Name = "ContextStrip_JoinField_Separator1"
        '
        'ContextStrip_JoinField_Refresh
        '
        Me.ContextStrip_JoinField_Refresh.AccessibleDescription = Nothing
        Me.ContextStrip_JoinField_Refresh.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_JoinField_Refresh, "ContextStrip_JoinField_Refresh")
        Me.ContextStrip_JoinField_Refresh.BackgroundImage = Nothing
        Me.ContextStrip_JoinField_Refresh.Name = "ContextStrip_JoinField_Refresh"
        Me.ContextStrip_JoinField_Refresh.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_JoinField_Separator2
        '
        Me.ContextStrip_JoinField_Separator2.AccessibleDescription = Nothing
        Me.ContextStrip_JoinField_Separator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_JoinField_Separator2, "ContextStrip_JoinField_Separator2")
        Me.ContextStrip_JoinField_Separator2.Name = "ContextStrip_JoinField_Separator2"
        '
        'ContextStrip_JoinField_PostCalc
        '
        Me.ContextStrip_JoinField_PostCalc.AccessibleDescription = Nothing
        Me.ContextStrip_JoinField_PostCalc.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_JoinField_PostCalc, "ContextStrip_JoinField_PostCalc")
        Me.ContextStrip_JoinField_PostCalc.BackgroundImage = Nothing
        Me.ContextStrip_JoinField_PostCalc.Name = "ContextStrip_JoinField_PostCalc"
        Me.ContextStrip_JoinField_PostCalc.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_JoinField_PostCalcDel
        '
        Me.ContextStrip_JoinField_PostCalcDel.AccessibleDescription = Nothing
        Me.ContextStrip_JoinField_PostCalcDel.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_JoinField_PostCalcDel, "ContextStrip_JoinField_PostCalcDel")
        Me.ContextStrip_JoinField_PostCalcDel.BackgroundImage = Nothing
        Me.ContextStrip_JoinField_PostCalcDel.Name = "ContextStrip_JoinField_PostCalcDel"
        Me.ContextStrip_JoinField_PostCalcDel.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_JoinField_Separator3
        '
        Me.ContextStrip_JoinField_Separator3.AccessibleDescription = Nothing
        Me.ContextStrip_JoinField_Separator3.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_JoinField_Separator3, "ContextStrip_JoinField_Separator3")
        Me.ContextStrip_JoinField_Separator3.Name = "ContextStrip_JoinField_Separator3"
        '
        'ContextStrip_JoinField_WebFormat
        '
        Me.ContextStrip_JoinField_WebFormat.AccessibleDescription = Nothing
        Me.ContextStrip_JoinField_WebFormat.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_JoinField_WebFormat, "ContextStrip_JoinField_WebFormat")
        Me.ContextStrip_JoinField_WebFormat.BackgroundImage = Nothing
        Me.ContextStrip_JoinField_WebFormat.Name = "ContextStrip_JoinField_WebFormat"
        Me.ContextStrip_JoinField_WebFormat.ShortcutKeyDisplayString = Nothing
        '
        'MultiLayoutDailog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "MultiLayoutDailog"
        Me.ShowInTaskbar = False
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ToolStrip_Fileinfo.ResumeLayout(False)
        Me.ToolStrip_Fileinfo.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ToolStrip_Extraction.ResumeLayout(False)
        Me.ToolStrip_Extraction.PerformLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ToolStrip_JoinField.ResumeLayout(False)
        Me.ToolStrip_JoinField.PerformLayout()
        CType(Me.DataGrid_JoinField, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextStrip_Fileinfo.ResumeLayout(False)
        Me.ContextStrip_Extraction.ResumeLayout(False)
        Me.ContextStrip_Fileinfo2.ResumeLayout(False)
        Me.ContextStrip_Extraction2.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextStrip_JoinField.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
