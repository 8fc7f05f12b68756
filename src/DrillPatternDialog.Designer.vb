<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DrillPatternDialog
    Inherits System.Windows.Forms.Form

    'Form はコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DrillPatternDialog))
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.ContextMenu2_AllSelect = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.Button_Crear = New System.Windows.Forms.Button()
        Me.Button_Edit = New System.Windows.Forms.Button()
        Me.Button_Add = New System.Windows.Forms.Button()
        Me.Button_Del = New System.Windows.Forms.Button()
        Me.ListView9 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button_Up = New System.Windows.Forms.Button()
        Me.Button_Down = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button_Ok = New System.Windows.Forms.Button()
        Me.ListView8 = New System.Windows.Forms.ListView()
        Me.Column_pattern = New System.Windows.Forms.ColumnHeader()
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenu()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.ContextMenu2_AllSelect})
        resources.ApplyResources(Me.ContextMenu1, "ContextMenu1")
        '
        'MenuItem1
        '
        resources.ApplyResources(Me.MenuItem1, "MenuItem1")
        Me.MenuItem1.Index = 0
        '
        'ContextMenu2_AllSelect
        '
        resources.ApplyResources(Me.ContextMenu2_AllSelect, "ContextMenu2_AllSelect")
        Me.ContextMenu2_AllSelect.Index = 1
        '
        'MenuItem3
        '
        resources.ApplyResources(Me.MenuItem3, "MenuItem3")
        Me.MenuItem3.Index = 0
        '
        'MenuItem4
        '
        resources.ApplyResources(Me.MenuItem4, "MenuItem4")
        Me.MenuItem4.Index = 1
        '
        'Button_Crear
        '
        Me.Button_Crear.AccessibleDescription = Nothing
        Me.Button_Crear.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Crear, "Button_Crear")
        Me.Button_Crear.BackgroundImage = Nothing
        Me.Button_Crear.FlatAppearance.BorderSize = 0
        Me.Button_Crear.Font = Nothing
        Me.Button_Crear.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_Crear.Name = "Button_Crear"
        Me.Button_Crear.UseVisualStyleBackColor = True
        '
        'Button_Edit
        '
        Me.Button_Edit.AccessibleDescription = Nothing
        Me.Button_Edit.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Edit, "Button_Edit")
        Me.Button_Edit.BackgroundImage = Nothing
        Me.Button_Edit.FlatAppearance.BorderSize = 0
        Me.Button_Edit.Font = Nothing
        Me.Button_Edit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_Edit.Name = "Button_Edit"
        Me.Button_Edit.UseVisualStyleBackColor = True
        '
        'Button_Add
        '
        Me.Button_Add.AccessibleDescription = Nothing
        Me.Button_Add.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Add, "Button_Add")
        Me.Button_Add.BackgroundImage = Nothing
        Me.Button_Add.FlatAppearance.BorderSize = 0
        Me.Button_Add.Font = Nothing
        Me.Button_Add.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_Add.Name = "Button_Add"
        Me.Button_Add.UseVisualStyleBackColor = True
        '
        'Button_Del
        '
        Me.Button_Del.AccessibleDescription = Nothing
        Me.Button_Del.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Del, "Button_Del")
        Me.Button_Del.BackgroundImage = Nothing
        Me.Button_Del.FlatAppearance.BorderSize = 0
        Me.Button_Del.Font = Nothing
        Me.Button_Del.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_Del.Name = "Button_Del"
        Me.Button_Del.UseVisualStyleBackColor = True
        '
        'ListView9
        '
        Me.ListView9.AccessibleDescription = Nothing
        Me.ListView9.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView9, "ListView9")
        Me.ListView9.AllowDrop = True
        Me.ListView9.BackgroundImage = Nothing
        Me.ListView9.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListView9.Font = Nothing
        Me.ListView9.FullRowSelect = True
        Me.ListView9.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView9.Name = "ListView9"
        Me.ListView9.SmallImageList = Me.ImageList1
        Me.ListView9.UseCompatibleStateImageBehavior = False
        Me.ListView9.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'ColumnHeader3
        '
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
        '
        'ColumnHeader4
        '
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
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
        'Button_Up
        '
        Me.Button_Up.AccessibleDescription = Nothing
        Me.Button_Up.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Up, "Button_Up")
        Me.Button_Up.BackgroundImage = Nothing
        Me.Button_Up.FlatAppearance.BorderSize = 0
        Me.Button_Up.Font = Nothing
        Me.Button_Up.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_Up.Name = "Button_Up"
        Me.Button_Up.UseVisualStyleBackColor = True
        '
        'Button_Down
        '
        Me.Button_Down.AccessibleDescription = Nothing
        Me.Button_Down.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Down, "Button_Down")
        Me.Button_Down.BackgroundImage = Nothing
        Me.Button_Down.FlatAppearance.BorderSize = 0
        Me.Button_Down.Font = Nothing
        Me.Button_Down.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_Down.Name = "Button_Down"
        Me.Button_Down.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'TextBox1
        '
        Me.TextBox1.AccessibleDescription = Nothing
        Me.TextBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.BackgroundImage = Nothing
        Me.TextBox1.Font = Nothing
        Me.TextBox1.Name = "TextBox1"
        '
        'Button_Ok
        '
        Me.Button_Ok.AccessibleDescription = Nothing
        Me.Button_Ok.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Ok, "Button_Ok")
        Me.Button_Ok.BackgroundImage = Nothing
        Me.Button_Ok.Font = Nothing
        Me.Button_Ok.Name = "Button_Ok"
        Me.Button_Ok.UseVisualStyleBackColor = True
        '
        'ListView8
        '
        Me.ListView8.AccessibleDescription = Nothing
        Me.ListView8.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView8, "ListView8")
        Me.ListView8.BackColor = System.Drawing.Color.White
        Me.ListView8.BackgroundImage = Nothing
        Me.ListView8.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Column_pattern})
        Me.ListView8.Font = Nothing
        Me.ListView8.FullRowSelect = True
        Me.ListView8.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView8.MultiSelect = False
        Me.ListView8.Name = "ListView8"
        Me.ListView8.TileSize = New System.Drawing.Size(188, 28)
        Me.ListView8.UseCompatibleStateImageBehavior = False
        Me.ListView8.View = System.Windows.Forms.View.Details
        '
        'Column_pattern
        '
        resources.ApplyResources(Me.Column_pattern, "Column_pattern")
        '
        'Button_Close
        '
        Me.Button_Close.AccessibleDescription = Nothing
        Me.Button_Close.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Close, "Button_Close")
        Me.Button_Close.BackgroundImage = Nothing
        Me.Button_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Close.Font = Nothing
        Me.Button_Close.Name = "Button_Close"
        Me.Button_Close.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        Me.Panel2.AccessibleDescription = Nothing
        Me.Panel2.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BackgroundImage = Nothing
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Font = Nothing
        Me.Panel2.Name = "Panel2"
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
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Panel3
        '
        Me.Panel3.AccessibleDescription = Nothing
        Me.Panel3.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel3.BackgroundImage = Nothing
        Me.Panel3.Font = Nothing
        Me.Panel3.Name = "Panel3"
        '
        'ContextMenu2
        '
        Me.ContextMenu2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3, Me.MenuItem4})
        resources.ApplyResources(Me.ContextMenu2, "ContextMenu2")
        '
        'DrillPatternDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Button_Down)
        Me.Controls.Add(Me.Button_Up)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ListView9)
        Me.Controls.Add(Me.Button_Crear)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button_Add)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button_Del)
        Me.Controls.Add(Me.Button_Ok)
        Me.Controls.Add(Me.Button_Edit)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ListView8)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DrillPatternDialog"
        Me.ShowInTaskbar = False
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents Button_Edit As System.Windows.Forms.Button
    Friend WithEvents Button_Add As System.Windows.Forms.Button
    Friend WithEvents Button_Del As System.Windows.Forms.Button
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu2_AllSelect As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Button_Crear As System.Windows.Forms.Button
    Friend WithEvents ContextMenu2 As System.Windows.Forms.ContextMenu
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ListView8 As System.Windows.Forms.ListView
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Column_pattern As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView9 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button_Up As System.Windows.Forms.Button
    Friend WithEvents Button_Down As System.Windows.Forms.Button
End Class
