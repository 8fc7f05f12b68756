<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class SortTotalDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SortTotalDialog))
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Radio_total3 = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.Combo_SumItem = New System.Windows.Forms.ComboBox
        Me.Button_Cancel = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Combo_Level = New System.Windows.Forms.ComboBox
        Me.Combo_ID = New System.Windows.Forms.ComboBox
        Me.Button_Ok = New System.Windows.Forms.Button
        Me.Radio_total2 = New System.Windows.Forms.RadioButton
        Me.Radio_sub3 = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Radio_sum3 = New System.Windows.Forms.RadioButton
        Me.Radio_sum2 = New System.Windows.Forms.RadioButton
        Me.Radio_sum1 = New System.Windows.Forms.RadioButton
        Me.Radio_sub2 = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Radio_sub1 = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Radio_total1 = New System.Windows.Forms.RadioButton
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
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
        'Radio_total3
        '
        Me.Radio_total3.AccessibleDescription = Nothing
        Me.Radio_total3.AccessibleName = Nothing
        resources.ApplyResources(Me.Radio_total3, "Radio_total3")
        Me.Radio_total3.BackgroundImage = Nothing
        Me.Radio_total3.Font = Nothing
        Me.Radio_total3.Name = "Radio_total3"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'Combo_SumItem
        '
        Me.Combo_SumItem.AccessibleDescription = Nothing
        Me.Combo_SumItem.AccessibleName = Nothing
        resources.ApplyResources(Me.Combo_SumItem, "Combo_SumItem")
        Me.Combo_SumItem.BackgroundImage = Nothing
        Me.Combo_SumItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_SumItem.Font = Nothing
        Me.Combo_SumItem.Name = "Combo_SumItem"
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
        'GroupBox4
        '
        Me.GroupBox4.AccessibleDescription = Nothing
        Me.GroupBox4.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.BackgroundImage = Nothing
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.Combo_SumItem)
        Me.GroupBox4.Controls.Add(Me.Combo_Level)
        Me.GroupBox4.Controls.Add(Me.Combo_ID)
        Me.GroupBox4.Font = Nothing
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Combo_Level
        '
        Me.Combo_Level.AccessibleDescription = Nothing
        Me.Combo_Level.AccessibleName = Nothing
        resources.ApplyResources(Me.Combo_Level, "Combo_Level")
        Me.Combo_Level.BackgroundImage = Nothing
        Me.Combo_Level.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_Level.Font = Nothing
        Me.Combo_Level.Name = "Combo_Level"
        '
        'Combo_ID
        '
        Me.Combo_ID.AccessibleDescription = Nothing
        Me.Combo_ID.AccessibleName = Nothing
        resources.ApplyResources(Me.Combo_ID, "Combo_ID")
        Me.Combo_ID.BackgroundImage = Nothing
        Me.Combo_ID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_ID.Font = Nothing
        Me.Combo_ID.Name = "Combo_ID"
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
        'Radio_total2
        '
        Me.Radio_total2.AccessibleDescription = Nothing
        Me.Radio_total2.AccessibleName = Nothing
        resources.ApplyResources(Me.Radio_total2, "Radio_total2")
        Me.Radio_total2.BackgroundImage = Nothing
        Me.Radio_total2.Font = Nothing
        Me.Radio_total2.Name = "Radio_total2"
        '
        'Radio_sub3
        '
        Me.Radio_sub3.AccessibleDescription = Nothing
        Me.Radio_sub3.AccessibleName = Nothing
        resources.ApplyResources(Me.Radio_sub3, "Radio_sub3")
        Me.Radio_sub3.BackgroundImage = Nothing
        Me.Radio_sub3.Font = Nothing
        Me.Radio_sub3.Name = "Radio_sub3"
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleDescription = Nothing
        Me.GroupBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BackgroundImage = Nothing
        Me.GroupBox2.Controls.Add(Me.Radio_sum3)
        Me.GroupBox2.Controls.Add(Me.Radio_sum2)
        Me.GroupBox2.Controls.Add(Me.Radio_sum1)
        Me.GroupBox2.Font = Nothing
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Radio_sum3
        '
        Me.Radio_sum3.AccessibleDescription = Nothing
        Me.Radio_sum3.AccessibleName = Nothing
        resources.ApplyResources(Me.Radio_sum3, "Radio_sum3")
        Me.Radio_sum3.BackgroundImage = Nothing
        Me.Radio_sum3.Font = Nothing
        Me.Radio_sum3.Name = "Radio_sum3"
        '
        'Radio_sum2
        '
        Me.Radio_sum2.AccessibleDescription = Nothing
        Me.Radio_sum2.AccessibleName = Nothing
        resources.ApplyResources(Me.Radio_sum2, "Radio_sum2")
        Me.Radio_sum2.BackgroundImage = Nothing
        Me.Radio_sum2.Font = Nothing
        Me.Radio_sum2.Name = "Radio_sum2"
        '
        'Radio_sum1
        '
        Me.Radio_sum1.AccessibleDescription = Nothing
        Me.Radio_sum1.AccessibleName = Nothing
        resources.ApplyResources(Me.Radio_sum1, "Radio_sum1")
        Me.Radio_sum1.BackgroundImage = Nothing
        Me.Radio_sum1.Checked = True
        Me.Radio_sum1.Font = Nothing
        Me.Radio_sum1.Name = "Radio_sum1"
        Me.Radio_sum1.TabStop = True
        '
        'Radio_sub2
        '
        Me.Radio_sub2.AccessibleDescription = Nothing
        Me.Radio_sub2.AccessibleName = Nothing
        resources.ApplyResources(Me.Radio_sub2, "Radio_sub2")
        Me.Radio_sub2.BackgroundImage = Nothing
        Me.Radio_sub2.Font = Nothing
        Me.Radio_sub2.Name = "Radio_sub2"
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.Radio_sub3)
        Me.GroupBox1.Controls.Add(Me.Radio_sub2)
        Me.GroupBox1.Controls.Add(Me.Radio_sub1)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Radio_sub1
        '
        Me.Radio_sub1.AccessibleDescription = Nothing
        Me.Radio_sub1.AccessibleName = Nothing
        resources.ApplyResources(Me.Radio_sub1, "Radio_sub1")
        Me.Radio_sub1.BackgroundImage = Nothing
        Me.Radio_sub1.Checked = True
        Me.Radio_sub1.Font = Nothing
        Me.Radio_sub1.Name = "Radio_sub1"
        Me.Radio_sub1.TabStop = True
        '
        'GroupBox3
        '
        Me.GroupBox3.AccessibleDescription = Nothing
        Me.GroupBox3.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.BackgroundImage = Nothing
        Me.GroupBox3.Controls.Add(Me.Radio_total3)
        Me.GroupBox3.Controls.Add(Me.Radio_total2)
        Me.GroupBox3.Controls.Add(Me.Radio_total1)
        Me.GroupBox3.Font = Nothing
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Radio_total1
        '
        Me.Radio_total1.AccessibleDescription = Nothing
        Me.Radio_total1.AccessibleName = Nothing
        resources.ApplyResources(Me.Radio_total1, "Radio_total1")
        Me.Radio_total1.BackgroundImage = Nothing
        Me.Radio_total1.Checked = True
        Me.Radio_total1.Font = Nothing
        Me.Radio_total1.Name = "Radio_total1"
        Me.Radio_total1.TabStop = True
        '
        'SortTotalDialog
        '
        Me.AcceptButton = Me.Button_Ok
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Cancel
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Button_Ok)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SortTotalDialog"
        Me.ShowInTaskbar = False
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Radio_total3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Combo_SumItem As System.Windows.Forms.ComboBox
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Combo_Level As System.Windows.Forms.ComboBox
    Friend WithEvents Combo_ID As System.Windows.Forms.ComboBox
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents Radio_total2 As System.Windows.Forms.RadioButton
    Friend WithEvents Radio_sub3 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Radio_sum3 As System.Windows.Forms.RadioButton
    Friend WithEvents Radio_sum2 As System.Windows.Forms.RadioButton
    Friend WithEvents Radio_sum1 As System.Windows.Forms.RadioButton
    Friend WithEvents Radio_sub2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Radio_sub1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Radio_total1 As System.Windows.Forms.RadioButton
End Class
