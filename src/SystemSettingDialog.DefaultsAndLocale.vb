' Holds three private helpers of the settings dialog, each of which acts only on the form's own
' controls and on the shared appclass object. DefaultSetting writes factory values into the
' controls on the Whole, Display, Total and Details tabs. ChangeLocale reloads every caption and
' localized property from the form's resources for the current UI culture. SetAuthority turns off
' or hides controls according to flags read through appclass.cSub. DefaultSetting sets the zoom
' combo to index 5, so it relies on that combo already holding at least six items, which
' ChangeLocale supplies.
Imports Microsoft.Office.Interop
Imports Datalizer.COMData
Imports System.Runtime.InteropServices.Marshal

Partial Public Class SystemSettingDialog
    Inherits System.Windows.Forms.Form

    'private work


    'default setting
    Private Sub DefaultSetting()
        ' The counts and the extension are assigned as strings through Text rather than through
        ' Value. The language radio buttons and Details_CheckBox_DataCompression are not touched
        ' here, so a reset leaves them as they were.
        Whole_NumericUpDown_DataPreview.Text = "5"
        Whole_NumericUpDown_FileList.Text = "5"
        Whole_TextBox_Extension.Text = "dsi"

        ' The defaults are written whether or not SetAuthority has disabled the control. A reset
        ' therefore still changes values the user cannot edit.
        Whole_CheckBox_LoginUpdate.Checked = True
        Whole_CheckBox_BookShortcut.Checked = False
        Whole_CheckBox_SheetMask.Checked = True
        Whole_CheckBox_WebModeMenu.Checked = False

        ' Each checkbox is set explicitly, to True or to False, so the result does not depend on
        ' what was on screen before.
        Display_CheckBox_Login.Checked = True
        Display_CheckBox_FormPosition.Checked = True
        Display_CheckBox_BookNoPosition.Checked = False
        Display_CheckBox_DirSave.Checked = False
        Display_CheckBox_FormLink.Checked = False
        Display_CheckBox_FormLink2.Checked = False

        ' Checking one radio button of a group is enough, because auto-check radio buttons in the
        ' same container clear their siblings when one becomes checked.
        Display_Radio_Layout_Top.Checked = True
        Display_Radio_Property_Top.Checked = True

        Display_Radio_ToolBarTop.Checked = True
        Display_NumericUpDown_Width1.Text = "150"
        Display_NumericUpDown_Width2.Text = "250"
        Display_NumericUpDown_ListCount.Text = "10"

        ' Both the slider and its text box are set to 100. The pair then shows the same figure
        ' without relying on any handler to copy one into the other.
        Display_TrackBar_Opacity.Value = 100
        Display_TextBox_Opacity.Text = "100"
        ' Index 0 needs the colour combo to hold at least one item, or the assignment throws
        ' ArgumentOutOfRangeException.
        Display_ComboBox_Color.SelectedIndex = 0

        ' The def and sum pages each get their own pattern choice and their own panel flags. Only
        ' the sum group starts with Itemlist shown.
        Total_RadioButton_def_Pattern1.Checked = True
        Total_CheckBox_def_ShowLayout.Checked = False
        Total_CheckBox_def_ShowItemlist.Checked = False
        Total_CheckBox_def_ShowProperty.Checked = False
        Total_CheckBox_def_ShowSearch.Checked = False

        Total_RadioButton_sum_Custom.Checked = True
        Total_CheckBox_sum_ShowLayout.Checked = False
        Total_CheckBox_sum_ShowItemlist.Checked = True
        Total_CheckBox_sum_ShowProperty.Checked = False
        Total_CheckBox_sum_ShowSearch.Checked = False

        Total_Radio_WindowFrame1.Checked = True
        ' Index 5 is the sixth entry, the last of the six zoom items that ChangeLocale loads.
        Total_ComboBox_Zoom.SelectedIndex = 5
        Total_CheckBox_TestMode.Checked = False

        ' These two defaults come from appclass.cSub instead of constants, so they follow whatever
        ' that object reports. CStr turns the returned numbers into the text the controls take.
        Details_NumericUpDown_MaxListCount.Text = CStr(appclass.cSub.GetSystemDataLowDefault())
        Details_NumericUpDown_TimeOut.Text = CStr(appclass.cSub.GetSystemRsTimeOutDefault())

    End Sub

    'change locale
    Private Sub ChangeLocale()
        ' The resource manager looks up resources by the form's type and uses the current UI
        ' culture. Changing Thread.CurrentThread.CurrentUICulture before this call is what selects
        ' the language.
        Dim _rsc As New System.ComponentModel.ComponentResourceManager(GetType(SystemSettingDialog))

        ' "$this" is the resource key prefix for the form itself, so the form's own localized
        ' properties, such as its title, are reapplied first.
        _rsc.ApplyResources(Me, "$this")

        'main
        _rsc.ApplyResources(TabControl1, "TabControl1")
        ' Each control is matched to its resources by the name string passed in. A string that
        ' does not match the control's resource prefix leaves that control unchanged, without any
        ' error.
        _rsc.ApplyResources(Button_Default, "Button_Default")
        _rsc.ApplyResources(Button_application, "Button_application")
        _rsc.ApplyResources(Button_Close, "Button_Close")

        'whole
        _rsc.ApplyResources(Tab_Whole, "Tab_Whole")
        _rsc.ApplyResources(Whole_CheckBox_SheetMask, "Whole_CheckBox_SheetMask")
        _rsc.ApplyResources(Whole_CheckBox_BookShortcut, "Whole_CheckBox_BookShortcut")
        _rsc.ApplyResources(Whole_CheckBox_LoginUpdate, "Whole_CheckBox_LoginUpdate")
        _rsc.ApplyResources(Whole_CheckBox_WebModeMenu, "Whole_CheckBox_WebModeMenu")
        _rsc.ApplyResources(Whole_Label1, "Whole_Label1")
        _rsc.ApplyResources(Whole_Label2, "Whole_Label2")
        _rsc.ApplyResources(Whole_Label3, "Whole_Label3")
        _rsc.ApplyResources(Whole_Label4, "Whole_Label4")
        _rsc.ApplyResources(Whole_NumericUpDown_DataPreview, "Whole_NumericUpDown_DataPreview")
        _rsc.ApplyResources(Whole_NumericUpDown_FileList, "Whole_NumericUpDown_FileList")
        _rsc.ApplyResources(Whole_TextBox_Extension, "Whole_TextBox_Extension")

        'display
        _rsc.ApplyResources(Tab_Display, "Tab_Display")
        _rsc.ApplyResources(Display_CheckBox_FormLink, "Display_CheckBox_FormLink")
        _rsc.ApplyResources(Display_CheckBox_FormLink2, "Display_CheckBox_FormLink2")
        _rsc.ApplyResources(Display_CheckBox_DirSave, "Display_CheckBox_DirSave")
        _rsc.ApplyResources(Display_GroupBox_Color, "Display_GroupBox_Color")
        _rsc.ApplyResources(Display_ComboBox_Color, "Display_ComboBox_Color")
        _rsc.ApplyResources(Display_GroupBox_Opacity, "Display_GroupBox_Opacity")
        _rsc.ApplyResources(Display_Label_Opacity, "Display_Label_Opacity")
        _rsc.ApplyResources(Display_TrackBar_Opacity, "Display_TrackBar_Opacity")
        _rsc.ApplyResources(Display_GroupBox_TabProperty, "Display_GroupBox_TabProperty")
        _rsc.ApplyResources(Display_Radio_Property_Bottom, "Display_Radio_Property_Bottom")
        _rsc.ApplyResources(Display_Radio_Property_Top, "Display_Radio_Property_Top")
        _rsc.ApplyResources(Display_GroupBox_TabLayout, "Display_GroupBox_TabLayout")
        _rsc.ApplyResources(Display_Radio_Layout_Bottom, "Display_Radio_Layout_Bottom")
        _rsc.ApplyResources(Display_Radio_Layout_Top, "Display_Radio_Layout_Top")
        _rsc.ApplyResources(Display_Button_FormPositionINIT, "Display_Button_FormPositionINIT")
        _rsc.ApplyResources(Display_CheckBox_Login, "Display_CheckBox_Login")
        _rsc.ApplyResources(Display_CheckBox_FormPosition, "Display_CheckBox_FormPosition")
        _rsc.ApplyResources(Display_GroupBox_Toolbar, "Display_GroupBox_Toolbar")
        _rsc.ApplyResources(Display_Button_ToolBarCustom, "Display_Button_ToolBarCustom")
        _rsc.ApplyResources(Display_NumericUpDown_ListCount, "Display_NumericUpDown_ListCount")
        _rsc.ApplyResources(Display_NumericUpDown_Width2, "Display_NumericUpDown_Width2")
        _rsc.ApplyResources(Display_Radio_ToolBarButtom, "Display_Radio_ToolBarButtom")
        _rsc.ApplyResources(Display_Radio_ToolBarRight, "Display_Radio_ToolBarRight")
        _rsc.ApplyResources(Display_Radio_ToolBarleft, "Display_Radio_ToolBarleft")
        _rsc.ApplyResources(Display_Radio_ToolBarTop, "Display_Radio_ToolBarTop")
        _rsc.ApplyResources(Display_Radio_ToolBarFree, "Display_Radio_ToolBarFree")
        _rsc.ApplyResources(Display_CheckBox_BookNoPosition, "Display_CheckBox_BookNoPosition")
        _rsc.ApplyResources(Display_Label1, "Display_Label1")
        _rsc.ApplyResources(Display_Label2, "Display_Label2")
        _rsc.ApplyResources(Display_Label3, "Display_Label3")
        _rsc.ApplyResources(Display_Label4, "Display_Label4")
        _rsc.ApplyResources(Display_Label5, "Display_Label5")
        _rsc.ApplyResources(Display_Label6, "Display_Label6")

        'total
        _rsc.ApplyResources(Tab_Total, "Tab_Total")
        ' The nested tab control and its three pages are localized one by one, because
        ' ApplyResources does not walk into child controls.
        _rsc.ApplyResources(Total_TabControl1, "Total_TabControl1")

        _rsc.ApplyResources(Total_CheckBox_TestMode, "Total_CheckBox_TestMode")
        _rsc.ApplyResources(Total_GroupBox2, "Total_GroupBox2")
        _rsc.ApplyResources(Total_GroupBox3, "Total_GroupBox3")
        _rsc.ApplyResources(Total_Radio_WindowFrame1, "Total_Radio_WindowFrame1")
        _rsc.ApplyResources(Total_Radio_WindowFrame2, "Total_Radio_WindowFrame2")
        _rsc.ApplyResources(Total_Radio_WindowFrame3, "Total_Radio_WindowFrame3")
        _rsc.ApplyResources(Total_ComboBox_Zoom, "Total_ComboBox_Zoom")
        _rsc.ApplyResources(Total_Label1, "Total_Label1")

        _rsc.ApplyResources(Total_TabPage1, "Total_TabPage1")
        _rsc.ApplyResources(Total_RadioButton_def_Pattern1, "Total_RadioButton_def_Pattern1")
        _rsc.ApplyResources(Total_RadioButton_def_Pattern2, "Total_RadioButton_def_Pattern2")
        _rsc.ApplyResources(Total_RadioButton_def_Pattern3, "Total_RadioButton_def_Pattern3")
        _rsc.ApplyResources(Total_RadioButton_def_Custom, "Total_RadioButton_def_Custom")
        _rsc.ApplyResources(Total_CheckBox_def_ShowSearch, "Total_CheckBox_def_ShowSearch")
        _rsc.ApplyResources(Total_CheckBox_def_ShowLayout, "Total_CheckBox_def_ShowLayout")
        _rsc.ApplyResources(Total_CheckBox_def_ShowItemlist, "Total_CheckBox_def_ShowItemlist")
        _rsc.ApplyResources(Total_CheckBox_def_ShowProperty, "Total_CheckBox_def_ShowProperty")

        _rsc.ApplyResources(Total_TabPage2, "Total_TabPage2")
        _rsc.ApplyResources(Total_RadioButton_sum_Pattern1, "Total_RadioButton_sum_Pattern1")
        _rsc.ApplyResources(Total_RadioButton_sum_Pattern2, "Total_RadioButton_sum_Pattern2")
        _rsc.ApplyResources(Total_RadioButton_sum_Pattern3, "Total_RadioButton_sum_Pattern3")
        _rsc.ApplyResources(Total_RadioButton_sum_Custom, "Total_RadioButton_sum_Custom")
        _rsc.ApplyResources(Total_CheckBox_sum_ShowSearch, "Total_CheckBox_sum_ShowSearch")
        _rsc.ApplyResources(Total_CheckBox_sum_ShowLayout, "Total_CheckBox_sum_ShowLayout")
        _rsc.ApplyResources(Total_CheckBox_sum_ShowItemlist, "Total_CheckBox_sum_ShowItemlist")
        _rsc.ApplyResources(Total_CheckBox_sum_ShowProperty, "Total_CheckBox_sum_ShowProperty")

        _rsc.ApplyResources(Total_TabPage3, "Total_TabPage3")
        _rsc.ApplyResources(Total_Label2, "Total_Label2")
        ' ApplyResources does not reload a combo's item list, so the zoom items are rebuilt by
        ' hand. Items.Clear resets SelectedIndex to -1, which is why the index is saved first.
        Dim _combo_cache_zoom As Integer
        _combo_cache_zoom = Total_ComboBox_Zoom.SelectedIndex
        Total_ComboBox_Zoom.Items.Clear()
        ' The six keys run Items, then Items1 through Items5, and their order gives the index
        ' meaning. Changing the count or order breaks the saved index and the default of 5.
        Total_ComboBox_Zoom.Items.AddRange(New Object() {_rsc.GetString("Total_ComboBox_Zoom.Items"), _rsc.GetString("Total_ComboBox_Zoom.Items1"), _rsc.GetString("Total_ComboBox_Zoom.Items2"), _rsc.GetString("Total_ComboBox_Zoom.Items3"), _rsc.GetString("Total_ComboBox_Zoom.Items4"), _rsc.GetString("Total_ComboBox_Zoom.Items5")})
        ' Restoring the saved position keeps the user's zoom choice across a language switch. A
        ' saved value of -1 simply leaves nothing selected.
        Total_ComboBox_Zoom.SelectedIndex = _combo_cache_zoom

        'details
        _rsc.ApplyResources(Tab_Details, "Tab_Details")
        _rsc.ApplyResources(Details_Button_DefinitionServerDefault, "Details_Button_DefinitionServerDefault")
        _rsc.ApplyResources(Details_Label1, "Details_Label1")
        _rsc.ApplyResources(Details_Label2, "Details_Label2")
        _rsc.ApplyResources(Details_Label3, "Details_Label3")
        _rsc.ApplyResources(Details_Label4, "Details_Label4")
        _rsc.ApplyResources(Details_NumericUpDown_MaxListCount, "Details_NumericUpDown_MaxListCount")
        _rsc.ApplyResources(Details_NumericUpDown_TimeOut, "Details_NumericUpDown_TimeOut")
        _rsc.ApplyResources(Details_CheckBox_DataCompression, "Details_CheckBox_DataCompression")

        'language
        _rsc.ApplyResources(Tab_Language, "Tab_Language")
        ' The language radios get only their captions here. Their checked state is left unchanged.
        _rsc.ApplyResources(Language_RadioButton_English, "Language_RadioButton_English")
        _rsc.ApplyResources(Language_RadioButton_Japanese, "Language_RadioButton_Japanese")
        _rsc.ApplyResources(Language_RadioButton_Chinese, "Language_RadioButton_Chinese")
    End Sub

    'set authority
    Private Sub SetAuthority()

        ' When group flag 1 is set, the listed labels, inputs, buttons and group boxes are
        ' disabled. This method only ever sets Enabled to False and never back to True, so
        ' repeated calls cannot undo an earlier restriction.
        If appclass.cSub.OperationControlGroup(1) = True Then
            Whole_Label1.Enabled = False
            Whole_Label2.Enabled = False
            Whole_Label3.Enabled = False
            Whole_Label4.Enabled = False
            Whole_NumericUpDown_DataPreview.Enabled = False
            Whole_NumericUpDown_FileList.Enabled = False
            Whole_TextBox_Extension.Enabled = False
            Display_CheckBox_FormPosition.Enabled = False
            Display_CheckBox_BookNoPosition.Enabled = False
            Display_Button_FormPositionINIT.Enabled = False
            Display_GroupBox_TabLayout.Enabled = False
            Display_GroupBox_TabProperty.Enabled = False
            Display_Button_ToolBarCustom.Enabled = False
            Total_CheckBox_def_ShowLayout.Enabled = False
            Total_CheckBox_def_ShowItemlist.Enabled = False
            Total_CheckBox_def_ShowProperty.Enabled = False
            Total_CheckBox_def_ShowSearch.Enabled = False
            Total_CheckBox_sum_ShowLayout.Enabled = False
            Total_CheckBox_sum_ShowItemlist.Enabled = False
            Total_CheckBox_sum_ShowProperty.Enabled = False
            Total_CheckBox_sum_ShowSearch.Enabled = False
            Details_Label1.Enabled = False
            Details_NumericUpDown_MaxListCount.Enabled = False
            Details_Button_DefinitionServerDefault.Enabled = False
        End If

        ' The web mode checkbox is shown only when GetExcelVersion returns 1 and group flag 15 is
        ' also set. Every other combination hides it, so each call recomputes its visibility from
        ' scratch.
        If ExcelApi.GetExcelVersion(appclass) = 1 Then
            If appclass.cSub.OperationControlGroup(15) = True Then
                Whole_CheckBox_WebModeMenu.Visible = True
            Else
                Whole_CheckBox_WebModeMenu.Visible = False
            End If
        Else
            ' Any version result other than 1 hides the checkbox, without consulting flag 15.
            Whole_CheckBox_WebModeMenu.Visible = False
        End If

    End Sub

End Class
