Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports AxSHDocVw
Imports System.Runtime.InteropServices

Partial Public Class FileSelectDialog
    Inherits System.Windows.Forms.Form

    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要 です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileSelectDialog))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer_Directory = New System.Windows.Forms.SplitContainer()
        Me.TreeView_Public = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TreeView_Private = New System.Windows.Forms.TreeView()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripDropDownButton_Display = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolMenuItem_SmallIcon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolMenuItem_Tile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolMenuItem_LargeIcon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolMenuItem_List = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolMenuItem_Details = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton_Del = New System.Windows.Forms.ToolStripButton()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Column_DefinitionName = New System.Windows.Forms.ColumnHeader()
        Me.Column_FileId = New System.Windows.Forms.ColumnHeader()
        Me.Column_Explanation = New System.Windows.Forms.ColumnHeader()
        Me.Column_Type = New System.Windows.Forms.ColumnHeader()
        Me.Column_UpdatingPerson = New System.Windows.Forms.ColumnHeader()
        Me.Column_RefixDate = New System.Windows.Forms.ColumnHeader()
        Me.ListImage2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListImage1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox_Explanation = New System.Windows.Forms.TextBox()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.TextBox_DefinitionName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.ContextStrip_File = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip_File_Open = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_File_Exe = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_File_Select = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_File_Separator0 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextStrip_File_Authtype_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_File_Authtype_Update = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_File_Separator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextStrip_File_Cut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_File_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_File_Separator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextStrip_File_Shortcut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_File_Shortcut_Run = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_File_Shortcut_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_File_Refer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_File_CacheClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_File_Separator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextStrip_File_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_File_Rename = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_File_Separator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextStrip_File_Property = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusStrip_Label1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip_Label2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ContextMenu_Dir_Public = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenu_Dir_Add = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_Dir_Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenu_Dir_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_Dir_Separator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenu_Dir_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_Dir_ReName = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_Dir_Separator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenu_Dir_Privilege = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_Dir_Privilege_Use = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_Dir_Privilege_Write = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextBox_FileID = New System.Windows.Forms.TextBox()
        Me.TextBox_DirID = New System.Windows.Forms.TextBox()
        Me.CheckBox_NewSave = New System.Windows.Forms.CheckBox()
        Me.ContextStrip_File_Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenu_Dir_Private = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenu_Dir_Private_Add = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_Dir_Private_Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenu_Dir_Private_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenu_Dir_Private_Rename = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu_Dir_Private_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button_Pdf = New System.Windows.Forms.Button()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer_Directory.Panel1.SuspendLayout()
        Me.SplitContainer_Directory.Panel2.SuspendLayout()
        Me.SplitContainer_Directory.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.ContextStrip_File.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenu_Dir_Public.SuspendLayout()
        Me.ContextMenu_Dir_Private.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.AccessibleDescription = Nothing
        Me.SplitContainer1.AccessibleName = Nothing
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.BackgroundImage = Nothing
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Font = Nothing
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AccessibleDescription = Nothing
        Me.SplitContainer1.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        Me.SplitContainer1.Panel1.BackgroundImage = Nothing
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer_Directory)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Font = Nothing
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AccessibleDescription = Nothing
        Me.SplitContainer1.Panel2.AccessibleName = Nothing
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.BackgroundImage = Nothing
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Panel2.Font = Nothing
        '
        'SplitContainer_Directory
        '
        Me.SplitContainer_Directory.AccessibleDescription = Nothing
        Me.SplitContainer_Directory.AccessibleName = Nothing
        resources.ApplyResources(Me.SplitContainer_Directory, "SplitContainer_Directory")
        Me.SplitContainer_Directory.BackgroundImage = Nothing
        Me.SplitContainer_Directory.Font = Nothing
        Me.SplitContainer_Directory.Name = "SplitContainer_Directory"
        '
        'SplitContainer_Directory.Panel1
        '
        Me.SplitContainer_Directory.Panel1.AccessibleDescription = Nothing
        Me.SplitContainer_Directory.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.SplitContainer_Directory.Panel1, "SplitContainer_Directory.Panel1")
        Me.SplitContainer_Directory.Panel1.BackgroundImage = Nothing
        Me.SplitContainer_Directory.Panel1.Controls.Add(Me.TreeView_Public)
        Me.SplitContainer_Directory.Panel1.Font = Nothing
        '
        'SplitContainer_Directory.Panel2
        '
        Me.SplitContainer_Directory.Panel2.AccessibleDescription = Nothing
        Me.SplitContainer_Directory.Panel2.AccessibleName = Nothing
        resources.ApplyResources(Me.SplitContainer_Directory.Panel2, "SplitContainer_Directory.Panel2")
        Me.SplitContainer_Directory.Panel2.BackgroundImage = Nothing
        Me.SplitContainer_Directory.Panel2.Controls.Add(Me.TreeView_Private)
        Me.SplitContainer_Directory.Panel2.Font = Nothing
        '
        'TreeView_Public
        '
        Me.TreeView_Public.AccessibleDescription = Nothing
        Me.TreeView_Public.AccessibleName = Nothing
        Me.TreeView_Public.AllowDrop = True
        resources.ApplyResources(Me.TreeView_Public, "TreeView_Public")
        Me.TreeView_Public.BackgroundImage = Nothing
        Me.TreeView_Public.Font = Nothing
        Me.TreeView_Public.HideSelection = False
        Me.TreeView_Public.ImageList = Me.ImageList1
        Me.TreeView_Public.LabelEdit = True
        Me.TreeView_Public.Name = "TreeView_Public"
        Me.TreeView_Public.PathSeparator = "/"
        Me.TreeView_Public.ShowNodeToolTips = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "CloseFolder.gif")
        Me.ImageList1.Images.SetKeyName(1, "OpenFolder.gif")
        Me.ImageList1.Images.SetKeyName(2, "Server.gif")
        Me.ImageList1.Images.SetKeyName(3, "user01.gif")
        Me.ImageList1.Images.SetKeyName(4, "CloseFolder_Authority.gif")
        Me.ImageList1.Images.SetKeyName(5, "OpenFolder_Authority.gif")
        '
        'TreeView_Private
        '
        Me.TreeView_Private.AccessibleDescription = Nothing
        Me.TreeView_Private.AccessibleName = Nothing
        Me.TreeView_Private.AllowDrop = True
        resources.ApplyResources(Me.TreeView_Private, "TreeView_Private")
        Me.TreeView_Private.BackgroundImage = Nothing
        Me.TreeView_Private.Font = Nothing
        Me.TreeView_Private.HideSelection = False
        Me.TreeView_Private.ImageList = Me.ImageList1
        Me.TreeView_Private.LabelEdit = True
        Me.TreeView_Private.Name = "TreeView_Private"
        Me.TreeView_Private.PathSeparator = "/"
        Me.TreeView_Private.ShowNodeToolTips = True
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
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = Nothing
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Name = "Label2"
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
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = Nothing
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Name = "Label3"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton_Display, Me.ToolStripButton_Del})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripDropDownButton_Display
        '
        Me.ToolStripDropDownButton_Display.AccessibleDescription = Nothing
        Me.ToolStripDropDownButton_Display.AccessibleName = Nothing
        Me.ToolStripDropDownButton_Display.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripDropDownButton_Display, "ToolStripDropDownButton_Display")
        Me.ToolStripDropDownButton_Display.BackgroundImage = Nothing
        Me.ToolStripDropDownButton_Display.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton_Display.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolMenuItem_SmallIcon, Me.ToolMenuItem_Tile, Me.ToolMenuItem_LargeIcon, Me.ToolMenuItem_List, Me.ToolMenuItem_Details})
        Me.ToolStripDropDownButton_Display.Name = "ToolStripDropDownButton_Display"
        '
        'ToolMenuItem_SmallIcon
        '
        Me.ToolMenuItem_SmallIcon.AccessibleDescription = Nothing
        Me.ToolMenuItem_SmallIcon.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolMenuItem_SmallIcon, "ToolMenuItem_SmallIcon")
        Me.ToolMenuItem_SmallIcon.BackgroundImage = Nothing
        Me.ToolMenuItem_SmallIcon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolMenuItem_SmallIcon.Name = "ToolMenuItem_SmallIcon"
        Me.ToolMenuItem_SmallIcon.ShortcutKeyDisplayString = Nothing
        '
        'ToolMenuItem_Tile
        '
        Me.ToolMenuItem_Tile.AccessibleDescription = Nothing
        Me.ToolMenuItem_Tile.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolMenuItem_Tile, "ToolMenuItem_Tile")
        Me.ToolMenuItem_Tile.BackgroundImage = Nothing
        Me.ToolMenuItem_Tile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolMenuItem_Tile.Name = "ToolMenuItem_Tile"
        Me.ToolMenuItem_Tile.ShortcutKeyDisplayString = Nothing
        '
        'ToolMenuItem_LargeIcon
        '
        Me.ToolMenuItem_LargeIcon.AccessibleDescription = Nothing
        Me.ToolMenuItem_LargeIcon.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolMenuItem_LargeIcon, "ToolMenuItem_LargeIcon")
        Me.ToolMenuItem_LargeIcon.BackgroundImage = Nothing
        Me.ToolMenuItem_LargeIcon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolMenuItem_LargeIcon.Name = "ToolMenuItem_LargeIcon"
        Me.ToolMenuItem_LargeIcon.ShortcutKeyDisplayString = Nothing
        '
        'ToolMenuItem_List
        '
        Me.ToolMenuItem_List.AccessibleDescription = Nothing
        Me.ToolMenuItem_List.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolMenuItem_List, "ToolMenuItem_List")
        Me.ToolMenuItem_List.BackgroundImage = Nothing
        Me.ToolMenuItem_List.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolMenuItem_List.Name = "ToolMenuItem_List"
        Me.ToolMenuItem_List.ShortcutKeyDisplayString = Nothing
        '
        'ToolMenuItem_Details
        '
        Me.ToolMenuItem_Details.AccessibleDescription = Nothing
        Me.ToolMenuItem_Details.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolMenuItem_Details, "ToolMenuItem_Details")
        Me.ToolMenuItem_Details.BackgroundImage = Nothing
        Me.ToolMenuItem_Details.Checked = True
        Me.ToolMenuItem_Details.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolMenuItem_Details.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolMenuItem_Details.Name = "ToolMenuItem_Details"
        Me.ToolMenuItem_Details.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripButton_Del
        '
        Me.ToolStripButton_Del.AccessibleDescription = Nothing
        Me.ToolStripButton_Del.AccessibleName = Nothing
        Me.ToolStripButton_Del.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButton_Del, "ToolStripButton_Del")
        Me.ToolStripButton_Del.BackgroundImage = Nothing
        Me.ToolStripButton_Del.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Del.Name = "ToolStripButton_Del"
        '
        'ListView1
        '
        Me.ListView1.AccessibleDescription = Nothing
        Me.ListView1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.AllowColumnReorder = True
        Me.ListView1.BackgroundImage = Nothing
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Column_DefinitionName, Me.Column_FileId, Me.Column_Explanation, Me.Column_Type, Me.Column_UpdatingPerson, Me.Column_RefixDate})
        Me.ListView1.Font = Nothing
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.LabelEdit = True
        Me.ListView1.LargeImageList = Me.ListImage2
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.SmallImageList = Me.ListImage1
        Me.ListView1.TileSize = New System.Drawing.Size(204, 64)
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Column_DefinitionName
        '
        resources.ApplyResources(Me.Column_DefinitionName, "Column_DefinitionName")
        '
        'Column_FileId
        '
        resources.ApplyResources(Me.Column_FileId, "Column_FileId")
        '
        'Column_Explanation
        '
        resources.ApplyResources(Me.Column_Explanation, "Column_Explanation")
        '
        'Column_Type
        '
        resources.ApplyResources(Me.Column_Type, "Column_Type")
        '
        'Column_UpdatingPerson
        '
        resources.ApplyResources(Me.Column_UpdatingPerson, "Column_UpdatingPerson")
        '
        'Column_RefixDate
        '
        resources.ApplyResources(Me.Column_RefixDate, "Column_RefixDate")
        '
        'ListImage2
        '
        Me.ListImage2.ImageStream = CType(resources.GetObject("ListImage2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListImage2.TransparentColor = System.Drawing.Color.Transparent
        Me.ListImage2.Images.SetKeyName(0, "teigiFile.gif")
        Me.ListImage2.Images.SetKeyName(1, "multiTeigiFile.gif")
        Me.ListImage2.Images.SetKeyName(2, "link.gif")
        Me.ListImage2.Images.SetKeyName(3, "icon_csx_datalizer.gif")
        '
        'ListImage1
        '
        Me.ListImage1.ImageStream = CType(resources.GetObject("ListImage1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListImage1.TransparentColor = System.Drawing.Color.Transparent
        Me.ListImage1.Images.SetKeyName(0, "teigiFile.gif")
        Me.ListImage1.Images.SetKeyName(1, "multiTeigiFile.gif")
        Me.ListImage1.Images.SetKeyName(2, "link.gif")
        Me.ListImage1.Images.SetKeyName(3, "icon_csx_datalizer.gif")
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = Nothing
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Name = "Label4"
        '
        'TextBox_Explanation
        '
        Me.TextBox_Explanation.AccessibleDescription = Nothing
        Me.TextBox_Explanation.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Explanation, "TextBox_Explanation")
        Me.TextBox_Explanation.BackgroundImage = Nothing
        Me.TextBox_Explanation.Name = "TextBox_Explanation"
        '
        'Button_OK
        '
        Me.Button_OK.AccessibleDescription = Nothing
        Me.Button_OK.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_OK, "Button_OK")
        Me.Button_OK.BackgroundImage = Nothing
        Me.Button_OK.Font = Nothing
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'TextBox_DefinitionName
        '
        Me.TextBox_DefinitionName.AccessibleDescription = Nothing
        Me.TextBox_DefinitionName.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_DefinitionName, "TextBox_DefinitionName")
        Me.TextBox_DefinitionName.BackgroundImage = Nothing
        Me.TextBox_DefinitionName.Name = "TextBox_DefinitionName"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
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
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'ContextStrip_File
        '
        Me.ContextStrip_File.AccessibleDescription = Nothing
        Me.ContextStrip_File.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File, "ContextStrip_File")
        Me.ContextStrip_File.BackgroundImage = Nothing
        Me.ContextStrip_File.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_File_Open, Me.ContextStrip_File_Exe, Me.ContextStrip_File_Select, Me.ContextStrip_File_Separator0, Me.ContextStrip_File_Authtype_Delete, Me.ContextStrip_File_Authtype_Update, Me.ContextStrip_File_Separator2, Me.ContextStrip_File_Cut, Me.ContextStrip_File_Copy, Me.ContextStrip_File_Separator3, Me.ContextStrip_File_Shortcut, Me.ContextStrip_File_Refer, Me.ContextStrip_File_CacheClear, Me.ContextStrip_File_Separator4, Me.ContextStrip_File_Del, Me.ContextStrip_File_Rename, Me.ContextStrip_File_Separator5, Me.ContextStrip_File_Property})
        Me.ContextStrip_File.Name = "ContextStrip1"
        '
        'ContextStrip_File_Open
        '
        Me.ContextStrip_File_Open.AccessibleDescription = Nothing
        Me.ContextStrip_File_Open.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Open, "ContextStrip_File_Open")
        Me.ContextStrip_File_Open.BackgroundImage = Nothing
        Me.ContextStrip_File_Open.Name = "ContextStrip_File_Open"
        Me.ContextStrip_File_Open.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_File_Exe
        '
        Me.ContextStrip_File_Exe.AccessibleDescription = Nothing
        Me.ContextStrip_File_Exe.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Exe, "ContextStrip_File_Exe")
        Me.ContextStrip_File_Exe.BackgroundImage = Nothing
        Me.ContextStrip_File_Exe.Name = "ContextStrip_File_Exe"
        Me.ContextStrip_File_Exe.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_File_Select
        '
        Me.ContextStrip_File_Select.AccessibleDescription = Nothing
        Me.ContextStrip_File_Select.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Select, "ContextStrip_File_Select")
        Me.ContextStrip_File_Select.BackgroundImage = Nothing
        Me.ContextStrip_File_Select.Name = "ContextStrip_File_Select"
        Me.ContextStrip_File_Select.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_File_Separator0
        '
        Me.ContextStrip_File_Separator0.AccessibleDescription = Nothing
        Me.ContextStrip_File_Separator0.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Separator0, "ContextStrip_File_Separator0")
        Me.ContextStrip_File_Separator0.Name = "ContextStrip_File_Separator0"
        '
        'ContextStrip_File_Authtype_Delete
        '
        Me.ContextStrip_File_Authtype_Delete.AccessibleDescription = Nothing
        Me.ContextStrip_File_Authtype_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Authtype_Delete, "ContextStrip_File_Authtype_Delete")
        Me.ContextStrip_File_Authtype_Delete.BackgroundImage = Nothing
        Me.ContextStrip_File_Authtype_Delete.Name = "ContextStrip_File_Authtype_Delete"
        Me.ContextStrip_File_Authtype_Delete.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_File_Authtype_Update
        '
        Me.ContextStrip_File_Authtype_Update.AccessibleDescription = Nothing
        Me.ContextStrip_File_Authtype_Update.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Authtype_Update, "ContextStrip_File_Authtype_Update")
        Me.ContextStrip_File_Authtype_Update.BackgroundImage = Nothing
        Me.ContextStrip_File_Authtype_Update.Name = "ContextStrip_File_Authtype_Update"
        Me.ContextStrip_File_Authtype_Update.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_File_Separator2
        '
        Me.ContextStrip_File_Separator2.AccessibleDescription = Nothing
        Me.ContextStrip_File_Separator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Separator2, "ContextStrip_File_Separator2")
        Me.ContextStrip_File_Separator2.Name = "ContextStrip_File_Separator2"
        '
        'ContextStrip_File_Cut
        '
        Me.ContextStrip_File_Cut.AccessibleDescription = Nothing
        Me.ContextStrip_File_Cut.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Cut, "ContextStrip_File_Cut")
        Me.ContextStrip_File_Cut.BackgroundImage = Nothing
        Me.ContextStrip_File_Cut.Name = "ContextStrip_File_Cut"
        Me.ContextStrip_File_Cut.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_File_Copy
        '
        Me.ContextStrip_File_Copy.AccessibleDescription = Nothing
        Me.ContextStrip_File_Copy.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Copy, "ContextStrip_File_Copy")
        Me.ContextStrip_File_Copy.BackgroundImage = Nothing
        Me.ContextStrip_File_Copy.Name = "ContextStrip_File_Copy"
        Me.ContextStrip_File_Copy.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_File_Separator3
        '
        Me.ContextStrip_File_Separator3.AccessibleDescription = Nothing
        Me.ContextStrip_File_Separator3.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Separator3, "ContextStrip_File_Separator3")
        Me.ContextStrip_File_Separator3.Name = "ContextStrip_File_Separator3"
        '
        'ContextStrip_File_Shortcut
        '
        Me.ContextStrip_File_Shortcut.AccessibleDescription = Nothing
        Me.ContextStrip_File_Shortcut.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Shortcut, "ContextStrip_File_Shortcut")
        Me.ContextStrip_File_Shortcut.BackgroundImage = Nothing
        Me.ContextStrip_File_Shortcut.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_File_Shortcut_Run, Me.ContextStrip_File_Shortcut_Copy})
        Me.ContextStrip_File_Shortcut.Name = "ContextStrip_File_Shortcut"
        Me.ContextStrip_File_Shortcut.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_File_Shortcut_Run
        '
        Me.ContextStrip_File_Shortcut_Run.AccessibleDescription = Nothing
        Me.ContextStrip_File_Shortcut_Run.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Shortcut_Run, "ContextStrip_File_Shortcut_Run")
        Me.ContextStrip_File_Shortcut_Run.BackgroundImage = Nothing
        Me.ContextStrip_File_Shortcut_Run.Name = "ContextStrip_File_Shortcut_Run"
        Me.ContextStrip_File_Shortcut_Run.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_File_Shortcut_Copy
        '
        Me.ContextStrip_File_Shortcut_Copy.AccessibleDescription = Nothing
        Me.ContextStrip_File_Shortcut_Copy.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Shortcut_Copy, "ContextStrip_File_Shortcut_Copy")
        Me.ContextStrip_File_Shortcut_Copy.BackgroundImage = Nothing
        Me.ContextStrip_File_Shortcut_Copy.Name = "ContextStrip_File_Shortcut_Copy"
        Me.ContextStrip_File_Shortcut_Copy.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_File_Refer
        '
        Me.ContextStrip_File_Refer.AccessibleDescription = Nothing
        Me.ContextStrip_File_Refer.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Refer, "ContextStrip_File_Refer")
        Me.ContextStrip_File_Refer.BackgroundImage = Nothing
        Me.ContextStrip_File_Refer.Name = "ContextStrip_File_Refer"
        Me.ContextStrip_File_Refer.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_File_CacheClear
        '
        Me.ContextStrip_File_CacheClear.AccessibleDescription = Nothing
        Me.ContextStrip_File_CacheClear.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_CacheClear, "ContextStrip_File_CacheClear")
        Me.ContextStrip_File_CacheClear.BackgroundImage = Nothing
        Me.ContextStrip_File_CacheClear.Name = "ContextStrip_File_CacheClear"
        Me.ContextStrip_File_CacheClear.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_File_Separator4
        '
        Me.ContextStrip_File_Separator4.AccessibleDescription = Nothing
        Me.ContextStrip_File_Separator4.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Separator4, "ContextStrip_File_Separator4")
        Me.ContextStrip_File_Separator4.Name = "ContextStrip_File_Separator4"
        '
        'ContextStrip_File_Del
        '
        Me.ContextStrip_File_Del.AccessibleDescription = Nothing
        Me.ContextStrip_File_Del.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Del, "ContextStrip_File_Del")
        Me.ContextStrip_File_Del.BackgroundImage = Nothing
        Me.ContextStrip_File_Del.Name = "ContextStrip_File_Del"
        Me.ContextStrip_File_Del.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_File_Rename
        '
        Me.ContextStrip_File_Rename.AccessibleDescription = Nothing
        Me.ContextStrip_File_Rename.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Rename, "ContextStrip_File_Rename")
        Me.ContextStrip_File_Rename.BackgroundImage = Nothing
        Me.ContextStrip_File_Rename.Name = "ContextStrip_File_Rename"
        Me.ContextStrip_File_Rename.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_File_Separator5
        '
        Me.ContextStrip_File_Separator5.AccessibleDescription = Nothing
        Me.ContextStrip_File_Separator5.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Separator5, "ContextStrip_File_Separator5")
        Me.ContextStrip_File_Separator5.Name = "ContextStrip_File_Separator5"
        '
        'ContextStrip_File_Property
        '
        Me.ContextStrip_File_Property.AccessibleDescription = Nothing
        Me.ContextStrip_File_Property.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Property, "ContextStrip_File_Property")
        Me.ContextStrip_File_Property.BackgroundImage = Nothing
        Me.ContextStrip_File_Property.Name = "ContextStrip_File_Property"
        Me.ContextStrip_File_Property.ShortcutKeyDisplayString = Nothing
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AccessibleDescription = Nothing
        Me.StatusStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.BackgroundImage = Nothing
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStrip_Label1, Me.StatusStrip_Label2})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'StatusStrip_Label1
        '
        Me.StatusStrip_Label1.AccessibleDescription = Nothing
        Me.StatusStrip_Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusStrip_Label1, "StatusStrip_Label1")
        Me.StatusStrip_Label1.BackgroundImage = Nothing
        Me.StatusStrip_Label1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.StatusStrip_Label1.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.StatusStrip_Label1.Name = "StatusStrip_Label1"
        Me.StatusStrip_Label1.Spring = True
        '
        'StatusStrip_Label2
        '
        Me.StatusStrip_Label2.AccessibleDescription = Nothing
        Me.StatusStrip_Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusStrip_Label2, "StatusStrip_Label2")
        Me.StatusStrip_Label2.BackgroundImage = Nothing
        Me.StatusStrip_Label2.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.StatusStrip_Label2.Name = "StatusStrip_Label2"
        '
        'ContextMenu_Dir_Public
        '
        Me.ContextMenu_Dir_Public.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Public.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Public, "ContextMenu_Dir_Public")
        Me.ContextMenu_Dir_Public.BackgroundImage = Nothing
        Me.ContextMenu_Dir_Public.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenu_Dir_Add, Me.ContextMenu_Dir_Separator1, Me.ContextMenu_Dir_Paste, Me.ContextMenu_Dir_Separator2, Me.ContextMenu_Dir_Del, Me.ContextMenu_Dir_ReName, Me.ContextMenu_Dir_Separator3, Me.ContextMenu_Dir_Privilege})
        Me.ContextMenu_Dir_Public.Name = "ContextStrip_Directory"
        '
        'ContextMenu_Dir_Add
        '
        Me.ContextMenu_Dir_Add.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Add.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Add, "ContextMenu_Dir_Add")
        Me.ContextMenu_Dir_Add.BackgroundImage = Nothing
        Me.ContextMenu_Dir_Add.Name = "ContextMenu_Dir_Add"
        Me.ContextMenu_Dir_Add.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_Dir_Separator1
        '
        Me.ContextMenu_Dir_Separator1.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Separator1, "ContextMenu_Dir_Separator1")
        Me.ContextMenu_Dir_Separator1.Name = "ContextMenu_Dir_Separator1"
        '
        'ContextMenu_Dir_Paste
        '
        Me.ContextMenu_Dir_Paste.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Paste.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Paste, "ContextMenu_Dir_Paste")
        Me.ContextMenu_Dir_Paste.BackgroundImage = Nothing
        Me.ContextMenu_Dir_Paste.Name = "ContextMenu_Dir_Paste"
        Me.ContextMenu_Dir_Paste.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_Dir_Separator2
        '
        Me.ContextMenu_Dir_Separator2.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Separator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Separator2, "ContextMenu_Dir_Separator2")
        Me.ContextMenu_Dir_Separator2.Name = "ContextMenu_Dir_Separator2"
        '
        'ContextMenu_Dir_Del
        '
        Me.ContextMenu_Dir_Del.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Del.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Del, "ContextMenu_Dir_Del")
        Me.ContextMenu_Dir_Del.BackgroundImage = Nothing
        Me.ContextMenu_Dir_Del.Name = "ContextMenu_Dir_Del"
        Me.ContextMenu_Dir_Del.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_Dir_ReName
        '
        Me.ContextMenu_Dir_ReName.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_ReName.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_ReName, "ContextMenu_Dir_ReName")
        Me.ContextMenu_Dir_ReName.BackgroundImage = Nothing
        Me.ContextMenu_Dir_ReName.Name = "ContextMenu_Dir_ReName"
        Me.ContextMenu_Dir_ReName.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_Dir_Separator3
        '
        Me.ContextMenu_Dir_Separator3.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Separator3.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Separator3, "ContextMenu_Dir_Separator3")
        Me.ContextMenu_Dir_Separator3.Name = "ContextMenu_Dir_Separator3"
        '
        'ContextMenu_Dir_Privilege
        '
        Me.ContextMenu_Dir_Privilege.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Privilege.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Privilege, "ContextMenu_Dir_Privilege")
        Me.ContextMenu_Dir_Privilege.BackgroundImage = Nothing
        Me.ContextMenu_Dir_Privilege.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenu_Dir_Privilege_Use, Me.ContextMenu_Dir_Privilege_Write})
        Me.ContextMenu_Dir_Privilege.Name = "ContextMenu_Dir_Privilege"
        Me.ContextMenu_Dir_Privilege.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_Dir_Privilege_Use
        '
        Me.ContextMenu_Dir_Privilege_Use.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Privilege_Use.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Privilege_Use, "ContextMenu_Dir_Privilege_Use")
        Me.ContextMenu_Dir_Privilege_Use.BackgroundImage = Nothing
        Me.ContextMenu_Dir_Privilege_Use.Name = "ContextMenu_Dir_Privilege_Use"
        Me.ContextMenu_Dir_Privilege_Use.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_Dir_Privilege_Write
        '
        Me.ContextMenu_Dir_Privilege_Write.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Privilege_Write.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Privilege_Write, "ContextMenu_Dir_Privilege_Write")
        Me.ContextMenu_Dir_Privilege_Write.BackgroundImage = Nothing
        Me.ContextMenu_Dir_Privilege_Write.Name = "ContextMenu_Dir_Privilege_Write"
        Me.ContextMenu_Dir_Privilege_Write.ShortcutKeyDisplayString = Nothing
        '
        'TextBox_FileID
        '
        Me.TextBox_FileID.AccessibleDescription = Nothing
        Me.TextBox_FileID.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_FileID, "TextBox_FileID")
        Me.TextBox_FileID.BackgroundImage = Nothing
        Me.TextBox_FileID.Font = Nothing
        Me.TextBox_FileID.Name = "TextBox_FileID"
        Me.TextBox_FileID.TabStop = False
        '
        'TextBox_DirID
        '
        Me.TextBox_DirID.AccessibleDescription = Nothing
        Me.TextBox_DirID.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_DirID, "TextBox_DirID")
        Me.TextBox_DirID.BackgroundImage = Nothing
        Me.TextBox_DirID.Font = Nothing
        Me.TextBox_DirID.Name = "TextBox_DirID"
        Me.TextBox_DirID.TabStop = False
        '
        'CheckBox_NewSave
        '
        Me.CheckBox_NewSave.AccessibleDescription = Nothing
        Me.CheckBox_NewSave.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox_NewSave, "CheckBox_NewSave")
        Me.CheckBox_NewSave.BackgroundImage = Nothing
        Me.CheckBox_NewSave.Font = Nothing
        Me.CheckBox_NewSave.Name = "CheckBox_NewSave"
        Me.CheckBox_NewSave.UseVisualStyleBackColor = True
        '
        'ContextStrip_File_Separator1
        '
        Me.ContextStrip_File_Separator1.AccessibleDescription = Nothing
        Me.ContextStrip_File_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_File_Separator1, "ContextStrip_File_Separator1")
        Me.ContextStrip_File_Separator1.Name = "ContextStrip_File_Separator1"
        '
        'ContextMenu_Dir_Private
        '
        Me.ContextMenu_Dir_Private.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Private.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Private, "ContextMenu_Dir_Private")
        Me.ContextMenu_Dir_Private.BackgroundImage = Nothing
        Me.ContextMenu_Dir_Private.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenu_Dir_Private_Add, Me.ContextMenu_Dir_Private_Separator1, Me.ContextMenu_Dir_Private_Paste, Me.ToolStripSeparator1, Me.ContextMenu_Dir_Private_Rename, Me.ContextMenu_Dir_Private_Delete})
        Me.ContextMenu_Dir_Private.Name = "ContextStrip_Directory"
        '
        'ContextMenu_Dir_Private_Add
        '
        Me.ContextMenu_Dir_Private_Add.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Private_Add.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Private_Add, "ContextMenu_Dir_Private_Add")
        Me.ContextMenu_Dir_Private_Add.BackgroundImage = Nothing
        Me.ContextMenu_Dir_Private_Add.Name = "ContextMenu_Dir_Private_Add"
        Me.ContextMenu_Dir_Private_Add.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_Dir_Private_Separator1
        '
        Me.ContextMenu_Dir_Private_Separator1.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Private_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Private_Separator1, "ContextMenu_Dir_Private_Separator1")
        Me.ContextMenu_Dir_Private_Separator1.Name = "ContextMenu_Dir_Private_Separator1"
        '
        'ContextMenu_Dir_Private_Paste
        '
        Me.ContextMenu_Dir_Private_Paste.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Private_Paste.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Private_Paste, "ContextMenu_Dir_Private_Paste")
        Me.ContextMenu_Dir_Private_Paste.BackgroundImage = Nothing
        Me.ContextMenu_Dir_Private_Paste.Name = "ContextMenu_Dir_Private_Paste"
        Me.ContextMenu_Dir_Private_Paste.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AccessibleDescription = Nothing
        Me.ToolStripSeparator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ContextMenu_Dir_Private_Rename
        '
        Me.ContextMenu_Dir_Private_Rename.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Private_Rename.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Private_Rename, "ContextMenu_Dir_Private_Rename")
        Me.ContextMenu_Dir_Private_Rename.BackgroundImage = Nothing
        Me.ContextMenu_Dir_Private_Rename.Name = "ContextMenu_Dir_Private_Rename"
        Me.ContextMenu_Dir_Private_Rename.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_Dir_Private_Delete
        '
        Me.ContextMenu_Dir_Private_Delete.AccessibleDescription = Nothing
        Me.ContextMenu_Dir_Private_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Dir_Private_Delete, "ContextMenu_Dir_Private_Delete")
        Me.ContextMenu_Dir_Private_Delete.BackgroundImage = Nothing
        Me.ContextMenu_Dir_Private_Delete.Name = "ContextMenu_Dir_Private_Delete"
        Me.ContextMenu_Dir_Private_Delete.ShortcutKeyDisplayString = Nothing
        '
        'Button_Pdf
        '
        Me.Button_Pdf.AccessibleDescription = Nothing
        Me.Button_Pdf.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Pdf, "Button_Pdf")
        Me.Button_Pdf.BackgroundImage = Nothing
        Me.Button_Pdf.Font = Nothing
        Me.Button_Pdf.Name = "Button_Pdf"
        Me.Button_Pdf.UseVisualStyleBackColor = True
        '
        'FileSelectDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Button_Pdf)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.TextBox_DefinitionName)
        Me.Controls.Add(Me.TextBox_Explanation)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.TextBox_FileID)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CheckBox_NewSave)
        Me.Controls.Add(Me.TextBox_DirID)
        Me.Controls.Add(Me.Label1)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Icon = Nothing
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "FileSelectDialog"
        Me.ShowIcon = False
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer_Directory.Panel1.ResumeLayout(False)
        Me.SplitContainer_Directory.Panel2.ResumeLayout(False)
        Me.SplitContainer_Directory.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextStrip_File.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenu_Dir_Public.ResumeLayout(False)
        Me.ContextMenu_Dir_Private.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
