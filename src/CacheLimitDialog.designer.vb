<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CacheLimitDialog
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CacheLimitDialog))
        Me.Button_Ok = New System.Windows.Forms.Button()
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox_Calc = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button_DAY = New System.Windows.Forms.Button()
        Me.Button_MONTH = New System.Windows.Forms.Button()
        Me.Button_YEAR = New System.Windows.Forms.Button()
        Me.Button_SECOND = New System.Windows.Forms.Button()
        Me.Button_MINUTE = New System.Windows.Forms.Button()
        Me.Button_HOUR = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button_Calc = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TextBox_CalcDate = New System.Windows.Forms.TextBox()
        Me.TextBox_SystemDate = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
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
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'TextBox_Calc
        '
        Me.TextBox_Calc.AccessibleDescription = Nothing
        Me.TextBox_Calc.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Calc, "TextBox_Calc")
        Me.TextBox_Calc.BackgroundImage = Nothing
        Me.TextBox_Calc.Font = Nothing
        Me.TextBox_Calc.Name = "TextBox_Calc"
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.TextBox_Calc)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleDescription = Nothing
        Me.GroupBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BackgroundImage = Nothing
        Me.GroupBox2.Controls.Add(Me.Button_DAY)
        Me.GroupBox2.Controls.Add(Me.Button_MONTH)
        Me.GroupBox2.Controls.Add(Me.Button_YEAR)
        Me.GroupBox2.Controls.Add(Me.Button_SECOND)
        Me.GroupBox2.Controls.Add(Me.Button_MINUTE)
        Me.GroupBox2.Controls.Add(Me.Button_HOUR)
        Me.GroupBox2.Font = Nothing
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Button_DAY
        '
        Me.Button_DAY.AccessibleDescription = Nothing
        Me.Button_DAY.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_DAY, "Button_DAY")
        Me.Button_DAY.BackgroundImage = Nothing
        Me.Button_DAY.Font = Nothing
        Me.Button_DAY.Name = "Button_DAY"
        Me.Button_DAY.UseVisualStyleBackColor = True
        '
        'Button_MONTH
        '
        Me.Button_MONTH.AccessibleDescription = Nothing
        Me.Button_MONTH.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_MONTH, "Button_MONTH")
        Me.Button_MONTH.BackgroundImage = Nothing
        Me.Button_MONTH.Font = Nothing
        Me.Button_MONTH.Name = "Button_MONTH"
        Me.Button_MONTH.UseVisualStyleBackColor = True
        '
        'Button_YEAR
        '
        Me.Button_YEAR.AccessibleDescription = Nothing
        Me.Button_YEAR.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_YEAR, "Button_YEAR")
        Me.Button_YEAR.BackgroundImage = Nothing
        Me.Button_YEAR.Font = Nothing
        Me.Button_YEAR.Name = "Button_YEAR"
        Me.Button_YEAR.UseVisualStyleBackColor = True
        '
        'Button_SECOND
        '
        Me.Button_SECOND.AccessibleDescription = Nothing
        Me.Button_SECOND.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_SECOND, "Button_SECOND")
        Me.Button_SECOND.BackgroundImage = Nothing
        Me.Button_SECOND.Font = Nothing
        Me.Button_SECOND.Name = "Button_SECOND"
        Me.Button_SECOND.UseVisualStyleBackColor = True
        '
        'Button_MINUTE
        '
        Me.Button_MINUTE.AccessibleDescription = Nothing
        Me.Button_MINUTE.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_MINUTE, "Button_MINUTE")
        Me.Button_MINUTE.BackgroundImage = Nothing
        Me.Button_MINUTE.Font = Nothing
        Me.Button_MINUTE.Name = "Button_MINUTE"
        Me.Button_MINUTE.UseVisualStyleBackColor = True
        '
        'Button_HOUR
        '
        Me.Button_HOUR.AccessibleDescription = Nothing
        Me.Button_HOUR.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_HOUR, "Button_HOUR")
        Me.Button_HOUR.BackgroundImage = Nothing
        Me.Button_HOUR.Font = Nothing
        Me.Button_HOUR.Name = "Button_HOUR"
        Me.Button_HOUR.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.Color.LightGray
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'Button_Calc
        '
        Me.Button_Calc.AccessibleDescription = Nothing
        Me.Button_Calc.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Calc, "Button_Calc")
        Me.Button_Calc.BackgroundImage = Nothing
        Me.Button_Calc.Font = Nothing
        Me.Button_Calc.Name = "Button_Calc"
        Me.Button_Calc.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.AccessibleDescription = Nothing
        Me.GroupBox3.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.BackgroundImage = Nothing
        Me.GroupBox3.Controls.Add(Me.TextBox_CalcDate)
        Me.GroupBox3.Controls.Add(Me.TextBox_SystemDate)
        Me.GroupBox3.Controls.Add(Me.Button_Calc)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Font = Nothing
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'TextBox_CalcDate
        '
        Me.TextBox_CalcDate.AccessibleDescription = Nothing
        Me.TextBox_CalcDate.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_CalcDate, "TextBox_CalcDate")
        Me.TextBox_CalcDate.BackgroundImage = Nothing
        Me.TextBox_CalcDate.Font = Nothing
        Me.TextBox_CalcDate.Name = "TextBox_CalcDate"
        Me.TextBox_CalcDate.ReadOnly = True
        Me.TextBox_CalcDate.TabStop = False
        '
        'TextBox_SystemDate
        '
        Me.TextBox_SystemDate.AccessibleDescription = Nothing
        Me.TextBox_SystemDate.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_SystemDate, "TextBox_SystemDate")
        Me.TextBox_SystemDate.BackgroundImage = Nothing
        Me.TextBox_SystemDate.Font = Nothing
        Me.TextBox_SystemDate.Name = "TextBox_SystemDate"
        Me.TextBox_SystemDate.ReadOnly = True
        Me.TextBox_SystemDate.TabStop = False
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'Panel2
        '
        Me.Panel2.AccessibleDescription = Nothing
        Me.Panel2.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BackgroundImage = Nothing
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Font = Nothing
        Me.Panel2.Name = "Panel2"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'CacheLimitDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Close
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Button_Ok)
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CacheLimitDialog"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Calc As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button_Calc As System.Windows.Forms.Button
    Friend WithEvents Button_HOUR As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_DAY As System.Windows.Forms.Button
    Friend WithEvents Button_MONTH As System.Windows.Forms.Button
    Friend WithEvents Button_YEAR As System.Windows.Forms.Button
    Friend WithEvents Button_SECOND As System.Windows.Forms.Button
    Friend WithEvents Button_MINUTE As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TextBox_CalcDate As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_SystemDate As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
