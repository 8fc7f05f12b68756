<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterlistDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterlistDialog))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.DataGrid_Column_Selected = New System.Windows.Forms.DataGridViewImageColumn
        Me.DataGrid_Column_Title = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGrid_Column_Row = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGrid_Column_Column = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGrid_Column_Enabled = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Button_Down = New System.Windows.Forms.Button
        Me.Button_Up = New System.Windows.Forms.Button
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolButton_New = New System.Windows.Forms.ToolStripButton
        Me.ToolButton_Edit = New System.Windows.Forms.ToolStripButton
        Me.ToolButton_Delete = New System.Windows.Forms.ToolStripButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button_Close = New System.Windows.Forms.Button
        Me.ContextMenu_Filterlist = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenu_Filterlist_New = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu_Filterlist_Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu_Filterlist_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel_Line = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenu_Filterlist.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Controls.Add(Me.Button_Down)
        Me.Panel1.Controls.Add(Me.Button_Up)
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'DataGridView1
        '
        Me.DataGridView1.AccessibleDescription = Nothing
        Me.DataGridView1.AccessibleName = Nothing
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BackgroundImage = Nothing
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.DataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGrid_Column_Selected, Me.DataGrid_Column_Title, Me.DataGrid_Column_Row, Me.DataGrid_Column_Column, Me.DataGrid_Column_Enabled})
        Me.DataGridView1.Font = Nothing
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'DataGrid_Column_Selected
        '
        resources.ApplyResources(Me.DataGrid_Column_Selected, "DataGrid_Column_Selected")
        Me.DataGrid_Column_Selected.Name = "DataGrid_Column_Selected"
        Me.DataGrid_Column_Selected.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'DataGrid_Column_Title
        '
        Me.DataGrid_Column_Title.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.DataGrid_Column_Title, "DataGrid_Column_Title")
        Me.DataGrid_Column_Title.Name = "DataGrid_Column_Title"
        Me.DataGrid_Column_Title.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGrid_Column_Row
        '
        resources.ApplyResources(Me.DataGrid_Column_Row, "DataGrid_Column_Row")
        Me.DataGrid_Column_Row.Name = "DataGrid_Column_Row"
        Me.DataGrid_Column_Row.ReadOnly = True
        Me.DataGrid_Column_Row.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGrid_Column_Column
        '
        resources.ApplyResources(Me.DataGrid_Column_Column, "DataGrid_Column_Column")
        Me.DataGrid_Column_Column.Name = "DataGrid_Column_Column"
        Me.DataGrid_Column_Column.ReadOnly = True
        Me.DataGrid_Column_Column.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGrid_Column_Enabled
        '
        resources.ApplyResources(Me.DataGrid_Column_Enabled, "DataGrid_Column_Enabled")
        Me.DataGrid_Column_Enabled.Name = "DataGrid_Column_Enabled"
        Me.DataGrid_Column_Enabled.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'Button_Down
        '
        Me.Button_Down.AccessibleDescription = Nothing
        Me.Button_Down.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Down, "Button_Down")
        Me.Button_Down.BackgroundImage = Nothing
        Me.Button_Down.Font = Nothing
        Me.Button_Down.Name = "Button_Down"
        Me.Button_Down.UseVisualStyleBackColor = True
        '
        'Button_Up
        '
        Me.Button_Up.AccessibleDescription = Nothing
        Me.Button_Up.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Up, "Button_Up")
        Me.Button_Up.BackgroundImage = Nothing
        Me.Button_Up.Font = Nothing
        Me.Button_Up.Name = "Button_Up"
        Me.Button_Up.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolButton_New, Me.ToolButton_Edit, Me.ToolButton_Delete})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolButton_New
        '
        Me.ToolButton_New.AccessibleDescription = Nothing
        Me.ToolButton_New.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolButton_New, "ToolButton_New")
        Me.ToolButton_New.BackgroundImage = Nothing
        Me.ToolButton_New.Name = "ToolButton_New"
        '
        'ToolButton_Edit
        '
        Me.ToolButton_Edit.AccessibleDescription = Nothing
        Me.ToolButton_Edit.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolButton_Edit, "ToolButton_Edit")
        Me.ToolButton_Edit.BackgroundImage = Nothing
        Me.ToolButton_Edit.Name = "ToolButton_Edit"
        '
        'ToolButton_Delete
        '
        Me.ToolButton_Delete.AccessibleDescription = Nothing
        Me.ToolButton_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolButton_Delete, "ToolButton_Delete")
        Me.ToolButton_Delete.BackgroundImage = Nothing
        Me.ToolButton_Delete.Name = "ToolButton_Delete"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Ok.gif")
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
        'ContextMenu_Filterlist
        '
        Me.ContextMenu_Filterlist.AccessibleDescription = Nothing
        Me.ContextMenu_Filterlist.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Filterlist, "ContextMenu_Filterlist")
        Me.ContextMenu_Filterlist.BackgroundImage = Nothing
        Me.ContextMenu_Filterlist.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenu_Filterlist_New, Me.ContextMenu_Filterlist_Edit, Me.ContextMenu_Filterlist_Delete})
        Me.ContextMenu_Filterlist.Name = "ContextMenu_Filterlist"
        '
        'ContextMenu_Filterlist_New
        '
        Me.ContextMenu_Filterlist_New.AccessibleDescription = Nothing
        Me.ContextMenu_Filterlist_New.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Filterlist_New, "ContextMenu_Filterlist_New")
        Me.ContextMenu_Filterlist_New.BackgroundImage = Nothing
        Me.ContextMenu_Filterlist_New.Name = "ContextMenu_Filterlist_New"
        Me.ContextMenu_Filterlist_New.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_Filterlist_Edit
        '
        Me.ContextMenu_Filterlist_Edit.AccessibleDescription = Nothing
        Me.ContextMenu_Filterlist_Edit.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Filterlist_Edit, "ContextMenu_Filterlist_Edit")
        Me.ContextMenu_Filterlist_Edit.BackgroundImage = Nothing
        Me.ContextMenu_Filterlist_Edit.Name = "ContextMenu_Filterlist_Edit"
        Me.ContextMenu_Filterlist_Edit.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_Filterlist_Delete
        '
        Me.ContextMenu_Filterlist_Delete.AccessibleDescription = Nothing
        Me.ContextMenu_Filterlist_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Filterlist_Delete, "ContextMenu_Filterlist_Delete")
        Me.ContextMenu_Filterlist_Delete.BackgroundImage = Nothing
        Me.ContextMenu_Filterlist_Delete.Name = "ContextMenu_Filterlist_Delete"
        Me.ContextMenu_Filterlist_Delete.ShortcutKeyDisplayString = Nothing
        '
        'Panel_Line
        '
        Me.Panel_Line.AccessibleDescription = Nothing
        Me.Panel_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Line, "Panel_Line")
        Me.Panel_Line.BackColor = System.Drawing.Color.LightGray
        Me.Panel_Line.BackgroundImage = Nothing
        Me.Panel_Line.Font = Nothing
        Me.Panel_Line.Name = "Panel_Line"
        '
        'FilterlistDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Close
        Me.Controls.Add(Me.Panel_Line)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FilterlistDialog"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenu_Filterlist.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolButton_New As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolButton_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolButton_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextMenu_Filterlist As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu_Filterlist_New As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_Filterlist_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_Filterlist_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Button_Down As System.Windows.Forms.Button
    Friend WithEvents Button_Up As System.Windows.Forms.Button
    Friend WithEvents Panel_Line As System.Windows.Forms.Panel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGrid_Column_Selected As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents DataGrid_Column_Title As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGrid_Column_Row As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGrid_Column_Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGrid_Column_Enabled As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
