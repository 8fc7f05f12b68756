<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchDataListDialog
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchDataListDialog))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TextBox_Shibori_String2 = New System.Windows.Forms.TextBox
        Me.TextBox_Shibori_String = New System.Windows.Forms.TextBox
        Me.Button_Find = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox_Find = New System.Windows.Forms.TextBox
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBox_Shibori_Item = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBox_Shibori_Ope = New System.Windows.Forms.ComboBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton_AllCheck = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton_unAllCheck = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton_Search = New System.Windows.Forms.ToolStripButton
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ContextStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip2_Start = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip2_End = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextStrip1_Set = New System.Windows.Forms.ToolStripMenuItem
        Me.Button_Start = New System.Windows.Forms.Button
        Me.Button_End = New System.Windows.Forms.Button
        Me.Button_Close = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ContextStrip2.SuspendLayout()
        Me.ContextStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.TextBox_Shibori_String2)
        Me.GroupBox1.Controls.Add(Me.TextBox_Shibori_String)
        Me.GroupBox1.Controls.Add(Me.Button_Find)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TextBox_Find)
        Me.GroupBox1.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ComboBox_Shibori_Item)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ComboBox_Shibori_Ope)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'TextBox_Shibori_String2
        '
        Me.TextBox_Shibori_String2.AccessibleDescription = Nothing
        Me.TextBox_Shibori_String2.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Shibori_String2, "TextBox_Shibori_String2")
        Me.TextBox_Shibori_String2.BackgroundImage = Nothing
        Me.TextBox_Shibori_String2.Font = Nothing
        Me.TextBox_Shibori_String2.Name = "TextBox_Shibori_String2"
        '
        'TextBox_Shibori_String
        '
        Me.TextBox_Shibori_String.AccessibleDescription = Nothing
        Me.TextBox_Shibori_String.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Shibori_String, "TextBox_Shibori_String")
        Me.TextBox_Shibori_String.BackgroundImage = Nothing
        Me.TextBox_Shibori_String.Font = Nothing
        Me.TextBox_Shibori_String.Name = "TextBox_Shibori_String"
        '
        'Button_Find
        '
        Me.Button_Find.AccessibleDescription = Nothing
        Me.Button_Find.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Find, "Button_Find")
        Me.Button_Find.BackgroundImage = Nothing
        Me.Button_Find.Font = Nothing
        Me.Button_Find.ForeColor = System.Drawing.SystemColors.Control
        Me.Button_Find.Name = "Button_Find"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'TextBox_Find
        '
        Me.TextBox_Find.AccessibleDescription = Nothing
        Me.TextBox_Find.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Find, "TextBox_Find")
        Me.TextBox_Find.BackgroundImage = Nothing
        Me.TextBox_Find.Font = Nothing
        Me.TextBox_Find.Name = "TextBox_Find"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.AccessibleDescription = Nothing
        Me.NumericUpDown1.AccessibleName = Nothing
        resources.ApplyResources(Me.NumericUpDown1, "NumericUpDown1")
        Me.NumericUpDown1.Font = Nothing
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'ComboBox_Shibori_Item
        '
        Me.ComboBox_Shibori_Item.AccessibleDescription = Nothing
        Me.ComboBox_Shibori_Item.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_Shibori_Item, "ComboBox_Shibori_Item")
        Me.ComboBox_Shibori_Item.BackgroundImage = Nothing
        Me.ComboBox_Shibori_Item.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Shibori_Item.DropDownWidth = 180
        Me.ComboBox_Shibori_Item.Font = Nothing
        Me.ComboBox_Shibori_Item.FormattingEnabled = True
        Me.ComboBox_Shibori_Item.Name = "ComboBox_Shibori_Item"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'ComboBox_Shibori_Ope
        '
        Me.ComboBox_Shibori_Ope.AccessibleDescription = Nothing
        Me.ComboBox_Shibori_Ope.AccessibleName = Nothing
        resources.ApplyResources(Me.ComboBox_Shibori_Ope, "ComboBox_Shibori_Ope")
        Me.ComboBox_Shibori_Ope.BackgroundImage = Nothing
        Me.ComboBox_Shibori_Ope.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Shibori_Ope.DropDownWidth = 150
        Me.ComboBox_Shibori_Ope.Font = Nothing
        Me.ComboBox_Shibori_Ope.FormattingEnabled = True
        Me.ComboBox_Shibori_Ope.Name = "ComboBox_Shibori_Ope"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_AllCheck, Me.ToolStripButton_unAllCheck, Me.ToolStripButton_Search})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripButton_AllCheck
        '
        Me.ToolStripButton_AllCheck.AccessibleDescription = Nothing
        Me.ToolStripButton_AllCheck.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_AllCheck, "ToolStripButton_AllCheck")
        Me.ToolStripButton_AllCheck.BackgroundImage = Nothing
        Me.ToolStripButton_AllCheck.Name = "ToolStripButton_AllCheck"
        '
        'ToolStripButton_unAllCheck
        '
        Me.ToolStripButton_unAllCheck.AccessibleDescription = Nothing
        Me.ToolStripButton_unAllCheck.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_unAllCheck, "ToolStripButton_unAllCheck")
        Me.ToolStripButton_unAllCheck.BackgroundImage = Nothing
        Me.ToolStripButton_unAllCheck.Name = "ToolStripButton_unAllCheck"
        '
        'ToolStripButton_Search
        '
        Me.ToolStripButton_Search.AccessibleDescription = Nothing
        Me.ToolStripButton_Search.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton_Search, "ToolStripButton_Search")
        Me.ToolStripButton_Search.BackgroundImage = Nothing
        Me.ToolStripButton_Search.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Search.Name = "ToolStripButton_Search"
        '
        'ListView1
        '
        Me.ListView1.AccessibleDescription = Nothing
        Me.ListView1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.BackgroundImage = Nothing
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView1.Font = Nothing
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.HideSelection = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'RadioButton2
        '
        Me.RadioButton2.AccessibleDescription = Nothing
        Me.RadioButton2.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.BackgroundImage = Nothing
        Me.RadioButton2.Font = Nothing
        Me.RadioButton2.Name = "RadioButton2"
        '
        'RadioButton1
        '
        Me.RadioButton1.AccessibleDescription = Nothing
        Me.RadioButton1.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.BackgroundImage = Nothing
        Me.RadioButton1.Font = Nothing
        Me.RadioButton1.Name = "RadioButton1"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Controls.Add(Me.RadioButton2)
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'ContextStrip2
        '
        Me.ContextStrip2.AccessibleDescription = Nothing
        Me.ContextStrip2.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip2, "ContextStrip2")
        Me.ContextStrip2.BackgroundImage = Nothing
        Me.ContextStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip2_Start, Me.ContextStrip2_End})
        Me.ContextStrip2.Name = "ContextStrip2"
        Me.ContextStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextStrip2_Start
        '
        Me.ContextStrip2_Start.AccessibleDescription = Nothing
        Me.ContextStrip2_Start.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip2_Start, "ContextStrip2_Start")
        Me.ContextStrip2_Start.BackgroundImage = Nothing
        Me.ContextStrip2_Start.Name = "ContextStrip2_Start"
        Me.ContextStrip2_Start.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip2_End
        '
        Me.ContextStrip2_End.AccessibleDescription = Nothing
        Me.ContextStrip2_End.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip2_End, "ContextStrip2_End")
        Me.ContextStrip2_End.BackgroundImage = Nothing
        Me.ContextStrip2_End.Name = "ContextStrip2_End"
        Me.ContextStrip2_End.ShortcutKeyDisplayString = Nothing
        '
        'ContextStrip1
        '
        Me.ContextStrip1.AccessibleDescription = Nothing
        Me.ContextStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1, "ContextStrip1")
        Me.ContextStrip1.BackgroundImage = Nothing
        Me.ContextStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextStrip1_Set})
        Me.ContextStrip1.Name = "ContextStrip1"
        Me.ContextStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ContextStrip1_Set
        '
        Me.ContextStrip1_Set.AccessibleDescription = Nothing
        Me.ContextStrip1_Set.AccessibleName = Nothing
        resources.ApplyResources(Me.ContextStrip1_Set, "ContextStrip1_Set")
        Me.ContextStrip1_Set.BackgroundImage = Nothing
        Me.ContextStrip1_Set.Name = "ContextStrip1_Set"
        Me.ContextStrip1_Set.ShortcutKeyDisplayString = Nothing
        '
        'Button_Start
        '
        Me.Button_Start.AccessibleDescription = Nothing
        Me.Button_Start.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Start, "Button_Start")
        Me.Button_Start.BackgroundImage = Nothing
        Me.Button_Start.Font = Nothing
        Me.Button_Start.Name = "Button_Start"
        Me.Button_Start.UseVisualStyleBackColor = True
        '
        'Button_End
        '
        Me.Button_End.AccessibleDescription = Nothing
        Me.Button_End.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_End, "Button_End")
        Me.Button_End.BackgroundImage = Nothing
        Me.Button_End.Font = Nothing
        Me.Button_End.Name = "Button_End"
        Me.Button_End.UseVisualStyleBackColor = True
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
        'SearchDataListDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Close
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Button_End)
        Me.Controls.Add(Me.Button_Start)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SearchDataListDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ContextStrip2.ResumeLayout(False)
        Me.ContextStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Find As System.Windows.Forms.TextBox
    Friend WithEvents Button_Find As System.Windows.Forms.Button
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton_AllCheck As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_unAllCheck As System.Windows.Forms.ToolStripButton
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBox_Shibori_String As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox_Shibori_Ope As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_Shibori_Item As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolStripButton_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip2_Start As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip2_End As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextStrip1_Set As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox_Shibori_String2 As System.Windows.Forms.TextBox
    Friend WithEvents Button_Start As System.Windows.Forms.Button
    Friend WithEvents Button_End As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button
End Class
