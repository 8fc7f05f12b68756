<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtractionConditionInput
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExtractionConditionInput))
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton_Run = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton_Clear = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel_ItemCount = New System.Windows.Forms.ToolStripLabel
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AccessibleDescription = Nothing
        Me.FlowLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.FlowLayoutPanel1.BackgroundImage = Nothing
        Me.FlowLayoutPanel1.Font = Nothing
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.Font = Nothing
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_Run, Me.ToolStripButton_Clear, Me.ToolStripLabel_ItemCount})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripButton_Run
        '
        Me.ToolStripButton_Run.AccessibleDescription = Nothing
        Me.ToolStripButton_Run.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Run, "ToolStripButton_Run")
        Me.ToolStripButton_Run.BackgroundImage = Nothing
        Me.ToolStripButton_Run.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Run.Name = "ToolStripButton_Run"
        '
        'ToolStripButton_Clear
        '
        Me.ToolStripButton_Clear.AccessibleDescription = Nothing
        Me.ToolStripButton_Clear.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Clear, "ToolStripButton_Clear")
        Me.ToolStripButton_Clear.BackgroundImage = Nothing
        Me.ToolStripButton_Clear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Clear.Name = "ToolStripButton_Clear"
        '
        'ToolStripLabel_ItemCount
        '
        Me.ToolStripLabel_ItemCount.AccessibleDescription = Nothing
        Me.ToolStripLabel_ItemCount.AccessibleName = Nothing
        Me.ToolStripLabel_ItemCount.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripLabel_ItemCount, "ToolStripLabel_ItemCount")
        Me.ToolStripLabel_ItemCount.BackgroundImage = Nothing
        Me.ToolStripLabel_ItemCount.ForeColor = System.Drawing.Color.RoyalBlue
        Me.ToolStripLabel_ItemCount.Name = "ToolStripLabel_ItemCount"
        '
        'TreeView1
        '
        Me.TreeView1.AccessibleDescription = Nothing
        Me.TreeView1.AccessibleName = Nothing
        resources.ApplyResources(Me.TreeView1, "TreeView1")
        Me.TreeView1.BackgroundImage = Nothing
        Me.TreeView1.Font = Nothing
        Me.TreeView1.Name = "TreeView1"
        '
        'ExtractionConditionInput
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.TreeView1)
        Me.Name = "ExtractionConditionInput"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton_Run As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_Clear As System.Windows.Forms.ToolStripButton
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ToolStripLabel_ItemCount As System.Windows.Forms.ToolStripLabel
End Class
