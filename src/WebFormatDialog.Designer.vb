<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WebFormatDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WebFormatDialog))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton_Defalt = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton_Clear = New System.Windows.Forms.ToolStripButton
        Me.TextBox_Input = New System.Windows.Forms.TextBox
        Me.Button_Ok = New System.Windows.Forms.Button
        Me.Button_Cancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ComboBox_Category = New System.Windows.Forms.ComboBox
        Me.ListView_Guide = New System.Windows.Forms.ListView
        Me.ColumnHeader_Description = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader_Format = New System.Windows.Forms.ColumnHeader
        Me.RadioButton_Init = New System.Windows.Forms.RadioButton
        Me.RadioButton_Input = New System.Windows.Forms.RadioButton
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.AccessibleDescription = Nothing
        Me.ToolStripContainer1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer1.BottomToolStripPanel.AccessibleName = Nothing
        Me.ToolStripContainer1.BottomToolStripPanel.BackgroundImage = Nothing
        resources.ApplyResources(Me.ToolStripContainer1.BottomToolStripPanel, "ToolStripContainer1.BottomToolStripPanel")
        Me.ToolStripContainer1.BottomToolStripPanel.Font = Nothing
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer1.ContentPanel.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        Me.ToolStripContainer1.ContentPanel.BackgroundImage = Nothing
        Me.ToolStripContainer1.ContentPanel.Font = Nothing
        Me.ToolStripContainer1.Font = Nothing
        '
        'ToolStripContainer1.LeftToolStripPanel
        '
        Me.ToolStripContainer1.LeftToolStripPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer1.LeftToolStripPanel.AccessibleName = Nothing
        Me.ToolStripContainer1.LeftToolStripPanel.BackgroundImage = Nothing
        resources.ApplyResources(Me.ToolStripContainer1.LeftToolStripPanel, "ToolStripContainer1.LeftToolStripPanel")
        Me.ToolStripContainer1.LeftToolStripPanel.Font = Nothing
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.RightToolStripPanel
        '
        Me.ToolStripContainer1.RightToolStripPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer1.RightToolStripPanel.AccessibleName = Nothing
        Me.ToolStripContainer1.RightToolStripPanel.BackgroundImage = Nothing
        resources.ApplyResources(Me.ToolStripContainer1.RightToolStripPanel, "ToolStripContainer1.RightToolStripPanel")
        Me.ToolStripContainer1.RightToolStripPanel.Font = Nothing
        Me.ToolStripContainer1.TabStop = False
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.AccessibleDescription = Nothing
        Me.ToolStripContainer1.TopToolStripPanel.AccessibleName = Nothing
        Me.ToolStripContainer1.TopToolStripPanel.BackColor = System.Drawing.Color.Empty
        Me.ToolStripContainer1.TopToolStripPanel.BackgroundImage = Nothing
        resources.ApplyResources(Me.ToolStripContainer1.TopToolStripPanel, "ToolStripContainer1.TopToolStripPanel")
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Font = Nothing
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_Defalt, Me.ToolStripButton_Clear})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripButton_Defalt
        '
        Me.ToolStripButton_Defalt.AccessibleDescription = Nothing
        Me.ToolStripButton_Defalt.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Defalt, "ToolStripButton_Defalt")
        Me.ToolStripButton_Defalt.BackgroundImage = Nothing
        Me.ToolStripButton_Defalt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Defalt.Name = "ToolStripButton_Defalt"
        '
        'ToolStripButton_Clear
        '
        Me.ToolStripButton_Clear.AccessibleDescription = Nothing
        Me.ToolStripButton_Clear.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Clear, "ToolStripButton_Clear")
        Me.ToolStripButton_Clear.BackgroundImage = Nothing
        Me.ToolStripButton_Clear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Clear.Name = "ToolStripButton_Clear"
        '
        'TextBox_Input
        '
        Me.TextBox_Input.AccessibleDescription = Nothing
        Me.TextBox_Input.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Input, "TextBox_Input")
        Me.TextBox_Input.BackgroundImage = Nothing
        Me.TextBox_Input.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox_Input.Font = Nothing
        Me.TextBox_Input.Name = "TextBox_Input"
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
        'Button_Cancel
        '
        Me.Button_Cancel.AccessibleDescription = Nothing
        Me.Button_Cancel.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.BackgroundImage = Nothing
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Font = Nothing
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.ToolStripContainer1)
        Me.GroupBox1.Controls.Add(Me.ComboBox_Category)
        Me.GroupBox1.Controls.Add(Me.ListView_Guide)
        Me.GroupBox1.Controls.Add(Me.RadioButton_Init)
        Me.GroupBox1.Controls.Add(Me.RadioButton_Input)
        Me.GroupBox1.Controls.Add(Me.TextBox_Input)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ComboBox_Category
        '
        Me.ComboBox_Category.AccessibleDescription = Nothing
        Me.ComboBox_Category.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_Category, "ComboBox_Category")
        Me.ComboBox_Category.BackgroundImage = Nothing
        Me.ComboBox_Category.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Category.Font = Nothing
        Me.ComboBox_Category.FormattingEnabled = True
        Me.ComboBox_Category.Name = "ComboBox_Category"
        '
        'ListView_Guide
        '
        Me.ListView_Guide.AccessibleDescription = Nothing
        Me.ListView_Guide.AccessibleName = Nothing
        Me.ListView_Guide.Activation = System.Windows.Forms.ItemActivation.OneClick
        resources.ApplyResources(Me.ListView_Guide, "ListView_Guide")
        Me.ListView_Guide.BackgroundImage = Nothing
        Me.ListView_Guide.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader_Description, Me.ColumnHeader_Format})
        Me.ListView_Guide.Font = Nothing
        Me.ListView_Guide.FullRowSelect = True
        Me.ListView_Guide.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView_Guide.HideSelection = False
        Me.ListView_Guide.MultiSelect = False
        Me.ListView_Guide.Name = "ListView_Guide"
        Me.ListView_Guide.ShowItemToolTips = True
        Me.ListView_Guide.UseCompatibleStateImageBehavior = False
        Me.ListView_Guide.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader_Description
        '
        resources.ApplyResources(Me.ColumnHeader_Description, "ColumnHeader_Description")
        '
        'ColumnHeader_Format
        '
        resources.ApplyResources(Me.ColumnHeader_Format, "ColumnHeader_Format")
        '
        'RadioButton_Init
        '
        Me.RadioButton_Init.AccessibleDescription = Nothing
        Me.RadioButton_Init.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton_Init, "RadioButton_Init")
        Me.RadioButton_Init.BackgroundImage = Nothing
        Me.RadioButton_Init.Font = Nothing
        Me.RadioButton_Init.Name = "RadioButton_Init"
        Me.RadioButton_Init.UseVisualStyleBackColor = True
        '
        'RadioButton_Input
        '
        Me.RadioButton_Input.AccessibleDescription = Nothing
        Me.RadioButton_Input.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton_Input, "RadioButton_Input")
        Me.RadioButton_Input.BackgroundImage = Nothing
        Me.RadioButton_Input.Font = Nothing
        Me.RadioButton_Input.Name = "RadioButton_Input"
        Me.RadioButton_Input.UseVisualStyleBackColor = True
        '
        'WebFormatDialog
        '
        Me.AcceptButton = Me.Button_Ok
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Cancel
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Ok)
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WebFormatDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextBox_Input As System.Windows.Forms.TextBox
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_Init As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_Input As System.Windows.Forms.RadioButton
    Friend WithEvents ListView_Guide As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader_Description As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_Format As System.Windows.Forms.ColumnHeader
    Friend WithEvents ComboBox_Category As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton_Defalt As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_Clear As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
End Class
