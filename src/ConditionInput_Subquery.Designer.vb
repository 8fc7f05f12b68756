<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConditionInput_Subquery
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConditionInput_Subquery))
        Me.ComboBox_Operator = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox_Data = New System.Windows.Forms.TextBox()
        Me.Button_Guide = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'ComboBox_Operator
        '
        Me.ComboBox_Operator.AccessibleDescription = Nothing
        Me.ComboBox_Operator.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_Operator, "ComboBox_Operator")
        Me.ComboBox_Operator.BackgroundImage = Nothing
        Me.ComboBox_Operator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Operator.Font = Nothing
        Me.ComboBox_Operator.FormattingEnabled = True
        Me.ComboBox_Operator.Name = "ComboBox_Operator"
        Me.ToolTip1.SetToolTip(Me.ComboBox_Operator, resources.GetString("ComboBox_Operator.ToolTip"))
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'TextBox_Data
        '
        Me.TextBox_Data.AccessibleDescription = Nothing
        Me.TextBox_Data.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Data, "TextBox_Data")
        Me.TextBox_Data.BackgroundImage = Nothing
        Me.TextBox_Data.Font = Nothing
        Me.TextBox_Data.Name = "TextBox_Data"
        Me.TextBox_Data.ReadOnly = True
        Me.TextBox_Data.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TextBox_Data, resources.GetString("TextBox_Data.ToolTip"))
        '
        'Button_Guide
        '
        Me.Button_Guide.AccessibleDescription = Nothing
        Me.Button_Guide.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Guide, "Button_Guide")
        Me.Button_Guide.BackgroundImage = Nothing
        Me.Button_Guide.FlatAppearance.BorderSize = 0
        Me.Button_Guide.Font = Nothing
        Me.Button_Guide.ForeColor = System.Drawing.Color.White
        Me.Button_Guide.Name = "Button_Guide"
        Me.ToolTip1.SetToolTip(Me.Button_Guide, resources.GetString("Button_Guide.ToolTip"))
        Me.Button_Guide.UseVisualStyleBackColor = True
        '
        'ConditionInput_Subquery
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Button_Guide)
        Me.Controls.Add(Me.ComboBox_Operator)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox_Data)
        Me.Name = "ConditionInput_Subquery"
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBox_Operator As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Data As System.Windows.Forms.TextBox
    Friend WithEvents Button_Guide As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
