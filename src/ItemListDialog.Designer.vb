<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ItemListDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ItemListDialog))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton_ViewChang = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton_ExpandAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton_AllSelect = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton_Rearrangement = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton_Info = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel_Count = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripDropDownButton_Calc = New System.Windows.Forms.ToolStripDropDownButton
        Me.ToolStripMenu_EaCalc = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenu_EaCalcPattern = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenu_DatalizerCalc = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripButton_Custom = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton_ExDatabase = New System.Windows.Forms.ToolStripButton
        Me.TreeView0 = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox_TableInfo = New System.Windows.Forms.GroupBox
        Me.TextBox_Update = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox_Table = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox_Comment1 = New System.Windows.Forms.TextBox
        Me.GroupBox_ItemInfo = New System.Windows.Forms.GroupBox
        Me.TextBox_ItemName = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBox_Comment2 = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ContextStrip_Item = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip1_Preview = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip1_Separator0 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip1_Master = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip1_Datadisplayrank = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip1_Menu_MaskString = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip1_TextBox_MaskString = New System.Windows.Forms.ToolStripTextBox
        Me.ContextStrip1_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip1_Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip1_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip1_Separator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip1_AddCol = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip1_AddRow = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip1_AddTotal = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip1_Separator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip1_AllSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Group = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip2_AllExpand = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip2_ItemSort = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox_TableInfo.SuspendLayout()
        Me.GroupBox_ItemInfo.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ContextStrip_Item.SuspendLayout()
        Me.ContextStrip_Group.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_ViewChang, Me.ToolStripButton_ExpandAll, Me.ToolStripButton_AllSelect, Me.ToolStripButton_Rearrangement, Me.ToolStripButton_Info, Me.ToolStripLabel_Count, Me.ToolStripSeparator1, Me.ToolStripDropDownButton_Calc, Me.ToolStripButton_Custom, Me.ToolStripButton_ExDatabase})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolTip1.SetToolTip(Me.ToolStrip1, resources.GetString("ToolStrip1.ToolTip"))
        '
        'ToolStripButton_ViewChang
        '
        Me.ToolStripButton_ViewChang.AccessibleDescription = Nothing
        Me.ToolStripButton_ViewChang.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_ViewChang, "ToolStripButton_ViewChang")
        Me.ToolStripButton_ViewChang.BackgroundImage = Nothing
        Me.ToolStripButton_ViewChang.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_ViewChang.Image = My.Resources.Resources.EAlist
        Me.ToolStripButton_ViewChang.Name = "ToolStripButton_ViewChang"
        '
        'ToolStripButton_ExpandAll
        '
        Me.ToolStripButton_ExpandAll.AccessibleDescription = Nothing
        Me.ToolStripButton_ExpandAll.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_ExpandAll, "ToolStripButton_ExpandAll")
        Me.ToolStripButton_ExpandAll.BackgroundImage = Nothing
        Me.ToolStripButton_ExpandAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_ExpandAll.Name = "ToolStripButton_ExpandAll"
        '
        'ToolStripButton_AllSelect
        '
        Me.ToolStripButton_AllSelect.AccessibleDescription = Nothing
        Me.ToolStripButton_AllSelect.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_AllSelect, "ToolStripButton_AllSelect")
        Me.ToolStripButton_AllSelect.BackgroundImage = Nothing
        Me.ToolStripButton_AllSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_AllSelect.Name = "ToolStripButton_AllSelect"
        '
        'ToolStripButton_Rearrangement
        '
        Me.ToolStripButton_Rearrangement.AccessibleDescription = Nothing
        Me.ToolStripButton_Rearrangement.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Rearrangement, "ToolStripButton_Rearrangement")
        Me.ToolStripButton_Rearrangement.BackgroundImage = Nothing
        Me.ToolStripButton_Rearrangement.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Rearrangement.Name = "ToolStripButton_Rearrangement"
        '
        'ToolStripButton_Info
        '
        Me.ToolStripButton_Info.AccessibleDescription = Nothing
        Me.ToolStripButton_Info.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Info, "ToolStripButton_Info")
        Me.ToolStripButton_Info.BackgroundImage = Nothing
        Me.ToolStripButton_Info.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Info.Name = "ToolStripButton_Info"
        '
        'ToolStripLabel_Count
        '
        Me.ToolStripLabel_Count.AccessibleDescription = Nothing
        Me.ToolStripLabel_Count.AccessibleName = Nothing
        Me.ToolStripLabel_Count.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripLabel_Count, "ToolStripLabel_Count")
        Me.ToolStripLabel_Count.BackgroundImage = Nothing
        Me.ToolStripLabel_Count.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.ToolStripLabel_Count.Name = "ToolStripLabel_Count"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AccessibleDescription = Nothing
        Me.ToolStripSeparator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ToolStripDropDownButton_Calc
        '
        Me.ToolStripDropDownButton_Calc.AccessibleDescription = Nothing
        Me.ToolStripDropDownButton_Calc.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripDropDownButton_Calc, "ToolStripDropDownButton_Calc")
        Me.ToolStripDropDownButton_Calc.BackgroundImage = Nothing
        Me.ToolStripDropDownButton_Calc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton_Calc.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenu_EaCalc, Me.ToolStripMenu_EaCalcPattern, Me.ToolStripMenu_DatalizerCalc})
        Me.ToolStripDropDownButton_Calc.Name = "ToolStripDropDownButton_Calc"
        '
        'ToolStripMenu_EaCalc
        '
        Me.ToolStripMenu_EaCalc.AccessibleDescription = Nothing
        Me.ToolStripMenu_EaCalc.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenu_EaCalc, "ToolStripMenu_EaCalc")
        Me.ToolStripMenu_EaCalc.BackgroundImage = Nothing
        Me.ToolStripMenu_EaCalc.Name = "ToolStripMenu_EaCalc"
        Me.ToolStripMenu_EaCalc.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenu_EaCalcPattern
        '
        Me.ToolStripMenu_EaCalcPattern.AccessibleDescription = Nothing
        Me.ToolStripMenu_EaCalcPattern.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenu_EaCalcPattern, "ToolStripMenu_EaCalcPattern")
        Me.ToolStripMenu_EaCalcPattern.BackgroundImage = Nothing
        Me.ToolStripMenu_EaCalcPattern.Name = "ToolStripMenu_EaCalcPattern"
        Me.ToolStripMenu_EaCalcPattern.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenu_DatalizerCalc
        '
        Me.ToolStripMenu_DatalizerCalc.AccessibleDescription = Nothing
        Me.ToolStripMenu_DatalizerCalc.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenu_DatalizerCalc, "ToolStripMenu_DatalizerCalc")
        Me.ToolStripMenu_DatalizerCalc.BackgroundImage = Nothing
        Me.ToolStripMenu_DatalizerCalc.Name = "ToolStripMenu_DatalizerCalc"
        Me.ToolStripMenu_DatalizerCalc.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripButton_Custom
        '
        Me.ToolStripButton_Custom.AccessibleDescription = Nothing
        Me.ToolStripButton_Custom.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Custom, "ToolStripButton_Custom")
        Me.ToolStripButton_Custom.BackgroundImage = Nothing
        Me.ToolStripButton_Custom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Custom.Name = "ToolStripButton_Custom"
        '
        'ToolStripButton_ExDatabase
        '
        Me.ToolStripButton_ExDatabase.AccessibleDescription = Nothing
        Me.ToolStripButton_ExDatabase.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_ExDatabase, "ToolStripButton_ExDatabase")
        Me.ToolStripButton_ExDatabase.BackgroundImage = Nothing
        Me.ToolStripButton_ExDatabase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_ExDatabase.Name = "ToolStripButton_ExDatabase"
        '
        'TreeView0
        '
        Me.TreeView0.AccessibleDescription = Nothing
        Me.TreeView0.AccessibleName = Nothing
        Me.TreeView0.AllowDrop = True
        resources.ApplyResources(Me.TreeView0, "TreeView0")
        Me.TreeView0.BackgroundImage = Nothing
        Me.TreeView0.Font = Nothing
        Me.TreeView0.FullRowSelect = True
        Me.TreeView0.ImageList = Me.ImageList1
        Me.TreeView0.Name = "TreeView0"
        Me.TreeView0.ShowNodeToolTips = True
        Me.TreeView0.ShowPlusMinus = False
        Me.TreeView0.ShowRootLines = False
        Me.ToolTip1.SetToolTip(Me.TreeView0, resources.GetString("TreeView0.ToolTip"))
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "varchar_16.gif")
        Me.ImageList1.Images.SetKeyName(1, "int_16.gif")
        Me.ImageList1.Images.SetKeyName(2, "date_16.gif")
        Me.ImageList1.Images.SetKeyName(3, "ext_16.gif")
        Me.ImageList1.Images.SetKeyName(4, "tree_view_open.gif")
        Me.ImageList1.Images.SetKeyName(5, "tree_view_close.gif")
        Me.ImageList1.Images.SetKeyName(6, "tree_open.gif")
        Me.ImageList1.Images.SetKeyName(7, "tree_close.gif")
        Me.ImageList1.Images.SetKeyName(8, "tree_jigo_open.gif")
        Me.ImageList1.Images.SetKeyName(9, "tree_jigo_close.gif")
        '
        'GroupBox_TableInfo
        '
        Me.GroupBox_TableInfo.AccessibleDescription = Nothing
        Me.GroupBox_TableInfo.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox_TableInfo, "GroupBox_TableInfo")
        Me.GroupBox_TableInfo.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_TableInfo.BackgroundImage = Nothing
        Me.GroupBox_TableInfo.Controls.Add(Me.TextBox_Update)
        Me.GroupBox_TableInfo.Controls.Add(Me.Label1)
        Me.GroupBox_TableInfo.Controls.Add(Me.TextBox_Table)
        Me.GroupBox_TableInfo.Controls.Add(Me.Label2)
        Me.GroupBox_TableInfo.Controls.Add(Me.Label3)
        Me.GroupBox_TableInfo.Controls.Add(Me.TextBox_Comment1)
        Me.GroupBox_TableInfo.Font = Nothing
        Me.GroupBox_TableInfo.Name = "GroupBox_TableInfo"
        Me.GroupBox_TableInfo.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox_TableInfo, resources.GetString("GroupBox_TableInfo.ToolTip"))
        '
        'TextBox_Update
        '
        Me.TextBox_Update.AccessibleDescription = Nothing
        Me.TextBox_Update.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Update, "TextBox_Update")
        Me.TextBox_Update.BackColor = System.Drawing.Color.Ivory
        Me.TextBox_Update.BackgroundImage = Nothing
        Me.TextBox_Update.Font = Nothing
        Me.TextBox_Update.Name = "TextBox_Update"
        Me.TextBox_Update.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.TextBox_Update, resources.GetString("TextBox_Update.ToolTip"))
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Name = "Label1"
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'TextBox_Table
        '
        Me.TextBox_Table.AccessibleDescription = Nothing
        Me.TextBox_Table.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Table, "TextBox_Table")
        Me.TextBox_Table.BackColor = System.Drawing.Color.Ivory
        Me.TextBox_Table.BackgroundImage = Nothing
        Me.TextBox_Table.Font = Nothing
        Me.TextBox_Table.Name = "TextBox_Table"
        Me.TextBox_Table.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.TextBox_Table, resources.GetString("TextBox_Table.ToolTip"))
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Name = "Label2"
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Name = "Label3"
        Me.ToolTip1.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
        '
        'TextBox_Comment1
        '
        Me.TextBox_Comment1.AccessibleDescription = Nothing
        Me.TextBox_Comment1.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Comment1, "TextBox_Comment1")
        Me.TextBox_Comment1.BackColor = System.Drawing.Color.Ivory
        Me.TextBox_Comment1.BackgroundImage = Nothing
        Me.TextBox_Comment1.Font = Nothing
        Me.TextBox_Comment1.Name = "TextBox_Comment1"
        Me.TextBox_Comment1.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.TextBox_Comment1, resources.GetString("TextBox_Comment1.ToolTip"))
        '
        'GroupBox_ItemInfo
        '
        Me.GroupBox_ItemInfo.AccessibleDescription = Nothing
        Me.GroupBox_ItemInfo.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox_ItemInfo, "GroupBox_ItemInfo")
        Me.GroupBox_ItemInfo.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_ItemInfo.BackgroundImage = Nothing
        Me.GroupBox_ItemInfo.Controls.Add(Me.TextBox_ItemName)
        Me.GroupBox_ItemInfo.Controls.Add(Me.Label4)
        Me.GroupBox_ItemInfo.Controls.Add(Me.Label5)
        Me.GroupBox_ItemInfo.Controls.Add(Me.TextBox_Comment2)
        Me.GroupBox_ItemInfo.Font = Nothing
        Me.GroupBox_ItemInfo.Name = "GroupBox_ItemInfo"
        Me.GroupBox_ItemInfo.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox_ItemInfo, resources.GetString("GroupBox_ItemInfo.ToolTip"))
        '
        'TextBox_ItemName
        '
        Me.TextBox_ItemName.AccessibleDescription = Nothing
        Me.TextBox_ItemName.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_ItemName, "TextBox_ItemName")
        Me.TextBox_ItemName.BackColor = System.Drawing.Color.Ivory
        Me.TextBox_ItemName.BackgroundImage = Nothing
        Me.TextBox_ItemName.Font = Nothing
        Me.TextBox_ItemName.Name = "TextBox_ItemName"
        Me.TextBox_ItemName.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.TextBox_ItemName, resources.GetString("TextBox_ItemName.ToolTip"))
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Name = "Label4"
        Me.ToolTip1.SetToolTip(Me.Label4, resources.GetString("Label4.ToolTip"))
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Nothing
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Name = "Label5"
        Me.ToolTip1.SetToolTip(Me.Label5, resources.GetString("Label5.ToolTip"))
        '
        'TextBox_Comment2
        '
        Me.TextBox_Comment2.AccessibleDescription = Nothing
        Me.TextBox_Comment2.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Comment2, "TextBox_Comment2")
        Me.TextBox_Comment2.BackColor = System.Drawing.Color.Ivory
        Me.TextBox_Comment2.BackgroundImage = Nothing
        Me.TextBox_Comment2.Font = Nothing
        Me.TextBox_Comment2.Name = "TextBox_Comment2"
        Me.TextBox_Comment2.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.TextBox_Comment2, resources.GetString("TextBox_Comment2.ToolTip"))
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.TreeView0, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox_ItemInfo, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox_TableInfo, 0, 1)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.ToolTip1.SetToolTip(Me.TableLayoutPanel1, resources.GetString("TableLayoutPanel1.ToolTip"))
        '
        'ContextStrip_Item
        '
        Me.ContextStrip_Item.AccessibleDescription = Nothing
        Me.ContextStrip_Item.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Item, "ContextStrip_Item")
        Me.ContextStrip_Item.BackgroundImage = Nothing
        Me.ContextStrip_Item.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip1_Preview, Me.ContextStrip1_Separator0, Me.ContextStrip1_Master, Me.ContextStrip1_Datadisplayrank, Me.ContextStrip1_Menu_MaskString, Me.ContextStrip1_Separator1, Me.ContextStrip1_Edit, Me.ContextStrip1_Delete, Me.ContextStrip1_Separator2, Me.ContextStrip1_AddCol, Me.ContextStrip1_AddRow, Me.ContextStrip1_AddTotal, Me.ContextStrip1_Separator3, Me.ContextStrip1_AllSelect})
        Me.ContextStrip_Item.Name = "ContextStrip1"
        Me.ToolTip1.SetToolTip(Me.ContextStrip_Item, resources.GetString("ContextStrip_Item.ToolTip"))
        '
        'ContextStrip1_Preview
        '
        Me.ContextStrip1_Preview.AccessibleDescription = Nothing
        Me.ContextStrip1_Preview.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_Preview, "ContextStrip1_Preview")
        Me.ContextStrip1_Preview.BackgroundImage = Nothing
        Me.ContextStrip1_Preview.Name = "ContextStrip1_Preview"
        Me.ContextStrip1_Preview.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip1_Separator0
        '
        Me.ContextStrip1_Separator0.AccessibleDescription = Nothing
        Me.ContextStrip1_Separator0.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_Separator0, "ContextStrip1_Separator0")
        Me.ContextStrip1_Separator0.Name = "ContextStrip1_Separator0"
        '
        'ContextStrip1_Master
        '
        Me.ContextStrip1_Master.AccessibleDescription = Nothing
        Me.ContextStrip1_Master.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_Master, "ContextStrip1_Master")
        Me.ContextStrip1_Master.BackgroundImage = Nothing
        Me.ContextStrip1_Master.Name = "ContextStrip1_Master"
        Me.ContextStrip1_Master.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip1_Datadisplayrank
        '
        Me.ContextStrip1_Datadisplayrank.AccessibleDescription = Nothing
        Me.ContextStrip1_Datadisplayrank.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_Datadisplayrank, "ContextStrip1_Datadisplayrank")
        Me.ContextStrip1_Datadisplayrank.BackgroundImage = Nothing
        Me.ContextStrip1_Datadisplayrank.Name = "ContextStrip1_Datadisplayrank"
        Me.ContextStrip1_Datadisplayrank.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip1_Menu_MaskString
        '
        Me.ContextStrip1_Menu_MaskString.AccessibleDescription = Nothing
        Me.ContextStrip1_Menu_MaskString.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_Menu_MaskString, "ContextStrip1_Menu_MaskString")
        Me.ContextStrip1_Menu_MaskString.BackgroundImage = Nothing
        Me.ContextStrip1_Menu_MaskString.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip1_TextBox_MaskString})
        Me.ContextStrip1_Menu_MaskString.Name = "ContextStrip1_Menu_MaskString"
        Me.ContextStrip1_Menu_MaskString.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip1_TextBox_MaskString
        '
        Me.ContextStrip1_TextBox_MaskString.AccessibleDescription = Nothing
        Me.ContextStrip1_TextBox_MaskString.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_TextBox_MaskString, "ContextStrip1_TextBox_MaskString")
        Me.ContextStrip1_TextBox_MaskString.Name = "ContextStrip1_TextBox_MaskString"
        '
        'ContextStrip1_Separator1
        '
        Me.ContextStrip1_Separator1.AccessibleDescription = Nothing
        Me.ContextStrip1_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_Separator1, "ContextStrip1_Separator1")
        Me.ContextStrip1_Separator1.Name = "ContextStrip1_Separator1"
        '
        'ContextStrip1_Edit
        '
        Me.ContextStrip1_Edit.AccessibleDescription = Nothing
        Me.ContextStrip1_Edit.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_Edit, "ContextStrip1_Edit")
        Me.ContextStrip1_Edit.BackgroundImage = Nothing
        Me.ContextStrip1_Edit.Name = "ContextStrip1_Edit"
        Me.ContextStrip1_Edit.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip1_Delete
        '
        Me.ContextStrip1_Delete.AccessibleDescription = Nothing
        Me.ContextStrip1_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_Delete, "ContextStrip1_Delete")
        Me.ContextStrip1_Delete.BackgroundImage = Nothing
        Me.ContextStrip1_Delete.Name = "ContextStrip1_Delete"
        Me.ContextStrip1_Delete.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip1_Separator2
        '
        Me.ContextStrip1_Separator2.AccessibleDescription = Nothing
        Me.ContextStrip1_Separator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_Separator2, "ContextStrip1_Separator2")
        Me.ContextStrip1_Separator2.Name = "ContextStrip1_Separator2"
        '
        'ContextStrip1_AddCol
        '
        Me.ContextStrip1_AddCol.AccessibleDescription = Nothing
        Me.ContextStrip1_AddCol.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_AddCol, "ContextStrip1_AddCol")
        Me.ContextStrip1_AddCol.BackgroundImage = Nothing
        Me.ContextStrip1_AddCol.Name = "ContextStrip1_AddCol"
        Me.ContextStrip1_AddCol.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip1_AddRow
        '
        Me.ContextStrip1_AddRow.AccessibleDescription = Nothing
        Me.ContextStrip1_AddRow.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_AddRow, "ContextStrip1_AddRow")
        Me.ContextStrip1_AddRow.BackgroundImage = Nothing
        Me.ContextStrip1_AddRow.Name = "ContextStrip1_AddRow"
        Me.ContextStrip1_AddRow.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip1_AddTotal
        '
        Me.ContextStrip1_AddTotal.AccessibleDescription = Nothing
        Me.ContextStrip1_AddTotal.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_AddTotal, "ContextStrip1_AddTotal")
        Me.ContextStrip1_AddTotal.BackgroundImage = Nothing
        Me.ContextStrip1_AddTotal.Name = "ContextStrip1_AddTotal"
        Me.ContextStrip1_AddTotal.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip1_Separator3
        '
        Me.ContextStrip1_Separator3.AccessibleDescription = Nothing
        Me.ContextStrip1_Separator3.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_Separator3, "ContextStrip1_Separator3")
        Me.ContextStrip1_Separator3.Name = "ContextStrip1_Separator3"
        '
        'ContextStrip1_AllSelect
        '
        Me.ContextStrip1_AllSelect.AccessibleDescription = Nothing
        Me.ContextStrip1_AllSelect.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_AllSelect, "ContextStrip1_AllSelect")
        Me.ContextStrip1_AllSelect.BackgroundImage = Nothing
        Me.ContextStrip1_AllSelect.Name = "ContextStrip1_AllSelect"
        Me.ContextStrip1_AllSelect.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Group
        '
        Me.ContextStrip_Group.AccessibleDescription = Nothing
        Me.ContextStrip_Group.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Group, "ContextStrip_Group")
        Me.ContextStrip_Group.BackgroundImage = Nothing
        Me.ContextStrip_Group.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip2_AllExpand, Me.ContextStrip2_ItemSort})
        Me.ContextStrip_Group.Name = "ContextStrip2"
        Me.ToolTip1.SetToolTip(Me.ContextStrip_Group, resources.GetString("ContextStrip_Group.ToolTip"))
        '
        'ContextStrip2_AllExpand
        '
        Me.ContextStrip2_AllExpand.AccessibleDescription = Nothing
        Me.ContextStrip2_AllExpand.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip2_AllExpand, "ContextStrip2_AllExpand")
        Me.ContextStrip2_AllExpand.BackgroundImage = Nothing
        Me.ContextStrip2_AllExpand.Name = "ContextStrip2_AllExpand"
        Me.ContextStrip2_AllExpand.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip2_ItemSort
        '
        Me.ContextStrip2_ItemSort.AccessibleDescription = Nothing
        Me.ContextStrip2_ItemSort.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip2_ItemSort, "ContextStrip2_ItemSort")
        Me.ContextStrip2_ItemSort.BackgroundImage = Nothing
        Me.ContextStrip2_ItemSort.Name = "ContextStrip2_ItemSort"
        Me.ContextStrip2_ItemSort.ShortcutKeyDisplayString = Nothing
        '
        'ItemListDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ItemListDialog"
        Me.ShowInTaskbar = False
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox_TableInfo.ResumeLayout(False)
        Me.GroupBox_TableInfo.PerformLayout()
        Me.GroupBox_ItemInfo.ResumeLayout(False)
        Me.GroupBox_ItemInfo.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ContextStrip_Item.ResumeLayout(False)
        Me.ContextStrip_Group.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton_ExpandAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_AllSelect As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_Rearrangement As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_Info As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel_Count As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TreeView0 As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox_TableInfo As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Table As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Comment1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox_ItemInfo As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox_ItemName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Comment2 As System.Windows.Forms.TextBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TextBox_Update As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ContextStrip_Item As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip1_Preview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip1_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip1_AddCol As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip1_AddRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip1_AddTotal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip1_Separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip1_AllSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Group As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip2_AllExpand As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip2_ItemSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton_ViewChang As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextStrip1_Master As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip1_Datadisplayrank As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip1_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip1_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip1_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripDropDownButton_Calc As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenu_EaCalcPattern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenu_EaCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenu_DatalizerCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton_Custom As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_ExDatabase As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextStrip1_Separator0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip1_Menu_MaskString As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip1_TextBox_MaskString As System.Windows.Forms.ToolStripTextBox
End Class
