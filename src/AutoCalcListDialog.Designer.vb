<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutoCalcListDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AutoCalcListDialog))
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.Column_Name = New System.Windows.Forms.ColumnHeader
        Me.Column_Format = New System.Windows.Forms.ColumnHeader
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenu_SetStart = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenu_SetEnd = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextMenu_CalcDisplay = New System.Windows.Forms.ToolStripMenuItem
        Me.Button_Start = New System.Windows.Forms.Button
        Me.Button_End = New System.Windows.Forms.Button
        Me.Button_Close = New System.Windows.Forms.Button
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.AccessibleDescription = Nothing
        Me.ListView1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.BackColor = System.Drawing.Color.White
        Me.ListView1.BackgroundImage = Nothing
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Column_Name, Me.Column_Format})
        Me.ListView1.Font = Nothing
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.HideSelection = False
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Column_Name
        '
        resources.ApplyResources(Me.Column_Name, "Column_Name")
        '
        'Column_Format
        '
        resources.ApplyResources(Me.Column_Format, "Column_Format")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.AccessibleDescription = Nothing
        Me.ContextMenuStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        Me.ContextMenuStrip1.BackgroundImage = Nothing
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenu_SetStart, Me.ContextMenu_SetEnd, Me.ToolStripSeparator1, Me.ContextMenu_CalcDisplay})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextMenu_SetStart
        '
        Me.ContextMenu_SetStart.AccessibleDescription = Nothing
        Me.ContextMenu_SetStart.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_SetStart, "ContextMenu_SetStart")
        Me.ContextMenu_SetStart.BackgroundImage = Nothing
        Me.ContextMenu_SetStart.Name = "ContextMenu_SetStart"
        Me.ContextMenu_SetStart.ShortcutKeyDisplayString = Nothing
        '
        'ContextMenu_SetEnd
        '
        Me.ContextMenu_SetEnd.AccessibleDescription = Nothing
        Me.ContextMenu_SetEnd.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_SetEnd, "ContextMenu_SetEnd")
        Me.ContextMenu_SetEnd.BackgroundImage = Nothing
        Me.ContextMenu_SetEnd.Name = "ContextMenu_SetEnd"
        Me.ContextMenu_SetEnd.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AccessibleDescription = Nothing
        Me.ToolStripSeparator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ContextMenu_CalcDisplay
        '
        Me.ContextMenu_CalcDisplay.AccessibleDescription = Nothing
        Me.ContextMenu_CalcDisplay.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextMenu_CalcDisplay, "ContextMenu_CalcDisplay")
        Me.ContextMenu_CalcDisplay.BackgroundImage = Nothing
        Me.ContextMenu_CalcDisplay.Name = "ContextMenu_CalcDisplay"
        Me.ContextMenu_CalcDisplay.ShortcutKeyDisplayString = Nothing
        '
        'Button_Start
        '
        Me.Button_Start.AccessibleDescription = Nothing
        Me.Button_Start.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Start, "Button_Start")
        Me.Button_Start.BackgroundImage = Nothing
        Me.Button_Start.Font = Nothing
        Me.Button_Start.Name = "Button_Start"
        Me.Button_Start.UseVisualStyleBackColor = True
        '
        'Button_End
        '
        Me.Button_End.AccessibleDescription = Nothing
        Me.Button_End.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_End, "Button_End")
        Me.Button_End.BackgroundImage = Nothing
        Me.Button_End.Font = Nothing
        Me.Button_End.Name = "Button_End"
        Me.Button_End.UseVisualStyleBackColor = True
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
        'AutoCalcListDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Close
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Button_End)
        Me.Controls.Add(Me.Button_Start)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AutoCalcListDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Column_Name As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column_Format As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu_SetStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu_SetEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenu_CalcDisplay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button_Start As System.Windows.Forms.Button
    Friend WithEvents Button_End As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button
End Class
