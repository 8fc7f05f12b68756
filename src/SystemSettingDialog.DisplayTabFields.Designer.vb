Partial Class SystemSettingDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Tab_Whole As System.Windows.Forms.TabPage
    Friend WithEvents Whole_Label4 As System.Windows.Forms.Label
    Friend WithEvents Whole_Label1 As System.Windows.Forms.Label
    Friend WithEvents Whole_NumericUpDown_DataPreview As System.Windows.Forms.NumericUpDown
    Friend WithEvents Whole_NumericUpDown_FileList As System.Windows.Forms.NumericUpDown
    Friend WithEvents Whole_Label2 As System.Windows.Forms.Label
    Friend WithEvents Whole_Label3 As System.Windows.Forms.Label
    Friend WithEvents Whole_TextBox_Extension As System.Windows.Forms.TextBox
    Friend WithEvents Tab_Display As System.Windows.Forms.TabPage
    Friend WithEvents Display_Button_FormPositionINIT As System.Windows.Forms.Button
    Friend WithEvents Display_CheckBox_Login As System.Windows.Forms.CheckBox
    Friend WithEvents Display_CheckBox_FormPosition As System.Windows.Forms.CheckBox
    Friend WithEvents Display_GroupBox_Toolbar As System.Windows.Forms.GroupBox
    Friend WithEvents Display_NumericUpDown_ListCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents Display_Label6 As System.Windows.Forms.Label
    Friend WithEvents Display_Label5 As System.Windows.Forms.Label
    Friend WithEvents Display_NumericUpDown_Width2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Display_NumericUpDown_Width1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Display_Label4 As System.Windows.Forms.Label
    Friend WithEvents Display_Label2 As System.Windows.Forms.Label
    Friend WithEvents Display_Label1 As System.Windows.Forms.Label
    Friend WithEvents Display_Label3 As System.Windows.Forms.Label
    Friend WithEvents Display_Radio_ToolBarFree As System.Windows.Forms.RadioButton
    Friend WithEvents Display_Radio_ToolBarButtom As System.Windows.Forms.RadioButton
    Friend WithEvents Display_Radio_ToolBarRight As System.Windows.Forms.RadioButton
    Friend WithEvents Display_Radio_ToolBarleft As System.Windows.Forms.RadioButton
    Friend WithEvents Display_Radio_ToolBarTop As System.Windows.Forms.RadioButton
    Friend WithEvents Display_CheckBox_BookNoPosition As System.Windows.Forms.CheckBox
    Friend WithEvents Tab_Details As System.Windows.Forms.TabPage
    Friend WithEvents Details_Button_DefinitionServerDefault As System.Windows.Forms.Button
    Friend WithEvents Details_Label4 As System.Windows.Forms.Label
    Friend WithEvents Details_Label3 As System.Windows.Forms.Label
    Friend WithEvents Details_NumericUpDown_MaxListCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents Details_Label1 As System.Windows.Forms.Label
    Friend WithEvents Details_NumericUpDown_TimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents Details_Label2 As System.Windows.Forms.Label
    Friend WithEvents Details_CheckBox_DataCompression As System.Windows.Forms.CheckBox
    Friend WithEvents Button_Default As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents Button_application As System.Windows.Forms.Button
    Friend WithEvents Display_Button_ToolBarCustom As System.Windows.Forms.Button
End Class
