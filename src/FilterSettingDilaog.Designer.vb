<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterSettingDilaog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterSettingDilaog))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox_Title = New System.Windows.Forms.TextBox()
        Me.GroupBox_Row = New System.Windows.Forms.GroupBox()
        Me.ComboBox_Row = New System.Windows.Forms.ComboBox()
        Me.Button_RowTarget = New System.Windows.Forms.Button()
        Me.Label_RowNote = New System.Windows.Forms.Label()
        Me.Panel_Row = New System.Windows.Forms.Panel()
        Me.GroupBox_Column = New System.Windows.Forms.GroupBox()
        Me.ComboBox_Column = New System.Windows.Forms.ComboBox()
        Me.Button_ColumnTarget = New System.Windows.Forms.Button()
        Me.Label_ColumnNote = New System.Windows.Forms.Label()
        Me.Panel_Column = New System.Windows.Forms.Panel()
        Me.Button_Ok = New System.Windows.Forms.Button()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.GroupBox_Row.SuspendLayout()
        Me.Panel_Row.SuspendLayout()
        Me.GroupBox_Column.SuspendLayout()
        Me.Panel_Column.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TextBox_Title
        '
        resources.ApplyResources(Me.TextBox_Title, "TextBox_Title")
        Me.TextBox_Title.Name = "TextBox_Title"
        '
        'GroupBox_Row
        '
        resources.ApplyResources(Me.GroupBox_Row, "GroupBox_Row")
        Me.GroupBox_Row.Controls.Add(Me.ComboBox_Row)
        Me.GroupBox_Row.Controls.Add(Me.Button_RowTarget)
        Me.GroupBox_Row.Controls.Add(Me.Label_RowNote)
        Me.GroupBox_Row.Controls.Add(Me.Panel_Row)
        Me.GroupBox_Row.Name = "GroupBox_Row"
        '
        'ComboBox_Row
        '
        resources.ApplyResources(Me.ComboBox_Row, "ComboBox_Row")
        Me.ComboBox_Row.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Row.FormattingEnabled = True
        Me.ComboBox_Row.Name = "ComboBox_Row"
        '
        'Button_RowTarget
        '
        resources.ApplyResources(Me.Button_RowTarget, "Button_RowTarget")
        Me.Button_RowTarget.UseVisualStyleBackColor = True
        Me.Button_RowTarget.Name = "Button_RowTarget"
        '
        'Label_RowNote
        '
        resources.ApplyResources(Me.Label_RowNote, "Label_RowNote")
        Me.Label_RowNote.Name = "Label_RowNote"
        '
        'Panel_Row
        '
        resources.ApplyResources(Me.Panel_Row, "Panel_Row")
        Me.Panel_Row.AutoScroll = True
        Me.Panel_Row.Name = "Panel_Row"
        '
        'GroupBox_Column
        '
        resources.ApplyResources(Me.GroupBox_Column, "GroupBox_Column")
        Me.GroupBox_Column.Controls.Add(Me.ComboBox_Column)
        Me.GroupBox_Column.Controls.Add(Me.Button_ColumnTarget)
        Me.GroupBox_Column.Controls.Add(Me.Label_ColumnNote)
        Me.GroupBox_Column.Controls.Add(Me.Panel_Column)
        Me.GroupBox_Column.Name = "GroupBox_Column"
        '
        'ComboBox_Column
        '
        resources.ApplyResources(Me.ComboBox_Column, "ComboBox_Column")
        Me.ComboBox_Column.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Column.FormattingEnabled = True
        Me.ComboBox_Column.Name = "ComboBox_Column"
        '
        'Button_ColumnTarget
        '
        resources.ApplyResources(Me.Button_ColumnTarget, "Button_ColumnTarget")
        Me.Button_ColumnTarget.UseVisualStyleBackColor = True
        Me.Button_ColumnTarget.Name = "Button_ColumnTarget"
        '
        'Label_ColumnNote
        '
        resources.ApplyResources(Me.Label_ColumnNote, "Label_ColumnNote")
        Me.Label_ColumnNote.Name = "Label_ColumnNote"
        '
        'Panel_Column
        '
        resources.ApplyResources(Me.Panel_Column, "Panel_Column")
        Me.Panel_Column.AutoScroll = True
        Me.Panel_Column.Name = "Panel_Column"
        '
        'Button_Ok
        '
        resources.ApplyResources(Me.Button_Ok, "Button_Ok")
        Me.Button_Ok.UseVisualStyleBackColor = True
        Me.Button_Ok.Name = "Button_Ok"
        '
        'Button_Cancel
        '
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.UseVisualStyleBackColor = True
        Me.Button_Cancel.Name = "Button_Cancel"
        '
        'FilterSettingDilaog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AcceptButton = Me.Button_Ok
        Me.CancelButton = Me.Button_Cancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Ok)
        Me.Controls.Add(Me.GroupBox_Column)
        Me.Controls.Add(Me.GroupBox_Row)
        Me.Controls.Add(Me.TextBox_Title)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FilterSettingDilaog"
        Me.GroupBox_Row.ResumeLayout(False)
        Me.GroupBox_Row.PerformLayout()
        Me.Panel_Row.ResumeLayout(False)
        Me.Panel_Row.PerformLayout()
        Me.GroupBox_Column.ResumeLayout(False)
        Me.GroupBox_Column.PerformLayout()
        Me.Panel_Column.ResumeLayout(False)
        Me.Panel_Column.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Title As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox_Row As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox_Row As System.Windows.Forms.ComboBox
    Friend WithEvents Button_RowTarget As System.Windows.Forms.Button
    Friend WithEvents Label_RowNote As System.Windows.Forms.Label
    Friend WithEvents Panel_Row As System.Windows.Forms.Panel
    Friend WithEvents GroupBox_Column As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox_Column As System.Windows.Forms.ComboBox
    Friend WithEvents Button_ColumnTarget As System.Windows.Forms.Button
    Friend WithEvents Label_ColumnNote As System.Windows.Forms.Label
    Friend WithEvents Panel_Column As System.Windows.Forms.Panel
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
End Class
