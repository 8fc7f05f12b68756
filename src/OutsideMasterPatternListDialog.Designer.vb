<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutsideMasterPatternListDialog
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OutsideMasterPatternListDialog))
        Me.Button_Select = New System.Windows.Forms.Button
        Me.Button_Close = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.Column_Title = New System.Windows.Forms.ColumnHeader
        Me.Column_Server = New System.Windows.Forms.ColumnHeader
        Me.Column_Database = New System.Windows.Forms.ColumnHeader
        Me.Column_Table = New System.Windows.Forms.ColumnHeader
        Me.Column_SelectItem = New System.Windows.Forms.ColumnHeader
        Me.Column_WhereItem = New System.Windows.Forms.ColumnHeader
        Me.Column_SQL = New System.Windows.Forms.ColumnHeader
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip_Select = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip_Rename = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_Select
        '
        Me.Button_Select.AccessibleDescription = Nothing
        Me.Button_Select.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Select, "Button_Select")
        Me.Button_Select.BackgroundImage = Nothing
        Me.Button_Select.Font = Nothing
        Me.Button_Select.Name = "Button_Select"
        Me.Button_Select.UseVisualStyleBackColor = True
        '
        'Button_Close
        '
        Me.Button_Close.AccessibleDescription = Nothing
        Me.Button_Close.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Close, "Button_Close")
        Me.Button_Close.BackgroundImage = Nothing
        Me.Button_Close.Font = Nothing
        Me.Button_Close.Name = "Button_Close"
        Me.Button_Close.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "tableLink.gif")
        '
        'ListView1
        '
        Me.ListView1.AccessibleDescription = Nothing
        Me.ListView1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.BackgroundImage = Nothing
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Column_Title, Me.Column_Server, Me.Column_Database, Me.Column_Table, Me.Column_SelectItem, Me.Column_WhereItem, Me.Column_SQL})
        Me.ListView1.Font = Nothing
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.LabelEdit = True
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Column_Title
        '
        resources.ApplyResources(Me.Column_Title, "Column_Title")
        '
        'Column_Server
        '
        resources.ApplyResources(Me.Column_Server, "Column_Server")
        '
        'Column_Database
        '
        resources.ApplyResources(Me.Column_Database, "Column_Database")
        '
        'Column_Table
        '
        resources.ApplyResources(Me.Column_Table, "Column_Table")
        '
        'Column_SelectItem
        '
        resources.ApplyResources(Me.Column_SelectItem, "Column_SelectItem")
        '
        'Column_WhereItem
        '
        resources.ApplyResources(Me.Column_WhereItem, "Column_WhereItem")
        '
        'Column_SQL
        '
        resources.ApplyResources(Me.Column_SQL, "Column_SQL")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.AccessibleDescription = Nothing
        Me.ContextMenuStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        Me.ContextMenuStrip1.BackgroundImage = Nothing
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Select, Me.ContextStrip_Separator1, Me.ContextStrip_Rename, Me.ContextStrip_Delete})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextStrip_Select
        '
        Me.ContextStrip_Select.AccessibleDescription = Nothing
        Me.ContextStrip_Select.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Select, "ContextStrip_Select")
        Me.ContextStrip_Select.BackgroundImage = Nothing
        Me.ContextStrip_Select.Name = "ContextStrip_Select"
        Me.ContextStrip_Select.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Separator1
        '
        Me.ContextStrip_Separator1.AccessibleDescription = Nothing
        Me.ContextStrip_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Separator1, "ContextStrip_Separator1")
        Me.ContextStrip_Separator1.Name = "ContextStrip_Separator1"
        '
        'ContextStrip_Rename
        '
        Me.ContextStrip_Rename.AccessibleDescription = Nothing
        Me.ContextStrip_Rename.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Rename, "ContextStrip_Rename")
        Me.ContextStrip_Rename.BackgroundImage = Nothing
        Me.ContextStrip_Rename.Name = "ContextStrip_Rename"
        Me.ContextStrip_Rename.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Delete
        '
        Me.ContextStrip_Delete.AccessibleDescription = Nothing
        Me.ContextStrip_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Delete, "ContextStrip_Delete")
        Me.ContextStrip_Delete.BackgroundImage = Nothing
        Me.ContextStrip_Delete.Name = "ContextStrip_Delete"
        Me.ContextStrip_Delete.ShortcutKeyDisplayString = Nothing
        '
        'OutsideMasterPatternListDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Button_Select)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OutsideMasterPatternListDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_Select As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Column_Title As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip_Select As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_Rename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Column_Server As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_Database As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_Table As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_SelectItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_WhereItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_SQL As System.Windows.Forms.ColumnHeader

End Class
