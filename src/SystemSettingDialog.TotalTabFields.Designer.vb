Partial Class SystemSettingDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents Tab_Total As System.Windows.Forms.TabPage
    Friend WithEvents Display_GroupBox_TabProperty As System.Windows.Forms.GroupBox
    Friend WithEvents Display_Radio_Property_Bottom As System.Windows.Forms.RadioButton
    Friend WithEvents Display_Radio_Property_Top As System.Windows.Forms.RadioButton
    Friend WithEvents Display_GroupBox_TabLayout As System.Windows.Forms.GroupBox
    Friend WithEvents Display_Radio_Layout_Bottom As System.Windows.Forms.RadioButton
    Friend WithEvents Display_Radio_Layout_Top As System.Windows.Forms.RadioButton
    Friend WithEvents Total_GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Total_ComboBox_Zoom As System.Windows.Forms.ComboBox
    Friend WithEvents Total_GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Total_Radio_WindowFrame3 As System.Windows.Forms.RadioButton
    Friend WithEvents Total_Radio_WindowFrame2 As System.Windows.Forms.RadioButton
    Friend WithEvents Total_Radio_WindowFrame1 As System.Windows.Forms.RadioButton
    Friend WithEvents Total_CheckBox_def_ShowSearch As System.Windows.Forms.CheckBox
    Friend WithEvents Total_CheckBox_def_ShowLayout As System.Windows.Forms.CheckBox
    Friend WithEvents Total_CheckBox_def_ShowItemlist As System.Windows.Forms.CheckBox
    Friend WithEvents Total_CheckBox_def_ShowProperty As System.Windows.Forms.CheckBox
    Friend WithEvents Whole_CheckBox_LoginUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents Display_GroupBox_Opacity As System.Windows.Forms.GroupBox
    Friend WithEvents Display_Label_Opacity As System.Windows.Forms.Label
    Friend WithEvents Display_TextBox_Opacity As System.Windows.Forms.TextBox
    Friend WithEvents Display_TrackBar_Opacity As System.Windows.Forms.TrackBar
    Friend WithEvents Display_GroupBox_Color As System.Windows.Forms.GroupBox
    Friend WithEvents Display_ComboBox_Color As System.Windows.Forms.ComboBox
    Friend WithEvents Total_CheckBox_TestMode As System.Windows.Forms.CheckBox
    Friend WithEvents Display_CheckBox_DirSave As System.Windows.Forms.CheckBox
    Friend WithEvents Whole_CheckBox_BookShortcut As System.Windows.Forms.CheckBox
    Friend WithEvents Whole_CheckBox_SheetMask As System.Windows.Forms.CheckBox
    Friend WithEvents Tab_Language As System.Windows.Forms.TabPage
    Friend WithEvents Language_RadioButton_English As System.Windows.Forms.RadioButton
    Friend WithEvents Language_RadioButton_Japanese As System.Windows.Forms.RadioButton
    Friend WithEvents Total_RadioButton_def_Custom As System.Windows.Forms.RadioButton
    Friend WithEvents Total_RadioButton_def_Pattern3 As System.Windows.Forms.RadioButton
    Friend WithEvents Total_RadioButton_def_Pattern2 As System.Windows.Forms.RadioButton
    Friend WithEvents Total_RadioButton_def_Pattern1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Total_TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Total_TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Total_TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Total_CheckBox_sum_ShowLayout As System.Windows.Forms.CheckBox
    Friend WithEvents Total_CheckBox_sum_ShowItemlist As System.Windows.Forms.CheckBox
End Class
