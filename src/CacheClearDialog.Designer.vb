<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CacheClearDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CacheClearDialog))
        Me.Button_Clear = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label_Cache = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Button_Clear
        '
        Me.Button_Clear.AccessibleDescription = Nothing
        Me.Button_Clear.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Clear, "Button_Clear")
        Me.Button_Clear.BackgroundImage = Nothing
        Me.Button_Clear.Font = Nothing
        Me.Button_Clear.Name = "Button_Clear"
        Me.Button_Clear.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'Label_Cache
        '
        Me.Label_Cache.AccessibleDescription = Nothing
        Me.Label_Cache.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Cache, "Label_Cache")
        Me.Label_Cache.Font = Nothing
        Me.Label_Cache.Name = "Label_Cache"
        '
        'CacheClearDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Label_Cache)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button_Clear)
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CacheClearDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_Clear As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label_Cache As System.Windows.Forms.Label

End Class
