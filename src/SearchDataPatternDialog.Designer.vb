<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchDataPatternDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchDataPatternDialog))
        Me.ListView_Pattern = New System.Windows.Forms.ListView()
        Me.Column1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStrip1_Start = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip1_Add = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1_Add2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip1_Reference = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button_Ok = New System.Windows.Forms.Button()
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView_Pattern
        '
        Me.ListView_Pattern.AccessibleDescription = Nothing
        Me.ListView_Pattern.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView_Pattern, "ListView_Pattern")
        Me.ListView_Pattern.BackgroundImage = Nothing
        Me.ListView_Pattern.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Column1})
        Me.ListView_Pattern.Font = Nothing
        Me.ListView_Pattern.FullRowSelect = True
        Me.ListView_Pattern.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {CType(resources.GetObject("ListView_Pattern.Groups"), System.Windows.Forms.ListViewGroup), CType(resources.GetObject("ListView_Pattern.Groups1"), System.Windows.Forms.ListViewGroup)})
        Me.ListView_Pattern.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView_Pattern.Items.AddRange(New System.Windows.Forms.ListViewItem() {CType(resources.GetObject("ListView_Pattern.Items"), System.Windows.Forms.ListViewItem)})
        Me.ListView_Pattern.MultiSelect = False
        Me.ListView_Pattern.Name = "ListView_Pattern"
        Me.ListView_Pattern.SmallImageList = Me.ImageList1
        Me.ListView_Pattern.UseCompatibleStateImageBehavior = False
        Me.ListView_Pattern.View = System.Windows.Forms.View.Details
        '
        'Column1
        '
        resources.ApplyResources(Me.Column1, "Column1")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "DataList.gif")
        Me.ImageList1.Images.SetKeyName(1, "DataLink.gif")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.AccessibleDescription = Nothing
        Me.ContextMenuStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        Me.ContextMenuStrip1.BackgroundImage = Nothing
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip1_Start, Me.ToolStripSeparator2, Me.ToolStrip1_Add, Me.ToolStrip1_Add2, Me.ToolStripSeparator1, Me.ToolStrip1_Reference, Me.ToolStrip1_Edit, Me.ToolStrip1_Del})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStrip1_Start
        '
        Me.ToolStrip1_Start.AccessibleDescription = Nothing
        Me.ToolStrip1_Start.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1_Start, "ToolStrip1_Start")
        Me.ToolStrip1_Start.BackgroundImage = Nothing
        Me.ToolStrip1_Start.Name = "ToolStrip1_Start"
        Me.ToolStrip1_Start.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.AccessibleDescription = Nothing
        Me.ToolStripSeparator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'ToolStrip1_Add
        '
        Me.ToolStrip1_Add.AccessibleDescription = Nothing
        Me.ToolStrip1_Add.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1_Add, "ToolStrip1_Add")
        Me.ToolStrip1_Add.BackgroundImage = Nothing
        Me.ToolStrip1_Add.Name = "ToolStrip1_Add"
        Me.ToolStrip1_Add.ShortcutKeyDisplayString = Nothing
        '
        'ToolStrip1_Add2
        '
        Me.ToolStrip1_Add2.AccessibleDescription = Nothing
        Me.ToolStrip1_Add2.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1_Add2, "ToolStrip1_Add2")
        Me.ToolStrip1_Add2.BackgroundImage = Nothing
        Me.ToolStrip1_Add2.Name = "ToolStrip1_Add2"
        Me.ToolStrip1_Add2.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AccessibleDescription = Nothing
        Me.ToolStripSeparator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ToolStrip1_Reference
        '
        Me.ToolStrip1_Reference.AccessibleDescription = Nothing
        Me.ToolStrip1_Reference.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1_Reference, "ToolStrip1_Reference")
        Me.ToolStrip1_Reference.BackgroundImage = Nothing
        Me.ToolStrip1_Reference.Name = "ToolStrip1_Reference"
        Me.ToolStrip1_Reference.ShortcutKeyDisplayString = Nothing
        '
        'ToolStrip1_Edit
        '
        Me.ToolStrip1_Edit.AccessibleDescription = Nothing
        Me.ToolStrip1_Edit.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1_Edit, "ToolStrip1_Edit")
        Me.ToolStrip1_Edit.BackgroundImage = Nothing
        Me.ToolStrip1_Edit.Name = "ToolStrip1_Edit"
        Me.ToolStrip1_Edit.ShortcutKeyDisplayString = Nothing
        '
        'ToolStrip1_Del
        '
        Me.ToolStrip1_Del.AccessibleDescription = Nothing
        Me.ToolStrip1_Del.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1_Del, "ToolStrip1_Del")
        Me.ToolStrip1_Del.BackgroundImage = Nothing
        Me.ToolStrip1_Del.Name = "ToolStrip1_Del"
        Me.ToolStrip1_Del.ShortcutKeyDisplayString = Nothing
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
        'SearchDataPatternDialog
        '
        Me.AcceptButton = Me.Button_Ok
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Close
        Me.Controls.Add(Me.ListView_Pattern)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Button_Ok)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SearchDataPatternDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListView_Pattern As System.Windows.Forms.ListView
    Friend WithEvents Column1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStrip1_Add As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1_Reference As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1_Del As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1_Add2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip1_Start As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button

End Class
