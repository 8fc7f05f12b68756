<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PDFSettingDialog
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PDFSettingDialog))
    Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid
    Me.Button_Close = New System.Windows.Forms.Button
    Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
    Me.ToolStripButton_Guide = New System.Windows.Forms.ToolStripButton
    Me.ToolStripButton_Ptndetail = New System.Windows.Forms.ToolStripButton
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
    Me.ToolStripButton_Clear = New System.Windows.Forms.ToolStripButton
    Me.ToolStripButton_PtnUpdate = New System.Windows.Forms.ToolStripButton
    Me.Button_Apply = New System.Windows.Forms.Button
    Me.ToolStrip1.SuspendLayout()
    Me.SuspendLayout()
    '
    'PropertyGrid1
    '
    Me.PropertyGrid1.AccessibleDescription = Nothing
    Me.PropertyGrid1.AccessibleName = Nothing
    resources.ApplyResources(Me.PropertyGrid1, "PropertyGrid1")
    Me.PropertyGrid1.BackgroundImage = Nothing
    Me.PropertyGrid1.Font = Nothing
    Me.PropertyGrid1.Name = "PropertyGrid1"
    Me.PropertyGrid1.ToolbarVisible = False
    '
    'Button_Close
    '
    Me.Button_Close.AccessibleDescription = Nothing
    Me.Button_Close.AccessibleName = Nothing
    resources.ApplyResources(Me.Button_Close, "Button_Close")
    Me.Button_Close.BackgroundImage = Nothing
    Me.Button_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Button_Close.Font = Nothing
    Me.Button_Close.Image = My.Resources.Resources.Cancel
    Me.Button_Close.Name = "Button_Close"
    Me.Button_Close.UseVisualStyleBackColor = True
    '
    'ToolStrip1
    '
    Me.ToolStrip1.AccessibleDescription = Nothing
    Me.ToolStrip1.AccessibleName = Nothing
    resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
    Me.ToolStrip1.BackgroundImage = Nothing
    Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_Guide, Me.ToolStripButton_Ptndetail, Me.ToolStripSeparator1, Me.ToolStripButton_Clear, Me.ToolStripButton_PtnUpdate})
    Me.ToolStrip1.Name = "ToolStrip1"
    Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
    '
    'ToolStripButton_Guide
    '
    Me.ToolStripButton_Guide.AccessibleDescription = Nothing
    Me.ToolStripButton_Guide.AccessibleName = Nothing
    resources.ApplyResources(Me.ToolStripButton_Guide, "ToolStripButton_Guide")
    Me.ToolStripButton_Guide.BackgroundImage = Nothing
    Me.ToolStripButton_Guide.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButton_Guide.Name = "ToolStripButton_Guide"
    '
    'ToolStripButton_Ptndetail
    '
    Me.ToolStripButton_Ptndetail.AccessibleDescription = Nothing
    Me.ToolStripButton_Ptndetail.AccessibleName = Nothing
    resources.ApplyResources(Me.ToolStripButton_Ptndetail, "ToolStripButton_Ptndetail")
    Me.ToolStripButton_Ptndetail.BackgroundImage = Nothing
    Me.ToolStripButton_Ptndetail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButton_Ptndetail.Name = "ToolStripButton_Ptndetail"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.AccessibleDescription = Nothing
    Me.ToolStripSeparator1.AccessibleName = Nothing
    resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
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
    'ToolStripButton_PtnUpdate
    '
    Me.ToolStripButton_PtnUpdate.AccessibleDescription = Nothing
    Me.ToolStripButton_PtnUpdate.AccessibleName = Nothing
    Me.ToolStripButton_PtnUpdate.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
    resources.ApplyResources(Me.ToolStripButton_PtnUpdate, "ToolStripButton_PtnUpdate")
    Me.ToolStripButton_PtnUpdate.BackgroundImage = Nothing
    Me.ToolStripButton_PtnUpdate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButton_PtnUpdate.Name = "ToolStripButton_PtnUpdate"
    '
    'Button_Apply
    '
    Me.Button_Apply.AccessibleDescription = Nothing
    Me.Button_Apply.AccessibleName = Nothing
    resources.ApplyResources(Me.Button_Apply, "Button_Apply")
    Me.Button_Apply.BackgroundImage = Nothing
    Me.Button_Apply.Font = Nothing
    Me.Button_Apply.Image = My.Resources.Resources.Ok
    Me.Button_Apply.Name = "Button_Apply"
    Me.Button_Apply.UseVisualStyleBackColor = True
    '
    'PDFSettingDialog
    '
    Me.AccessibleDescription = Nothing
    Me.AccessibleName = Nothing
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackgroundImage = Nothing
    Me.CancelButton = Me.Button_Close
    Me.Controls.Add(Me.Button_Apply)
    Me.Controls.Add(Me.ToolStrip1)
    Me.Controls.Add(Me.Button_Close)
    Me.Controls.Add(Me.PropertyGrid1)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "PDFSettingDialog"
    Me.ToolStrip1.ResumeLayout(False)
    Me.ToolStrip1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents PropertyGrid1 As System.Windows.Forms.PropertyGrid
  Friend WithEvents Button_Close As System.Windows.Forms.Button
  Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
  Friend WithEvents ToolStripButton_Ptndetail As System.Windows.Forms.ToolStripButton
  Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ToolStripButton_Clear As System.Windows.Forms.ToolStripButton
  Friend WithEvents Button_Apply As System.Windows.Forms.Button
  Friend WithEvents ToolStripButton_PtnUpdate As System.Windows.Forms.ToolStripButton
  Friend WithEvents ToolStripButton_Guide As System.Windows.Forms.ToolStripButton
End Class
