<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EaCalcPatternDialog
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EaCalcPatternDialog))
        Me.Panel_Back = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox_Pattern = New System.Windows.Forms.GroupBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.ComboBox_Summary = New System.Windows.Forms.ComboBox
        Me.TextBox_Title = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button_Close = New System.Windows.Forms.Button
        Me.Button_Ok = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel_Back.SuspendLayout()
        Me.GroupBox_Pattern.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_Back
        '
        Me.Panel_Back.AccessibleDescription = Nothing
        Me.Panel_Back.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Back, "Panel_Back")
        Me.Panel_Back.BackColor = System.Drawing.Color.White
        Me.Panel_Back.BackgroundImage = Nothing
        Me.Panel_Back.Controls.Add(Me.Label3)
        Me.Panel_Back.Controls.Add(Me.GroupBox_Pattern)
        Me.Panel_Back.Controls.Add(Me.Label2)
        Me.Panel_Back.Controls.Add(Me.ComboBox_Summary)
        Me.Panel_Back.Controls.Add(Me.TextBox_Title)
        Me.Panel_Back.Controls.Add(Me.Label1)
        Me.Panel_Back.Font = Nothing
        Me.Panel_Back.Name = "Panel_Back"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'GroupBox_Pattern
        '
        Me.GroupBox_Pattern.AccessibleDescription = Nothing
        Me.GroupBox_Pattern.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox_Pattern, "GroupBox_Pattern")
        Me.GroupBox_Pattern.BackgroundImage = Nothing
        Me.GroupBox_Pattern.Controls.Add(Me.Panel1)
        Me.GroupBox_Pattern.Controls.Add(Me.Panel6)
        Me.GroupBox_Pattern.Controls.Add(Me.Label4)
        Me.GroupBox_Pattern.Controls.Add(Me.Label9)
        Me.GroupBox_Pattern.Controls.Add(Me.Panel5)
        Me.GroupBox_Pattern.Controls.Add(Me.Label5)
        Me.GroupBox_Pattern.Controls.Add(Me.Label6)
        Me.GroupBox_Pattern.Controls.Add(Me.Panel4)
        Me.GroupBox_Pattern.Font = Nothing
        Me.GroupBox_Pattern.Name = "GroupBox_Pattern"
        Me.GroupBox_Pattern.TabStop = False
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
        'Panel6
        '
        Me.Panel6.AccessibleDescription = Nothing
        Me.Panel6.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.BackColor = System.Drawing.Color.LightGray
        Me.Panel6.BackgroundImage = Nothing
        Me.Panel6.Font = Nothing
        Me.Panel6.Name = "Panel6"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'Label9
        '
        Me.Label9.AccessibleDescription = Nothing
        Me.Label9.AccessibleName = Nothing
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Font = Nothing
        Me.Label9.Name = "Label9"
        '
        'Panel5
        '
        Me.Panel5.AccessibleDescription = Nothing
        Me.Panel5.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.BackColor = System.Drawing.Color.LightGray
        Me.Panel5.BackgroundImage = Nothing
        Me.Panel5.Font = Nothing
        Me.Panel5.Name = "Panel5"
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Nothing
        Me.Label5.ForeColor = System.Drawing.Color.DimGray
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = Nothing
        Me.Label6.AccessibleName = Nothing
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Font = Nothing
        Me.Label6.ForeColor = System.Drawing.Color.DimGray
        Me.Label6.Name = "Label6"
        '
        'Panel4
        '
        Me.Panel4.AccessibleDescription = Nothing
        Me.Panel4.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BackColor = System.Drawing.Color.LightGray
        Me.Panel4.BackgroundImage = Nothing
        Me.Panel4.Font = Nothing
        Me.Panel4.Name = "Panel4"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'ComboBox_Summary
        '
        Me.ComboBox_Summary.AccessibleDescription = Nothing
        Me.ComboBox_Summary.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_Summary, "ComboBox_Summary")
        Me.ComboBox_Summary.BackgroundImage = Nothing
        Me.ComboBox_Summary.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Summary.Font = Nothing
        Me.ComboBox_Summary.FormattingEnabled = True
        Me.ComboBox_Summary.Name = "ComboBox_Summary"
        '
        'TextBox_Title
        '
        Me.TextBox_Title.AccessibleDescription = Nothing
        Me.TextBox_Title.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Title, "TextBox_Title")
        Me.TextBox_Title.BackgroundImage = Nothing
        Me.TextBox_Title.Font = Nothing
        Me.TextBox_Title.Name = "TextBox_Title"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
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
        'Panel2
        '
        Me.Panel2.AccessibleDescription = Nothing
        Me.Panel2.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.Color.LightGray
        Me.Panel2.BackgroundImage = Nothing
        Me.Panel2.Font = Nothing
        Me.Panel2.Name = "Panel2"
        '
        'EaCalcPatternDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Button_Ok)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Panel_Back)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EaCalcPatternDialog"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Panel_Back.ResumeLayout(False)
        Me.Panel_Back.PerformLayout()
        Me.GroupBox_Pattern.ResumeLayout(False)
        Me.GroupBox_Pattern.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel_Back As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Summary As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox_Title As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox_Pattern As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
End Class
