<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TableSelectDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TableSelectDialog))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ComboImage1 = New ImageComboBoxControl.ComboImage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Column_No = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column_Table = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column_comment = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column_Update = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TextBox_TableName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button_Ok = New System.Windows.Forms.Button()
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.ContextStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip1_Select = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip2_ConnectionTest = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusStrip_Label_Table = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip_Label_Database = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextStrip1.SuspendLayout()
        Me.ContextStrip2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.AccessibleDescription = Nothing
        Me.SplitContainer1.AccessibleName = Nothing
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        Me.SplitContainer1.Panel1.Font = Nothing
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AccessibleDescription = Nothing
        Me.SplitContainer1.Panel2.AccessibleName = Nothing
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.BackgroundImage = Nothing
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ComboImage1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Panel2.Font = Nothing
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
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = Nothing
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'TreeView1
        '
        Me.TreeView1.AccessibleDescription = Nothing
        Me.TreeView1.AccessibleName = Nothing
        resources.ApplyResources(Me.TreeView1, "TreeView1")
        Me.TreeView1.BackgroundImage = Nothing
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.ShowNodeToolTips = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "db.gif")
        Me.ImageList1.Images.SetKeyName(1, "Table.gif")
        Me.ImageList1.Images.SetKeyName(2, "View.gif")
        Me.ImageList1.Images.SetKeyName(3, "MultiView.gif")
        Me.ImageList1.Images.SetKeyName(4, "Table_NG.gif")
        Me.ImageList1.Images.SetKeyName(5, "View_NG.gif")
        Me.ImageList1.Images.SetKeyName(6, "MultiView_NG.gif")
        Me.ImageList1.Images.SetKeyName(7, "Server_on.gif")
        Me.ImageList1.Images.SetKeyName(8, "Server_Security.gif")
        Me.ImageList1.Images.SetKeyName(9, "Server_out.gif")
        Me.ImageList1.Images.SetKeyName(10, "Server.gif")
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
        'ComboImage1
        '
        Me.ComboImage1.AccessibleDescription = Nothing
        Me.ComboImage1.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboImage1, "ComboImage1")
        Me.ComboImage1.BackgroundImage = Nothing
        Me.ComboImage1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboImage1.Name = "ComboImage1"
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
        'ListView1
        '
        Me.ListView1.AccessibleDescription = Nothing
        Me.ListView1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.BackgroundImage = Nothing
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Column_No, Me.Column_Table, Me.Column_comment, Me.Column_Update})
        Me.ListView1.Font = Nothing
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Column_No
        '
        resources.ApplyResources(Me.Column_No, "Column_No")
        '
        'Column_Table
        '
        resources.ApplyResources(Me.Column_Table, "Column_Table")
        '
        'Column_comment
        '
        resources.ApplyResources(Me.Column_comment, "Column_comment")
        '
        'Column_Update
        '
        resources.ApplyResources(Me.Column_Update, "Column_Update")
        '
        'TextBox_TableName
        '
        Me.TextBox_TableName.AccessibleDescription = Nothing
        Me.TextBox_TableName.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_TableName, "TextBox_TableName")
        Me.TextBox_TableName.BackgroundImage = Nothing
        Me.TextBox_TableName.Name = "TextBox_TableName"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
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
        'ContextStrip1
        '
        Me.ContextStrip1.AccessibleDescription = Nothing
        Me.ContextStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1, "ContextStrip1")
        Me.ContextStrip1.BackgroundImage = Nothing
        Me.ContextStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip1_Select})
        Me.ContextStrip1.Name = "ContextStrip1"
        Me.ContextStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextStrip1_Select
        '
        Me.ContextStrip1_Select.AccessibleDescription = Nothing
        Me.ContextStrip1_Select.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_Select, "ContextStrip1_Select")
        Me.ContextStrip1_Select.BackgroundImage = Nothing
        Me.ContextStrip1_Select.Name = "ContextStrip1_Select"
        Me.ContextStrip1_Select.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip2
        '
        Me.ContextStrip2.AccessibleDescription = Nothing
        Me.ContextStrip2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip2, "ContextStrip2")
        Me.ContextStrip2.BackgroundImage = Nothing
        Me.ContextStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip2_ConnectionTest})
        Me.ContextStrip2.Name = "ContextMenuStrip1"
        Me.ContextStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextStrip2_ConnectionTest
        '
        Me.ContextStrip2_ConnectionTest.AccessibleDescription = Nothing
        Me.ContextStrip2_ConnectionTest.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip2_ConnectionTest, "ContextStrip2_ConnectionTest")
        Me.ContextStrip2_ConnectionTest.BackgroundImage = Nothing
        Me.ContextStrip2_ConnectionTest.Name = "ContextStrip2_ConnectionTest"
        Me.ContextStrip2_ConnectionTest.ShortcutKeyDisplayString = Nothing
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AccessibleDescription = Nothing
        Me.StatusStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.BackgroundImage = Nothing
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStrip_Label_Table, Me.StatusStrip_Label_Database})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'StatusStrip_Label_Table
        '
        Me.StatusStrip_Label_Table.AccessibleDescription = Nothing
        Me.StatusStrip_Label_Table.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusStrip_Label_Table, "StatusStrip_Label_Table")
        Me.StatusStrip_Label_Table.BackgroundImage = Nothing
        Me.StatusStrip_Label_Table.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.StatusStrip_Label_Table.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.StatusStrip_Label_Table.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.StatusStrip_Label_Table.Name = "StatusStrip_Label_Table"
        Me.StatusStrip_Label_Table.Spring = True
        '
        'StatusStrip_Label_Database
        '
        Me.StatusStrip_Label_Database.AccessibleDescription = Nothing
        Me.StatusStrip_Label_Database.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusStrip_Label_Database, "StatusStrip_Label_Database")
        Me.StatusStrip_Label_Database.BackgroundImage = Nothing
        Me.StatusStrip_Label_Database.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.StatusStrip_Label_Database.Name = "StatusStrip_Label_Database"
        '
        'TableSelectDialog
        '
        Me.AcceptButton = Me.Button_Ok
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Close
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Button_Ok)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox_TableName)
        Me.DoubleBuffered = True
        Me.MinimizeBox = False
        Me.Name = "TableSelectDialog"
        Me.ShowInTaskbar = False
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextStrip1.ResumeLayout(False)
        Me.ContextStrip2.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboImage1 As ImageComboBoxControl.ComboImage
    Friend WithEvents TextBox_TableName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Column_No As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_Table As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_comment As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_Update As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents ContextStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip1_Select As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip2_ConnectionTest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStrip_Label_Table As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip_Label_Database As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
End Class
