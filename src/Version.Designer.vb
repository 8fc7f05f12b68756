<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Version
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Version))
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label_Copyright = New System.Windows.Forms.Label()
        Me.Label_Product = New System.Windows.Forms.Label()
        Me.Label_svrmgr = New System.Windows.Forms.Label()
        Me.Label_ProductName = New System.Windows.Forms.Label()
        Me.LinkLabel_Product = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel_svrmgr = New System.Windows.Forms.LinkLabel()
        Me.Button_Ok = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.AccessibleDescription = Nothing
        Me.TextBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.BackgroundImage = Nothing
        Me.TextBox1.Font = Nothing
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        '
        'Label_Copyright
        '
        Me.Label_Copyright.AccessibleDescription = Nothing
        Me.Label_Copyright.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Copyright, "Label_Copyright")
        Me.Label_Copyright.BackColor = System.Drawing.Color.Transparent
        Me.Label_Copyright.Font = Nothing
        Me.Label_Copyright.Name = "Label_Copyright"
        '
        'Label_Product
        '
        Me.Label_Product.AccessibleDescription = Nothing
        Me.Label_Product.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Product, "Label_Product")
        Me.Label_Product.BackColor = System.Drawing.Color.Transparent
        Me.Label_Product.Font = Nothing
        Me.Label_Product.Name = "Label_Product"
        '
        'Label_svrmgr
        '
        Me.Label_svrmgr.AccessibleDescription = Nothing
        Me.Label_svrmgr.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_svrmgr, "Label_svrmgr")
        Me.Label_svrmgr.BackColor = System.Drawing.Color.Transparent
        Me.Label_svrmgr.Font = Nothing
        Me.Label_svrmgr.Name = "Label_svrmgr"
        '
        'Label_ProductName
        '
        Me.Label_ProductName.AccessibleDescription = Nothing
        Me.Label_ProductName.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_ProductName, "Label_ProductName")
        Me.Label_ProductName.BackColor = System.Drawing.Color.Transparent
        Me.Label_ProductName.Font = Nothing
        Me.Label_ProductName.Name = "Label_ProductName"
        '
        'LinkLabel_Product
        '
        Me.LinkLabel_Product.AccessibleDescription = Nothing
        Me.LinkLabel_Product.AccessibleName = Nothing
        resources.ApplyResources(Me.LinkLabel_Product, "LinkLabel_Product")
        Me.LinkLabel_Product.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_Product.Font = Nothing
        Me.LinkLabel_Product.Name = "LinkLabel_Product"
        Me.LinkLabel_Product.TabStop = True
        Me.LinkLabel_Product.UseCompatibleTextRendering = True
        '
        'LinkLabel_svrmgr
        '
        Me.LinkLabel_svrmgr.AccessibleDescription = Nothing
        Me.LinkLabel_svrmgr.AccessibleName = Nothing
        resources.ApplyResources(Me.LinkLabel_svrmgr, "LinkLabel_svrmgr")
        Me.LinkLabel_svrmgr.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_svrmgr.Font = Nothing
        Me.LinkLabel_svrmgr.Name = "LinkLabel_svrmgr"
        Me.LinkLabel_svrmgr.TabStop = True
        '
        'Button_Ok
        '
        Me.Button_Ok.AccessibleDescription = Nothing
        Me.Button_Ok.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Ok, "Button_Ok")
        Me.Button_Ok.BackgroundImage = Nothing
        Me.Button_Ok.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Ok.Font = Nothing
        Me.Button_Ok.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_Ok.Name = "Button_Ok"
        Me.Button_Ok.UseVisualStyleBackColor = True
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
        'Version
        '
        Me.AcceptButton = Me.Button_Ok
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label_Copyright)
        Me.Controls.Add(Me.Label_Product)
        Me.Controls.Add(Me.Label_svrmgr)
        Me.Controls.Add(Me.Label_ProductName)
        Me.Controls.Add(Me.LinkLabel_Product)
        Me.Controls.Add(Me.LinkLabel_svrmgr)
        Me.Controls.Add(Me.Button_Ok)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Version"
        Me.ShowInTaskbar = False
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Copyright As System.Windows.Forms.Label
    Friend WithEvents Label_Product As System.Windows.Forms.Label
    Friend WithEvents Label_svrmgr As System.Windows.Forms.Label
    Friend WithEvents Label_ProductName As System.Windows.Forms.Label
    Friend WithEvents LinkLabel_Product As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel_svrmgr As System.Windows.Forms.LinkLabel
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
