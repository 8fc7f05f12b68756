<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileInfoDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileInfoDialog))
        Me.Button_Close = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label_Title = New System.Windows.Forms.Label
        Me.Label_Kind = New System.Windows.Forms.Label
        Me.Label_ModifiedTimeStamp = New System.Windows.Forms.Label
        Me.Label_ModifiedUser = New System.Windows.Forms.Label
        Me.Label_Directory = New System.Windows.Forms.Label
        Me.Label_Type = New System.Windows.Forms.Label
        Me.TextBox_Comment = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Line2 = New System.Windows.Forms.Panel
        Me.Line3 = New System.Windows.Forms.Panel
        Me.Label_Comment = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Line1 = New System.Windows.Forms.Panel
        Me.TextBox_FileName = New System.Windows.Forms.TextBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'TabControl1
        '
        Me.TabControl1.AccessibleDescription = Nothing
        Me.TabControl1.AccessibleName = Nothing
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.BackgroundImage = Nothing
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Font = Nothing
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.AccessibleDescription = Nothing
        Me.TabPage1.AccessibleName = Nothing
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.BackgroundImage = Nothing
        Me.TabPage1.Controls.Add(Me.Label_Title)
        Me.TabPage1.Controls.Add(Me.Label_Kind)
        Me.TabPage1.Controls.Add(Me.Label_ModifiedTimeStamp)
        Me.TabPage1.Controls.Add(Me.Label_ModifiedUser)
        Me.TabPage1.Controls.Add(Me.Label_Directory)
        Me.TabPage1.Controls.Add(Me.Label_Type)
        Me.TabPage1.Controls.Add(Me.TextBox_Comment)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Line2)
        Me.TabPage1.Controls.Add(Me.Line3)
        Me.TabPage1.Controls.Add(Me.Label_Comment)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Line1)
        Me.TabPage1.Controls.Add(Me.TextBox_FileName)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Font = Nothing
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label_Title
        '
        Me.Label_Title.AccessibleDescription = Nothing
        Me.Label_Title.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Title, "Label_Title")
        Me.Label_Title.AutoEllipsis = True
        Me.Label_Title.Font = Nothing
        Me.Label_Title.Name = "Label_Title"
        '
        'Label_Kind
        '
        Me.Label_Kind.AccessibleDescription = Nothing
        Me.Label_Kind.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Kind, "Label_Kind")
        Me.Label_Kind.AutoEllipsis = True
        Me.Label_Kind.Font = Nothing
        Me.Label_Kind.Name = "Label_Kind"
        '
        'Label_ModifiedTimeStamp
        '
        Me.Label_ModifiedTimeStamp.AccessibleDescription = Nothing
        Me.Label_ModifiedTimeStamp.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_ModifiedTimeStamp, "Label_ModifiedTimeStamp")
        Me.Label_ModifiedTimeStamp.AutoEllipsis = True
        Me.Label_ModifiedTimeStamp.Font = Nothing
        Me.Label_ModifiedTimeStamp.Name = "Label_ModifiedTimeStamp"
        '
        'Label_ModifiedUser
        '
        Me.Label_ModifiedUser.AccessibleDescription = Nothing
        Me.Label_ModifiedUser.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_ModifiedUser, "Label_ModifiedUser")
        Me.Label_ModifiedUser.AutoEllipsis = True
        Me.Label_ModifiedUser.Font = Nothing
        Me.Label_ModifiedUser.Name = "Label_ModifiedUser"
        '
        'Label_Directory
        '
        Me.Label_Directory.AccessibleDescription = Nothing
        Me.Label_Directory.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Directory, "Label_Directory")
        Me.Label_Directory.AutoEllipsis = True
        Me.Label_Directory.Font = Nothing
        Me.Label_Directory.Name = "Label_Directory"
        '
        'Label_Type
        '
        Me.Label_Type.AccessibleDescription = Nothing
        Me.Label_Type.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Type, "Label_Type")
        Me.Label_Type.AutoEllipsis = True
        Me.Label_Type.Font = Nothing
        Me.Label_Type.Name = "Label_Type"
        '
        'TextBox_Comment
        '
        Me.TextBox_Comment.AccessibleDescription = Nothing
        Me.TextBox_Comment.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Comment, "TextBox_Comment")
        Me.TextBox_Comment.BackColor = System.Drawing.Color.White
        Me.TextBox_Comment.BackgroundImage = Nothing
        Me.TextBox_Comment.Font = Nothing
        Me.TextBox_Comment.Name = "TextBox_Comment"
        Me.TextBox_Comment.ReadOnly = True
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = Nothing
        Me.Label7.AccessibleName = Nothing
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Font = Nothing
        Me.Label7.Name = "Label7"
        '
        'Line2
        '
        Me.Line2.AccessibleDescription = Nothing
        Me.Line2.AccessibleName = Nothing
        resources.ApplyResources(Me.Line2, "Line2")
        Me.Line2.BackColor = System.Drawing.Color.DarkGray
        Me.Line2.BackgroundImage = Nothing
        Me.Line2.Font = Nothing
        Me.Line2.Name = "Line2"
        '
        'Line3
        '
        Me.Line3.AccessibleDescription = Nothing
        Me.Line3.AccessibleName = Nothing
        resources.ApplyResources(Me.Line3, "Line3")
        Me.Line3.BackColor = System.Drawing.Color.DarkGray
        Me.Line3.BackgroundImage = Nothing
        Me.Line3.Font = Nothing
        Me.Line3.Name = "Line3"
        '
        'Label_Comment
        '
        Me.Label_Comment.AccessibleDescription = Nothing
        Me.Label_Comment.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Comment, "Label_Comment")
        Me.Label_Comment.Font = Nothing
        Me.Label_Comment.Name = "Label_Comment"
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Nothing
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'Line1
        '
        Me.Line1.AccessibleDescription = Nothing
        Me.Line1.AccessibleName = Nothing
        resources.ApplyResources(Me.Line1, "Line1")
        Me.Line1.BackColor = System.Drawing.Color.DarkGray
        Me.Line1.BackgroundImage = Nothing
        Me.Line1.Font = Nothing
        Me.Line1.Name = "Line1"
        '
        'TextBox_FileName
        '
        Me.TextBox_FileName.AccessibleDescription = Nothing
        Me.TextBox_FileName.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_FileName, "TextBox_FileName")
        Me.TextBox_FileName.BackColor = System.Drawing.Color.White
        Me.TextBox_FileName.BackgroundImage = Nothing
        Me.TextBox_FileName.Font = Nothing
        Me.TextBox_FileName.Name = "TextBox_FileName"
        Me.TextBox_FileName.ReadOnly = True
        '
        'PictureBox1
        '
        Me.PictureBox1.AccessibleDescription = Nothing
        Me.PictureBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackgroundImage = Nothing
        Me.PictureBox1.Font = Nothing
        Me.PictureBox1.ImageLocation = Nothing
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'FileInfoDialog
        '
        Me.AcceptButton = Me.Button_Close
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Close
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button_Close)
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FileInfoDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Line1 As System.Windows.Forms.Panel
    Friend WithEvents TextBox_FileName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label_Comment As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label_ModifiedTimeStamp As System.Windows.Forms.Label
    Friend WithEvents Label_ModifiedUser As System.Windows.Forms.Label
    Friend WithEvents Label_Directory As System.Windows.Forms.Label
    Friend WithEvents Label_Kind As System.Windows.Forms.Label
    Friend WithEvents Label_Type As System.Windows.Forms.Label
    Friend WithEvents Label_Title As System.Windows.Forms.Label
    Friend WithEvents TextBox_Comment As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Line2 As System.Windows.Forms.Panel
    Friend WithEvents Line3 As System.Windows.Forms.Panel
End Class
