<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AfterCalcExpansionDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AfterCalcExpansionDialog))
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button_Clear = New System.Windows.Forms.Button()
        Me.TextBox_Calc = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox_Name = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button_RigthKakko2 = New System.Windows.Forms.Button()
        Me.Button_00 = New System.Windows.Forms.Button()
        Me.Button_LeftKakko2 = New System.Windows.Forms.Button()
        Me.Button_9 = New System.Windows.Forms.Button()
        Me.Button_Plus = New System.Windows.Forms.Button()
        Me.Button_Period = New System.Windows.Forms.Button()
        Me.Button_3 = New System.Windows.Forms.Button()
        Me.Button_Minus = New System.Windows.Forms.Button()
        Me.Button_LeftKakko = New System.Windows.Forms.Button()
        Me.Button_6 = New System.Windows.Forms.Button()
        Me.Button_0 = New System.Windows.Forms.Button()
        Me.Button_Kakeru = New System.Windows.Forms.Button()
        Me.Button_RigthKakko = New System.Windows.Forms.Button()
        Me.Button_8 = New System.Windows.Forms.Button()
        Me.Button_2 = New System.Windows.Forms.Button()
        Me.Button_1 = New System.Windows.Forms.Button()
        Me.Button_4 = New System.Windows.Forms.Button()
        Me.Button_5 = New System.Windows.Forms.Button()
        Me.Button_7 = New System.Windows.Forms.Button()
        Me.Button_Waru = New System.Windows.Forms.Button()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.Button_Ok = New System.Windows.Forms.Button()
        Me.Line1 = New System.Windows.Forms.Panel()
        Me.ListView_Item = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button_Add_Normal = New System.Windows.Forms.Button()
        Me.Button_Add_Minus = New System.Windows.Forms.Button()
        Me.Button_Add_Plus = New System.Windows.Forms.Button()
        Me.Button_Add_Sum = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button_Add_Total = New System.Windows.Forms.Button()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.AccessibleDescription = Nothing
        Me.GroupBox4.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.BackgroundImage = Nothing
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.Button_Clear)
        Me.GroupBox4.Controls.Add(Me.TextBox_Calc)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.TextBox_Name)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Font = Nothing
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label3.Name = "Label3"
        '
        'Button_Clear
        '
        Me.Button_Clear.AccessibleDescription = Nothing
        Me.Button_Clear.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Clear, "Button_Clear")
        Me.Button_Clear.BackColor = System.Drawing.Color.Transparent
        Me.Button_Clear.BackgroundImage = Nothing
        Me.Button_Clear.FlatAppearance.BorderSize = 0
        Me.Button_Clear.Font = Nothing
        Me.Button_Clear.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Clear.Name = "Button_Clear"
        Me.Button_Clear.UseVisualStyleBackColor = False
        '
        'TextBox_Calc
        '
        Me.TextBox_Calc.AccessibleDescription = Nothing
        Me.TextBox_Calc.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Calc, "TextBox_Calc")
        Me.TextBox_Calc.BackgroundImage = Nothing
        Me.TextBox_Calc.Font = Nothing
        Me.TextBox_Calc.HideSelection = False
        Me.TextBox_Calc.Name = "TextBox_Calc"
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
        'TextBox_Name
        '
        Me.TextBox_Name.AccessibleDescription = Nothing
        Me.TextBox_Name.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox_Name, "TextBox_Name")
        Me.TextBox_Name.BackgroundImage = Nothing
        Me.TextBox_Name.Font = Nothing
        Me.TextBox_Name.Name = "TextBox_Name"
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
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.Button_RigthKakko2)
        Me.Panel1.Controls.Add(Me.Button_00)
        Me.Panel1.Controls.Add(Me.Button_LeftKakko2)
        Me.Panel1.Controls.Add(Me.Button_9)
        Me.Panel1.Controls.Add(Me.Button_Plus)
        Me.Panel1.Controls.Add(Me.Button_Period)
        Me.Panel1.Controls.Add(Me.Button_3)
        Me.Panel1.Controls.Add(Me.Button_Minus)
        Me.Panel1.Controls.Add(Me.Button_LeftKakko)
        Me.Panel1.Controls.Add(Me.Button_6)
        Me.Panel1.Controls.Add(Me.Button_0)
        Me.Panel1.Controls.Add(Me.Button_Kakeru)
        Me.Panel1.Controls.Add(Me.Button_RigthKakko)
        Me.Panel1.Controls.Add(Me.Button_8)
        Me.Panel1.Controls.Add(Me.Button_2)
        Me.Panel1.Controls.Add(Me.Button_1)
        Me.Panel1.Controls.Add(Me.Button_4)
        Me.Panel1.Controls.Add(Me.Button_5)
        Me.Panel1.Controls.Add(Me.Button_7)
        Me.Panel1.Controls.Add(Me.Button_Waru)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'Button_RigthKakko2
        '
        Me.Button_RigthKakko2.AccessibleDescription = Nothing
        Me.Button_RigthKakko2.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_RigthKakko2, "Button_RigthKakko2")
        Me.Button_RigthKakko2.BackgroundImage = Nothing
        Me.Button_RigthKakko2.FlatAppearance.BorderSize = 0
        Me.Button_RigthKakko2.Font = Nothing
        Me.Button_RigthKakko2.ForeColor = System.Drawing.Color.Transparent
        Me.Button_RigthKakko2.Name = "Button_RigthKakko2"
        '
        'Button_00
        '
        Me.Button_00.AccessibleDescription = Nothing
        Me.Button_00.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_00, "Button_00")
        Me.Button_00.BackgroundImage = Nothing
        Me.Button_00.FlatAppearance.BorderSize = 0
        Me.Button_00.Font = Nothing
        Me.Button_00.ForeColor = System.Drawing.Color.Transparent
        Me.Button_00.Name = "Button_00"
        '
        'Button_LeftKakko2
        '
        Me.Button_LeftKakko2.AccessibleDescription = Nothing
        Me.Button_LeftKakko2.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_LeftKakko2, "Button_LeftKakko2")
        Me.Button_LeftKakko2.BackgroundImage = Nothing
        Me.Button_LeftKakko2.FlatAppearance.BorderSize = 0
        Me.Button_LeftKakko2.Font = Nothing
        Me.Button_LeftKakko2.ForeColor = System.Drawing.Color.Transparent
        Me.Button_LeftKakko2.Name = "Button_LeftKakko2"
        '
        'Button_9
        '
        Me.Button_9.AccessibleDescription = Nothing
        Me.Button_9.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_9, "Button_9")
        Me.Button_9.BackgroundImage = Nothing
        Me.Button_9.FlatAppearance.BorderSize = 0
        Me.Button_9.Font = Nothing
        Me.Button_9.ForeColor = System.Drawing.Color.Transparent
        Me.Button_9.Name = "Button_9"
        '
        'Button_Plus
        '
        Me.Button_Plus.AccessibleDescription = Nothing
        Me.Button_Plus.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Plus, "Button_Plus")
        Me.Button_Plus.BackgroundImage = Nothing
        Me.Button_Plus.FlatAppearance.BorderSize = 0
        Me.Button_Plus.Font = Nothing
        Me.Button_Plus.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Plus.Name = "Button_Plus"
        '
        'Button_Period
        '
        Me.Button_Period.AccessibleDescription = Nothing
        Me.Button_Period.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Period, "Button_Period")
        Me.Button_Period.BackgroundImage = Nothing
        Me.Button_Period.FlatAppearance.BorderSize = 0
        Me.Button_Period.Font = Nothing
        Me.Button_Period.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Period.Name = "Button_Period"
        '
        'Button_3
        '
        Me.Button_3.AccessibleDescription = Nothing
        Me.Button_3.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_3, "Button_3")
        Me.Button_3.BackgroundImage = Nothing
        Me.Button_3.FlatAppearance.BorderSize = 0
        Me.Button_3.Font = Nothing
        Me.Button_3.ForeColor = System.Drawing.Color.Transparent
        Me.Button_3.Name = "Button_3"
        '
        'Button_Minus
        '
        Me.Button_Minus.AccessibleDescription = Nothing
        Me.Button_Minus.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Minus, "Button_Minus")
        Me.Button_Minus.BackgroundImage = Nothing
        Me.Button_Minus.FlatAppearance.BorderSize = 0
        Me.Button_Minus.Font = Nothing
        Me.Button_Minus.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Minus.Name = "Button_Minus"
        '
        'Button_LeftKakko
        '
        Me.Button_LeftKakko.AccessibleDescription = Nothing
        Me.Button_LeftKakko.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_LeftKakko, "Button_LeftKakko")
        Me.Button_LeftKakko.BackgroundImage = Nothing
        Me.Button_LeftKakko.FlatAppearance.BorderSize = 0
        Me.Button_LeftKakko.Font = Nothing
        Me.Button_LeftKakko.ForeColor = System.Drawing.Color.Transparent
        Me.Button_LeftKakko.Name = "Button_LeftKakko"
        '
        'Button_6
        '
        Me.Button_6.AccessibleDescription = Nothing
        Me.Button_6.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_6, "Button_6")
        Me.Button_6.BackgroundImage = Nothing
        Me.Button_6.FlatAppearance.BorderSize = 0
        Me.Button_6.Font = Nothing
        Me.Button_6.ForeColor = System.Drawing.Color.Transparent
        Me.Button_6.Name = "Button_6"
        '
        'Button_0
        '
        Me.Button_0.AccessibleDescription = Nothing
        Me.Button_0.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_0, "Button_0")
        Me.Button_0.BackgroundImage = Nothing
        Me.Button_0.FlatAppearance.BorderSize = 0
        Me.Button_0.Font = Nothing
        Me.Button_0.ForeColor = System.Drawing.Color.Transparent
        Me.Button_0.Name = "Button_0"
        '
        'Button_Kakeru
        '
        Me.Button_Kakeru.AccessibleDescription = Nothing
        Me.Button_Kakeru.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Kakeru, "Button_Kakeru")
        Me.Button_Kakeru.BackgroundImage = Nothing
        Me.Button_Kakeru.FlatAppearance.BorderSize = 0
        Me.Button_Kakeru.Font = Nothing
        Me.Button_Kakeru.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Kakeru.Name = "Button_Kakeru"
        '
        'Button_RigthKakko
        '
        Me.Button_RigthKakko.AccessibleDescription = Nothing
        Me.Button_RigthKakko.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_RigthKakko, "Button_RigthKakko")
        Me.Button_RigthKakko.BackgroundImage = Nothing
        Me.Button_RigthKakko.FlatAppearance.BorderSize = 0
        Me.Button_RigthKakko.Font = Nothing
        Me.Button_RigthKakko.ForeColor = System.Drawing.Color.Transparent
        Me.Button_RigthKakko.Name = "Button_RigthKakko"
        '
        'Button_8
        '
        Me.Button_8.AccessibleDescription = Nothing
        Me.Button_8.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_8, "Button_8")
        Me.Button_8.BackgroundImage = Nothing
        Me.Button_8.FlatAppearance.BorderSize = 0
        Me.Button_8.Font = Nothing
        Me.Button_8.ForeColor = System.Drawing.Color.Transparent
        Me.Button_8.Name = "Button_8"
        '
        'Button_2
        '
        Me.Button_2.AccessibleDescription = Nothing
        Me.Button_2.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_2, "Button_2")
        Me.Button_2.BackgroundImage = Nothing
        Me.Button_2.FlatAppearance.BorderSize = 0
        Me.Button_2.Font = Nothing
        Me.Button_2.ForeColor = System.Drawing.Color.Transparent
        Me.Button_2.Name = "Button_2"
        '
        'Button_1
        '
        Me.Button_1.AccessibleDescription = Nothing
        Me.Button_1.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_1, "Button_1")
        Me.Button_1.BackgroundImage = Nothing
        Me.Button_1.FlatAppearance.BorderSize = 0
        Me.Button_1.Font = Nothing
        Me.Button_1.ForeColor = System.Drawing.Color.Transparent
        Me.Button_1.Name = "Button_1"
        '
        'Button_4
        '
        Me.Button_4.AccessibleDescription = Nothing
        Me.Button_4.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_4, "Button_4")
        Me.Button_4.BackgroundImage = Nothing
        Me.Button_4.FlatAppearance.BorderSize = 0
        Me.Button_4.Font = Nothing
        Me.Button_4.ForeColor = System.Drawing.Color.Transparent
        Me.Button_4.Name = "Button_4"
        '
        'Button_5
        '
        Me.Button_5.AccessibleDescription = Nothing
        Me.Button_5.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_5, "Button_5")
        Me.Button_5.BackgroundImage = Nothing
        Me.Button_5.FlatAppearance.BorderSize = 0
        Me.Button_5.Font = Nothing
        Me.Button_5.ForeColor = System.Drawing.Color.Transparent
        Me.Button_5.Name = "Button_5"
        '
        'Button_7
        '
        Me.Button_7.AccessibleDescription = Nothing
        Me.Button_7.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_7, "Button_7")
        Me.Button_7.BackgroundImage = Nothing
        Me.Button_7.Font = Nothing
        Me.Button_7.ForeColor = System.Drawing.Color.Transparent
        Me.Button_7.Name = "Button_7"
        '
        'Button_Waru
        '
        Me.Button_Waru.AccessibleDescription = Nothing
        Me.Button_Waru.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Waru, "Button_Waru")
        Me.Button_Waru.BackgroundImage = Nothing
        Me.Button_Waru.FlatAppearance.BorderSize = 0
        Me.Button_Waru.Font = Nothing
        Me.Button_Waru.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Waru.Name = "Button_Waru"
        '
        'Button_Cancel
        '
        Me.Button_Cancel.AccessibleDescription = Nothing
        Me.Button_Cancel.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.BackgroundImage = Nothing
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Font = Nothing
        Me.Button_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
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
        Me.Button_Ok.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button_Ok.Name = "Button_Ok"
        Me.Button_Ok.UseVisualStyleBackColor = True
        '
        'Line1
        '
        Me.Line1.AccessibleDescription = Nothing
        Me.Line1.AccessibleName = Nothing
        resources.ApplyResources(Me.Line1, "Line1")
        Me.Line1.BackColor = System.Drawing.Color.LightGray
        Me.Line1.BackgroundImage = Nothing
        Me.Line1.Font = Nothing
        Me.Line1.Name = "Line1"
        '
        'ListView_Item
        '
        Me.ListView_Item.AccessibleDescription = Nothing
        Me.ListView_Item.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView_Item, "ListView_Item")
        Me.ListView_Item.BackgroundImage = Nothing
        Me.ListView_Item.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView_Item.Font = Nothing
        Me.ListView_Item.FullRowSelect = True
        Me.ListView_Item.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView_Item.HideSelection = False
        Me.ListView_Item.MultiSelect = False
        Me.ListView_Item.Name = "ListView_Item"
        Me.ListView_Item.ShowItemToolTips = True
        Me.ListView_Item.UseCompatibleStateImageBehavior = False
        Me.ListView_Item.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'Button_Add_Normal
        '
        Me.Button_Add_Normal.AccessibleDescription = Nothing
        Me.Button_Add_Normal.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Add_Normal, "Button_Add_Normal")
        Me.Button_Add_Normal.BackgroundImage = Nothing
        Me.Button_Add_Normal.Font = Nothing
        Me.Button_Add_Normal.Name = "Button_Add_Normal"
        Me.Button_Add_Normal.UseVisualStyleBackColor = True
        '
        'Button_Add_Minus
        '
        Me.Button_Add_Minus.AccessibleDescription = Nothing
        Me.Button_Add_Minus.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Add_Minus, "Button_Add_Minus")
        Me.Button_Add_Minus.BackgroundImage = Nothing
        Me.Button_Add_Minus.Font = Nothing
        Me.Button_Add_Minus.Name = "Button_Add_Minus"
        Me.Button_Add_Minus.UseVisualStyleBackColor = True
        '
        'Button_Add_Plus
        '
        Me.Button_Add_Plus.AccessibleDescription = Nothing
        Me.Button_Add_Plus.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Add_Plus, "Button_Add_Plus")
        Me.Button_Add_Plus.BackgroundImage = Nothing
        Me.Button_Add_Plus.Font = Nothing
        Me.Button_Add_Plus.Name = "Button_Add_Plus"
        Me.Button_Add_Plus.UseVisualStyleBackColor = True
        '
        'Button_Add_Sum
        '
        Me.Button_Add_Sum.AccessibleDescription = Nothing
        Me.Button_Add_Sum.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Add_Sum, "Button_Add_Sum")
        Me.Button_Add_Sum.BackgroundImage = Nothing
        Me.Button_Add_Sum.Font = Nothing
        Me.Button_Add_Sum.Name = "Button_Add_Sum"
        Me.Button_Add_Sum.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleDescription = Nothing
        Me.GroupBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BackgroundImage = Nothing
        Me.GroupBox2.Controls.Add(Me.Button_Add_Total)
        Me.GroupBox2.Controls.Add(Me.ListView_Item)
        Me.GroupBox2.Controls.Add(Me.Button_Add_Sum)
        Me.GroupBox2.Controls.Add(Me.Button_Add_Plus)
        Me.GroupBox2.Controls.Add(Me.Button_Add_Normal)
        Me.GroupBox2.Controls.Add(Me.Button_Add_Minus)
        Me.GroupBox2.Font = Nothing
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Button_Add_Total
        '
        Me.Button_Add_Total.AccessibleDescription = Nothing
        Me.Button_Add_Total.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Add_Total, "Button_Add_Total")
        Me.Button_Add_Total.BackgroundImage = Nothing
        Me.Button_Add_Total.Font = Nothing
        Me.Button_Add_Total.Name = "Button_Add_Total"
        Me.Button_Add_Total.UseVisualStyleBackColor = True
        '
        'AfterCalcExpansionDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Ok)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AfterCalcExpansionDialog"
        Me.ShowInTaskbar = False
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_Clear As System.Windows.Forms.Button
    Friend WithEvents TextBox_Calc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button_00 As System.Windows.Forms.Button
    Friend WithEvents Button_LeftKakko2 As System.Windows.Forms.Button
    Friend WithEvents Button_9 As System.Windows.Forms.Button
    Friend WithEvents Button_Plus As System.Windows.Forms.Button
    Friend WithEvents Button_Period As System.Windows.Forms.Button
    Friend WithEvents Button_3 As System.Windows.Forms.Button
    Friend WithEvents Button_Minus As System.Windows.Forms.Button
    Friend WithEvents Button_LeftKakko As System.Windows.Forms.Button
    Friend WithEvents Button_6 As System.Windows.Forms.Button
    Friend WithEvents Button_0 As System.Windows.Forms.Button
    Friend WithEvents Button_Kakeru As System.Windows.Forms.Button
    Friend WithEvents Button_RigthKakko As System.Windows.Forms.Button
    Friend WithEvents Button_8 As System.Windows.Forms.Button
    Friend WithEvents Button_2 As System.Windows.Forms.Button
    Friend WithEvents Button_1 As System.Windows.Forms.Button
    Friend WithEvents Button_4 As System.Windows.Forms.Button
    Friend WithEvents Button_5 As System.Windows.Forms.Button
    Friend WithEvents Button_7 As System.Windows.Forms.Button
    Friend WithEvents Button_Waru As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents Button_RigthKakko2 As System.Windows.Forms.Button
    Friend WithEvents Line1 As System.Windows.Forms.Panel
    Friend WithEvents ListView_Item As System.Windows.Forms.ListView
    Friend WithEvents Button_Add_Normal As System.Windows.Forms.Button
    Friend WithEvents Button_Add_Minus As System.Windows.Forms.Button
    Friend WithEvents Button_Add_Plus As System.Windows.Forms.Button
    Friend WithEvents Button_Add_Sum As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button_Add_Total As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
End Class
