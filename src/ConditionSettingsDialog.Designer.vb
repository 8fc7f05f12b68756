<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConditionSettingsDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConditionSettingsDialog))
        Me.Label_ItemName = New System.Windows.Forms.Label()
        Me.ComboBox_InputType = New System.Windows.Forms.ComboBox()
        Me.CheckBox_OutDataBase = New System.Windows.Forms.CheckBox()
        Me.CheckBox_OpenExe = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Invalidity = New System.Windows.Forms.CheckBox()
        Me.Button_Apply = New System.Windows.Forms.Button()
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.TextBox_Comment = New System.Windows.Forms.TextBox()
        Me.Label_Comment = New System.Windows.Forms.Label()
        Me.Panel_Main = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label_Details = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel_Line_Column = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel_Line = New System.Windows.Forms.Panel()
        Me.Panel_Main.SuspendLayout
        Me.SuspendLayout
        '
        'Label_ItemName
        '
        Me.Label_ItemName.AccessibleDescription = Nothing
        Me.Label_ItemName.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_ItemName, "Label_ItemName")
        Me.Label_ItemName.AutoEllipsis = true
        Me.Label_ItemName.Name = "Label_ItemName"
        '
        'ComboBox_InputType
        '
        Me.ComboBox_InputType.AccessibleDescription = Nothing
        Me.ComboBox_InputType.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_InputType, "ComboBox_InputType")
        Me.ComboBox_InputType.BackgroundImage = Nothing
        Me.ComboBox_InputType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_InputType.Font = Nothing
        Me.ComboBox_InputType.FormattingEnabled = true
        Me.ComboBox_InputType.Name = "ComboBox_InputType"
        '
        'CheckBox_OutDataBase
        '
        Me.CheckBox_OutDataBase.AccessibleDescription = Nothing
        Me.CheckBox_OutDataBase.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox_OutDataBase, "CheckBox_OutDataBase")
        Me.CheckBox_OutDataBase.BackgroundImage = Nothing
        Me.CheckBox_OutDataBase.Font = Nothing
        Me.CheckBox_OutDataBase.Name = "CheckBox_OutDataBase"
        Me.CheckBox_OutDataBase.UseVisualStyleBackColor = true
        '
        'CheckBox_OpenExe
        '
        Me.CheckBox_OpenExe.AccessibleDescription = Nothing
        Me.CheckBox_OpenExe.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox_OpenExe, "CheckBox_OpenExe")
        Me.CheckBox_OpenExe.BackgroundImage = Nothing
        Me.CheckBox_OpenExe.Font = Nothing
        Me.CheckBox_OpenExe.Name = "CheckBox_OpenExe"
        Me.CheckBox_OpenExe.UseVisualStyleBackColor = true
        '
        'CheckBox_Invalidity
        '
        Me.CheckBox_Invalidity.AccessibleDescription = Nothing
        Me.CheckBox_Invalidity.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBox_Invalidity, "CheckBox_Invalidity")
        Me.CheckBox_Invalidity.BackgroundImage = Nothing
        Me.CheckBox_Invalidity.Font = Nothing
        Me.CheckBox_Invalidity.Name = "CheckBox_Invalidity"
        Me.CheckBox_Invalidity.UseVisualStyleBackColor = true
        '
        'Button_Apply
        '
        Me.Button_Apply.AccessibleDescription = Nothing
        Me.Button_Apply.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Apply, "Button_Apply")
        Me.Button_Apply.BackgroundImage = Nothing
        Me.Button_Apply.Font = Nothing
        Me.Button_Apply.Name = "Button_Apply"
        Me.Button_Apply.UseVisualStyleBackColor = true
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
        Me.Button_Close.UseVisualStyleBackColor = true
        '
        'TextBox_Comment
        '
        Me.TextBox_Comment.AccessibleDescription = Nothing
        Me.TextBox_Comment.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Comment, "TextBox_Comment")
        Me.TextBox_Comment.BackgroundImage = Nothing
        Me.TextBox_Comment.Font = Nothing
        Me.TextBox_Comment.Name = "TextBox_Comment"
        '
        'Label_Comment
        '
        Me.Label_Comment.AccessibleDescription = Nothing
        Me.Label_Comment.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Comment, "Label_Comment")
        Me.Label_Comment.Font = Nothing
        Me.Label_Comment.Name = "Label_Comment"
        '
        'Panel_Main
        '
        Me.Panel_Main.AccessibleDescription = Nothing
        Me.Panel_Main.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Main, "Panel_Main")
        Me.Panel_Main.BackColor = System.Drawing.Color.White
        Me.Panel_Main.BackgroundImage = Nothing
        Me.Panel_Main.Controls.Add(Me.Label2)
        Me.Panel_Main.Controls.Add(Me.Label_Details)
        Me.Panel_Main.Controls.Add(Me.Panel2)
        Me.Panel_Main.Controls.Add(Me.Panel_Line_Column)
        Me.Panel_Main.Controls.Add(Me.Label1)
        Me.Panel_Main.Controls.Add(Me.Label_ItemName)
        Me.Panel_Main.Controls.Add(Me.Label_Comment)
        Me.Panel_Main.Controls.Add(Me.TextBox_Comment)
        Me.Panel_Main.Controls.Add(Me.CheckBox_Invalidity)
        Me.Panel_Main.Controls.Add(Me.ComboBox_InputType)
        Me.Panel_Main.Controls.Add(Me.CheckBox_OutDataBase)
        Me.Panel_Main.Controls.Add(Me.CheckBox_OpenExe)
        Me.Panel_Main.Font = Nothing
        Me.Panel_Main.Name = "Panel_Main"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'Label_Details
        '
        Me.Label_Details.AccessibleDescription = Nothing
        Me.Label_Details.AccessibleName = Nothing
        resources.ApplyResources(Me.Label_Details, "Label_Details")
        Me.Label_Details.Font = Nothing
        Me.Label_Details.Name = "Label_Details"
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
        'Panel_Line_Column
        '
        Me.Panel_Line_Column.AccessibleDescription = Nothing
        Me.Panel_Line_Column.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Line_Column, "Panel_Line_Column")
        Me.Panel_Line_Column.BackColor = System.Drawing.Color.LightGray
        Me.Panel_Line_Column.BackgroundImage = Nothing
        Me.Panel_Line_Column.Font = Nothing
        Me.Panel_Line_Column.Name = "Panel_Line_Column"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'Panel_Line
        '
        Me.Panel_Line.AccessibleDescription = Nothing
        Me.Panel_Line.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel_Line, "Panel_Line")
        Me.Panel_Line.BackColor = System.Drawing.Color.LightGray
        Me.Panel_Line.BackgroundImage = Nothing
        Me.Panel_Line.Font = Nothing
        Me.Panel_Line.Name = "Panel_Line"
        '
        'ConditionSettingsDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Panel_Line)
        Me.Controls.Add(Me.Panel_Main)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Button_Apply)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "ConditionSettingsDialog"
        Me.ShowInTaskbar = false
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Panel_Main.ResumeLayout(false)
        Me.Panel_Main.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents Label_ItemName As System.Windows.Forms.Label
    Friend WithEvents ComboBox_InputType As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox_OutDataBase As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_OpenExe As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_Invalidity As System.Windows.Forms.CheckBox
    Friend WithEvents Button_Apply As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents TextBox_Comment As System.Windows.Forms.TextBox
    Friend WithEvents Label_Comment As System.Windows.Forms.Label
    Friend WithEvents Panel_Main As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Line_Column As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label_Details As System.Windows.Forms.Label
    Friend WithEvents Panel_Line As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
