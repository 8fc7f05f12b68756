Partial Class LayoutBase
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LayoutBase))
        Me.TextBox_Update = New System.Windows.Forms.TextBox()
        Me.TextBox_Table = New System.Windows.Forms.TextBox()
        Me.Label_Filter = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label_table = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ListView3 = New System.Windows.Forms.ListView()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button_Rotation = New System.Windows.Forms.Button()
        Me.Button_Details = New System.Windows.Forms.Button()
        Me.Button_Filter = New System.Windows.Forms.Button()
        Me.Button_DBChange = New System.Windows.Forms.Button()
        Me.Button_CacheClear = New System.Windows.Forms.Button()
        Me.PictureBox_VERCHAR = New System.Windows.Forms.PictureBox()
        Me.PictureBox_DATE = New System.Windows.Forms.PictureBox()
        Me.PictureBox_INT = New System.Windows.Forms.PictureBox()
        Me.PictureBox_EXT = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label_Special = New System.Windows.Forms.Label()
        Me.Label_Date = New System.Windows.Forms.Label()
        Me.ComboBox_Filter = New System.Windows.Forms.ComboBox()
        Me.Label_Numeric = New System.Windows.Forms.Label()
        Me.Label_String = New System.Windows.Forms.Label()
        Me.ContextStrip_Layout = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip_Layout_ColMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_RowMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_TotalMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextStrip_Layout_UpMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_DownMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_Separator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextStrip_Layout_TopMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_BottomMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_Separator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextStrip_Layout_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_Separator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextStrip_Layout_Format = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_Format_Display = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_Format_Arrangment = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_Format_Font = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_Format_Line = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_Format_Pattern1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_Format_Pattern2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_Format_Width = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_WebFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_Master = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_Datadisplayrank = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Layout_Property = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip_Format_Dev = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_Dev_Basic = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_Dev_Pakage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_Dev_SumTotal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextStrip_Format_ColPakage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_ColPakage_Display = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_ColPakage_Arrangment = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_ColPakage_Font = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_ColPakage_Line = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_ColPakage_Pattern1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_ColPakage_Pattern2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_ColPakage_Width = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_RowPakage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_RowPakage_Display = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_RowPakage_Arrangment = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_RowPakage_Font = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_RowPakage_Line = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_RowPakage_Pattern1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_RowPakage_Pattern2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_RowPakage_Width = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_TotalPakage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_TotalPakage_Display = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_TotalPakage_Arrangment = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_TotalPakage_Font = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_TotalPakage_Line = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_TotalPakage_Pattern1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_TotalPakage_Pattern2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_TotalPakage_Width = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_Separator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextStrip_Format_SumTotal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_SumTotal_Display = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_SumTotal_Arrangment = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_SumTotal_Font = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_SumTotal_Line = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_SumTotal_Pattern2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_SumTotal_Width = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_GSumTotal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_GSumTotal_Display = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_GSumTotal_Arrangment = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_GSumTotal_Font = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_GSumTotal_Line = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_GSumTotal_Pattern2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip_Format_GSumTotal_Width = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.PictureBox_VERCHAR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_DATE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_INT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_EXT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ContextStrip_Layout.SuspendLayout()
        Me.ContextStrip_Format.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox_Update
        '
        Me.TextBox_Update.AccessibleDescription = Nothing
        Me.TextBox_Update.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Update, "TextBox_Update")
        Me.TextBox_Update.BackColor = System.Drawing.Color.White
        Me.TextBox_Update.BackgroundImage = Nothing
        Me.TextBox_Update.Font = Nothing
        Me.TextBox_Update.Name = "TextBox_Update"
        Me.TextBox_Update.ReadOnly = True
        Me.TextBox_Update.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Update, resources.GetString("TextBox_Update.ToolTip"))
        '
        'TextBox_Table
        '
        Me.TextBox_Table.AccessibleDescription = Nothing
        Me.TextBox_Table.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Table, "TextBox_Table")
        Me.TextBox_Table.BackColor = System.Drawing.Color.White
        Me.TextBox_Table.BackgroundImage = Nothing
        Me.TextBox_Table.Font = Nothing
        Me.TextBox_Table.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox_Table.Name = "TextBox_Table"
        Me.TextBox_Table.ReadOnly = True
        Me.TextBox_Table.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Table, resources.GetString("TextBox_Table.ToolTip"))
        '
        'Label_Filter
        '
        Me.Label_Filter.AccessibleDescription = Nothing
        Me.Label_Filter.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Filter, "Label_Filter")
        Me.Label_Filter.BackColor = System.Drawing.Color.Transparent
        Me.Label_Filter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Filter.Name = "Label_Filter"
        Me.ToolTip1.SetToolTip(Me.Label_Filter, resources.GetString("Label_Filter.ToolTip"))
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Name = "Label3"
        Me.ToolTip1.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
        '
        'Label_table
        '
        Me.Label_table.AccessibleDescription = Nothing
        Me.Label_table.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_table, "Label_table")
        Me.Label_table.BackColor = System.Drawing.Color.Transparent
        Me.Label_table.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_table.Name = "Label_table"
        Me.ToolTip1.SetToolTip(Me.Label_table, resources.GetString("Label_table.ToolTip"))
        '
        'ListView1
        '
        Me.ListView1.AccessibleDescription = Nothing
        Me.ListView1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.AllowDrop = True
        Me.ListView1.BackgroundImage = Nothing
        Me.ListView1.Font = Nothing
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.Name = "ListView1"
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ToolTip1.SetToolTip(Me.ListView1, resources.GetString("ListView1.ToolTip"))
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "varchar_12.gif")
        Me.ImageList1.Images.SetKeyName(1, "int_12.gif")
        Me.ImageList1.Images.SetKeyName(2, "date_12.gif")
        Me.ImageList1.Images.SetKeyName(3, "ext_12.gif")
        '
        'ListView2
        '
        Me.ListView2.AccessibleDescription = Nothing
        Me.ListView2.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView2, "ListView2")
        Me.ListView2.AllowDrop = True
        Me.ListView2.BackgroundImage = Nothing
        Me.ListView2.Font = Nothing
        Me.ListView2.FullRowSelect = True
        Me.ListView2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView2.Name = "ListView2"
        Me.ListView2.SmallImageList = Me.ImageList1
        Me.ToolTip1.SetToolTip(Me.ListView2, resources.GetString("ListView2.ToolTip"))
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ListView3
        '
        Me.ListView3.AccessibleDescription = Nothing
        Me.ListView3.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView3, "ListView3")
        Me.ListView3.AllowDrop = True
        Me.ListView3.BackgroundImage = Nothing
        Me.ListView3.Font = Nothing
        Me.ListView3.FullRowSelect = True
        Me.ListView3.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView3.Name = "ListView3"
        Me.ListView3.SmallImageList = Me.ImageList1
        Me.ToolTip1.SetToolTip(Me.ListView3, resources.GetString("ListView3.ToolTip"))
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        '
        'Button_Rotation
        '
        Me.Button_Rotation.AccessibleDescription = Nothing
        Me.Button_Rotation.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Rotation, "Button_Rotation")
        Me.Button_Rotation.BackgroundImage = Nothing
        Me.Button_Rotation.FlatAppearance.BorderSize = 0
        Me.Button_Rotation.Font = Nothing
        Me.Button_Rotation.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Rotation.Name = "Button_Rotation"
        Me.ToolTip1.SetToolTip(Me.Button_Rotation, resources.GetString("Button_Rotation.ToolTip"))
        Me.Button_Rotation.UseVisualStyleBackColor = True
        '
        'Button_Details
        '
        Me.Button_Details.AccessibleDescription = Nothing
        Me.Button_Details.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Details, "Button_Details")
        Me.Button_Details.BackgroundImage = Nothing
        Me.Button_Details.FlatAppearance.BorderSize = 0
        Me.Button_Details.Font = Nothing
        Me.Button_Details.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Details.Name = "Button_Details"
        Me.ToolTip1.SetToolTip(Me.Button_Details, resources.GetString("Button_Details.ToolTip"))
        Me.Button_Details.UseVisualStyleBackColor = True
        '
        'Button_Filter
        '
        Me.Button_Filter.AccessibleDescription = Nothing
        Me.Button_Filter.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Filter, "Button_Filter")
        Me.Button_Filter.BackColor = System.Drawing.Color.Transparent
        Me.Button_Filter.BackgroundImage = Nothing
        Me.Button_Filter.FlatAppearance.BorderSize = 0
        Me.Button_Filter.Font = Nothing
        Me.Button_Filter.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Filter.Name = "Button_Filter"
        Me.ToolTip1.SetToolTip(Me.Button_Filter, resources.GetString("Button_Filter.ToolTip"))
        Me.Button_Filter.UseVisualStyleBackColor = False
        '
        'Button_DBChange
        '
        Me.Button_DBChange.AccessibleDescription = Nothing
        Me.Button_DBChange.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_DBChange, "Button_DBChange")
        Me.Button_DBChange.BackColor = System.Drawing.Color.Transparent
        Me.Button_DBChange.BackgroundImage = Nothing
        Me.Button_DBChange.FlatAppearance.BorderSize = 0
        Me.Button_DBChange.Font = Nothing
        Me.Button_DBChange.ForeColor = System.Drawing.Color.Transparent
        Me.Button_DBChange.Name = "Button_DBChange"
        Me.ToolTip1.SetToolTip(Me.Button_DBChange, resources.GetString("Button_DBChange.ToolTip"))
        Me.Button_DBChange.UseVisualStyleBackColor = True
        '
        'Button_CacheClear
        '
        Me.Button_CacheClear.AccessibleDescription = Nothing
        Me.Button_CacheClear.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_CacheClear, "Button_CacheClear")
        Me.Button_CacheClear.BackgroundImage = Nothing
        Me.Button_CacheClear.FlatAppearance.BorderSize = 0
        Me.Button_CacheClear.Font = Nothing
        Me.Button_CacheClear.ForeColor = System.Drawing.Color.Transparent
        Me.Button_CacheClear.Name = "Button_CacheClear"
        Me.ToolTip1.SetToolTip(Me.Button_CacheClear, resources.GetString("Button_CacheClear.ToolTip"))
        Me.Button_CacheClear.UseVisualStyleBackColor = True
        '
        'PictureBox_VERCHAR
        '
        Me.PictureBox_VERCHAR.AccessibleDescription = Nothing
        Me.PictureBox_VERCHAR.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox_VERCHAR, "PictureBox_VERCHAR")
        Me.PictureBox_VERCHAR.BackgroundImage = Nothing
        Me.PictureBox_VERCHAR.Font = Nothing
        Me.PictureBox_VERCHAR.ImageLocation = Nothing
        Me.PictureBox_VERCHAR.Name = "PictureBox_VERCHAR"
        Me.PictureBox_VERCHAR.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox_VERCHAR, resources.GetString("PictureBox_VERCHAR.ToolTip"))
        '
        'PictureBox_DATE
        '
        Me.PictureBox_DATE.AccessibleDescription = Nothing
        Me.PictureBox_DATE.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox_DATE, "PictureBox_DATE")
        Me.PictureBox_DATE.BackgroundImage = Nothing
        Me.PictureBox_DATE.Font = Nothing
        Me.PictureBox_DATE.ImageLocation = Nothing
        Me.PictureBox_DATE.Name = "PictureBox_DATE"
        Me.PictureBox_DATE.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox_DATE, resources.GetString("PictureBox_DATE.ToolTip"))
        '
        'PictureBox_INT
        '
        Me.PictureBox_INT.AccessibleDescription = Nothing
        Me.PictureBox_INT.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox_INT, "PictureBox_INT")
        Me.PictureBox_INT.BackgroundImage = Nothing
        Me.PictureBox_INT.Font = Nothing
        Me.PictureBox_INT.ImageLocation = Nothing
        Me.PictureBox_INT.Name = "PictureBox_INT"
        Me.PictureBox_INT.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox_INT, resources.GetString("PictureBox_INT.ToolTip"))
        '
        'PictureBox_EXT
        '
        Me.PictureBox_EXT.AccessibleDescription = Nothing
        Me.PictureBox_EXT.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox_EXT, "PictureBox_EXT")
        Me.PictureBox_EXT.BackgroundImage = Nothing
        Me.PictureBox_EXT.Font = Nothing
        Me.PictureBox_EXT.ImageLocation = Nothing
        Me.PictureBox_EXT.Name = "PictureBox_EXT"
        Me.PictureBox_EXT.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox_EXT, resources.GetString("PictureBox_EXT.ToolTip"))
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.ListView2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ListView3, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ListView1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.ToolTip1.SetToolTip(Me.TableLayoutPanel1, resources.GetString("TableLayoutPanel1.ToolTip"))
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.Label_Special)
        Me.Panel1.Controls.Add(Me.PictureBox_VERCHAR)
        Me.Panel1.Controls.Add(Me.Button_CacheClear)
        Me.Panel1.Controls.Add(Me.Label_Date)
        Me.Panel1.Controls.Add(Me.ComboBox_Filter)
        Me.Panel1.Controls.Add(Me.PictureBox_DATE)
        Me.Panel1.Controls.Add(Me.Button_Rotation)
        Me.Panel1.Controls.Add(Me.Label_Numeric)
        Me.Panel1.Controls.Add(Me.PictureBox_INT)
        Me.Panel1.Controls.Add(Me.Button_Details)
        Me.Panel1.Controls.Add(Me.Label_String)
        Me.Panel1.Controls.Add(Me.TextBox_Update)
        Me.Panel1.Controls.Add(Me.PictureBox_EXT)
        Me.Panel1.Controls.Add(Me.TextBox_Table)
        Me.Panel1.Controls.Add(Me.Label_table)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Button_Filter)
        Me.Panel1.Controls.Add(Me.Label_Filter)
        Me.Panel1.Controls.Add(Me.Button_DBChange)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        Me.ToolTip1.SetToolTip(Me.Panel1, resources.GetString("Panel1.ToolTip"))
        '
        'Label_Special
        '
        Me.Label_Special.AccessibleDescription = Nothing
        Me.Label_Special.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Special, "Label_Special")
        Me.Label_Special.ForeColor = System.Drawing.Color.Red
        Me.Label_Special.Name = "Label_Special"
        Me.ToolTip1.SetToolTip(Me.Label_Special, resources.GetString("Label_Special.ToolTip"))
        '
        'Label_Date
        '
        Me.Label_Date.AccessibleDescription = Nothing
        Me.Label_Date.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Date, "Label_Date")
        Me.Label_Date.ForeColor = System.Drawing.Color.Green
        Me.Label_Date.Name = "Label_Date"
        Me.ToolTip1.SetToolTip(Me.Label_Date, resources.GetString("Label_Date.ToolTip"))
        '
        'ComboBox_Filter
        '
        Me.ComboBox_Filter.AccessibleDescription = Nothing
        Me.ComboBox_Filter.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_Filter, "ComboBox_Filter")
        Me.ComboBox_Filter.BackgroundImage = Nothing
        Me.ComboBox_Filter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Filter.DropDownWidth = 150
        Me.ComboBox_Filter.Font = Nothing
        Me.ComboBox_Filter.FormattingEnabled = True
        Me.ComboBox_Filter.Name = "ComboBox_Filter"
        Me.ToolTip1.SetToolTip(Me.ComboBox_Filter, resources.GetString("ComboBox_Filter.ToolTip"))
        '
        'Label_Numeric
        '
        Me.Label_Numeric.AccessibleDescription = Nothing
        Me.Label_Numeric.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Numeric, "Label_Numeric")
        Me.Label_Numeric.ForeColor = System.Drawing.Color.Blue
        Me.Label_Numeric.Name = "Label_Numeric"
        Me.ToolTip1.SetToolTip(Me.Label_Numeric, resources.GetString("Label_Numeric.ToolTip"))
        '
        'Label_String
        '
        Me.Label_String.AccessibleDescription = Nothing
        Me.Label_String.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_String, "Label_String")
        Me.Label_String.Name = "Label_String"
        Me.ToolTip1.SetToolTip(Me.Label_String, resources.GetString("Label_String.ToolTip"))
        '
        'ContextStrip_Layout
        '
        Me.ContextStrip_Layout.AccessibleDescription = Nothing
        Me.ContextStrip_Layout.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout, "ContextStrip_Layout")
        Me.ContextStrip_Layout.BackgroundImage = Nothing
        Me.ContextStrip_Layout.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Layout_ColMove, Me.ContextStrip_Layout_RowMove, Me.ContextStrip_Layout_TotalMove, Me.ContextStrip_Layout_Separator1, Me.ContextStrip_Layout_UpMove, Me.ContextStrip_Layout_DownMove, Me.ContextStrip_Layout_Separator2, Me.ContextStrip_Layout_TopMove, Me.ContextStrip_Layout_BottomMove, Me.ContextStrip_Layout_Separator3, Me.ContextStrip_Layout_Del, Me.ContextStrip_Layout_Separator4, Me.ContextStrip_Layout_Format, Me.ContextStrip_Layout_WebFormat, Me.ContextStrip_Layout_Master, Me.ContextStrip_Layout_Datadisplayrank, Me.ContextStrip_Layout_Property})
        Me.ContextStrip_Layout.Name = "ContextStrip_Layout"
        Me.ContextStrip_Layout.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolTip1.SetToolTip(Me.ContextStrip_Layout, resources.GetString("ContextStrip_Layout.ToolTip"))
        '
        'ContextStrip_Layout_ColMove
        '
        Me.ContextStrip_Layout_ColMove.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_ColMove.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_ColMove, "ContextStrip_Layout_ColMove")
        Me.ContextStrip_Layout_ColMove.BackgroundImage = Nothing
        Me.ContextStrip_Layout_ColMove.Name = "ContextStrip_Layout_ColMove"
        Me.ContextStrip_Layout_ColMove.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_RowMove
        '
        Me.ContextStrip_Layout_RowMove.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_RowMove.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_RowMove, "ContextStrip_Layout_RowMove")
        Me.ContextStrip_Layout_RowMove.BackgroundImage = Nothing
        Me.ContextStrip_Layout_RowMove.Name = "ContextStrip_Layout_RowMove"
        Me.ContextStrip_Layout_RowMove.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_TotalMove
        '
        Me.ContextStrip_Layout_TotalMove.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_TotalMove.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_TotalMove, "ContextStrip_Layout_TotalMove")
        Me.ContextStrip_Layout_TotalMove.BackgroundImage = Nothing
        Me.ContextStrip_Layout_TotalMove.Name = "ContextStrip_Layout_TotalMove"
        Me.ContextStrip_Layout_TotalMove.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_Separator1
        '
        Me.ContextStrip_Layout_Separator1.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Separator1, "ContextStrip_Layout_Separator1")
        Me.ContextStrip_Layout_Separator1.Name = "ContextStrip_Layout_Separator1"
        '
        'ContextStrip_Layout_UpMove
        '
        Me.ContextStrip_Layout_UpMove.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_UpMove.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_UpMove, "ContextStrip_Layout_UpMove")
        Me.ContextStrip_Layout_UpMove.BackgroundImage = Nothing
        Me.ContextStrip_Layout_UpMove.Name = "ContextStrip_Layout_UpMove"
        Me.ContextStrip_Layout_UpMove.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_DownMove
        '
        Me.ContextStrip_Layout_DownMove.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_DownMove.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_DownMove, "ContextStrip_Layout_DownMove")
        Me.ContextStrip_Layout_DownMove.BackgroundImage = Nothing
        Me.ContextStrip_Layout_DownMove.Name = "ContextStrip_Layout_DownMove"
        Me.ContextStrip_Layout_DownMove.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_Separator2
        '
        Me.ContextStrip_Layout_Separator2.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Separator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Separator2, "ContextStrip_Layout_Separator2")
        Me.ContextStrip_Layout_Separator2.Name = "ContextStrip_Layout_Separator2"
        '
        'ContextStrip_Layout_TopMove
        '
        Me.ContextStrip_Layout_TopMove.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_TopMove.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_TopMove, "ContextStrip_Layout_TopMove")
        Me.ContextStrip_Layout_TopMove.BackgroundImage = Nothing
        Me.ContextStrip_Layout_TopMove.Name = "ContextStrip_Layout_TopMove"
        Me.ContextStrip_Layout_TopMove.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_BottomMove
        '
        Me.ContextStrip_Layout_BottomMove.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_BottomMove.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_BottomMove, "ContextStrip_Layout_BottomMove")
        Me.ContextStrip_Layout_BottomMove.BackgroundImage = Nothing
        Me.ContextStrip_Layout_BottomMove.Name = "ContextStrip_Layout_BottomMove"
        Me.ContextStrip_Layout_BottomMove.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_Separator3
        '
        Me.ContextStrip_Layout_Separator3.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Separator3.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Separator3, "ContextStrip_Layout_Separator3")
        Me.ContextStrip_Layout_Separator3.Name = "ContextStrip_Layout_Separator3"
        '
        'ContextStrip_Layout_Del
        '
        Me.ContextStrip_Layout_Del.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Del.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Del, "ContextStrip_Layout_Del")
        Me.ContextStrip_Layout_Del.BackgroundImage = Nothing
        Me.ContextStrip_Layout_Del.Name = "ContextStrip_Layout_Del"
        Me.ContextStrip_Layout_Del.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_Separator4
        '
        Me.ContextStrip_Layout_Separator4.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Separator4.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Separator4, "ContextStrip_Layout_Separator4")
        Me.ContextStrip_Layout_Separator4.Name = "ContextStrip_Layout_Separator4"
        '
        'ContextStrip_Layout_Format
        '
        Me.ContextStrip_Layout_Format.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Format.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Format, "ContextStrip_Layout_Format")
        Me.ContextStrip_Layout_Format.BackgroundImage = Nothing
        Me.ContextStrip_Layout_Format.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Layout_Format_Display, Me.ContextStrip_Layout_Format_Arrangment, Me.ContextStrip_Layout_Format_Font, Me.ContextStrip_Layout_Format_Line, Me.ContextStrip_Layout_Format_Pattern1, Me.ContextStrip_Layout_Format_Pattern2, Me.ContextStrip_Layout_Format_Width})
        Me.ContextStrip_Layout_Format.Name = "ContextStrip_Layout_Format"
        Me.ContextStrip_Layout_Format.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_Format_Display
        '
        Me.ContextStrip_Layout_Format_Display.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Format_Display.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Format_Display, "ContextStrip_Layout_Format_Display")
        Me.ContextStrip_Layout_Format_Display.BackgroundImage = Nothing
        Me.ContextStrip_Layout_Format_Display.Name = "ContextStrip_Layout_Format_Display"
        Me.ContextStrip_Layout_Format_Display.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_Format_Arrangment
        '
        Me.ContextStrip_Layout_Format_Arrangment.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Format_Arrangment.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Format_Arrangment, "ContextStrip_Layout_Format_Arrangment")
        Me.ContextStrip_Layout_Format_Arrangment.BackgroundImage = Nothing
        Me.ContextStrip_Layout_Format_Arrangment.Name = "ContextStrip_Layout_Format_Arrangment"
        Me.ContextStrip_Layout_Format_Arrangment.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_Format_Font
        '
        Me.ContextStrip_Layout_Format_Font.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Format_Font.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Format_Font, "ContextStrip_Layout_Format_Font")
        Me.ContextStrip_Layout_Format_Font.BackgroundImage = Nothing
        Me.ContextStrip_Layout_Format_Font.Name = "ContextStrip_Layout_Format_Font"
        Me.ContextStrip_Layout_Format_Font.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_Format_Line
        '
        Me.ContextStrip_Layout_Format_Line.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Format_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Format_Line, "ContextStrip_Layout_Format_Line")
        Me.ContextStrip_Layout_Format_Line.BackgroundImage = Nothing
        Me.ContextStrip_Layout_Format_Line.Name = "ContextStrip_Layout_Format_Line"
        Me.ContextStrip_Layout_Format_Line.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_Format_Pattern1
        '
        Me.ContextStrip_Layout_Format_Pattern1.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Format_Pattern1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Format_Pattern1, "ContextStrip_Layout_Format_Pattern1")
        Me.ContextStrip_Layout_Format_Pattern1.BackgroundImage = Nothing
        Me.ContextStrip_Layout_Format_Pattern1.Name = "ContextStrip_Layout_Format_Pattern1"
        Me.ContextStrip_Layout_Format_Pattern1.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_Format_Pattern2
        '
        Me.ContextStrip_Layout_Format_Pattern2.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Format_Pattern2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Format_Pattern2, "ContextStrip_Layout_Format_Pattern2")
        Me.ContextStrip_Layout_Format_Pattern2.BackgroundImage = Nothing
        Me.ContextStrip_Layout_Format_Pattern2.Name = "ContextStrip_Layout_Format_Pattern2"
        Me.ContextStrip_Layout_Format_Pattern2.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_Format_Width
        '
        Me.ContextStrip_Layout_Format_Width.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Format_Width.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Format_Width, "ContextStrip_Layout_Format_Width")
        Me.ContextStrip_Layout_Format_Width.BackgroundImage = Nothing
        Me.ContextStrip_Layout_Format_Width.Name = "ContextStrip_Layout_Format_Width"
        Me.ContextStrip_Layout_Format_Width.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_WebFormat
        '
        Me.ContextStrip_Layout_WebFormat.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_WebFormat.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_WebFormat, "ContextStrip_Layout_WebFormat")
        Me.ContextStrip_Layout_WebFormat.BackgroundImage = Nothing
        Me.ContextStrip_Layout_WebFormat.Name = "ContextStrip_Layout_WebFormat"
        Me.ContextStrip_Layout_WebFormat.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_Master
        '
        Me.ContextStrip_Layout_Master.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Master.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Master, "ContextStrip_Layout_Master")
        Me.ContextStrip_Layout_Master.BackgroundImage = Nothing
        Me.ContextStrip_Layout_Master.Image = My.Resources.tableLink
        Me.ContextStrip_Layout_Master.Name = "ContextStrip_Layout_Master"
        Me.ContextStrip_Layout_Master.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_Datadisplayrank
        '
        Me.ContextStrip_Layout_Datadisplayrank.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Datadisplayrank.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Datadisplayrank, "ContextStrip_Layout_Datadisplayrank")
        Me.ContextStrip_Layout_Datadisplayrank.BackgroundImage = Nothing
        Me.ContextStrip_Layout_Datadisplayrank.Name = "ContextStrip_Layout_Datadisplayrank"
        Me.ContextStrip_Layout_Datadisplayrank.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Layout_Property
        '
        Me.ContextStrip_Layout_Property.AccessibleDescription = Nothing
        Me.ContextStrip_Layout_Property.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Layout_Property, "ContextStrip_Layout_Property")
        Me.ContextStrip_Layout_Property.BackgroundImage = Nothing
        Me.ContextStrip_Layout_Property.Name = "ContextStrip_Layout_Property"
        Me.ContextStrip_Layout_Property.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format
        '
        Me.ContextStrip_Format.AccessibleDescription = Nothing
        Me.ContextStrip_Format.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format, "ContextStrip_Format")
        Me.ContextStrip_Format.BackgroundImage = Nothing
        Me.ContextStrip_Format.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Format_Dev, Me.ContextStrip_Format_Separator1, Me.ContextStrip_Format_ColPakage, Me.ContextStrip_Format_RowPakage, Me.ContextStrip_Format_TotalPakage, Me.ContextStrip_Format_Separator2, Me.ContextStrip_Format_SumTotal, Me.ContextStrip_Format_GSumTotal})
        Me.ContextStrip_Format.Name = "ContextStrip_Format"
        Me.ContextStrip_Format.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolTip1.SetToolTip(Me.ContextStrip_Format, resources.GetString("ContextStrip_Format.ToolTip"))
        '
        'ContextStrip_Format_Dev
        '
        Me.ContextStrip_Format_Dev.AccessibleDescription = Nothing
        Me.ContextStrip_Format_Dev.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_Dev, "ContextStrip_Format_Dev")
        Me.ContextStrip_Format_Dev.BackgroundImage = Nothing
        Me.ContextStrip_Format_Dev.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Format_Dev_Basic, Me.ContextStrip_Format_Dev_Pakage, Me.ContextStrip_Format_Dev_SumTotal})
        Me.ContextStrip_Format_Dev.Name = "ContextStrip_Format_Dev"
        Me.ContextStrip_Format_Dev.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_Dev_Basic
        '
        Me.ContextStrip_Format_Dev_Basic.AccessibleDescription = Nothing
        Me.ContextStrip_Format_Dev_Basic.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_Dev_Basic, "ContextStrip_Format_Dev_Basic")
        Me.ContextStrip_Format_Dev_Basic.BackgroundImage = Nothing
        Me.ContextStrip_Format_Dev_Basic.Name = "ContextStrip_Format_Dev_Basic"
        Me.ContextStrip_Format_Dev_Basic.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_Dev_Pakage
        '
        Me.ContextStrip_Format_Dev_Pakage.AccessibleDescription = Nothing
        Me.ContextStrip_Format_Dev_Pakage.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_Dev_Pakage, "ContextStrip_Format_Dev_Pakage")
        Me.ContextStrip_Format_Dev_Pakage.BackgroundImage = Nothing
        Me.ContextStrip_Format_Dev_Pakage.Name = "ContextStrip_Format_Dev_Pakage"
        Me.ContextStrip_Format_Dev_Pakage.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_Dev_SumTotal
        '
        Me.ContextStrip_Format_Dev_SumTotal.AccessibleDescription = Nothing
        Me.ContextStrip_Format_Dev_SumTotal.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_Dev_SumTotal, "ContextStrip_Format_Dev_SumTotal")
        Me.ContextStrip_Format_Dev_SumTotal.BackgroundImage = Nothing
        Me.ContextStrip_Format_Dev_SumTotal.Name = "ContextStrip_Format_Dev_SumTotal"
        Me.ContextStrip_Format_Dev_SumTotal.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_Separator1
        '
        Me.ContextStrip_Format_Separator1.AccessibleDescription = Nothing
        Me.ContextStrip_Format_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_Separator1, "ContextStrip_Format_Separator1")
        Me.ContextStrip_Format_Separator1.Name = "ContextStrip_Format_Separator1"
        '
        'ContextStrip_Format_ColPakage
        '
        Me.ContextStrip_Format_ColPakage.AccessibleDescription = Nothing
        Me.ContextStrip_Format_ColPakage.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_ColPakage, "ContextStrip_Format_ColPakage")
        Me.ContextStrip_Format_ColPakage.BackgroundImage = Nothing
        Me.ContextStrip_Format_ColPakage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Format_ColPakage_Display, Me.ContextStrip_Format_ColPakage_Arrangment, Me.ContextStrip_Format_ColPakage_Font, Me.ContextStrip_Format_ColPakage_Line, Me.ContextStrip_Format_ColPakage_Pattern1, Me.ContextStrip_Format_ColPakage_Pattern2, Me.ContextStrip_Format_ColPakage_Width})
        Me.ContextStrip_Format_ColPakage.Name = "ContextStrip_Format_ColPakage"
        Me.ContextStrip_Format_ColPakage.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_ColPakage_Display
        '
        Me.ContextStrip_Format_ColPakage_Display.AccessibleDescription = Nothing
        Me.ContextStrip_Format_ColPakage_Display.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_ColPakage_Display, "ContextStrip_Format_ColPakage_Display")
        Me.ContextStrip_Format_ColPakage_Display.BackgroundImage = Nothing
        Me.ContextStrip_Format_ColPakage_Display.Name = "ContextStrip_Format_ColPakage_Display"
        Me.ContextStrip_Format_ColPakage_Display.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_ColPakage_Arrangment
        '
        Me.ContextStrip_Format_ColPakage_Arrangment.AccessibleDescription = Nothing
        Me.ContextStrip_Format_ColPakage_Arrangment.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_ColPakage_Arrangment, "ContextStrip_Format_ColPakage_Arrangment")
        Me.ContextStrip_Format_ColPakage_Arrangment.BackgroundImage = Nothing
        Me.ContextStrip_Format_ColPakage_Arrangment.Name = "ContextStrip_Format_ColPakage_Arrangment"
        Me.ContextStrip_Format_ColPakage_Arrangment.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_ColPakage_Font
        '
        Me.ContextStrip_Format_ColPakage_Font.AccessibleDescription = Nothing
        Me.ContextStrip_Format_ColPakage_Font.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_ColPakage_Font, "ContextStrip_Format_ColPakage_Font")
        Me.ContextStrip_Format_ColPakage_Font.BackgroundImage = Nothing
        Me.ContextStrip_Format_ColPakage_Font.Name = "ContextStrip_Format_ColPakage_Font"
        Me.ContextStrip_Format_ColPakage_Font.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_ColPakage_Line
        '
        Me.ContextStrip_Format_ColPakage_Line.AccessibleDescription = Nothing
        Me.ContextStrip_Format_ColPakage_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_ColPakage_Line, "ContextStrip_Format_ColPakage_Line")
        Me.ContextStrip_Format_ColPakage_Line.BackgroundImage = Nothing
        Me.ContextStrip_Format_ColPakage_Line.Name = "ContextStrip_Format_ColPakage_Line"
        Me.ContextStrip_Format_ColPakage_Line.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_ColPakage_Pattern1
        '
        Me.ContextStrip_Format_ColPakage_Pattern1.AccessibleDescription = Nothing
        Me.ContextStrip_Format_ColPakage_Pattern1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_ColPakage_Pattern1, "ContextStrip_Format_ColPakage_Pattern1")
        Me.ContextStrip_Format_ColPakage_Pattern1.BackgroundImage = Nothing
        Me.ContextStrip_Format_ColPakage_Pattern1.Name = "ContextStrip_Format_ColPakage_Pattern1"
        Me.ContextStrip_Format_ColPakage_Pattern1.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_ColPakage_Pattern2
        '
        Me.ContextStrip_Format_ColPakage_Pattern2.AccessibleDescription = Nothing
        Me.ContextStrip_Format_ColPakage_Pattern2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_ColPakage_Pattern2, "ContextStrip_Format_ColPakage_Pattern2")
        Me.ContextStrip_Format_ColPakage_Pattern2.BackgroundImage = Nothing
        Me.ContextStrip_Format_ColPakage_Pattern2.Name = "ContextStrip_Format_ColPakage_Pattern2"
        Me.ContextStrip_Format_ColPakage_Pattern2.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_ColPakage_Width
        '
        Me.ContextStrip_Format_ColPakage_Width.AccessibleDescription = Nothing
        Me.ContextStrip_Format_ColPakage_Width.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_ColPakage_Width, "ContextStrip_Format_ColPakage_Width")
        Me.ContextStrip_Format_ColPakage_Width.BackgroundImage = Nothing
        Me.ContextStrip_Format_ColPakage_Width.Name = "ContextStrip_Format_ColPakage_Width"
        Me.ContextStrip_Format_ColPakage_Width.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_RowPakage
        '
        Me.ContextStrip_Format_RowPakage.AccessibleDescription = Nothing
        Me.ContextStrip_Format_RowPakage.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_RowPakage, "ContextStrip_Format_RowPakage")
        Me.ContextStrip_Format_RowPakage.BackgroundImage = Nothing
        Me.ContextStrip_Format_RowPakage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Format_RowPakage_Display, Me.ContextStrip_Format_RowPakage_Arrangment, Me.ContextStrip_Format_RowPakage_Font, Me.ContextStrip_Format_RowPakage_Line, Me.ContextStrip_Format_RowPakage_Pattern1, Me.ContextStrip_Format_RowPakage_Pattern2, Me.ContextStrip_Format_RowPakage_Width})
        Me.ContextStrip_Format_RowPakage.Name = "ContextStrip_Format_RowPakage"
        Me.ContextStrip_Format_RowPakage.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_RowPakage_Display
        '
        Me.ContextStrip_Format_RowPakage_Display.AccessibleDescription = Nothing
        Me.ContextStrip_Format_RowPakage_Display.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_RowPakage_Display, "ContextStrip_Format_RowPakage_Display")
        Me.ContextStrip_Format_RowPakage_Display.BackgroundImage = Nothing
        Me.ContextStrip_Format_RowPakage_Display.Name = "ContextStrip_Format_RowPakage_Display"
        Me.ContextStrip_Format_RowPakage_Display.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_RowPakage_Arrangment
        '
        Me.ContextStrip_Format_RowPakage_Arrangment.AccessibleDescription = Nothing
        Me.ContextStrip_Format_RowPakage_Arrangment.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_RowPakage_Arrangment, "ContextStrip_Format_RowPakage_Arrangment")
        Me.ContextStrip_Format_RowPakage_Arrangment.BackgroundImage = Nothing
        Me.ContextStrip_Format_RowPakage_Arrangment.Name = "ContextStrip_Format_RowPakage_Arrangment"
        Me.ContextStrip_Format_RowPakage_Arrangment.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_RowPakage_Font
        '
        Me.ContextStrip_Format_RowPakage_Font.AccessibleDescription = Nothing
        Me.ContextStrip_Format_RowPakage_Font.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_RowPakage_Font, "ContextStrip_Format_RowPakage_Font")
        Me.ContextStrip_Format_RowPakage_Font.BackgroundImage = Nothing
        Me.ContextStrip_Format_RowPakage_Font.Name = "ContextStrip_Format_RowPakage_Font"
        Me.ContextStrip_Format_RowPakage_Font.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_RowPakage_Line
        '
        Me.ContextStrip_Format_RowPakage_Line.AccessibleDescription = Nothing
        Me.ContextStrip_Format_RowPakage_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_RowPakage_Line, "ContextStrip_Format_RowPakage_Line")
        Me.ContextStrip_Format_RowPakage_Line.BackgroundImage = Nothing
        Me.ContextStrip_Format_RowPakage_Line.Name = "ContextStrip_Format_RowPakage_Line"
        Me.ContextStrip_Format_RowPakage_Line.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_RowPakage_Pattern1
        '
        Me.ContextStrip_Format_RowPakage_Pattern1.AccessibleDescription = Nothing
        Me.ContextStrip_Format_RowPakage_Pattern1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_RowPakage_Pattern1, "ContextStrip_Format_RowPakage_Pattern1")
        Me.ContextStrip_Format_RowPakage_Pattern1.BackgroundImage = Nothing
        Me.ContextStrip_Format_RowPakage_Pattern1.Name = "ContextStrip_Format_RowPakage_Pattern1"
        Me.ContextStrip_Format_RowPakage_Pattern1.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_RowPakage_Pattern2
        '
        Me.ContextStrip_Format_RowPakage_Pattern2.AccessibleDescription = Nothing
        Me.ContextStrip_Format_RowPakage_Pattern2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_RowPakage_Pattern2, "ContextStrip_Format_RowPakage_Pattern2")
        Me.ContextStrip_Format_RowPakage_Pattern2.BackgroundImage = Nothing
        Me.ContextStrip_Format_RowPakage_Pattern2.Name = "ContextStrip_Format_RowPakage_Pattern2"
        Me.ContextStrip_Format_RowPakage_Pattern2.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_RowPakage_Width
        '
        Me.ContextStrip_Format_RowPakage_Width.AccessibleDescription = Nothing
        Me.ContextStrip_Format_RowPakage_Width.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_RowPakage_Width, "ContextStrip_Format_RowPakage_Width")
        Me.ContextStrip_Format_RowPakage_Width.BackgroundImage = Nothing
        Me.ContextStrip_Format_RowPakage_Width.Name = "ContextStrip_Format_RowPakage_Width"
        Me.ContextStrip_Format_RowPakage_Width.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_TotalPakage
        '
        Me.ContextStrip_Format_TotalPakage.AccessibleDescription = Nothing
        Me.ContextStrip_Format_TotalPakage.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_TotalPakage, "ContextStrip_Format_TotalPakage")
        Me.ContextStrip_Format_TotalPakage.BackgroundImage = Nothing
        Me.ContextStrip_Format_TotalPakage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Format_TotalPakage_Display, Me.ContextStrip_Format_TotalPakage_Arrangment, Me.ContextStrip_Format_TotalPakage_Font, Me.ContextStrip_Format_TotalPakage_Line, Me.ContextStrip_Format_TotalPakage_Pattern1, Me.ContextStrip_Format_TotalPakage_Pattern2, Me.ContextStrip_Format_TotalPakage_Width})
        Me.ContextStrip_Format_TotalPakage.Name = "ContextStrip_Format_TotalPakage"
        Me.ContextStrip_Format_TotalPakage.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_TotalPakage_Display
        '
        Me.ContextStrip_Format_TotalPakage_Display.AccessibleDescription = Nothing
        Me.ContextStrip_Format_TotalPakage_Display.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_TotalPakage_Display, "ContextStrip_Format_TotalPakage_Display")
        Me.ContextStrip_Format_TotalPakage_Display.BackgroundImage = Nothing
        Me.ContextStrip_Format_TotalPakage_Display.Name = "ContextStrip_Format_TotalPakage_Display"
        Me.ContextStrip_Format_TotalPakage_Display.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_TotalPakage_Arrangment
        '
        Me.ContextStrip_Format_TotalPakage_Arrangment.AccessibleDescription = Nothing
        Me.ContextStrip_Format_TotalPakage_Arrangment.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_TotalPakage_Arrangment, "ContextStrip_Format_TotalPakage_Arrangment")
        Me.ContextStrip_Format_TotalPakage_Arrangment.BackgroundImage = Nothing
        Me.ContextStrip_Format_TotalPakage_Arrangment.Name = "ContextStrip_Format_TotalPakage_Arrangment"
        Me.ContextStrip_Format_TotalPakage_Arrangment.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_TotalPakage_Font
        '
        Me.ContextStrip_Format_TotalPakage_Font.AccessibleDescription = Nothing
        Me.ContextStrip_Format_TotalPakage_Font.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_TotalPakage_Font, "ContextStrip_Format_TotalPakage_Font")
        Me.ContextStrip_Format_TotalPakage_Font.BackgroundImage = Nothing
        Me.ContextStrip_Format_TotalPakage_Font.Name = "ContextStrip_Format_TotalPakage_Font"
        Me.ContextStrip_Format_TotalPakage_Font.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_TotalPakage_Line
        '
        Me.ContextStrip_Format_TotalPakage_Line.AccessibleDescription = Nothing
        Me.ContextStrip_Format_TotalPakage_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_TotalPakage_Line, "ContextStrip_Format_TotalPakage_Line")
        Me.ContextStrip_Format_TotalPakage_Line.BackgroundImage = Nothing
        Me.ContextStrip_Format_TotalPakage_Line.Name = "ContextStrip_Format_TotalPakage_Line"
        Me.ContextStrip_Format_TotalPakage_Line.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_TotalPakage_Pattern1
        '
        Me.ContextStrip_Format_TotalPakage_Pattern1.AccessibleDescription = Nothing
        Me.ContextStrip_Format_TotalPakage_Pattern1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_TotalPakage_Pattern1, "ContextStrip_Format_TotalPakage_Pattern1")
        Me.ContextStrip_Format_TotalPakage_Pattern1.BackgroundImage = Nothing
        Me.ContextStrip_Format_TotalPakage_Pattern1.Name = "ContextStrip_Format_TotalPakage_Pattern1"
        Me.ContextStrip_Format_TotalPakage_Pattern1.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_TotalPakage_Pattern2
        '
        Me.ContextStrip_Format_TotalPakage_Pattern2.AccessibleDescription = Nothing
        Me.ContextStrip_Format_TotalPakage_Pattern2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_TotalPakage_Pattern2, "ContextStrip_Format_TotalPakage_Pattern2")
        Me.ContextStrip_Format_TotalPakage_Pattern2.BackgroundImage = Nothing
        Me.ContextStrip_Format_TotalPakage_Pattern2.Name = "ContextStrip_Format_TotalPakage_Pattern2"
        Me.ContextStrip_Format_TotalPakage_Pattern2.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_TotalPakage_Width
        '
        Me.ContextStrip_Format_TotalPakage_Width.AccessibleDescription = Nothing
        Me.ContextStrip_Format_TotalPakage_Width.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_TotalPakage_Width, "ContextStrip_Format_TotalPakage_Width")
        Me.ContextStrip_Format_TotalPakage_Width.BackgroundImage = Nothing
        Me.ContextStrip_Format_TotalPakage_Width.Name = "ContextStrip_Format_TotalPakage_Width"
        Me.ContextStrip_Format_TotalPakage_Width.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_Separator2
        '
        Me.ContextStrip_Format_Separator2.AccessibleDescription = Nothing
        Me.ContextStrip_Format_Separator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_Separator2, "ContextStrip_Format_Separator2")
        Me.ContextStrip_Format_Separator2.Name = "ContextStrip_Format_Separator2"
        '
        'ContextStrip_Format_SumTotal
        '
        Me.ContextStrip_Format_SumTotal.AccessibleDescription = Nothing
        Me.ContextStrip_Format_SumTotal.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_SumTotal, "ContextStrip_Format_SumTotal")
        Me.ContextStrip_Format_SumTotal.BackgroundImage = Nothing
        Me.ContextStrip_Format_SumTotal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Format_SumTotal_Display, Me.ContextStrip_Format_SumTotal_Arrangment, Me.ContextStrip_Format_SumTotal_Font, Me.ContextStrip_Format_SumTotal_Line, Me.ContextStrip_Format_SumTotal_Pattern2, Me.ContextStrip_Format_SumTotal_Width})
        Me.ContextStrip_Format_SumTotal.Name = "ContextStrip_Format_SumTotal"
        Me.ContextStrip_Format_SumTotal.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_SumTotal_Display
        '
        Me.ContextStrip_Format_SumTotal_Display.AccessibleDescription = Nothing
        Me.ContextStrip_Format_SumTotal_Display.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_SumTotal_Display, "ContextStrip_Format_SumTotal_Display")
        Me.ContextStrip_Format_SumTotal_Display.BackgroundImage = Nothing
        Me.ContextStrip_Format_SumTotal_Display.Name = "ContextStrip_Format_SumTotal_Display"
        Me.ContextStrip_Format_SumTotal_Display.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_SumTotal_Arrangment
        '
        Me.ContextStrip_Format_SumTotal_Arrangment.AccessibleDescription = Nothing
        Me.ContextStrip_Format_SumTotal_Arrangment.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_SumTotal_Arrangment, "ContextStrip_Format_SumTotal_Arrangment")
        Me.ContextStrip_Format_SumTotal_Arrangment.BackgroundImage = Nothing
        Me.ContextStrip_Format_SumTotal_Arrangment.Name = "ContextStrip_Format_SumTotal_Arrangment"
        Me.ContextStrip_Format_SumTotal_Arrangment.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_SumTotal_Font
        '
        Me.ContextStrip_Format_SumTotal_Font.AccessibleDescription = Nothing
        Me.ContextStrip_Format_SumTotal_Font.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_SumTotal_Font, "ContextStrip_Format_SumTotal_Font")
        Me.ContextStrip_Format_SumTotal_Font.BackgroundImage = Nothing
        Me.ContextStrip_Format_SumTotal_Font.Name = "ContextStrip_Format_SumTotal_Font"
        Me.ContextStrip_Format_SumTotal_Font.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_SumTotal_Line
        '
        Me.ContextStrip_Format_SumTotal_Line.AccessibleDescription = Nothing
        Me.ContextStrip_Format_SumTotal_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_SumTotal_Line, "ContextStrip_Format_SumTotal_Line")
        Me.ContextStrip_Format_SumTotal_Line.BackgroundImage = Nothing
        Me.ContextStrip_Format_SumTotal_Line.Name = "ContextStrip_Format_SumTotal_Line"
        Me.ContextStrip_Format_SumTotal_Line.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_SumTotal_Pattern2
        '
        Me.ContextStrip_Format_SumTotal_Pattern2.AccessibleDescription = Nothing
        Me.ContextStrip_Format_SumTotal_Pattern2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_SumTotal_Pattern2, "ContextStrip_Format_SumTotal_Pattern2")
        Me.ContextStrip_Format_SumTotal_Pattern2.BackgroundImage = Nothing
        Me.ContextStrip_Format_SumTotal_Pattern2.Name = "ContextStrip_Format_SumTotal_Pattern2"
        Me.ContextStrip_Format_SumTotal_Pattern2.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_SumTotal_Width
        '
        Me.ContextStrip_Format_SumTotal_Width.AccessibleDescription = Nothing
        Me.ContextStrip_Format_SumTotal_Width.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_SumTotal_Width, "ContextStrip_Format_SumTotal_Width")
        Me.ContextStrip_Format_SumTotal_Width.BackgroundImage = Nothing
        Me.ContextStrip_Format_SumTotal_Width.Name = "ContextStrip_Format_SumTotal_Width"
        Me.ContextStrip_Format_SumTotal_Width.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_GSumTotal
        '
        Me.ContextStrip_Format_GSumTotal.AccessibleDescription = Nothing
        Me.ContextStrip_Format_GSumTotal.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_GSumTotal, "ContextStrip_Format_GSumTotal")
        Me.ContextStrip_Format_GSumTotal.BackgroundImage = Nothing
        Me.ContextStrip_Format_GSumTotal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Format_GSumTotal_Display, Me.ContextStrip_Format_GSumTotal_Arrangment, Me.ContextStrip_Format_GSumTotal_Font, Me.ContextStrip_Format_GSumTotal_Line, Me.ContextStrip_Format_GSumTotal_Pattern2, Me.ContextStrip_Format_GSumTotal_Width})
        Me.ContextStrip_Format_GSumTotal.Name = "ContextStrip_Format_GSumTotal"
        Me.ContextStrip_Format_GSumTotal.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_GSumTotal_Display
        '
        Me.ContextStrip_Format_GSumTotal_Display.AccessibleDescription = Nothing
        Me.ContextStrip_Format_GSumTotal_Display.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_GSumTotal_Display, "ContextStrip_Format_GSumTotal_Display")
        Me.ContextStrip_Format_GSumTotal_Display.BackgroundImage = Nothing
        Me.ContextStrip_Format_GSumTotal_Display.Name = "ContextStrip_Format_GSumTotal_Display"
        Me.ContextStrip_Format_GSumTotal_Display.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_GSumTotal_Arrangment
        '
        Me.ContextStrip_Format_GSumTotal_Arrangment.AccessibleDescription = Nothing
        Me.ContextStrip_Format_GSumTotal_Arrangment.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_GSumTotal_Arrangment, "ContextStrip_Format_GSumTotal_Arrangment")
        Me.ContextStrip_Format_GSumTotal_Arrangment.BackgroundImage = Nothing
        Me.ContextStrip_Format_GSumTotal_Arrangment.Name = "ContextStrip_Format_GSumTotal_Arrangment"
        Me.ContextStrip_Format_GSumTotal_Arrangment.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_GSumTotal_Font
        '
        Me.ContextStrip_Format_GSumTotal_Font.AccessibleDescription = Nothing
        Me.ContextStrip_Format_GSumTotal_Font.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_GSumTotal_Font, "ContextStrip_Format_GSumTotal_Font")
        Me.ContextStrip_Format_GSumTotal_Font.BackgroundImage = Nothing
        Me.ContextStrip_Format_GSumTotal_Font.Name = "ContextStrip_Format_GSumTotal_Font"
        Me.ContextStrip_Format_GSumTotal_Font.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_GSumTotal_Line
        '
        Me.ContextStrip_Format_GSumTotal_Line.AccessibleDescription = Nothing
        Me.ContextStrip_Format_GSumTotal_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_GSumTotal_Line, "ContextStrip_Format_GSumTotal_Line")
        Me.ContextStrip_Format_GSumTotal_Line.BackgroundImage = Nothing
        Me.ContextStrip_Format_GSumTotal_Line.Name = "ContextStrip_Format_GSumTotal_Line"
        Me.ContextStrip_Format_GSumTotal_Line.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_GSumTotal_Pattern2
        '
        Me.ContextStrip_Format_GSumTotal_Pattern2.AccessibleDescription = Nothing
        Me.ContextStrip_Format_GSumTotal_Pattern2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_GSumTotal_Pattern2, "ContextStrip_Format_GSumTotal_Pattern2")
        Me.ContextStrip_Format_GSumTotal_Pattern2.BackgroundImage = Nothing
        Me.ContextStrip_Format_GSumTotal_Pattern2.Name = "ContextStrip_Format_GSumTotal_Pattern2"
        Me.ContextStrip_Format_GSumTotal_Pattern2.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Format_GSumTotal_Width
        '
        Me.ContextStrip_Format_GSumTotal_Width.AccessibleDescription = Nothing
        Me.ContextStrip_Format_GSumTotal_Width.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Format_GSumTotal_Width, "ContextStrip_Format_GSumTotal_Width")
        Me.ContextStrip_Format_GSumTotal_Width.BackgroundImage = Nothing
        Me.ContextStrip_Format_GSumTotal_Width.Name = "ContextStrip_Format_GSumTotal_Width"
        Me.ContextStrip_Format_GSumTotal_Width.ShortcutKeyDisplayString = Nothing
        '
        'LayoutBase
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.DoubleBuffered = True
        Me.Icon = Nothing
        Me.Name = "LayoutBase"
        Me.ShowIcon = False
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        CType(Me.PictureBox_VERCHAR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_DATE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_INT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_EXT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ContextStrip_Layout.ResumeLayout(False)
        Me.ContextStrip_Format.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
End Class
