<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataGroupListDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataGroupListDialog))
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStrip_Reference = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip_Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton_DataGroup = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton_DataGroupDate = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton_DataGroupNumeric = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton_CommonDataGroup = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButton_Reference = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton_Edit = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton_Delete = New System.Windows.Forms.ToolStripButton
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button_Close = New System.Windows.Forms.Button
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.AccessibleDescription = Nothing
        Me.ContextMenuStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        Me.ContextMenuStrip1.BackgroundImage = Nothing
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenuStrip_Reference, Me.ContextMenuStrip_Edit, Me.ContextMenuStrip_Delete})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'ContextMenuStrip_Reference
        '
        Me.ContextMenuStrip_Reference.AccessibleDescription = Nothing
        Me.ContextMenuStrip_Reference.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenuStrip_Reference, "ContextMenuStrip_Reference")
        Me.ContextMenuStrip_Reference.BackgroundImage = Nothing
        Me.ContextMenuStrip_Reference.Name = "ContextMenuStrip_Reference"
        Me.ContextMenuStrip_Reference.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenuStrip_Edit
        '
        Me.ContextMenuStrip_Edit.AccessibleDescription = Nothing
        Me.ContextMenuStrip_Edit.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenuStrip_Edit, "ContextMenuStrip_Edit")
        Me.ContextMenuStrip_Edit.BackgroundImage = Nothing
        Me.ContextMenuStrip_Edit.Name = "ContextMenuStrip_Edit"
        Me.ContextMenuStrip_Edit.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenuStrip_Delete
        '
        Me.ContextMenuStrip_Delete.AccessibleDescription = Nothing
        Me.ContextMenuStrip_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenuStrip_Delete, "ContextMenuStrip_Delete")
        Me.ContextMenuStrip_Delete.BackgroundImage = Nothing
        Me.ContextMenuStrip_Delete.Name = "ContextMenuStrip_Delete"
        Me.ContextMenuStrip_Delete.ShortcutKeyDisplayString = Nothing
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_DataGroup, Me.ToolStripButton_DataGroupDate, Me.ToolStripButton_DataGroupNumeric, Me.ToolStripButton_CommonDataGroup, Me.ToolStripSeparator1, Me.ToolStripButton_Reference, Me.ToolStripButton_Edit, Me.ToolStripButton_Delete})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripButton_DataGroup
        '
        Me.ToolStripButton_DataGroup.AccessibleDescription = Nothing
        Me.ToolStripButton_DataGroup.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_DataGroup, "ToolStripButton_DataGroup")
        Me.ToolStripButton_DataGroup.BackgroundImage = Nothing
        Me.ToolStripButton_DataGroup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_DataGroup.Name = "ToolStripButton_DataGroup"
        '
        'ToolStripButton_DataGroupDate
        '
        Me.ToolStripButton_DataGroupDate.AccessibleDescription = Nothing
        Me.ToolStripButton_DataGroupDate.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_DataGroupDate, "ToolStripButton_DataGroupDate")
        Me.ToolStripButton_DataGroupDate.BackgroundImage = Nothing
        Me.ToolStripButton_DataGroupDate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_DataGroupDate.Name = "ToolStripButton_DataGroupDate"
        '
        'ToolStripButton_DataGroupNumeric
        '
        Me.ToolStripButton_DataGroupNumeric.AccessibleDescription = Nothing
        Me.ToolStripButton_DataGroupNumeric.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_DataGroupNumeric, "ToolStripButton_DataGroupNumeric")
        Me.ToolStripButton_DataGroupNumeric.BackgroundImage = Nothing
        Me.ToolStripButton_DataGroupNumeric.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_DataGroupNumeric.Name = "ToolStripButton_DataGroupNumeric"
        '
        'ToolStripButton_CommonDataGroup
        '
        Me.ToolStripButton_CommonDataGroup.AccessibleDescription = Nothing
        Me.ToolStripButton_CommonDataGroup.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_CommonDataGroup, "ToolStripButton_CommonDataGroup")
        Me.ToolStripButton_CommonDataGroup.BackgroundImage = Nothing
        Me.ToolStripButton_CommonDataGroup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_CommonDataGroup.Name = "ToolStripButton_CommonDataGroup"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AccessibleDescription = Nothing
        Me.ToolStripSeparator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ToolStripButton_Reference
        '
        Me.ToolStripButton_Reference.AccessibleDescription = Nothing
        Me.ToolStripButton_Reference.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Reference, "ToolStripButton_Reference")
        Me.ToolStripButton_Reference.BackgroundImage = Nothing
        Me.ToolStripButton_Reference.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Reference.Name = "ToolStripButton_Reference"
        '
        'ToolStripButton_Edit
        '
        Me.ToolStripButton_Edit.AccessibleDescription = Nothing
        Me.ToolStripButton_Edit.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Edit, "ToolStripButton_Edit")
        Me.ToolStripButton_Edit.BackgroundImage = Nothing
        Me.ToolStripButton_Edit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Edit.Name = "ToolStripButton_Edit"
        '
        'ToolStripButton_Delete
        '
        Me.ToolStripButton_Delete.AccessibleDescription = Nothing
        Me.ToolStripButton_Delete.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Delete, "ToolStripButton_Delete")
        Me.ToolStripButton_Delete.BackgroundImage = Nothing
        Me.ToolStripButton_Delete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Delete.Name = "ToolStripButton_Delete"
        '
        'ListView1
        '
        Me.ListView1.AccessibleDescription = Nothing
        Me.ListView1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.BackgroundImage = Nothing
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView1.Font = Nothing
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "DataGroup.gif")
        Me.ImageList1.Images.SetKeyName(1, "DataGroupDate.gif")
        Me.ImageList1.Images.SetKeyName(2, "DataGroupNum.gif")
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
        'DataGroupListDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Close
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DataGroupListDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStrip_Reference As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton_DataGroup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_DataGroupDate As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_DataGroupNumeric As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton_Reference As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents ToolStripButton_CommonDataGroup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
