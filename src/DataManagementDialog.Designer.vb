<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataManagementDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataManagementDialog))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListView_Pattern = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.Button_Pattern = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ListView_Group = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.Button_Group = New System.Windows.Forms.Button()
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ListView_Pattern
        '
        resources.ApplyResources(Me.ListView_Pattern, "ListView_Pattern")
        Me.ListView_Pattern.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView_Pattern.FullRowSelect = True
        Me.ListView_Pattern.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView_Pattern.MultiSelect = False
        Me.ListView_Pattern.UseCompatibleStateImageBehavior = False
        Me.ListView_Pattern.View = System.Windows.Forms.View.Details
        Me.ListView_Pattern.Name = "ListView_Pattern"
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'Button_Pattern
        '
        resources.ApplyResources(Me.Button_Pattern, "Button_Pattern")
        Me.Button_Pattern.UseVisualStyleBackColor = True
        Me.Button_Pattern.Name = "Button_Pattern"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'ListView_Group
        '
        resources.ApplyResources(Me.ListView_Group, "ListView_Group")
        Me.ListView_Group.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.ListView_Group.FullRowSelect = True
        Me.ListView_Group.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView_Group.MultiSelect = False
        Me.ListView_Group.UseCompatibleStateImageBehavior = False
        Me.ListView_Group.View = System.Windows.Forms.View.Details
        Me.ListView_Group.Name = "ListView_Group"
        '
        'ColumnHeader3
        '
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
        '
        'Button_Group
        '
        resources.ApplyResources(Me.Button_Group, "Button_Group")
        Me.Button_Group.UseVisualStyleBackColor = True
        Me.Button_Group.Name = "Button_Group"
        '
        'Button_Close
        '
        resources.ApplyResources(Me.Button_Close, "Button_Close")
        Me.Button_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Close.UseVisualStyleBackColor = True
        Me.Button_Close.Name = "Button_Close"
        '
        'DataManagementDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button_Close
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Button_Group)
        Me.Controls.Add(Me.ListView_Group)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button_Pattern)
        Me.Controls.Add(Me.ListView_Pattern)
        Me.Controls.Add(Me.Label1)
        Me.Name = "DataManagementDialog"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListView_Pattern As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button_Pattern As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ListView_Group As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button_Group As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button
End Class
