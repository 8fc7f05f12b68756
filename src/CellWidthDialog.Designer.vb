<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CellWidthDialog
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CellWidthDialog))
		Me.CheckBox1 = New System.Windows.Forms.CheckBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.Button_Cancel = New System.Windows.Forms.Button
		Me.Button_Ok = New System.Windows.Forms.Button
		CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'CheckBox1
		'
		Me.CheckBox1.AccessibleDescription = Nothing
		Me.CheckBox1.AccessibleName = Nothing
		resources.ApplyResources(Me.CheckBox1, "CheckBox1")
		Me.CheckBox1.BackgroundImage = Nothing
		Me.CheckBox1.Font = Nothing
		Me.CheckBox1.Name = "CheckBox1"
		'
		'Label1
		'
		Me.Label1.AccessibleDescription = Nothing
		Me.Label1.AccessibleName = Nothing
		resources.ApplyResources(Me.Label1, "Label1")
		Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label1.Font = Nothing
		Me.Label1.Name = "Label1"
		'
		'NumericUpDown1
		'
		Me.NumericUpDown1.AccessibleDescription = Nothing
		Me.NumericUpDown1.AccessibleName = Nothing
		resources.ApplyResources(Me.NumericUpDown1, "NumericUpDown1")
		Me.NumericUpDown1.Cursor = System.Windows.Forms.Cursors.Default
		Me.NumericUpDown1.Font = Nothing
		Me.NumericUpDown1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
		Me.NumericUpDown1.Name = "NumericUpDown1"
		'
		'GroupBox1
		'
		Me.GroupBox1.AccessibleDescription = Nothing
		Me.GroupBox1.AccessibleName = Nothing
		resources.ApplyResources(Me.GroupBox1, "GroupBox1")
		Me.GroupBox1.BackgroundImage = Nothing
		Me.GroupBox1.Controls.Add(Me.CheckBox1)
		Me.GroupBox1.Controls.Add(Me.Label1)
		Me.GroupBox1.Controls.Add(Me.NumericUpDown1)
		Me.GroupBox1.Font = Nothing
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.TabStop = False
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
		'CellWidthDialog
		'
		Me.AcceptButton = Me.Button_Ok
		Me.AccessibleDescription = Nothing
		Me.AccessibleName = Nothing
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.BackgroundImage = Nothing
		Me.CancelButton = Me.Button_Cancel
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.Button_Cancel)
		Me.Controls.Add(Me.Button_Ok)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = Nothing
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "CellWidthDialog"
		Me.ShowInTaskbar = False
		CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents Button_Cancel As System.Windows.Forms.Button
	Friend WithEvents Button_Ok As System.Windows.Forms.Button
End Class
