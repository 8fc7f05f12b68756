<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginDialog))
        Me.TextBox_User = New System.Windows.Forms.TextBox
        Me.TextBox_Pass = New System.Windows.Forms.TextBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Button_Setup = New System.Windows.Forms.Button
        Me.Button_Cancel = New System.Windows.Forms.Button
        Me.Button_Login = New System.Windows.Forms.Button
        Me.CheckBox_LoginSave = New System.Windows.Forms.CheckBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.CheckBox_PasswordSave = New System.Windows.Forms.CheckBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox_User
        '
        Me.TextBox_User.AccessibleDescription = Nothing
        Me.TextBox_User.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_User, "TextBox_User")
        Me.TextBox_User.BackgroundImage = Nothing
        Me.TextBox_User.Font = Nothing
        Me.TextBox_User.Name = "TextBox_User"
        '
        'TextBox_Pass
        '
        Me.TextBox_Pass.AccessibleDescription = Nothing
        Me.TextBox_Pass.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Pass, "TextBox_Pass")
        Me.TextBox_Pass.BackgroundImage = Nothing
        Me.TextBox_Pass.Font = Nothing
        Me.TextBox_Pass.Name = "TextBox_Pass"
        '
        'ComboBox1
        '
        Me.ComboBox1.AccessibleDescription = Nothing
        Me.ComboBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.BackgroundImage = Nothing
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = Nothing
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.TabStop = False
        '
        'Button_Setup
        '
        Me.Button_Setup.AccessibleDescription = Nothing
        Me.Button_Setup.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Setup, "Button_Setup")
        Me.Button_Setup.BackColor = System.Drawing.Color.Transparent
        Me.Button_Setup.BackgroundImage = Nothing
        Me.Button_Setup.FlatAppearance.BorderSize = 0
        Me.Button_Setup.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Setup.Image = My.Resources.Resources.login_setting_button
        Me.Button_Setup.Name = "Button_Setup"
        Me.Button_Setup.UseVisualStyleBackColor = False
        '
        'Button_Cancel
        '
        Me.Button_Cancel.AccessibleDescription = Nothing
        Me.Button_Cancel.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.BackColor = System.Drawing.Color.Transparent
        Me.Button_Cancel.BackgroundImage = Nothing
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.FlatAppearance.BorderSize = 0
        Me.Button_Cancel.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Cancel.Image = My.Resources.Resources.login_cancel_button
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = False
        '
        'Button_Login
        '
        Me.Button_Login.AccessibleDescription = Nothing
        Me.Button_Login.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Login, "Button_Login")
        Me.Button_Login.BackColor = System.Drawing.Color.Transparent
        Me.Button_Login.BackgroundImage = Nothing
        Me.Button_Login.FlatAppearance.BorderSize = 0
        Me.Button_Login.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Login.Image = My.Resources.Resources.login_login_button
        Me.Button_Login.Name = "Button_Login"
        Me.Button_Login.UseVisualStyleBackColor = False
        '
        'CheckBox_LoginSave
        '
        Me.CheckBox_LoginSave.AccessibleDescription = Nothing
        Me.CheckBox_LoginSave.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox_LoginSave, "CheckBox_LoginSave")
        Me.CheckBox_LoginSave.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_LoginSave.BackgroundImage = Nothing
        Me.CheckBox_LoginSave.Font = Nothing
        Me.CheckBox_LoginSave.Name = "CheckBox_LoginSave"
        Me.CheckBox_LoginSave.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.AccessibleDescription = Nothing
        Me.PictureBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = Nothing
        Me.PictureBox1.Font = Nothing
        Me.PictureBox1.ImageLocation = Nothing
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.AccessibleDescription = Nothing
        Me.PictureBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImage = Nothing
        Me.PictureBox2.Font = Nothing
        Me.PictureBox2.ImageLocation = Nothing
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.AccessibleDescription = Nothing
        Me.PictureBox3.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.BackgroundImage = Nothing
        Me.PictureBox3.Font = Nothing
        Me.PictureBox3.ImageLocation = Nothing
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'CheckBox_PasswordSave
        '
        Me.CheckBox_PasswordSave.AccessibleDescription = Nothing
        Me.CheckBox_PasswordSave.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox_PasswordSave, "CheckBox_PasswordSave")
        Me.CheckBox_PasswordSave.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_PasswordSave.BackgroundImage = Nothing
        Me.CheckBox_PasswordSave.Font = Nothing
        Me.CheckBox_PasswordSave.Name = "CheckBox_PasswordSave"
        Me.CheckBox_PasswordSave.UseVisualStyleBackColor = False
        '
        'LoginDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Button_Cancel
        Me.Controls.Add(Me.CheckBox_PasswordSave)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TextBox_Pass)
        Me.Controls.Add(Me.Button_Setup)
        Me.Controls.Add(Me.TextBox_User)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.CheckBox_LoginSave)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Login)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LoginDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox_User As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Pass As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button_Setup As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Button_Login As System.Windows.Forms.Button
    Friend WithEvents CheckBox_LoginSave As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox_PasswordSave As System.Windows.Forms.CheckBox

End Class
