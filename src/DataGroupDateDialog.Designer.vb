<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataGroupDateDialog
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataGroupDateDialog))
        Me.TextBox_Id = New System.Windows.Forms.TextBox()
        Me.TextBox_Title = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button_AutoCalc = New System.Windows.Forms.Button()
        Me.Button_Del = New System.Windows.Forms.Button()
        Me.Button_Update = New System.Windows.Forms.Button()
        Me.Button_Add = New System.Windows.Forms.Button()
        Me.TextBox_End = New System.Windows.Forms.TextBox()
        Me.TextBox_Start = New System.Windows.Forms.TextBox()
        Me.TextBox_Pattern = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.Button_Ok = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox_Id
        '
        Me.TextBox_Id.AccessibleDescription = Nothing
        Me.TextBox_Id.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Id, "TextBox_Id")
        Me.TextBox_Id.BackgroundImage = Nothing
        Me.TextBox_Id.Font = Nothing
        Me.TextBox_Id.Name = "TextBox_Id"
        Me.ToolTip1.SetToolTip(Me.TextBox_Id, resources.GetString("TextBox_Id.ToolTip"))
        '
        'TextBox_Title
        '
        Me.TextBox_Title.AccessibleDescription = Nothing
        Me.TextBox_Title.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Title, "TextBox_Title")
        Me.TextBox_Title.BackgroundImage = Nothing
        Me.TextBox_Title.Font = Nothing
        Me.TextBox_Title.Name = "TextBox_Title"
        Me.ToolTip1.SetToolTip(Me.TextBox_Title, resources.GetString("TextBox_Title.ToolTip"))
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
        Me.ToolTip1.SetToolTip(Me.TableLayoutPanel2, resources.GetString("TableLayoutPanel2.ToolTip"))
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
        Me.ToolTip1.SetToolTip(Me.Label5, resources.GetString("Label5.ToolTip"))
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
        Me.ToolTip1.SetToolTip(Me.Label6, resources.GetString("Label6.ToolTip"))
        '
        'ListView1
        '
        Me.ListView1.AccessibleDescription = Nothing
        Me.ListView1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.BackgroundImage = Nothing
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListView1.Font = Nothing
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.HideSelection = False
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ToolTip1.SetToolTip(Me.ListView1, resources.GetString("ListView1.ToolTip"))
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'ColumnHeader3
        '
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
        '
        'ColumnHeader4
        '
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.Button_AutoCalc)
        Me.GroupBox1.Controls.Add(Me.Button_Del)
        Me.GroupBox1.Controls.Add(Me.Button_Update)
        Me.GroupBox1.Controls.Add(Me.Button_Add)
        Me.GroupBox1.Controls.Add(Me.TextBox_End)
        Me.GroupBox1.Controls.Add(Me.TextBox_Start)
        Me.GroupBox1.Controls.Add(Me.TextBox_Pattern)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox1, resources.GetString("GroupBox1.ToolTip"))
        '
        'Button_AutoCalc
        '
        Me.Button_AutoCalc.AccessibleDescription = Nothing
        Me.Button_AutoCalc.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_AutoCalc, "Button_AutoCalc")
        Me.Button_AutoCalc.BackgroundImage = Nothing
        Me.Button_AutoCalc.FlatAppearance.BorderSize = 0
        Me.Button_AutoCalc.Font = Nothing
        Me.Button_AutoCalc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button_AutoCalc.Name = "Button_AutoCalc"
        Me.ToolTip1.SetToolTip(Me.Button_AutoCalc, resources.GetString("Button_AutoCalc.ToolTip"))
        Me.Button_AutoCalc.UseVisualStyleBackColor = True
        '
        'Button_Del
        '
        Me.Button_Del.AccessibleDescription = Nothing
        Me.Button_Del.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Del, "Button_Del")
        Me.Button_Del.BackgroundImage = Nothing
        Me.Button_Del.Font = Nothing
        Me.Button_Del.Name = "Button_Del"
        Me.ToolTip1.SetToolTip(Me.Button_Del, resources.GetString("Button_Del.ToolTip"))
        Me.Button_Del.UseVisualStyleBackColor = True
        '
        'Button_Update
        '
        Me.Button_Update.AccessibleDescription = Nothing
        Me.Button_Update.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Update, "Button_Update")
        Me.Button_Update.BackgroundImage = Nothing
        Me.Button_Update.Font = Nothing
        Me.Button_Update.Name = "Button_Update"
        Me.ToolTip1.SetToolTip(Me.Button_Update, resources.GetString("Button_Update.ToolTip"))
        Me.Button_Update.UseVisualStyleBackColor = True
        '
        'Button_Add
        '
        Me.Button_Add.AccessibleDescription = Nothing
        Me.Button_Add.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Add, "Button_Add")
        Me.Button_Add.BackgroundImage = Nothing
        Me.Button_Add.Font = Nothing
        Me.Button_Add.Name = "Button_Add"
        Me.ToolTip1.SetToolTip(Me.Button_Add, resources.GetString("Button_Add.ToolTip"))
        Me.Button_Add.UseVisualStyleBackColor = True
        '
        'TextBox_End
        '
        Me.TextBox_End.AccessibleDescription = Nothing
        Me.TextBox_End.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_End, "TextBox_End")
        Me.TextBox_End.BackgroundImage = Nothing
        Me.TextBox_End.Font = Nothing
        Me.TextBox_End.Name = "TextBox_End"
        Me.ToolTip1.SetToolTip(Me.TextBox_End, resources.GetString("TextBox_End.ToolTip"))
        '
        'TextBox_Start
        '
        Me.TextBox_Start.AccessibleDescription = Nothing
        Me.TextBox_Start.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Start, "TextBox_Start")
        Me.TextBox_Start.BackgroundImage = Nothing
        Me.TextBox_Start.Font = Nothing
        Me.TextBox_Start.Name = "TextBox_Start"
        Me.ToolTip1.SetToolTip(Me.TextBox_Start, resources.GetString("TextBox_Start.ToolTip"))
        '
        'TextBox_Pattern
        '
        Me.TextBox_Pattern.AccessibleDescription = Nothing
        Me.TextBox_Pattern.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Pattern, "TextBox_Pattern")
        Me.TextBox_Pattern.BackgroundImage = Nothing
        Me.TextBox_Pattern.Font = Nothing
        Me.TextBox_Pattern.Name = "TextBox_Pattern"
        Me.ToolTip1.SetToolTip(Me.TextBox_Pattern, resources.GetString("TextBox_Pattern.ToolTip"))
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        Me.ToolTip1.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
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
        'Button_Cancel
        '
        Me.Button_Cancel.AccessibleDescription = Nothing
        Me.Button_Cancel.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.BackgroundImage = Nothing
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Font = Nothing
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.ToolTip1.SetToolTip(Me.Button_Cancel, resources.GetString("Button_Cancel.ToolTip"))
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
        Me.ToolTip1.SetToolTip(Me.Button_Ok, resources.GetString("Button_Ok.ToolTip"))
        Me.Button_Ok.UseVisualStyleBackColor = True
        '
        'DataGroupDateDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Cancel
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Ok)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DataGroupDateDialog"
        Me.ShowInTaskbar = False
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents TextBox_Id As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Title As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox_End As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Start As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Pattern As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button_Del As System.Windows.Forms.Button
    Friend WithEvents Button_Update As System.Windows.Forms.Button
    Friend WithEvents Button_Add As System.Windows.Forms.Button
    Friend WithEvents Button_AutoCalc As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
