Partial Class SystemSettingDialog
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SystemSettingDialog))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.Tab_Whole = New System.Windows.Forms.TabPage
        Me.Whole_CheckBox_WebModeMenu = New System.Windows.Forms.CheckBox
        Me.Whole_CheckBox_SheetMask = New System.Windows.Forms.CheckBox
        Me.Whole_CheckBox_BookShortcut = New System.Windows.Forms.CheckBox
        Me.Whole_CheckBox_LoginUpdate = New System.Windows.Forms.CheckBox
        Me.Whole_Label4 = New System.Windows.Forms.Label
        Me.Whole_Label1 = New System.Windows.Forms.Label
        Me.Whole_NumericUpDown_DataPreview = New System.Windows.Forms.NumericUpDown
        Me.Whole_NumericUpDown_FileList = New System.Windows.Forms.NumericUpDown
        Me.Whole_Label2 = New System.Windows.Forms.Label
        Me.Whole_Label3 = New System.Windows.Forms.Label
        Me.Whole_TextBox_Extension = New System.Windows.Forms.TextBox
        Me.Tab_Display = New System.Windows.Forms.TabPage
        Me.Display_CheckBox_DirSave = New System.Windows.Forms.CheckBox
        Me.Display_GroupBox_Color = New System.Windows.Forms.GroupBox
        Me.Display_ComboBox_Color = New System.Windows.Forms.ComboBox
        Me.Display_GroupBox_Opacity = New System.Windows.Forms.GroupBox
        Me.Display_Label_Opacity = New System.Windows.Forms.Label
        Me.Display_TextBox_Opacity = New System.Windows.Forms.TextBox
        Me.Display_TrackBar_Opacity = New System.Windows.Forms.TrackBar
        Me.Display_GroupBox_TabProperty = New System.Windows.Forms.GroupBox
        Me.Display_Radio_Property_Bottom = New System.Windows.Forms.RadioButton
        Me.Display_Radio_Property_Top = New System.Windows.Forms.RadioButton
        Me.Display_GroupBox_TabLayout = New System.Windows.Forms.GroupBox
        Me.Display_Radio_Layout_Bottom = New System.Windows.Forms.RadioButton
        Me.Display_Radio_Layout_Top = New System.Windows.Forms.RadioButton
        Me.Display_Button_FormPositionINIT = New System.Windows.Forms.Button
        Me.Display_CheckBox_Login = New System.Windows.Forms.CheckBox
        Me.Display_CheckBox_FormPosition = New System.Windows.Forms.CheckBox
        Me.Display_GroupBox_Toolbar = New System.Windows.Forms.GroupBox
        Me.Display_Button_ToolBarCustom = New System.Windows.Forms.Button
        Me.Display_NumericUpDown_ListCount = New System.Windows.Forms.NumericUpDown
        Me.Display_Label6 = New System.Windows.Forms.Label
        Me.Display_Label5 = New System.Windows.Forms.Label
        Me.Display_NumericUpDown_Width2 = New System.Windows.Forms.NumericUpDown
        Me.Display_NumericUpDown_Width1 = New System.Windows.Forms.NumericUpDown
        Me.Display_Label4 = New System.Windows.Forms.Label
        Me.Display_Label2 = New System.Windows.Forms.Label
        Me.Display_Label1 = New System.Windows.Forms.Label
        Me.Display_Label3 = New System.Windows.Forms.Label
        Me.Display_Radio_ToolBarFree = New System.Windows.Forms.RadioButton
        Me.Display_Radio_ToolBarButtom = New System.Windows.Forms.RadioButton
        Me.Display_Radio_ToolBarRight = New System.Windows.Forms.RadioButton
        Me.Display_Radio_ToolBarleft = New System.Windows.Forms.RadioButton
        Me.Display_Radio_ToolBarTop = New System.Windows.Forms.RadioButton
        Me.Display_CheckBox_BookNoPosition = New System.Windows.Forms.CheckBox
        Me.Tab_Total = New System.Windows.Forms.TabPage
        Me.Total_Label1 = New System.Windows.Forms.Label
        Me.Total_TabControl1 = New System.Windows.Forms.TabControl
        Me.Total_TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Total_CheckBox_def_ShowLayout = New System.Windows.Forms.CheckBox
        Me.Total_CheckBox_def_ShowItemlist = New System.Windows.Forms.CheckBox
        Me.Total_CheckBox_def_ShowProperty = New System.Windows.Forms.CheckBox
        Me.Total_CheckBox_def_ShowSearch = New System.Windows.Forms.CheckBox
        Me.Total_RadioButton_def_Pattern3 = New System.Windows.Forms.RadioButton
        Me.Total_RadioButton_def_Custom = New System.Windows.Forms.RadioButton
        Me.Total_RadioButton_def_Pattern2 = New System.Windows.Forms.RadioButton
        Me.Total_RadioButton_def_Pattern1 = New System.Windows.Forms.RadioButton
        Me.Total_TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Total_CheckBox_sum_ShowLayout = New System.Windows.Forms.CheckBox
        Me.Total_CheckBox_sum_ShowItemlist = New System.Windows.Forms.CheckBox
        Me.Total_CheckBox_sum_ShowProperty = New System.Windows.Forms.CheckBox
        Me.Total_CheckBox_sum_ShowSearch = New System.Windows.Forms.CheckBox
        Me.Total_RadioButton_sum_Pattern3 = New System.Windows.Forms.RadioButton
        Me.Total_RadioButton_sum_Custom = New System.Windows.Forms.RadioButton
        Me.Total_RadioButton_sum_Pattern2 = New System.Windows.Forms.RadioButton
        Me.Total_RadioButton_sum_Pattern1 = New System.Windows.Forms.RadioButton
        Me.Total_TabPage3 = New System.Windows.Forms.TabPage
        Me.Total_Label2 = New System.Windows.Forms.Label
        Me.Display_CheckBox_FormLink2 = New System.Windows.Forms.CheckBox
        Me.Display_CheckBox_FormLink = New System.Windows.Forms.CheckBox
        Me.Total_CheckBox_TestMode = New System.Windows.Forms.CheckBox
        Me.Total_GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Total_ComboBox_Zoom = New System.Windows.Forms.ComboBox
        Me.Total_GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Total_Radio_WindowFrame3 = New System.Windows.Forms.RadioButton
        Me.Total_Radio_WindowFrame2 = New System.Windows.Forms.RadioButton
        Me.Total_Radio_WindowFrame1 = New System.Windows.Forms.RadioButton
        Me.Tab_Details = New System.Windows.Forms.TabPage
        Me.Details_Button_DefinitionServerDefault = New System.Windows.Forms.Button
        Me.Details_Label4 = New System.Windows.Forms.Label
        Me.Details_Label3 = New System.Windows.Forms.Label
        Me.Details_NumericUpDown_MaxListCount = New System.Windows.Forms.NumericUpDown
        Me.Details_Label1 = New System.Windows.Forms.Label
        Me.Details_NumericUpDown_TimeOut = New System.Windows.Forms.NumericUpDown
        Me.Details_Label2 = New System.Windows.Forms.Label
        Me.Details_CheckBox_DataCompression = New System.Windows.Forms.CheckBox
        Me.Tab_Language = New System.Windows.Forms.TabPage
        Me.Language_RadioButton_Chinese = New System.Windows.Forms.RadioButton
        Me.Language_RadioButton_English = New System.Windows.Forms.RadioButton
        Me.Language_RadioButton_Japanese = New System.Windows.Forms.RadioButton
        Me.Button_Default = New System.Windows.Forms.Button
        Me.Button_Close = New System.Windows.Forms.Button
        Me.Button_application = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.Tab_Whole.SuspendLayout()
        CType(Me.Whole_NumericUpDown_DataPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Whole_NumericUpDown_FileList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab_Display.SuspendLayout()
        Me.Display_GroupBox_Color.SuspendLayout()
        Me.Display_GroupBox_Opacity.SuspendLayout()
        CType(Me.Display_TrackBar_Opacity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Display_GroupBox_TabProperty.SuspendLayout()
        Me.Display_GroupBox_TabLayout.SuspendLayout()
        Me.Display_GroupBox_Toolbar.SuspendLayout()
        CType(Me.Display_NumericUpDown_ListCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Display_NumericUpDown_Width2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Display_NumericUpDown_Width1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab_Total.SuspendLayout()
        Me.Total_TabControl1.SuspendLayout()
        Me.Total_TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Total_TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Total_TabPage3.SuspendLayout()
        Me.Total_GroupBox3.SuspendLayout()
        Me.Total_GroupBox2.SuspendLayout()
        Me.Tab_Details.SuspendLayout()
        CType(Me.Details_NumericUpDown_MaxListCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Details_NumericUpDown_TimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab_Language.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.AccessibleDescription = Nothing
        Me.TabControl1.AccessibleName = Nothing
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.BackgroundImage = Nothing
        Me.TabControl1.Controls.Add(Me.Tab_Whole)
        Me.TabControl1.Controls.Add(Me.Tab_Display)
        Me.TabControl1.Controls.Add(Me.Tab_Total)
        Me.TabControl1.Controls.Add(Me.Tab_Details)
        Me.TabControl1.Controls.Add(Me.Tab_Language)
        Me.TabControl1.Font = Nothing
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'Tab_Whole
        '
        Me.Tab_Whole.AccessibleDescription = Nothing
        Me.Tab_Whole.AccessibleName = Nothing
        resources.ApplyResources(Me.Tab_Whole, "Tab_Whole")
        Me.Tab_Whole.BackColor = System.Drawing.Color.Transparent
        Me.Tab_Whole.BackgroundImage = Nothing
        Me.Tab_Whole.Controls.Add(Me.Whole_CheckBox_WebModeMenu)
        Me.Tab_Whole.Controls.Add(Me.Whole_CheckBox_SheetMask)
        Me.Tab_Whole.Controls.Add(Me.Whole_CheckBox_BookShortcut)
        Me.Tab_Whole.Controls.Add(Me.Whole_CheckBox_LoginUpdate)
        Me.Tab_Whole.Controls.Add(Me.Whole_Label4)
        Me.Tab_Whole.Controls.Add(Me.Whole_Label1)
        Me.Tab_Whole.Controls.Add(Me.Whole_NumericUpDown_DataPreview)
        Me.Tab_Whole.Controls.Add(Me.Whole_NumericUpDown_FileList)
        Me.Tab_Whole.Controls.Add(Me.Whole_Label2)
        Me.Tab_Whole.Controls.Add(Me.Whole_Label3)
        Me.Tab_Whole.Controls.Add(Me.Whole_TextBox_Extension)
        Me.Tab_Whole.Font = Nothing
        Me.Tab_Whole.Name = "Tab_Whole"
        Me.Tab_Whole.UseVisualStyleBackColor = True
        '
        'Whole_CheckBox_WebModeMenu
        '
        Me.Whole_CheckBox_WebModeMenu.AccessibleDescription = Nothing
        Me.Whole_CheckBox_WebModeMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.Whole_CheckBox_WebModeMenu, "Whole_CheckBox_WebModeMenu")
        Me.Whole_CheckBox_WebModeMenu.BackgroundImage = Nothing
        Me.Whole_CheckBox_WebModeMenu.Font = Nothing
        Me.Whole_CheckBox_WebModeMenu.Name = "Whole_CheckBox_WebModeMenu"
        Me.Whole_CheckBox_WebModeMenu.UseVisualStyleBackColor = True
        '
        'Whole_CheckBox_SheetMask
        '
        Me.Whole_CheckBox_SheetMask.AccessibleDescription = Nothing
        Me.Whole_CheckBox_SheetMask.AccessibleName = Nothing
        resources.ApplyResources(Me.Whole_CheckBox_SheetMask, "Whole_CheckBox_SheetMask")
        Me.Whole_CheckBox_SheetMask.BackgroundImage = Nothing
        Me.Whole_CheckBox_SheetMask.Font = Nothing
        Me.Whole_CheckBox_SheetMask.Name = "Whole_CheckBox_SheetMask"
        Me.Whole_CheckBox_SheetMask.UseVisualStyleBackColor = True
        '
        'Whole_CheckBox_BookShortcut
        '
        Me.Whole_CheckBox_BookShortcut.AccessibleDescription = Nothing
        Me.Whole_CheckBox_BookShortcut.AccessibleName = Nothing
        resources.ApplyResources(Me.Whole_CheckBox_BookShortcut, "Whole_CheckBox_BookShortcut")
        Me.Whole_CheckBox_BookShortcut.BackgroundImage = Nothing
        Me.Whole_CheckBox_BookShortcut.Font = Nothing
        Me.Whole_CheckBox_BookShortcut.Name = "Whole_CheckBox_BookShortcut"
        Me.Whole_CheckBox_BookShortcut.UseVisualStyleBackColor = True
        '
        'Whole_CheckBox_LoginUpdate
        '
        Me.Whole_CheckBox_LoginUpdate.AccessibleDescription = Nothing
        Me.Whole_CheckBox_LoginUpdate.AccessibleName = Nothing
        resources.ApplyResources(Me.Whole_CheckBox_LoginUpdate, "Whole_CheckBox_LoginUpdate")
        Me.Whole_CheckBox_LoginUpdate.BackgroundImage = Nothing
        Me.Whole_CheckBox_LoginUpdate.Font = Nothing
        Me.Whole_CheckBox_LoginUpdate.Name = "Whole_CheckBox_LoginUpdate"
        Me.Whole_CheckBox_LoginUpdate.UseVisualStyleBackColor = True
        '
        'Whole_Label4
        '
        Me.Whole_Label4.AccessibleDescription = Nothing
        Me.Whole_Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Whole_Label4, "Whole_Label4")
        Me.Whole_Label4.Font = Nothing
        Me.Whole_Label4.Name = "Whole_Label4"
        '
        'Whole_Label1
        '
        Me.Whole_Label1.AccessibleDescription = Nothing
        Me.Whole_Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Whole_Label1, "Whole_Label1")
        Me.Whole_Label1.Font = Nothing
        Me.Whole_Label1.Name = "Whole_Label1"
        '
        'Whole_NumericUpDown_DataPreview
        '
        Me.Whole_NumericUpDown_DataPreview.AccessibleDescription = Nothing
        Me.Whole_NumericUpDown_DataPreview.AccessibleName = Nothing
        resources.ApplyResources(Me.Whole_NumericUpDown_DataPreview, "Whole_NumericUpDown_DataPreview")
        Me.Whole_NumericUpDown_DataPreview.Font = Nothing
        Me.Whole_NumericUpDown_DataPreview.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.Whole_NumericUpDown_DataPreview.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Whole_NumericUpDown_DataPreview.Name = "Whole_NumericUpDown_DataPreview"
        Me.Whole_NumericUpDown_DataPreview.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Whole_NumericUpDown_FileList
        '
        Me.Whole_NumericUpDown_FileList.AccessibleDescription = Nothing
        Me.Whole_NumericUpDown_FileList.AccessibleName = Nothing
        resources.ApplyResources(Me.Whole_NumericUpDown_FileList, "Whole_NumericUpDown_FileList")
        Me.Whole_NumericUpDown_FileList.Font = Nothing
        Me.Whole_NumericUpDown_FileList.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Whole_NumericUpDown_FileList.Name = "Whole_NumericUpDown_FileList"
        Me.Whole_NumericUpDown_FileList.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Whole_Label2
        '
        Me.Whole_Label2.AccessibleDescription = Nothing
        Me.Whole_Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Whole_Label2, "Whole_Label2")
        Me.Whole_Label2.Font = Nothing
        Me.Whole_Label2.Name = "Whole_Label2"
        '
        'Whole_Label3
        '
        Me.Whole_Label3.AccessibleDescription = Nothing
        Me.Whole_Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Whole_Label3, "Whole_Label3")
        Me.Whole_Label3.Font = Nothing
        Me.Whole_Label3.Name = "Whole_Label3"
        '
        'Whole_TextBox_Extension
        '
        Me.Whole_TextBox_Extension.AccessibleDescription = Nothing
        Me.Whole_TextBox_Extension.AccessibleName = Nothing
        resources.ApplyResources(Me.Whole_TextBox_Extension, "Whole_TextBox_Extension")
        Me.Whole_TextBox_Extension.BackgroundImage = Nothing
        Me.Whole_TextBox_Extension.Font = Nothing
        Me.Whole_TextBox_Extension.Name = "Whole_TextBox_Extension"
        '
        'Tab_Display
        '
        Me.Tab_Display.AccessibleDescription = Nothing
        Me.Tab_Display.AccessibleName = Nothing
        resources.ApplyResources(Me.Tab_Display, "Tab_Display")
        Me.Tab_Display.BackgroundImage = Nothing
        Me.Tab_Display.Controls.Add(Me.Display_CheckBox_DirSave)
        Me.Tab_Display.Controls.Add(Me.Display_GroupBox_Color)
        Me.Tab_Display.Controls.Add(Me.Display_GroupBox_Opacity)
        Me.Tab_Display.Controls.Add(Me.Display_GroupBox_TabProperty)
        Me.Tab_Display.Controls.Add(Me.Display_GroupBox_TabLayout)
        Me.Tab_Display.Controls.Add(Me.Display_Button_FormPositionINIT)
        Me.Tab_Display.Controls.Add(Me.Display_CheckBox_Login)
        Me.Tab_Display.Controls.Add(Me.Display_CheckBox_FormPosition)
        Me.Tab_Display.Controls.Add(Me.Display_GroupBox_Toolbar)
        Me.Tab_Display.Controls.Add(Me.Display_CheckBox_BookNoPosition)
        Me.Tab_Display.Font = Nothing
        Me.Tab_Display.Name = "Tab_Display"
        Me.Tab_Display.UseVisualStyleBackColor = True
        '
        'Display_CheckBox_DirSave
        '
        Me.Display_CheckBox_DirSave.AccessibleDescription = Nothing
        Me.Display_CheckBox_DirSave.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_CheckBox_DirSave, "Display_CheckBox_DirSave")
        Me.Display_CheckBox_DirSave.BackgroundImage = Nothing
        Me.Display_CheckBox_DirSave.Font = Nothing
        Me.Display_CheckBox_DirSave.Name = "Display_CheckBox_DirSave"
        Me.Display_CheckBox_DirSave.UseVisualStyleBackColor = True
        '
        'Display_GroupBox_Color
        '
        Me.Display_GroupBox_Color.AccessibleDescription = Nothing
        Me.Display_GroupBox_Color.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_GroupBox_Color, "Display_GroupBox_Color")
        Me.Display_GroupBox_Color.BackgroundImage = Nothing
        Me.Display_GroupBox_Color.Controls.Add(Me.Display_ComboBox_Color)
        Me.Display_GroupBox_Color.Font = Nothing
        Me.Display_GroupBox_Color.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Display_GroupBox_Color.Name = "Display_GroupBox_Color"
        Me.Display_GroupBox_Color.TabStop = False
        '
        'Display_ComboBox_Color
        '
        Me.Display_ComboBox_Color.AccessibleDescription = Nothing
        Me.Display_ComboBox_Color.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_ComboBox_Color, "Display_ComboBox_Color")
        Me.Display_ComboBox_Color.BackgroundImage = Nothing
        Me.Display_ComboBox_Color.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Display_ComboBox_Color.Font = Nothing
        Me.Display_ComboBox_Color.FormattingEnabled = True
        Me.Display_ComboBox_Color.Name = "Display_ComboBox_Color"
        '
        'Display_GroupBox_Opacity
        '
        Me.Display_GroupBox_Opacity.AccessibleDescription = Nothing
        Me.Display_GroupBox_Opacity.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_GroupBox_Opacity, "Display_GroupBox_Opacity")
        Me.Display_GroupBox_Opacity.BackgroundImage = Nothing
        Me.Display_GroupBox_Opacity.Controls.Add(Me.Display_Label_Opacity)
        Me.Display_GroupBox_Opacity.Controls.Add(Me.Display_TextBox_Opacity)
        Me.Display_GroupBox_Opacity.Controls.Add(Me.Display_TrackBar_Opacity)
        Me.Display_GroupBox_Opacity.Font = Nothing
        Me.Display_GroupBox_Opacity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Display_GroupBox_Opacity.Name = "Display_GroupBox_Opacity"
        Me.Display_GroupBox_Opacity.TabStop = False
        '
        'Display_Label_Opacity
        '
        Me.Display_Label_Opacity.AccessibleDescription = Nothing
        Me.Display_Label_Opacity.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Label_Opacity, "Display_Label_Opacity")
        Me.Display_Label_Opacity.Font = Nothing
        Me.Display_Label_Opacity.Name = "Display_Label_Opacity"
        '
        'Display_TextBox_Opacity
        '
        Me.Display_TextBox_Opacity.AccessibleDescription = Nothing
        Me.Display_TextBox_Opacity.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_TextBox_Opacity, "Display_TextBox_Opacity")
        Me.Display_TextBox_Opacity.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Display_TextBox_Opacity.BackgroundImage = Nothing
        Me.Display_TextBox_Opacity.Font = Nothing
        Me.Display_TextBox_Opacity.Name = "Display_TextBox_Opacity"
        Me.Display_TextBox_Opacity.ReadOnly = True
        '
        'Display_TrackBar_Opacity
        '
        Me.Display_TrackBar_Opacity.AccessibleDescription = Nothing
        Me.Display_TrackBar_Opacity.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_TrackBar_Opacity, "Display_TrackBar_Opacity")
        Me.Display_TrackBar_Opacity.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Display_TrackBar_Opacity.BackgroundImage = Nothing
        Me.Display_TrackBar_Opacity.Font = Nothing
        Me.Display_TrackBar_Opacity.LargeChange = 10
        Me.Display_TrackBar_Opacity.Maximum = 100
        Me.Display_TrackBar_Opacity.Minimum = 20
        Me.Display_TrackBar_Opacity.Name = "Display_TrackBar_Opacity"
        Me.Display_TrackBar_Opacity.SmallChange = 10
        Me.Display_TrackBar_Opacity.TickFrequency = 10
        Me.Display_TrackBar_Opacity.Value = 100
        '
        'Display_GroupBox_TabProperty
        '
        Me.Display_GroupBox_TabProperty.AccessibleDescription = Nothing
        Me.Display_GroupBox_TabProperty.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_GroupBox_TabProperty, "Display_GroupBox_TabProperty")
        Me.Display_GroupBox_TabProperty.BackgroundImage = Nothing
        Me.Display_GroupBox_TabProperty.Controls.Add(Me.Display_Radio_Property_Bottom)
        Me.Display_GroupBox_TabProperty.Controls.Add(Me.Display_Radio_Property_Top)
        Me.Display_GroupBox_TabProperty.Font = Nothing
        Me.Display_GroupBox_TabProperty.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Display_GroupBox_TabProperty.Name = "Display_GroupBox_TabProperty"
        Me.Display_GroupBox_TabProperty.TabStop = False
        '
        'Display_Radio_Property_Bottom
        '
        Me.Display_Radio_Property_Bottom.AccessibleDescription = Nothing
        Me.Display_Radio_Property_Bottom.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Radio_Property_Bottom, "Display_Radio_Property_Bottom")
        Me.Display_Radio_Property_Bottom.BackgroundImage = Nothing
        Me.Display_Radio_Property_Bottom.Font = Nothing
        Me.Display_Radio_Property_Bottom.Name = "Display_Radio_Property_Bottom"
        Me.Display_Radio_Property_Bottom.UseVisualStyleBackColor = True
        '
        'Display_Radio_Property_Top
        '
        Me.Display_Radio_Property_Top.AccessibleDescription = Nothing
        Me.Display_Radio_Property_Top.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Radio_Property_Top, "Display_Radio_Property_Top")
        Me.Display_Radio_Property_Top.BackgroundImage = Nothing
        Me.Display_Radio_Property_Top.Checked = True
        Me.Display_Radio_Property_Top.Font = Nothing
        Me.Display_Radio_Property_Top.Name = "Display_Radio_Property_Top"
        Me.Display_Radio_Property_Top.TabStop = True
        Me.Display_Radio_Property_Top.UseVisualStyleBackColor = True
        '
        'Display_GroupBox_TabLayout
        '
        Me.Display_GroupBox_TabLayout.AccessibleDescription = Nothing
        Me.Display_GroupBox_TabLayout.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_GroupBox_TabLayout, "Display_GroupBox_TabLayout")
        Me.Display_GroupBox_TabLayout.BackgroundImage = Nothing
        Me.Display_GroupBox_TabLayout.Controls.Add(Me.Display_Radio_Layout_Bottom)
        Me.Display_GroupBox_TabLayout.Controls.Add(Me.Display_Radio_Layout_Top)
        Me.Display_GroupBox_TabLayout.Font = Nothing
        Me.Display_GroupBox_TabLayout.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Display_GroupBox_TabLayout.Name = "Display_GroupBox_TabLayout"
        Me.Display_GroupBox_TabLayout.TabStop = False
        '
        'Display_Radio_Layout_Bottom
        '
        Me.Display_Radio_Layout_Bottom.AccessibleDescription = Nothing
        Me.Display_Radio_Layout_Bottom.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Radio_Layout_Bottom, "Display_Radio_Layout_Bottom")
        Me.Display_Radio_Layout_Bottom.BackgroundImage = Nothing
        Me.Display_Radio_Layout_Bottom.Font = Nothing
        Me.Display_Radio_Layout_Bottom.Name = "Display_Radio_Layout_Bottom"
        Me.Display_Radio_Layout_Bottom.UseVisualStyleBackColor = True
        '
        'Display_Radio_Layout_Top
        '
        Me.Display_Radio_Layout_Top.AccessibleDescription = Nothing
        Me.Display_Radio_Layout_Top.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Radio_Layout_Top, "Display_Radio_Layout_Top")
        Me.Display_Radio_Layout_Top.BackgroundImage = Nothing
        Me.Display_Radio_Layout_Top.Checked = True
        Me.Display_Radio_Layout_Top.Font = Nothing
        Me.Display_Radio_Layout_Top.Name = "Display_Radio_Layout_Top"
        Me.Display_Radio_Layout_Top.TabStop = True
        Me.Display_Radio_Layout_Top.UseVisualStyleBackColor = True
        '
        'Display_Button_FormPositionINIT
        '
        Me.Display_Button_FormPositionINIT.AccessibleDescription = Nothing
        Me.Display_Button_FormPositionINIT.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Button_FormPositionINIT, "Display_Button_FormPositionINIT")
        Me.Display_Button_FormPositionINIT.BackgroundImage = Nothing
        Me.Display_Button_FormPositionINIT.Font = Nothing
        Me.Display_Button_FormPositionINIT.Name = "Display_Button_FormPositionINIT"
        '
        'Display_CheckBox_Login
        '
        Me.Display_CheckBox_Login.AccessibleDescription = Nothing
        Me.Display_CheckBox_Login.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_CheckBox_Login, "Display_CheckBox_Login")
        Me.Display_CheckBox_Login.BackgroundImage = Nothing
        Me.Display_CheckBox_Login.Font = Nothing
        Me.Display_CheckBox_Login.Name = "Display_CheckBox_Login"
        '
        'Display_CheckBox_FormPosition
        '
        Me.Display_CheckBox_FormPosition.AccessibleDescription = Nothing
        Me.Display_CheckBox_FormPosition.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_CheckBox_FormPosition, "Display_CheckBox_FormPosition")
        Me.Display_CheckBox_FormPosition.BackgroundImage = Nothing
        Me.Display_CheckBox_FormPosition.Font = Nothing
        Me.Display_CheckBox_FormPosition.Name = "Display_CheckBox_FormPosition"
        '
        'Display_GroupBox_Toolbar
        '
        Me.Display_GroupBox_Toolbar.AccessibleDescription = Nothing
        Me.Display_GroupBox_Toolbar.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_GroupBox_Toolbar, "Display_GroupBox_Toolbar")
        Me.Display_GroupBox_Toolbar.BackgroundImage = Nothing
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_Button_ToolBarCustom)
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_NumericUpDown_ListCount)
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_Label6)
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_Label5)
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_NumericUpDown_Width2)
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_NumericUpDown_Width1)
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_Label4)
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_Label2)
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_Label1)
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_Label3)
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_Radio_ToolBarFree)
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_Radio_ToolBarButtom)
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_Radio_ToolBarRight)
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_Radio_ToolBarleft)
        Me.Display_GroupBox_Toolbar.Controls.Add(Me.Display_Radio_ToolBarTop)
        Me.Display_GroupBox_Toolbar.Font = Nothing
        Me.Display_GroupBox_Toolbar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Display_GroupBox_Toolbar.Name = "Display_GroupBox_Toolbar"
        Me.Display_GroupBox_Toolbar.TabStop = False
        '
        'Display_Button_ToolBarCustom
        '
        Me.Display_Button_ToolBarCustom.AccessibleDescription = Nothing
        Me.Display_Button_ToolBarCustom.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Button_ToolBarCustom, "Display_Button_ToolBarCustom")
        Me.Display_Button_ToolBarCustom.BackgroundImage = Nothing
        Me.Display_Button_ToolBarCustom.Font = Nothing
        Me.Display_Button_ToolBarCustom.Name = "Display_Button_ToolBarCustom"
        '
        'Display_NumericUpDown_ListCount
        '
        Me.Display_NumericUpDown_ListCount.AccessibleDescription = Nothing
        Me.Display_NumericUpDown_ListCount.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_NumericUpDown_ListCount, "Display_NumericUpDown_ListCount")
        Me.Display_NumericUpDown_ListCount.Font = Nothing
        Me.Display_NumericUpDown_ListCount.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.Display_NumericUpDown_ListCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Display_NumericUpDown_ListCount.Name = "Display_NumericUpDown_ListCount"
        Me.Display_NumericUpDown_ListCount.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Display_Label6
        '
        Me.Display_Label6.AccessibleDescription = Nothing
        Me.Display_Label6.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Label6, "Display_Label6")
        Me.Display_Label6.Font = Nothing
        Me.Display_Label6.Name = "Display_Label6"
        '
        'Display_Label5
        '
        Me.Display_Label5.AccessibleDescription = Nothing
        Me.Display_Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Label5, "Display_Label5")
        Me.Display_Label5.Font = Nothing
        Me.Display_Label5.Name = "Display_Label5"
        '
        'Display_NumericUpDown_Width2
        '
        Me.Display_NumericUpDown_Width2.AccessibleDescription = Nothing
        Me.Display_NumericUpDown_Width2.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_NumericUpDown_Width2, "Display_NumericUpDown_Width2")
        Me.Display_NumericUpDown_Width2.Font = Nothing
        Me.Display_NumericUpDown_Width2.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Display_NumericUpDown_Width2.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.Display_NumericUpDown_Width2.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Display_NumericUpDown_Width2.Name = "Display_NumericUpDown_Width2"
        Me.Display_NumericUpDown_Width2.Value = New Decimal(New Integer() {250, 0, 0, 0})
        '
        'Display_NumericUpDown_Width1
        '
        Me.Display_NumericUpDown_Width1.AccessibleDescription = Nothing
        Me.Display_NumericUpDown_Width1.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_NumericUpDown_Width1, "Display_NumericUpDown_Width1")
        Me.Display_NumericUpDown_Width1.Font = Nothing
        Me.Display_NumericUpDown_Width1.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Display_NumericUpDown_Width1.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.Display_NumericUpDown_Width1.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Display_NumericUpDown_Width1.Name = "Display_NumericUpDown_Width1"
        Me.Display_NumericUpDown_Width1.Value = New Decimal(New Integer() {150, 0, 0, 0})
        '
        'Display_Label4
        '
        Me.Display_Label4.AccessibleDescription = Nothing
        Me.Display_Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Label4, "Display_Label4")
        Me.Display_Label4.Font = Nothing
        Me.Display_Label4.Name = "Display_Label4"
        '
        'Display_Label2
        '
        Me.Display_Label2.AccessibleDescription = Nothing
        Me.Display_Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Label2, "Display_Label2")
        Me.Display_Label2.Font = Nothing
        Me.Display_Label2.Name = "Display_Label2"
        '
        'Display_Label1
        '
        Me.Display_Label1.AccessibleDescription = Nothing
        Me.Display_Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Label1, "Display_Label1")
        Me.Display_Label1.Font = Nothing
        Me.Display_Label1.Name = "Display_Label1"
        '
        'Display_Label3
        '
        Me.Display_Label3.AccessibleDescription = Nothing
        Me.Display_Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Label3, "Display_Label3")
        Me.Display_Label3.Font = Nothing
        Me.Display_Label3.Name = "Display_Label3"
        '
        'Display_Radio_ToolBarFree
        '
        Me.Display_Radio_ToolBarFree.AccessibleDescription = Nothing
        Me.Display_Radio_ToolBarFree.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Radio_ToolBarFree, "Display_Radio_ToolBarFree")
        Me.Display_Radio_ToolBarFree.BackgroundImage = Nothing
        Me.Display_Radio_ToolBarFree.Font = Nothing
        Me.Display_Radio_ToolBarFree.Name = "Display_Radio_ToolBarFree"
        '
        'Display_Radio_ToolBarButtom
        '
        Me.Display_Radio_ToolBarButtom.AccessibleDescription = Nothing
        Me.Display_Radio_ToolBarButtom.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Radio_ToolBarButtom, "Display_Radio_ToolBarButtom")
        Me.Display_Radio_ToolBarButtom.BackgroundImage = Nothing
        Me.Display_Radio_ToolBarButtom.Font = Nothing
        Me.Display_Radio_ToolBarButtom.Name = "Display_Radio_ToolBarButtom"
        '
        'Display_Radio_ToolBarRight
        '
        Me.Display_Radio_ToolBarRight.AccessibleDescription = Nothing
        Me.Display_Radio_ToolBarRight.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Radio_ToolBarRight, "Display_Radio_ToolBarRight")
        Me.Display_Radio_ToolBarRight.BackgroundImage = Nothing
        Me.Display_Radio_ToolBarRight.Font = Nothing
        Me.Display_Radio_ToolBarRight.Name = "Display_Radio_ToolBarRight"
        '
        'Display_Radio_ToolBarleft
        '
        Me.Display_Radio_ToolBarleft.AccessibleDescription = Nothing
        Me.Display_Radio_ToolBarleft.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Radio_ToolBarleft, "Display_Radio_ToolBarleft")
        Me.Display_Radio_ToolBarleft.BackgroundImage = Nothing
        Me.Display_Radio_ToolBarleft.Font = Nothing
        Me.Display_Radio_ToolBarleft.Name = "Display_Radio_ToolBarleft"
        '
        'Display_Radio_ToolBarTop
        '
        Me.Display_Radio_ToolBarTop.AccessibleDescription = Nothing
        Me.Display_Radio_ToolBarTop.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_Radio_ToolBarTop, "Display_Radio_ToolBarTop")
        Me.Display_Radio_ToolBarTop.BackgroundImage = Nothing
        Me.Display_Radio_ToolBarTop.Checked = True
        Me.Display_Radio_ToolBarTop.Font = Nothing
        Me.Display_Radio_ToolBarTop.Name = "Display_Radio_ToolBarTop"
        Me.Display_Radio_ToolBarTop.TabStop = True
        '
        'Display_CheckBox_BookNoPosition
        '
        Me.Display_CheckBox_BookNoPosition.AccessibleDescription = Nothing
        Me.Display_CheckBox_BookNoPosition.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_CheckBox_BookNoPosition, "Display_CheckBox_BookNoPosition")
        Me.Display_CheckBox_BookNoPosition.BackgroundImage = Nothing
        Me.Display_CheckBox_BookNoPosition.Font = Nothing
        Me.Display_CheckBox_BookNoPosition.Name = "Display_CheckBox_BookNoPosition"
        '
        'Tab_Total
        '
        Me.Tab_Total.AccessibleDescription = Nothing
        Me.Tab_Total.AccessibleName = Nothing
        resources.ApplyResources(Me.Tab_Total, "Tab_Total")
        Me.Tab_Total.BackgroundImage = Nothing
        Me.Tab_Total.Controls.Add(Me.Total_Label1)
        Me.Tab_Total.Controls.Add(Me.Total_TabControl1)
        Me.Tab_Total.Controls.Add(Me.Total_CheckBox_TestMode)
        Me.Tab_Total.Controls.Add(Me.Total_GroupBox3)
        Me.Tab_Total.Controls.Add(Me.Total_GroupBox2)
        Me.Tab_Total.Font = Nothing
        Me.Tab_Total.Name = "Tab_Total"
        Me.Tab_Total.UseVisualStyleBackColor = True
        '
        'Total_Label1
        '
        Me.Total_Label1.AccessibleDescription = Nothing
        Me.Total_Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_Label1, "Total_Label1")
        Me.Total_Label1.Font = Nothing
        Me.Total_Label1.Name = "Total_Label1"
        '
        'Total_TabControl1
        '
        Me.Total_TabControl1.AccessibleDescription = Nothing
        Me.Total_TabControl1.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_TabControl1, "Total_TabControl1")
        Me.Total_TabControl1.BackgroundImage = Nothing
        Me.Total_TabControl1.Controls.Add(Me.Total_TabPage1)
        Me.Total_TabControl1.Controls.Add(Me.Total_TabPage2)
        Me.Total_TabControl1.Controls.Add(Me.Total_TabPage3)
        Me.Total_TabControl1.Font = Nothing
        Me.Total_TabControl1.Multiline = True
        Me.Total_TabControl1.Name = "Total_TabControl1"
        Me.Total_TabControl1.SelectedIndex = 0
        '
        'Total_TabPage1
        '
        Me.Total_TabPage1.AccessibleDescription = Nothing
        Me.Total_TabPage1.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_TabPage1, "Total_TabPage1")
        Me.Total_TabPage1.BackgroundImage = Nothing
        Me.Total_TabPage1.Controls.Add(Me.GroupBox1)
        Me.Total_TabPage1.Controls.Add(Me.Total_RadioButton_def_Pattern3)
        Me.Total_TabPage1.Controls.Add(Me.Total_RadioButton_def_Custom)
        Me.Total_TabPage1.Controls.Add(Me.Total_RadioButton_def_Pattern2)
        Me.Total_TabPage1.Controls.Add(Me.Total_RadioButton_def_Pattern1)
        Me.Total_TabPage1.Font = Nothing
        Me.Total_TabPage1.Name = "Total_TabPage1"
        Me.Total_TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.Total_CheckBox_def_ShowLayout)
        Me.GroupBox1.Controls.Add(Me.Total_CheckBox_def_ShowItemlist)
        Me.GroupBox1.Controls.Add(Me.Total_CheckBox_def_ShowProperty)
        Me.GroupBox1.Controls.Add(Me.Total_CheckBox_def_ShowSearch)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Total_CheckBox_def_ShowLayout
        '
        Me.Total_CheckBox_def_ShowLayout.AccessibleDescription = Nothing
        Me.Total_CheckBox_def_ShowLayout.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_CheckBox_def_ShowLayout, "Total_CheckBox_def_ShowLayout")
        Me.Total_CheckBox_def_ShowLayout.BackgroundImage = Nothing
        Me.Total_CheckBox_def_ShowLayout.Font = Nothing
        Me.Total_CheckBox_def_ShowLayout.Name = "Total_CheckBox_def_ShowLayout"
        '
        'Total_CheckBox_def_ShowItemlist
        '
        Me.Total_CheckBox_def_ShowItemlist.AccessibleDescription = Nothing
        Me.Total_CheckBox_def_ShowItemlist.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_CheckBox_def_ShowItemlist, "Total_CheckBox_def_ShowItemlist")
        Me.Total_CheckBox_def_ShowItemlist.BackgroundImage = Nothing
        Me.Total_CheckBox_def_ShowItemlist.Font = Nothing
        Me.Total_CheckBox_def_ShowItemlist.Name = "Total_CheckBox_def_ShowItemlist"
        '
        'Total_CheckBox_def_ShowProperty
        '
        Me.Total_CheckBox_def_ShowProperty.AccessibleDescription = Nothing
        Me.Total_CheckBox_def_ShowProperty.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_CheckBox_def_ShowProperty, "Total_CheckBox_def_ShowProperty")
        Me.Total_CheckBox_def_ShowProperty.BackgroundImage = Nothing
        Me.Total_CheckBox_def_ShowProperty.Font = Nothing
        Me.Total_CheckBox_def_ShowProperty.Name = "Total_CheckBox_def_ShowProperty"
        '
        'Total_CheckBox_def_ShowSearch
        '
        Me.Total_CheckBox_def_ShowSearch.AccessibleDescription = Nothing
        Me.Total_CheckBox_def_ShowSearch.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_CheckBox_def_ShowSearch, "Total_CheckBox_def_ShowSearch")
        Me.Total_CheckBox_def_ShowSearch.BackgroundImage = Nothing
        Me.Total_CheckBox_def_ShowSearch.Font = Nothing
        Me.Total_CheckBox_def_ShowSearch.Name = "Total_CheckBox_def_ShowSearch"
        '
        'Total_RadioButton_def_Pattern3
        '
        Me.Total_RadioButton_def_Pattern3.AccessibleDescription = Nothing
        Me.Total_RadioButton_def_Pattern3.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_RadioButton_def_Pattern3, "Total_RadioButton_def_Pattern3")
        Me.Total_RadioButton_def_Pattern3.BackgroundImage = Nothing
        Me.Total_RadioButton_def_Pattern3.Font = Nothing
        Me.Total_RadioButton_def_Pattern3.Name = "Total_RadioButton_def_Pattern3"
        Me.Total_RadioButton_def_Pattern3.UseVisualStyleBackColor = True
        '
        'Total_RadioButton_def_Custom
        '
        Me.Total_RadioButton_def_Custom.AccessibleDescription = Nothing
        Me.Total_RadioButton_def_Custom.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_RadioButton_def_Custom, "Total_RadioButton_def_Custom")
        Me.Total_RadioButton_def_Custom.BackgroundImage = Nothing
        Me.Total_RadioButton_def_Custom.Font = Nothing
        Me.Total_RadioButton_def_Custom.Name = "Total_RadioButton_def_Custom"
        Me.Total_RadioButton_def_Custom.UseVisualStyleBackColor = True
        '
        'Total_RadioButton_def_Pattern2
        '
        Me.Total_RadioButton_def_Pattern2.AccessibleDescription = Nothing
        Me.Total_RadioButton_def_Pattern2.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_RadioButton_def_Pattern2, "Total_RadioButton_def_Pattern2")
        Me.Total_RadioButton_def_Pattern2.BackgroundImage = Nothing
        Me.Total_RadioButton_def_Pattern2.Font = Nothing
        Me.Total_RadioButton_def_Pattern2.Name = "Total_RadioButton_def_Pattern2"
        Me.Total_RadioButton_def_Pattern2.UseVisualStyleBackColor = True
        '
        'Total_RadioButton_def_Pattern1
        '
        Me.Total_RadioButton_def_Pattern1.AccessibleDescription = Nothing
        Me.Total_RadioButton_def_Pattern1.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_RadioButton_def_Pattern1, "Total_RadioButton_def_Pattern1")
        Me.Total_RadioButton_def_Pattern1.BackgroundImage = Nothing
        Me.Total_RadioButton_def_Pattern1.Checked = True
        Me.Total_RadioButton_def_Pattern1.Font = Nothing
        Me.Total_RadioButton_def_Pattern1.Name = "Total_RadioButton_def_Pattern1"
        Me.Total_RadioButton_def_Pattern1.TabStop = True
        Me.Total_RadioButton_def_Pattern1.UseVisualStyleBackColor = True
        '
        'Total_TabPage2
        '
        Me.Total_TabPage2.AccessibleDescription = Nothing
        Me.Total_TabPage2.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_TabPage2, "Total_TabPage2")
        Me.Total_TabPage2.BackgroundImage = Nothing
        Me.Total_TabPage2.Controls.Add(Me.GroupBox2)
        Me.Total_TabPage2.Controls.Add(Me.Total_RadioButton_sum_Pattern3)
        Me.Total_TabPage2.Controls.Add(Me.Total_RadioButton_sum_Custom)
        Me.Total_TabPage2.Controls.Add(Me.Total_RadioButton_sum_Pattern2)
        Me.Total_TabPage2.Controls.Add(Me.Total_RadioButton_sum_Pattern1)
        Me.Total_TabPage2.Font = Nothing
        Me.Total_TabPage2.Name = "Total_TabPage2"
        Me.Total_TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleDescription = Nothing
        Me.GroupBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BackgroundImage = Nothing
        Me.GroupBox2.Controls.Add(Me.Total_CheckBox_sum_ShowLayout)
        Me.GroupBox2.Controls.Add(Me.Total_CheckBox_sum_ShowItemlist)
        Me.GroupBox2.Controls.Add(Me.Total_CheckBox_sum_ShowProperty)
        Me.GroupBox2.Controls.Add(Me.Total_CheckBox_sum_ShowSearch)
        Me.GroupBox2.Font = Nothing
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Total_CheckBox_sum_ShowLayout
        '
        Me.Total_CheckBox_sum_ShowLayout.AccessibleDescription = Nothing
        Me.Total_CheckBox_sum_ShowLayout.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_CheckBox_sum_ShowLayout, "Total_CheckBox_sum_ShowLayout")
        Me.Total_CheckBox_sum_ShowLayout.BackgroundImage = Nothing
        Me.Total_CheckBox_sum_ShowLayout.Font = Nothing
        Me.Total_CheckBox_sum_ShowLayout.Name = "Total_CheckBox_sum_ShowLayout"
        '
        'Total_CheckBox_sum_ShowItemlist
        '
        Me.Total_CheckBox_sum_ShowItemlist.AccessibleDescription = Nothing
        Me.Total_CheckBox_sum_ShowItemlist.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_CheckBox_sum_ShowItemlist, "Total_CheckBox_sum_ShowItemlist")
        Me.Total_CheckBox_sum_ShowItemlist.BackgroundImage = Nothing
        Me.Total_CheckBox_sum_ShowItemlist.Font = Nothing
        Me.Total_CheckBox_sum_ShowItemlist.Name = "Total_CheckBox_sum_ShowItemlist"
        '
        'Total_CheckBox_sum_ShowProperty
        '
        Me.Total_CheckBox_sum_ShowProperty.AccessibleDescription = Nothing
        Me.Total_CheckBox_sum_ShowProperty.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_CheckBox_sum_ShowProperty, "Total_CheckBox_sum_ShowProperty")
        Me.Total_CheckBox_sum_ShowProperty.BackgroundImage = Nothing
        Me.Total_CheckBox_sum_ShowProperty.Font = Nothing
        Me.Total_CheckBox_sum_ShowProperty.Name = "Total_CheckBox_sum_ShowProperty"
        '
        'Total_CheckBox_sum_ShowSearch
        '
        Me.Total_CheckBox_sum_ShowSearch.AccessibleDescription = Nothing
        Me.Total_CheckBox_sum_ShowSearch.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_CheckBox_sum_ShowSearch, "Total_CheckBox_sum_ShowSearch")
        Me.Total_CheckBox_sum_ShowSearch.BackgroundImage = Nothing
        Me.Total_CheckBox_sum_ShowSearch.Font = Nothing
        Me.Total_CheckBox_sum_ShowSearch.Name = "Total_CheckBox_sum_ShowSearch"
        '
        'Total_RadioButton_sum_Pattern3
        '
        Me.Total_RadioButton_sum_Pattern3.AccessibleDescription = Nothing
        Me.Total_RadioButton_sum_Pattern3.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_RadioButton_sum_Pattern3, "Total_RadioButton_sum_Pattern3")
        Me.Total_RadioButton_sum_Pattern3.BackgroundImage = Nothing
        Me.Total_RadioButton_sum_Pattern3.Font = Nothing
        Me.Total_RadioButton_sum_Pattern3.Name = "Total_RadioButton_sum_Pattern3"
        Me.Total_RadioButton_sum_Pattern3.UseVisualStyleBackColor = True
        '
        'Total_RadioButton_sum_Custom
        '
        Me.Total_RadioButton_sum_Custom.AccessibleDescription = Nothing
        Me.Total_RadioButton_sum_Custom.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_RadioButton_sum_Custom, "Total_RadioButton_sum_Custom")
        Me.Total_RadioButton_sum_Custom.BackgroundImage = Nothing
        Me.Total_RadioButton_sum_Custom.Font = Nothing
        Me.Total_RadioButton_sum_Custom.Name = "Total_RadioButton_sum_Custom"
        Me.Total_RadioButton_sum_Custom.UseVisualStyleBackColor = True
        '
        'Total_RadioButton_sum_Pattern2
        '
        Me.Total_RadioButton_sum_Pattern2.AccessibleDescription = Nothing
        Me.Total_RadioButton_sum_Pattern2.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_RadioButton_sum_Pattern2, "Total_RadioButton_sum_Pattern2")
        Me.Total_RadioButton_sum_Pattern2.BackgroundImage = Nothing
        Me.Total_RadioButton_sum_Pattern2.Font = Nothing
        Me.Total_RadioButton_sum_Pattern2.Name = "Total_RadioButton_sum_Pattern2"
        Me.Total_RadioButton_sum_Pattern2.UseVisualStyleBackColor = True
        '
        'Total_RadioButton_sum_Pattern1
        '
        Me.Total_RadioButton_sum_Pattern1.AccessibleDescription = Nothing
        Me.Total_RadioButton_sum_Pattern1.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_RadioButton_sum_Pattern1, "Total_RadioButton_sum_Pattern1")
        Me.Total_RadioButton_sum_Pattern1.BackgroundImage = Nothing
        Me.Total_RadioButton_sum_Pattern1.Checked = True
        Me.Total_RadioButton_sum_Pattern1.Font = Nothing
        Me.Total_RadioButton_sum_Pattern1.Name = "Total_RadioButton_sum_Pattern1"
        Me.Total_RadioButton_sum_Pattern1.TabStop = True
        Me.Total_RadioButton_sum_Pattern1.UseVisualStyleBackColor = True
        '
        'Total_TabPage3
        '
        Me.Total_TabPage3.AccessibleDescription = Nothing
        Me.Total_TabPage3.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_TabPage3, "Total_TabPage3")
        Me.Total_TabPage3.BackgroundImage = Nothing
        Me.Total_TabPage3.Controls.Add(Me.Total_Label2)
        Me.Total_TabPage3.Controls.Add(Me.Display_CheckBox_FormLink2)
        Me.Total_TabPage3.Controls.Add(Me.Display_CheckBox_FormLink)
        Me.Total_TabPage3.Font = Nothing
        Me.Total_TabPage3.Name = "Total_TabPage3"
        Me.Total_TabPage3.UseVisualStyleBackColor = True
        '
        'Total_Label2
        '
        Me.Total_Label2.AccessibleDescription = Nothing
        Me.Total_Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_Label2, "Total_Label2")
        Me.Total_Label2.Font = Nothing
        Me.Total_Label2.ForeColor = System.Drawing.Color.Blue
        Me.Total_Label2.Name = "Total_Label2"
        '
        'Display_CheckBox_FormLink2
        '
        Me.Display_CheckBox_FormLink2.AccessibleDescription = Nothing
        Me.Display_CheckBox_FormLink2.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_CheckBox_FormLink2, "Display_CheckBox_FormLink2")
        Me.Display_CheckBox_FormLink2.BackgroundImage = Nothing
        Me.Display_CheckBox_FormLink2.Font = Nothing
        Me.Display_CheckBox_FormLink2.Name = "Display_CheckBox_FormLink2"
        Me.Display_CheckBox_FormLink2.UseVisualStyleBackColor = True
        '
        'Display_CheckBox_FormLink
        '
        Me.Display_CheckBox_FormLink.AccessibleDescription = Nothing
        Me.Display_CheckBox_FormLink.AccessibleName = Nothing
        resources.ApplyResources(Me.Display_CheckBox_FormLink, "Display_CheckBox_FormLink")
        Me.Display_CheckBox_FormLink.BackgroundImage = Nothing
        Me.Display_CheckBox_FormLink.Font = Nothing
        Me.Display_CheckBox_FormLink.Name = "Display_CheckBox_FormLink"
        Me.Display_CheckBox_FormLink.UseVisualStyleBackColor = True
        '
        'Total_CheckBox_TestMode
        '
        Me.Total_CheckBox_TestMode.AccessibleDescription = Nothing
        Me.Total_CheckBox_TestMode.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_CheckBox_TestMode, "Total_CheckBox_TestMode")
        Me.Total_CheckBox_TestMode.BackgroundImage = Nothing
        Me.Total_CheckBox_TestMode.Font = Nothing
        Me.Total_CheckBox_TestMode.Name = "Total_CheckBox_TestMode"
        Me.Total_CheckBox_TestMode.UseVisualStyleBackColor = True
        '
        'Total_GroupBox3
        '
        Me.Total_GroupBox3.AccessibleDescription = Nothing
        Me.Total_GroupBox3.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_GroupBox3, "Total_GroupBox3")
        Me.Total_GroupBox3.BackgroundImage = Nothing
        Me.Total_GroupBox3.Controls.Add(Me.Total_ComboBox_Zoom)
        Me.Total_GroupBox3.Font = Nothing
        Me.Total_GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Total_GroupBox3.Name = "Total_GroupBox3"
        Me.Total_GroupBox3.TabStop = False
        '
        'Total_ComboBox_Zoom
        '
        Me.Total_ComboBox_Zoom.AccessibleDescription = Nothing
        Me.Total_ComboBox_Zoom.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_ComboBox_Zoom, "Total_ComboBox_Zoom")
        Me.Total_ComboBox_Zoom.BackgroundImage = Nothing
        Me.Total_ComboBox_Zoom.Font = Nothing
        Me.Total_ComboBox_Zoom.Items.AddRange(New Object() {resources.GetString("Total_ComboBox_Zoom.Items"), resources.GetString("Total_ComboBox_Zoom.Items1"), resources.GetString("Total_ComboBox_Zoom.Items2"), resources.GetString("Total_ComboBox_Zoom.Items3"), resources.GetString("Total_ComboBox_Zoom.Items4"), resources.GetString("Total_ComboBox_Zoom.Items5")})
        Me.Total_ComboBox_Zoom.Name = "Total_ComboBox_Zoom"
        '
        'Total_GroupBox2
        '
        Me.Total_GroupBox2.AccessibleDescription = Nothing
        Me.Total_GroupBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_GroupBox2, "Total_GroupBox2")
        Me.Total_GroupBox2.BackgroundImage = Nothing
        Me.Total_GroupBox2.Controls.Add(Me.Total_Radio_WindowFrame3)
        Me.Total_GroupBox2.Controls.Add(Me.Total_Radio_WindowFrame2)
        Me.Total_GroupBox2.Controls.Add(Me.Total_Radio_WindowFrame1)
        Me.Total_GroupBox2.Font = Nothing
        Me.Total_GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Total_GroupBox2.Name = "Total_GroupBox2"
        Me.Total_GroupBox2.TabStop = False
        '
        'Total_Radio_WindowFrame3
        '
        Me.Total_Radio_WindowFrame3.AccessibleDescription = Nothing
        Me.Total_Radio_WindowFrame3.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_Radio_WindowFrame3, "Total_Radio_WindowFrame3")
        Me.Total_Radio_WindowFrame3.BackgroundImage = Nothing
        Me.Total_Radio_WindowFrame3.Checked = True
        Me.Total_Radio_WindowFrame3.Font = Nothing
        Me.Total_Radio_WindowFrame3.Name = "Total_Radio_WindowFrame3"
        Me.Total_Radio_WindowFrame3.TabStop = True
        Me.Total_Radio_WindowFrame3.UseVisualStyleBackColor = True
        '
        'Total_Radio_WindowFrame2
        '
        Me.Total_Radio_WindowFrame2.AccessibleDescription = Nothing
        Me.Total_Radio_WindowFrame2.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_Radio_WindowFrame2, "Total_Radio_WindowFrame2")
        Me.Total_Radio_WindowFrame2.BackgroundImage = Nothing
        Me.Total_Radio_WindowFrame2.Font = Nothing
        Me.Total_Radio_WindowFrame2.Name = "Total_Radio_WindowFrame2"
        Me.Total_Radio_WindowFrame2.UseVisualStyleBackColor = True
        '
        'Total_Radio_WindowFrame1
        '
        Me.Total_Radio_WindowFrame1.AccessibleDescription = Nothing
        Me.Total_Radio_WindowFrame1.AccessibleName = Nothing
        resources.ApplyResources(Me.Total_Radio_WindowFrame1, "Total_Radio_WindowFrame1")
        Me.Total_Radio_WindowFrame1.BackgroundImage = Nothing
        Me.Total_Radio_WindowFrame1.Font = Nothing
        Me.Total_Radio_WindowFrame1.Name = "Total_Radio_WindowFrame1"
        Me.Total_Radio_WindowFrame1.UseVisualStyleBackColor = True
        '
        'Tab_Details
        '
        Me.Tab_Details.AccessibleDescription = Nothing
        Me.Tab_Details.AccessibleName = Nothing
        resources.ApplyResources(Me.Tab_Details, "Tab_Details")
        Me.Tab_Details.BackgroundImage = Nothing
        Me.Tab_Details.Controls.Add(Me.Details_Button_DefinitionServerDefault)
        Me.Tab_Details.Controls.Add(Me.Details_Label4)
        Me.Tab_Details.Controls.Add(Me.Details_Label3)
        Me.Tab_Details.Controls.Add(Me.Details_NumericUpDown_MaxListCount)
        Me.Tab_Details.Controls.Add(Me.Details_Label1)
        Me.Tab_Details.Controls.Add(Me.Details_NumericUpDown_TimeOut)
        Me.Tab_Details.Controls.Add(Me.Details_Label2)
        Me.Tab_Details.Controls.Add(Me.Details_CheckBox_DataCompression)
        Me.Tab_Details.Font = Nothing
        Me.Tab_Details.Name = "Tab_Details"
        Me.Tab_Details.UseVisualStyleBackColor = True
        '
        'Details_Button_DefinitionServerDefault
        '
        Me.Details_Button_DefinitionServerDefault.AccessibleDescription = Nothing
        Me.Details_Button_DefinitionServerDefault.AccessibleName = Nothing
        resources.ApplyResources(Me.Details_Button_DefinitionServerDefault, "Details_Button_DefinitionServerDefault")
        Me.Details_Button_DefinitionServerDefault.BackgroundImage = Nothing
        Me.Details_Button_DefinitionServerDefault.Font = Nothing
        Me.Details_Button_DefinitionServerDefault.Name = "Details_Button_DefinitionServerDefault"
        '
        'Details_Label4
        '
        Me.Details_Label4.AccessibleDescription = Nothing
        Me.Details_Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Details_Label4, "Details_Label4")
        Me.Details_Label4.Font = Nothing
        Me.Details_Label4.Name = "Details_Label4"
        '
        'Details_Label3
        '
        Me.Details_Label3.AccessibleDescription = Nothing
        Me.Details_Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Details_Label3, "Details_Label3")
        Me.Details_Label3.Font = Nothing
        Me.Details_Label3.Name = "Details_Label3"
        '
        'Details_NumericUpDown_MaxListCount
        '
        Me.Details_NumericUpDown_MaxListCount.AccessibleDescription = Nothing
        Me.Details_NumericUpDown_MaxListCount.AccessibleName = Nothing
        resources.ApplyResources(Me.Details_NumericUpDown_MaxListCount, "Details_NumericUpDown_MaxListCount")
        Me.Details_NumericUpDown_MaxListCount.Font = Nothing
        Me.Details_NumericUpDown_MaxListCount.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.Details_NumericUpDown_MaxListCount.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.Details_NumericUpDown_MaxListCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Details_NumericUpDown_MaxListCount.Name = "Details_NumericUpDown_MaxListCount"
        Me.Details_NumericUpDown_MaxListCount.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'Details_Label1
        '
        Me.Details_Label1.AccessibleDescription = Nothing
        Me.Details_Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Details_Label1, "Details_Label1")
        Me.Details_Label1.Font = Nothing
        Me.Details_Label1.Name = "Details_Label1"
        '
        'Details_NumericUpDown_TimeOut
        '
        Me.Details_NumericUpDown_TimeOut.AccessibleDescription = Nothing
        Me.Details_NumericUpDown_TimeOut.AccessibleName = Nothing
        resources.ApplyResources(Me.Details_NumericUpDown_TimeOut, "Details_NumericUpDown_TimeOut")
        Me.Details_NumericUpDown_TimeOut.Font = Nothing
        Me.Details_NumericUpDown_TimeOut.Increment = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Details_NumericUpDown_TimeOut.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.Details_NumericUpDown_TimeOut.Minimum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Details_NumericUpDown_TimeOut.Name = "Details_NumericUpDown_TimeOut"
        Me.Details_NumericUpDown_TimeOut.Value = New Decimal(New Integer() {180000, 0, 0, 0})
        '
        'Details_Label2
        '
        Me.Details_Label2.AccessibleDescription = Nothing
        Me.Details_Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Details_Label2, "Details_Label2")
        Me.Details_Label2.Font = Nothing
        Me.Details_Label2.Name = "Details_Label2"
        '
        'Details_CheckBox_DataCompression
        '
        Me.Details_CheckBox_DataCompression.AccessibleDescription = Nothing
        Me.Details_CheckBox_DataCompression.AccessibleName = Nothing
        resources.ApplyResources(Me.Details_CheckBox_DataCompression, "Details_CheckBox_DataCompression")
        Me.Details_CheckBox_DataCompression.BackgroundImage = Nothing
        Me.Details_CheckBox_DataCompression.Checked = True
        Me.Details_CheckBox_DataCompression.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Details_CheckBox_DataCompression.Font = Nothing
        Me.Details_CheckBox_DataCompression.Name = "Details_CheckBox_DataCompression"
        '
        'Tab_Language
        '
        Me.Tab_Language.AccessibleDescription = Nothing
        Me.Tab_Language.AccessibleName = Nothing
        resources.ApplyResources(Me.Tab_Language, "Tab_Language")
        Me.Tab_Language.BackgroundImage = Nothing
        Me.Tab_Language.Controls.Add(Me.Language_RadioButton_Chinese)
        Me.Tab_Language.Controls.Add(Me.Language_RadioButton_English)
        Me.Tab_Language.Controls.Add(Me.Language_RadioButton_Japanese)
        Me.Tab_Language.Font = Nothing
        Me.Tab_Language.Name = "Tab_Language"
        Me.Tab_Language.UseVisualStyleBackColor = True
        '
        'Language_RadioButton_Chinese
        '
        Me.Language_RadioButton_Chinese.AccessibleDescription = Nothing
        Me.Language_RadioButton_Chinese.AccessibleName = Nothing
        resources.ApplyResources(Me.Language_RadioButton_Chinese, "Language_RadioButton_Chinese")
        Me.Language_RadioButton_Chinese.BackgroundImage = Nothing
        Me.Language_RadioButton_Chinese.Checked = True
        Me.Language_RadioButton_Chinese.Font = Nothing
        Me.Language_RadioButton_Chinese.Name = "Language_RadioButton_Chinese"
        Me.Language_RadioButton_Chinese.TabStop = True
        Me.Language_RadioButton_Chinese.UseVisualStyleBackColor = True
        '
        'Language_RadioButton_English
        '
        Me.Language_RadioButton_English.AccessibleDescription = Nothing
        Me.Language_RadioButton_English.AccessibleName = Nothing
        resources.ApplyResources(Me.Language_RadioButton_English, "Language_RadioButton_English")
        Me.Language_RadioButton_English.BackgroundImage = Nothing
        Me.Language_RadioButton_English.Font = Nothing
        Me.Language_RadioButton_English.Name = "Language_RadioButton_English"
        Me.Language_RadioButton_English.UseVisualStyleBackColor = True
        '
        'Language_RadioButton_Japanese
        '
        Me.Language_RadioButton_Japanese.AccessibleDescription = Nothing
        Me.Language_RadioButton_Japanese.AccessibleName = Nothing
        resources.ApplyResources(Me.Language_RadioButton_Japanese, "Language_RadioButton_Japanese")
        Me.Language_RadioButton_Japanese.BackgroundImage = Nothing
        Me.Language_RadioButton_Japanese.Font = Nothing
        Me.Language_RadioButton_Japanese.Name = "Language_RadioButton_Japanese"
        Me.Language_RadioButton_Japanese.UseVisualStyleBackColor = True
        '
        'Button_Default
        '
        Me.Button_Default.AccessibleDescription = Nothing
        Me.Button_Default.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_Default, "Button_Default")
        Me.Button_Default.BackgroundImage = Nothing
        Me.Button_Default.Font = Nothing
        Me.Button_Default.Name = "Button_Default"
        Me.Button_Default.UseVisualStyleBackColor = True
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
        'Button_application
        '
        Me.Button_application.AccessibleDescription = Nothing
        Me.Button_application.AccessibleName = Nothing
        resources.ApplyResources(Me.Button_application, "Button_application")
        Me.Button_application.BackgroundImage = Nothing
        Me.Button_application.Font = Nothing
        Me.Button_application.Name = "Button_application"
        Me.Button_application.UseVisualStyleBackColor = True
        '
        'SystemSettingDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Button_Default)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Button_application)
        Me.Controls.Add(Me.TabControl1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SystemSettingDialog"
        Me.ShowInTaskbar = False
        Me.TabControl1.ResumeLayout(False)
        Me.Tab_Whole.ResumeLayout(False)
        Me.Tab_Whole.PerformLayout()
        CType(Me.Whole_NumericUpDown_DataPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Whole_NumericUpDown_FileList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_Display.ResumeLayout(False)
        Me.Tab_Display.PerformLayout()
        Me.Display_GroupBox_Color.ResumeLayout(False)
        Me.Display_GroupBox_Opacity.ResumeLayout(False)
        Me.Display_GroupBox_Opacity.PerformLayout()
        CType(Me.Display_TrackBar_Opacity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Display_GroupBox_TabProperty.ResumeLayout(False)
        Me.Display_GroupBox_TabProperty.PerformLayout()
        Me.Display_GroupBox_TabLayout.ResumeLayout(False)
        Me.Display_GroupBox_TabLayout.PerformLayout()
        Me.Display_GroupBox_Toolbar.ResumeLayout(False)
        Me.Display_GroupBox_Toolbar.PerformLayout()
        CType(Me.Display_NumericUpDown_ListCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Display_NumericUpDown_Width2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Display_NumericUpDown_Width1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_Total.ResumeLayout(False)
        Me.Tab_Total.PerformLayout()
        Me.Total_TabControl1.ResumeLayout(False)
        Me.Total_TabPage1.ResumeLayout(False)
        Me.Total_TabPage1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Total_TabPage2.ResumeLayout(False)
        Me.Total_TabPage2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Total_TabPage3.ResumeLayout(False)
        Me.Total_TabPage3.PerformLayout()
        Me.Total_GroupBox3.ResumeLayout(False)
        Me.Total_GroupBox2.ResumeLayout(False)
        Me.Total_GroupBox2.PerformLayout()
        Me.Tab_Details.ResumeLayout(False)
        Me.Tab_Details.PerformLayout()
        CType(Me.Details_NumericUpDown_MaxListCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Details_NumericUpDown_TimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_Language.ResumeLayout(False)
        Me.Tab_Language.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
