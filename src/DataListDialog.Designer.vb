<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataListDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataListDialog))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStrip_Calc = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip_DataLink = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip_Del = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox_Id = New System.Windows.Forms.TextBox()
        Me.TextBox_Title = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox_Datalist = New System.Windows.Forms.TextBox()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.Button_Ok = New System.Windows.Forms.Button()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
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
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.Font = Nothing
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_Calc, Me.ToolStrip_DataLink, Me.ToolStrip_Del})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStrip_Calc
        '
        Me.ToolStrip_Calc.AccessibleDescription = Nothing
        Me.ToolStrip_Calc.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Calc, "ToolStrip_Calc")
        Me.ToolStrip_Calc.BackgroundImage = Nothing
        Me.ToolStrip_Calc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Calc.Name = "ToolStrip_Calc"
        '
        'ToolStrip_DataLink
        '
        Me.ToolStrip_DataLink.AccessibleDescription = Nothing
        Me.ToolStrip_DataLink.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_DataLink, "ToolStrip_DataLink")
        Me.ToolStrip_DataLink.BackgroundImage = Nothing
        Me.ToolStrip_DataLink.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_DataLink.Name = "ToolStrip_DataLink"
        '
        'ToolStrip_Del
        '
        Me.ToolStrip_Del.AccessibleDescription = Nothing
        Me.ToolStrip_Del.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip_Del, "ToolStrip_Del")
        Me.ToolStrip_Del.BackgroundImage = Nothing
        Me.ToolStrip_Del.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_Del.Name = "ToolStrip_Del"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AccessibleDescription = Nothing
        Me.TableLayoutPanel2.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.BackgroundImage = Nothing
        Me.TableLayoutPanel2.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBox_Id, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBox_Title, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label6, 0, 1)
        Me.TableLayoutPanel2.Font = Nothing
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = Nothing
        Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label5.Name = "Label5"
        '
        'TextBox_Id
        '
        Me.TextBox_Id.AccessibleDescription = Nothing
        Me.TextBox_Id.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Id, "TextBox_Id")
        Me.TextBox_Id.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_Id.BackgroundImage = Nothing
        Me.TextBox_Id.Font = Nothing
        Me.TextBox_Id.Name = "TextBox_Id"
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
        'Label6
        '
        Me.Label6.AccessibleDescription = Nothing
        Me.Label6.AccessibleName = Nothing
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = Nothing
        Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label6.Name = "Label6"
        '
        'TextBox_Datalist
        '
        Me.TextBox_Datalist.AccessibleDescription = Nothing
        Me.TextBox_Datalist.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Datalist, "TextBox_Datalist")
        Me.TextBox_Datalist.BackgroundImage = Nothing
        Me.TextBox_Datalist.Font = Nothing
        Me.TextBox_Datalist.Name = "TextBox_Datalist"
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
        'DataListDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Cancel
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.TextBox_Datalist)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Ok)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DataListDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Id As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Title As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Datalist As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip_Calc As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_Del As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_DataLink As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
End Class
