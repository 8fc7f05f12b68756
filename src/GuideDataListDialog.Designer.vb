<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuideDataListDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuideDataListDialog))
        Me.Button_Cancel = New System.Windows.Forms.Button
        Me.Button_Ok = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ContextMenu_Group = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip_Group_Add = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Group_AddDate = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Group_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip_Group_Reference = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Group_Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Group_Del = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu_Pattern = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip_Pattern_Add = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Pattern_Link = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Pattern_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextStrip_Pattern_Reference = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Pattern_Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip_Pattern_Del = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageList_Group = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList_Pattern = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenu_Group.SuspendLayout()
        Me.ContextMenu_Pattern.SuspendLayout()
        Me.SuspendLayout()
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
        'ListView1
        '
        Me.ListView1.AccessibleDescription = Nothing
        Me.ListView1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.BackgroundImage = Nothing
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView1.Font = Nothing
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {CType(resources.GetObject("ListView1.Groups"), System.Windows.Forms.ListViewGroup), CType(resources.GetObject("ListView1.Groups1"), System.Windows.Forms.ListViewGroup)})
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.Items.AddRange(New System.Windows.Forms.ListViewItem() {CType(resources.GetObject("ListView1.Items"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items1"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items2"), System.Windows.Forms.ListViewItem)})
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ContextMenu_Group
        '
        Me.ContextMenu_Group.AccessibleDescription = Nothing
        Me.ContextMenu_Group.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Group, "ContextMenu_Group")
        Me.ContextMenu_Group.BackgroundImage = Nothing
        Me.ContextMenu_Group.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Group_Add, Me.ContextStrip_Group_AddDate, Me.ContextStrip_Group_Separator1, Me.ContextStrip_Group_Reference, Me.ContextStrip_Group_Edit, Me.ContextStrip_Group_Del})
        Me.ContextMenu_Group.Name = "ContextMenu_Group"
        Me.ContextMenu_Group.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextStrip_Group_Add
        '
        Me.ContextStrip_Group_Add.AccessibleDescription = Nothing
        Me.ContextStrip_Group_Add.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Group_Add, "ContextStrip_Group_Add")
        Me.ContextStrip_Group_Add.BackgroundImage = Nothing
        Me.ContextStrip_Group_Add.Name = "ContextStrip_Group_Add"
        Me.ContextStrip_Group_Add.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Group_AddDate
        '
        Me.ContextStrip_Group_AddDate.AccessibleDescription = Nothing
        Me.ContextStrip_Group_AddDate.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Group_AddDate, "ContextStrip_Group_AddDate")
        Me.ContextStrip_Group_AddDate.BackgroundImage = Nothing
        Me.ContextStrip_Group_AddDate.Name = "ContextStrip_Group_AddDate"
        Me.ContextStrip_Group_AddDate.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Group_Separator1
        '
        Me.ContextStrip_Group_Separator1.AccessibleDescription = Nothing
        Me.ContextStrip_Group_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Group_Separator1, "ContextStrip_Group_Separator1")
        Me.ContextStrip_Group_Separator1.Name = "ContextStrip_Group_Separator1"
        '
        'ContextStrip_Group_Reference
        '
        Me.ContextStrip_Group_Reference.AccessibleDescription = Nothing
        Me.ContextStrip_Group_Reference.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Group_Reference, "ContextStrip_Group_Reference")
        Me.ContextStrip_Group_Reference.BackgroundImage = Nothing
        Me.ContextStrip_Group_Reference.Name = "ContextStrip_Group_Reference"
        Me.ContextStrip_Group_Reference.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Group_Edit
        '
        Me.ContextStrip_Group_Edit.AccessibleDescription = Nothing
        Me.ContextStrip_Group_Edit.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Group_Edit, "ContextStrip_Group_Edit")
        Me.ContextStrip_Group_Edit.BackgroundImage = Nothing
        Me.ContextStrip_Group_Edit.Name = "ContextStrip_Group_Edit"
        Me.ContextStrip_Group_Edit.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Group_Del
        '
        Me.ContextStrip_Group_Del.AccessibleDescription = Nothing
        Me.ContextStrip_Group_Del.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Group_Del, "ContextStrip_Group_Del")
        Me.ContextStrip_Group_Del.BackgroundImage = Nothing
        Me.ContextStrip_Group_Del.Name = "ContextStrip_Group_Del"
        Me.ContextStrip_Group_Del.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_Pattern
        '
        Me.ContextMenu_Pattern.AccessibleDescription = Nothing
        Me.ContextMenu_Pattern.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_Pattern, "ContextMenu_Pattern")
        Me.ContextMenu_Pattern.BackgroundImage = Nothing
        Me.ContextMenu_Pattern.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip_Pattern_Add, Me.ContextStrip_Pattern_Link, Me.ContextStrip_Pattern_Separator1, Me.ContextStrip_Pattern_Reference, Me.ContextStrip_Pattern_Edit, Me.ContextStrip_Pattern_Del})
        Me.ContextMenu_Pattern.Name = "ContextMenu_Pattern"
        Me.ContextMenu_Pattern.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextStrip_Pattern_Add
        '
        Me.ContextStrip_Pattern_Add.AccessibleDescription = Nothing
        Me.ContextStrip_Pattern_Add.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Pattern_Add, "ContextStrip_Pattern_Add")
        Me.ContextStrip_Pattern_Add.BackgroundImage = Nothing
        Me.ContextStrip_Pattern_Add.Name = "ContextStrip_Pattern_Add"
        Me.ContextStrip_Pattern_Add.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Pattern_Link
        '
        Me.ContextStrip_Pattern_Link.AccessibleDescription = Nothing
        Me.ContextStrip_Pattern_Link.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Pattern_Link, "ContextStrip_Pattern_Link")
        Me.ContextStrip_Pattern_Link.BackgroundImage = Nothing
        Me.ContextStrip_Pattern_Link.Name = "ContextStrip_Pattern_Link"
        Me.ContextStrip_Pattern_Link.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Pattern_Separator1
        '
        Me.ContextStrip_Pattern_Separator1.AccessibleDescription = Nothing
        Me.ContextStrip_Pattern_Separator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Pattern_Separator1, "ContextStrip_Pattern_Separator1")
        Me.ContextStrip_Pattern_Separator1.Name = "ContextStrip_Pattern_Separator1"
        '
        'ContextStrip_Pattern_Reference
        '
        Me.ContextStrip_Pattern_Reference.AccessibleDescription = Nothing
        Me.ContextStrip_Pattern_Reference.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Pattern_Reference, "ContextStrip_Pattern_Reference")
        Me.ContextStrip_Pattern_Reference.BackgroundImage = Nothing
        Me.ContextStrip_Pattern_Reference.Name = "ContextStrip_Pattern_Reference"
        Me.ContextStrip_Pattern_Reference.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Pattern_Edit
        '
        Me.ContextStrip_Pattern_Edit.AccessibleDescription = Nothing
        Me.ContextStrip_Pattern_Edit.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Pattern_Edit, "ContextStrip_Pattern_Edit")
        Me.ContextStrip_Pattern_Edit.BackgroundImage = Nothing
        Me.ContextStrip_Pattern_Edit.Name = "ContextStrip_Pattern_Edit"
        Me.ContextStrip_Pattern_Edit.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip_Pattern_Del
        '
        Me.ContextStrip_Pattern_Del.AccessibleDescription = Nothing
        Me.ContextStrip_Pattern_Del.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip_Pattern_Del, "ContextStrip_Pattern_Del")
        Me.ContextStrip_Pattern_Del.BackgroundImage = Nothing
        Me.ContextStrip_Pattern_Del.Name = "ContextStrip_Pattern_Del"
        Me.ContextStrip_Pattern_Del.ShortcutKeyDisplayString = Nothing
        '
        'ImageList_Group
        '
        Me.ImageList_Group.ImageStream = CType(resources.GetObject("ImageList_Group.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_Group.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_Group.Images.SetKeyName(0, "DataGroup.gif")
        Me.ImageList_Group.Images.SetKeyName(1, "DataGroupDate.gif")
        '
        'ImageList_Pattern
        '
        Me.ImageList_Pattern.ImageStream = CType(resources.GetObject("ImageList_Pattern.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_Pattern.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_Pattern.Images.SetKeyName(0, "DataList.gif")
        Me.ImageList_Pattern.Images.SetKeyName(1, "DataLink.gif")
        '
        'GuideDataListDialog
        '
        Me.AcceptButton = Me.Button_Ok
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Cancel
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Ok)
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GuideDataListDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ContextMenu_Group.ResumeLayout(False)
        Me.ContextMenu_Pattern.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenu_Group As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip_Group_Add As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Group_AddDate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_Pattern As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip_Pattern_Add As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Pattern_Link As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Pattern_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_Pattern_Reference As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Pattern_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Pattern_Del As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Group_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextStrip_Group_Reference As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Group_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip_Group_Del As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList_Group As System.Windows.Forms.ImageList
    Friend WithEvents ImageList_Pattern As System.Windows.Forms.ImageList
End Class
