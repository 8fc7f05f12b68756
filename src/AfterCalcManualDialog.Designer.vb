<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AfterCalcManualDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AfterCalcManualDialog))
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Button_Clear = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button_DEL = New System.Windows.Forms.Button
        Me.Button_Rigth = New System.Windows.Forms.Button
        Me.Button_Left = New System.Windows.Forms.Button
        Me.Button_BS = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Button_00 = New System.Windows.Forms.Button
        Me.Button_C = New System.Windows.Forms.Button
        Me.Button_9 = New System.Windows.Forms.Button
        Me.Button_Plus = New System.Windows.Forms.Button
        Me.Button_Period = New System.Windows.Forms.Button
        Me.Button_3 = New System.Windows.Forms.Button
        Me.Button_Minus = New System.Windows.Forms.Button
        Me.Button_LeftKakko = New System.Windows.Forms.Button
        Me.Button_6 = New System.Windows.Forms.Button
        Me.Button_0 = New System.Windows.Forms.Button
        Me.Button_Kakeru = New System.Windows.Forms.Button
        Me.Button_RigthKakko = New System.Windows.Forms.Button
        Me.Button_8 = New System.Windows.Forms.Button
        Me.Button_2 = New System.Windows.Forms.Button
        Me.Button_Comma = New System.Windows.Forms.Button
        Me.Button_1 = New System.Windows.Forms.Button
        Me.Button_4 = New System.Windows.Forms.Button
        Me.Button_5 = New System.Windows.Forms.Button
        Me.Button_7 = New System.Windows.Forms.Button
        Me.Button_Waru = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.ListView3 = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.ListView4 = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Button_Cancel = New System.Windows.Forms.Button
        Me.Button_Ok = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Line1 = New System.Windows.Forms.Panel
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.AccessibleDescription = Nothing
        Me.GroupBox4.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.BackgroundImage = Nothing
        Me.GroupBox4.Controls.Add(Me.Button_Clear)
        Me.GroupBox4.Controls.Add(Me.TextBox2)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.TextBox1)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Font = Nothing
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox4, resources.GetString("GroupBox4.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.GroupBox4, resources.GetString("GroupBox4.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_Clear, resources.GetString("Button_Clear.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_Clear, resources.GetString("Button_Clear.ToolTip1"))
        Me.Button_Clear.UseVisualStyleBackColor = False
        '
        'TextBox2
        '
        Me.TextBox2.AccessibleDescription = Nothing
        Me.TextBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.BackgroundImage = Nothing
        Me.TextBox2.Font = Nothing
        Me.TextBox2.Name = "TextBox2"
        Me.ToolTip2.SetToolTip(Me.TextBox2, resources.GetString("TextBox2.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.TextBox2, resources.GetString("TextBox2.ToolTip1"))
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        Me.ToolTip2.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip1"))
        '
        'TextBox1
        '
        Me.TextBox1.AccessibleDescription = Nothing
        Me.TextBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.BackgroundImage = Nothing
        Me.TextBox1.Font = Nothing
        Me.TextBox1.Name = "TextBox1"
        Me.ToolTip2.SetToolTip(Me.TextBox1, resources.GetString("TextBox1.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.TextBox1, resources.GetString("TextBox1.ToolTip1"))
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip1"))
        '
        'Button_DEL
        '
        Me.Button_DEL.AccessibleDescription = Nothing
        Me.Button_DEL.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_DEL, "Button_DEL")
        Me.Button_DEL.BackgroundImage = Nothing
        Me.Button_DEL.FlatAppearance.BorderSize = 0
        Me.Button_DEL.Font = Nothing
        Me.Button_DEL.ForeColor = System.Drawing.Color.Transparent
        Me.Button_DEL.Name = "Button_DEL"
        Me.ToolTip2.SetToolTip(Me.Button_DEL, resources.GetString("Button_DEL.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_DEL, resources.GetString("Button_DEL.ToolTip1"))
        '
        'Button_Rigth
        '
        Me.Button_Rigth.AccessibleDescription = Nothing
        Me.Button_Rigth.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Rigth, "Button_Rigth")
        Me.Button_Rigth.BackgroundImage = Nothing
        Me.Button_Rigth.FlatAppearance.BorderSize = 0
        Me.Button_Rigth.Font = Nothing
        Me.Button_Rigth.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Rigth.Name = "Button_Rigth"
        Me.ToolTip2.SetToolTip(Me.Button_Rigth, resources.GetString("Button_Rigth.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_Rigth, resources.GetString("Button_Rigth.ToolTip1"))
        '
        'Button_Left
        '
        Me.Button_Left.AccessibleDescription = Nothing
        Me.Button_Left.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Left, "Button_Left")
        Me.Button_Left.BackgroundImage = Nothing
        Me.Button_Left.FlatAppearance.BorderSize = 0
        Me.Button_Left.Font = Nothing
        Me.Button_Left.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Left.Name = "Button_Left"
        Me.ToolTip2.SetToolTip(Me.Button_Left, resources.GetString("Button_Left.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_Left, resources.GetString("Button_Left.ToolTip1"))
        '
        'Button_BS
        '
        Me.Button_BS.AccessibleDescription = Nothing
        Me.Button_BS.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_BS, "Button_BS")
        Me.Button_BS.BackgroundImage = Nothing
        Me.Button_BS.FlatAppearance.BorderSize = 0
        Me.Button_BS.Font = Nothing
        Me.Button_BS.ForeColor = System.Drawing.Color.Transparent
        Me.Button_BS.Name = "Button_BS"
        Me.ToolTip2.SetToolTip(Me.Button_BS, resources.GetString("Button_BS.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_BS, resources.GetString("Button_BS.ToolTip1"))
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
        Me.ToolTip1.SetToolTip(Me.GroupBox1, resources.GetString("GroupBox1.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.GroupBox1, resources.GetString("GroupBox1.ToolTip1"))
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.Button_00)
        Me.Panel1.Controls.Add(Me.Button_C)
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
        Me.Panel1.Controls.Add(Me.Button_Comma)
        Me.Panel1.Controls.Add(Me.Button_1)
        Me.Panel1.Controls.Add(Me.Button_4)
        Me.Panel1.Controls.Add(Me.Button_5)
        Me.Panel1.Controls.Add(Me.Button_7)
        Me.Panel1.Controls.Add(Me.Button_Waru)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        Me.ToolTip2.SetToolTip(Me.Panel1, resources.GetString("Panel1.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Panel1, resources.GetString("Panel1.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_00, resources.GetString("Button_00.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_00, resources.GetString("Button_00.ToolTip1"))
        '
        'Button_C
        '
        Me.Button_C.AccessibleDescription = Nothing
        Me.Button_C.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_C, "Button_C")
        Me.Button_C.BackgroundImage = Nothing
        Me.Button_C.FlatAppearance.BorderSize = 0
        Me.Button_C.Font = Nothing
        Me.Button_C.ForeColor = System.Drawing.Color.Transparent
        Me.Button_C.Name = "Button_C"
        Me.ToolTip2.SetToolTip(Me.Button_C, resources.GetString("Button_C.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_C, resources.GetString("Button_C.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_9, resources.GetString("Button_9.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_9, resources.GetString("Button_9.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_Plus, resources.GetString("Button_Plus.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_Plus, resources.GetString("Button_Plus.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_Period, resources.GetString("Button_Period.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_Period, resources.GetString("Button_Period.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_3, resources.GetString("Button_3.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_3, resources.GetString("Button_3.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_Minus, resources.GetString("Button_Minus.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_Minus, resources.GetString("Button_Minus.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_LeftKakko, resources.GetString("Button_LeftKakko.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_LeftKakko, resources.GetString("Button_LeftKakko.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_6, resources.GetString("Button_6.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_6, resources.GetString("Button_6.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_0, resources.GetString("Button_0.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_0, resources.GetString("Button_0.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_Kakeru, resources.GetString("Button_Kakeru.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_Kakeru, resources.GetString("Button_Kakeru.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_RigthKakko, resources.GetString("Button_RigthKakko.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_RigthKakko, resources.GetString("Button_RigthKakko.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_8, resources.GetString("Button_8.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_8, resources.GetString("Button_8.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_2, resources.GetString("Button_2.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_2, resources.GetString("Button_2.ToolTip1"))
        '
        'Button_Comma
        '
        Me.Button_Comma.AccessibleDescription = Nothing
        Me.Button_Comma.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Comma, "Button_Comma")
        Me.Button_Comma.BackgroundImage = Nothing
        Me.Button_Comma.FlatAppearance.BorderSize = 0
        Me.Button_Comma.Font = Nothing
        Me.Button_Comma.ForeColor = System.Drawing.Color.Transparent
        Me.Button_Comma.Name = "Button_Comma"
        Me.ToolTip2.SetToolTip(Me.Button_Comma, resources.GetString("Button_Comma.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_Comma, resources.GetString("Button_Comma.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_1, resources.GetString("Button_1.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_1, resources.GetString("Button_1.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_4, resources.GetString("Button_4.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_4, resources.GetString("Button_4.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_5, resources.GetString("Button_5.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_5, resources.GetString("Button_5.ToolTip1"))
        '
        'Button_7
        '
        Me.Button_7.AccessibleDescription = Nothing
        Me.Button_7.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_7, "Button_7")
        Me.Button_7.BackgroundImage = Nothing
        Me.Button_7.FlatAppearance.BorderSize = 0
        Me.Button_7.Font = Nothing
        Me.Button_7.ForeColor = System.Drawing.Color.Transparent
        Me.Button_7.Name = "Button_7"
        Me.ToolTip2.SetToolTip(Me.Button_7, resources.GetString("Button_7.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_7, resources.GetString("Button_7.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Button_Waru, resources.GetString("Button_Waru.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_Waru, resources.GetString("Button_Waru.ToolTip1"))
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleDescription = Nothing
        Me.GroupBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BackgroundImage = Nothing
        Me.GroupBox2.Controls.Add(Me.GroupBox5)
        Me.GroupBox2.Controls.Add(Me.ListView1)
        Me.GroupBox2.Font = Nothing
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox2, resources.GetString("GroupBox2.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.GroupBox2, resources.GetString("GroupBox2.ToolTip1"))
        '
        'GroupBox5
        '
        Me.GroupBox5.AccessibleDescription = Nothing
        Me.GroupBox5.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.BackgroundImage = Nothing
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Cursor = System.Windows.Forms.Cursors.No
        Me.GroupBox5.Font = Nothing
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox5, resources.GetString("GroupBox5.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.GroupBox5, resources.GetString("GroupBox5.ToolTip1"))
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = Nothing
        Me.Label7.AccessibleName = Nothing
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Font = Nothing
        Me.Label7.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label7.Name = "Label7"
        Me.ToolTip1.SetToolTip(Me.Label7, resources.GetString("Label7.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.Label7, resources.GetString("Label7.ToolTip1"))
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = Nothing
        Me.Label6.AccessibleName = Nothing
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Name = "Label6"
        Me.ToolTip1.SetToolTip(Me.Label6, resources.GetString("Label6.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.Label6, resources.GetString("Label6.ToolTip1"))
        '
        'ListView1
        '
        Me.ListView1.AccessibleDescription = Nothing
        Me.ListView1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.BackgroundImage = Nothing
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader4})
        Me.ListView1.Font = Nothing
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.Name = "ListView1"
        Me.ToolTip1.SetToolTip(Me.ListView1, resources.GetString("ListView1.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.ListView1, resources.GetString("ListView1.ToolTip1"))
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        resources.ApplyResources(Me.ColumnHeader5, "ColumnHeader5")
        '
        'ColumnHeader4
        '
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox6, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox7, 2, 0)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.ToolTip2.SetToolTip(Me.TableLayoutPanel1, resources.GetString("TableLayoutPanel1.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.TableLayoutPanel1, resources.GetString("TableLayoutPanel1.ToolTip1"))
        '
        'GroupBox3
        '
        Me.GroupBox3.AccessibleDescription = Nothing
        Me.GroupBox3.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.BackgroundImage = Nothing
        Me.GroupBox3.Controls.Add(Me.ListView2)
        Me.GroupBox3.Font = Nothing
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox3, resources.GetString("GroupBox3.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.GroupBox3, resources.GetString("GroupBox3.ToolTip1"))
        '
        'ListView2
        '
        Me.ListView2.AccessibleDescription = Nothing
        Me.ListView2.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView2, "ListView2")
        Me.ListView2.BackgroundImage = Nothing
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView2.Font = Nothing
        Me.ListView2.FullRowSelect = True
        Me.ListView2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ToolTip1.SetToolTip(Me.ListView2, resources.GetString("ListView2.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.ListView2, resources.GetString("ListView2.ToolTip1"))
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'GroupBox6
        '
        Me.GroupBox6.AccessibleDescription = Nothing
        Me.GroupBox6.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.BackgroundImage = Nothing
        Me.GroupBox6.Controls.Add(Me.ListView3)
        Me.GroupBox6.Font = Nothing
        Me.GroupBox6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox6, resources.GetString("GroupBox6.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.GroupBox6, resources.GetString("GroupBox6.ToolTip1"))
        '
        'ListView3
        '
        Me.ListView3.AccessibleDescription = Nothing
        Me.ListView3.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView3, "ListView3")
        Me.ListView3.BackgroundImage = Nothing
        Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.ListView3.Font = Nothing
        Me.ListView3.FullRowSelect = True
        Me.ListView3.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView3.MultiSelect = False
        Me.ListView3.Name = "ListView3"
        Me.ToolTip1.SetToolTip(Me.ListView3, resources.GetString("ListView3.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.ListView3, resources.GetString("ListView3.ToolTip1"))
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'GroupBox7
        '
        Me.GroupBox7.AccessibleDescription = Nothing
        Me.GroupBox7.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.BackgroundImage = Nothing
        Me.GroupBox7.Controls.Add(Me.ListView4)
        Me.GroupBox7.Font = Nothing
        Me.GroupBox7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox7, resources.GetString("GroupBox7.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.GroupBox7, resources.GetString("GroupBox7.ToolTip1"))
        '
        'ListView4
        '
        Me.ListView4.AccessibleDescription = Nothing
        Me.ListView4.AccessibleName = Nothing
        resources.ApplyResources(Me.ListView4, "ListView4")
        Me.ListView4.BackgroundImage = Nothing
        Me.ListView4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.ListView4.Font = Nothing
        Me.ListView4.FullRowSelect = True
        Me.ListView4.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView4.MultiSelect = False
        Me.ListView4.Name = "ListView4"
        Me.ToolTip1.SetToolTip(Me.ListView4, resources.GetString("ListView4.ToolTip"))
        Me.ToolTip2.SetToolTip(Me.ListView4, resources.GetString("ListView4.ToolTip1"))
        Me.ListView4.UseCompatibleStateImageBehavior = False
        Me.ListView4.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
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
        Me.ToolTip2.SetToolTip(Me.Button_Cancel, resources.GetString("Button_Cancel.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_Cancel, resources.GetString("Button_Cancel.ToolTip1"))
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'Button_Ok
        '
        Me.Button_Ok.AccessibleDescription = Nothing
        Me.Button_Ok.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Ok, "Button_Ok")
        Me.Button_Ok.BackgroundImage = Nothing
        Me.Button_Ok.Font = Nothing
        Me.Button_Ok.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button_Ok.Name = "Button_Ok"
        Me.ToolTip2.SetToolTip(Me.Button_Ok, resources.GetString("Button_Ok.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button_Ok, resources.GetString("Button_Ok.ToolTip1"))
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
        Me.ToolTip2.SetToolTip(Me.Line1, resources.GetString("Line1.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Line1, resources.GetString("Line1.ToolTip1"))
        '
        'Button1
        '
        Me.Button1.AccessibleDescription = Nothing
        Me.Button1.AccessibleName = Nothing
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.BackgroundImage = Nothing
        Me.Button1.Font = Nothing
        Me.Button1.Name = "Button1"
        Me.ToolTip2.SetToolTip(Me.Button1, resources.GetString("Button1.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button1, resources.GetString("Button1.ToolTip1"))
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.AccessibleDescription = Nothing
        Me.Button2.AccessibleName = Nothing
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.BackgroundImage = Nothing
        Me.Button2.Font = Nothing
        Me.Button2.Name = "Button2"
        Me.ToolTip2.SetToolTip(Me.Button2, resources.GetString("Button2.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.Button2, resources.GetString("Button2.ToolTip1"))
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ToolTip2
        '
        Me.ToolTip2.AutoPopDelay = 10000
        Me.ToolTip2.InitialDelay = 500
        Me.ToolTip2.ReshowDelay = 100
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        '
        'AfterCalcManualDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Button_Cancel
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button_DEL)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.Button_Rigth)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Left)
        Me.Controls.Add(Me.Button_Ok)
        Me.Controls.Add(Me.Button_BS)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AfterCalcManualDialog"
        Me.ShowInTaskbar = False
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.ToolTip2.SetToolTip(Me, resources.GetString("$this.ToolTip1"))
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_Rigth As System.Windows.Forms.Button
    Friend WithEvents Button_DEL As System.Windows.Forms.Button
    Friend WithEvents Button_BS As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button_Clear As System.Windows.Forms.Button
    Friend WithEvents Button_Left As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button_00 As System.Windows.Forms.Button
    Friend WithEvents Button_9 As System.Windows.Forms.Button
    Friend WithEvents Button_8 As System.Windows.Forms.Button
    Friend WithEvents Button_6 As System.Windows.Forms.Button
    Friend WithEvents Button_7 As System.Windows.Forms.Button
    Friend WithEvents Button_4 As System.Windows.Forms.Button
    Friend WithEvents Button_5 As System.Windows.Forms.Button
    Friend WithEvents Button_3 As System.Windows.Forms.Button
    Friend WithEvents Button_2 As System.Windows.Forms.Button
    Friend WithEvents Button_1 As System.Windows.Forms.Button
    Friend WithEvents Button_RigthKakko As System.Windows.Forms.Button
    Friend WithEvents Button_Waru As System.Windows.Forms.Button
    Friend WithEvents Button_Plus As System.Windows.Forms.Button
    Friend WithEvents Button_Kakeru As System.Windows.Forms.Button
    Friend WithEvents Button_Minus As System.Windows.Forms.Button
    Friend WithEvents Button_LeftKakko As System.Windows.Forms.Button
    Friend WithEvents Button_Period As System.Windows.Forms.Button
    Friend WithEvents Button_Comma As System.Windows.Forms.Button
    Friend WithEvents Button_0 As System.Windows.Forms.Button
    Friend WithEvents Button_C As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Line1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
