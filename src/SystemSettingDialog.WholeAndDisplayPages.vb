' Moves the add-in's client settings between the shared cClientSettings.Instance object and the
' controls on the whole and display pages of this settings dialog. On load, InitializeCtrl runs
' first, then every page loader, then SetAuthority. The apply button runs every page saver, then
' ChangeLocale, and leaves the button disabled until something enables it again. Several check
' boxes are stored inverted, with 0 meaning checked, so each Load and Save pair must keep the same
' mapping. The Leave handlers on the numeric text fields strip non-digits and clamp the length, so
' the savers' CInt calls get digit strings for those fields.
Imports System
Imports System.Text
Imports System.Runtime.InteropServices.Marshal
Imports ImageComboBoxControl
Imports System.Windows.Forms

Imports stdole
Imports office = Microsoft.Office.Core
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.VisualBasic
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Management

Partial Public Class SystemSettingDialog
    Inherits System.Windows.Forms.Form


    Public Sub New(ByVal app As AddinDatalizerClass)
        InitializeComponent()
        ' appclass has to be assigned before the next line, because FormOpacity is reached through
        ' it.
        appclass = app
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    ''' <summary>
    ''' The page loaders fill controls that InitializeCtrl has already prepared, and SetAuthority
    ''' runs only after every page holds its loaded values.
    ''' </summary>
    Private Sub fSystemSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitializeCtrl()
        InitializeLoad()
        SetAuthority()
    End Sub

    Private Sub InitializeLoad()
        Load_WholePage()
        Load_DisplayPage()
        Load_TotalPage()
        Load_DetailsPage()
        Load_LanguagePage()
        ' Disabled after all the loaders have set their controls, so the dialog opens with nothing
        ' pending to apply.
        Button_application.Enabled = False
    End Sub

    Private Sub Button_application_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_application.Click
        Save_WholePage()
        Save_DisplayPage()
        Save_TotalPage()
        Save_DetailsPage()
        Save_LanguagePage()
        ' ChangeLocale runs only after every page, including the language page, has written its
        ' values back.
        ChangeLocale()
        Button_application.Enabled = False
    End Sub

    Private Sub Button_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        ' Closing stores nothing from the controls. It passes the already saved SysOpacity to
        ' TransmissionToDialog, the same call Save_DisplayPage makes after storing a new value.
        TransmissionToDialog(cClientSettings.Instance.SysOpacity)
        Close()
    End Sub

    Private Sub Button_Default_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Default.Click
        DefaultSetting()
    End Sub

    ''' <summary>
    ''' Closes the layout, item list and property dialogs, then writes the default form info into
    ''' slots 0 to 3. The three dialogs are reopened only when GetJigenSuu(0) is above zero, and
    ''' SetFormInfoReset runs in every case.
    ''' </summary>
    Private Sub Display_Button_FormPositionINIT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Display_Button_FormPositionINIT.Click
        appclass.frmUtility.LayoutDialogClose()
        appclass.frmUtility.ItemListDialogClose()
        appclass.frmUtility.PropertyDialogClose()
        appclass.cSub.SetFormInfo(0, appclass.cSub.GetFormInfoDef(0))
        appclass.cSub.SetFormInfo(1, appclass.cSub.GetFormInfoDef(1))
        appclass.cSub.SetFormInfo(2, appclass.cSub.GetFormInfoDef(2))
        appclass.cSub.SetFormInfo(3, appclass.cSub.GetFormInfoDef(3))
        If appclass.cNowDoc.GetJigenSuu(0) > 0 Then
            appclass.frmUtility.LayoutDialogShow()
            appclass.frmUtility.ItemListDialogShow()
            appclass.frmUtility.PropertyDialogShow()
            ' With a search condition form present, slot 3 is set to its default again between two
            ' ConditionFormulaDialogClose calls.
            If appclass.frmSearchCondition IsNot Nothing Then
                appclass.frmUtility.ConditionFormulaDialogClose()
                appclass.cSub.SetFormInfo(3, appclass.cSub.GetFormInfoDef(3))
                appclass.frmUtility.ConditionFormulaDialogClose()
            End If
        End If
        appclass.cSub.SetFormInfoReset()
    End Sub

    Private Sub Details_Button_DefinitionServerDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Details_Button_DefinitionServerDefault.Click
        ' The Using block disposes the api object as soon as RsSystemInfo returns or throws.
        Using api As New DatalizerApi(appclass, appclass.cNowDoc)
            api.RsSystemInfo(cClientSettings.Instance.Address, cClientSettings.Instance.ServerName, 0, 2)
        End Using
    End Sub

    Private Sub Display_Button_ToolBarCustom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Display_Button_ToolBarCustom.Click
        Using dlg As New ToolBarCustomDialog(appclass)
            dlg.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' SysUpdateCheck and SysSheetMask are inverted, so 0 checks the box. SysBookShortcut and
    ''' SysWebModeMenu are direct, so any nonzero value checks it. Save_WholePage writes only 0 or
    ''' 1, so a stored 5 in SysBookShortcut comes back as 1 after apply.
    ''' </summary>
    Private Sub Load_WholePage()
        Whole_NumericUpDown_DataPreview.Text = CStr(cClientSettings.Instance.SysDataListCount)
        Whole_NumericUpDown_FileList.Text = CStr(cClientSettings.Instance.SysOpenHistoryCount)
        Whole_TextBox_Extension.Text = cClientSettings.Instance.SysExtension
        If cClientSettings.Instance.SysUpdateCheck = 0 Then
            Whole_CheckBox_LoginUpdate.Checked = True
        Else
            Whole_CheckBox_LoginUpdate.Checked = False
        End If
        If cClientSettings.Instance.SysSheetMask = 0 Then
            Whole_CheckBox_SheetMask.Checked = True
        Else
            Whole_CheckBox_SheetMask.Checked = False
        End If
        If cClientSettings.Instance.SysBookShortcut = 0 Then
            Whole_CheckBox_BookShortcut.Checked = False
        Else
            Whole_CheckBox_BookShortcut.Checked = True
        End If
        If cClientSettings.Instance.SysWebModeMenu = 0 Then
            Whole_CheckBox_WebModeMenu.Checked = False
        Else
            Whole_CheckBox_WebModeMenu.Checked = True
        End If
    End Sub

    Private Sub Save_WholePage()
        ' CInt needs digit text. The Leave handlers below replace an empty field with "0" or "1",
        ' so a field that has lost focus always converts.
        cClientSettings.Instance.SysDataListCount = CInt(Whole_NumericUpDown_DataPreview.Text)
        cClientSettings.Instance.SysOpenHistoryCount = CInt(Whole_NumericUpDown_FileList.Text)
        cClientSettings.Instance.SysExtension = Whole_TextBox_Extension.Text
        If Whole_CheckBox_LoginUpdate.Checked Then
            cClientSettings.Instance.SysUpdateCheck = 0
        Else
            cClientSettings.Instance.SysUpdateCheck = 1
        End If
        If Whole_CheckBox_SheetMask.Checked Then
            cClientSettings.Instance.SysSheetMask = 0
        Else
            cClientSettings.Instance.SysSheetMask = 1
        End If
        If Whole_CheckBox_BookShortcut.Checked Then
            cClientSettings.Instance.SysBookShortcut = 1
        Else
            cClientSettings.Instance.SysBookShortcut = 0
        End If
        ' SysWebModeMenu is written, and the menu changed at once through WebModeMenuChange, only
        ' when GetExcelVersion returns 1 and OperationControlGroup(15) is true. Otherwise the
        ' stored value and the menu stay as they were, whatever the box shows.
        If ExcelApi.GetExcelVersion(appclass) = 1 AndAlso appclass.cSub.OperationControlGroup(15) Then
            If Whole_CheckBox_WebModeMenu.Checked Then
                cClientSettings.Instance.SysWebModeMenu = 1
            Else
                cClientSettings.Instance.SysWebModeMenu = 0
            End If
            appclass.cmdbarCtl.WebModeMenuChange(cClientSettings.Instance.SysWebModeMenu)
        End If
    End Sub

    ''' <summary>
    ''' Keeps only digit characters. More than two digits clamps to "10", none gives "0", and
    ''' otherwise the digits stay. For example "1a5" becomes "15", "123" becomes "10", and "-"
    ''' becomes "0".
    ''' </summary>
    Private Sub Whole_NumericUpDown_FileList_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Whole_NumericUpDown_FileList.Leave
        Dim digits As New StringBuilder(Text.Length)
        Dim ch As Char
        For Each ch In Whole_NumericUpDown_FileList.Text
            If Char.IsDigit(ch) Then
                digits.Append(ch)
            End If
        Next
        If digits.Length > 2 Then
            Whole_NumericUpDown_FileList.Text = "10"
        ElseIf digits.Length < 1 Then
            Whole_NumericUpDown_FileList.Text = "0"
        Else
            Whole_NumericUpDown_FileList.Text = digits.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Same filtering as the file list field, with other limits: more than two digits gives "50"
    ''' and none gives "1". "-7" becomes "7", and "07" is kept and later read by CInt as 7.
    ''' </summary>
    Private Sub Whole_NumericUpDown_DataPreview_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Whole_NumericUpDown_DataPreview.Leave
        Dim digits As New StringBuilder(Text.Length)
        Dim ch As Char
        For Each ch In Whole_NumericUpDown_DataPreview.Text
            If Char.IsDigit(ch) Then
                digits.Append(ch)
            End If
        Next
        If digits.Length > 2 Then
            Whole_NumericUpDown_DataPreview.Text = "50"
        ElseIf digits.Length < 1 Then
            Whole_NumericUpDown_DataPreview.Text = "1"
        Else
            Whole_NumericUpDown_DataPreview.Text = digits.ToString()
        End If
    End Sub

    ''' <summary>
    ''' SysStartLogin, SysBookFormInfo and UserDirectorySave are inverted, so 0 checks the box.
    ''' SysFormPosition checks it for any nonzero value. SysLayoutShow and SysSearchShow check it
    ''' only when the value is exactly 1.
    ''' </summary>
    Private Sub Load_DisplayPage()
        If cClientSettings.Instance.SysStartLogin = 0 Then
            Display_CheckBox_Login.Checked = True
        Else
            Display_CheckBox_Login.Checked = False
        End If
        If cClientSettings.Instance.SysFormPosition = 0 Then
            Display_CheckBox_FormPosition.Checked = False
        Else
            Display_CheckBox_FormPosition.Checked = True
        End If
        If cClientSettings.Instance.SysBookFormInfo = 0 Then
            Display_CheckBox_BookNoPosition.Checked = True
        Else
            Display_CheckBox_BookNoPosition.Checked = False
        End If
        If cClientSettings.Instance.UserDirectorySave = 0 Then
            Display_CheckBox_DirSave.Checked = True
        Else
            Display_CheckBox_DirSave.Checked = False
        End If
        If cClientSettings.Instance.SysLayoutShow = 1 Then
            Display_CheckBox_FormLink.Checked = True
        Else
            Display_CheckBox_FormLink.Checked = False
        End If
        If cClientSettings.Instance.SysSearchShow = 1 Then
            Display_CheckBox_FormLink2.Checked = True
        Else
            Display_CheckBox_FormLink2.Checked = False
        End If
        Dim toolBarParts() As String
        ' Forminfo entries are comma lists, and field 5 holds the tab position: "0" means top and
        ' anything else bottom. Slot 0 is used for the layout dialog and slot 2 for the property
        ' dialog. Each entry needs at least six fields, or the index throws.
        Dim layoutInfo() As String = Split(CStr(cClientSettings.Instance.Forminfo(0)), ",")
        If layoutInfo(5).Equals("0") Then
            Display_Radio_Layout_Top.Checked = True
        Else
            Display_Radio_Layout_Bottom.Checked = True
        End If
        Dim propertyInfo() As String = Split(CStr(cClientSettings.Instance.Forminfo(2)), ",")
        If propertyInfo(5).Equals("0") Then
            Display_Radio_Property_Top.Checked = True
        Else
            Display_Radio_Property_Bottom.Checked = True
        End If
        Dim i As Integer
        ' The arrangement is read as "x,y", and only y picks the radio button: 0 top, 1 left, 2
        ' right, 3 bottom, anything else free. Any other shape falls back to top and overwrites
        ' the setting with "0,0" at once, even if the user never applies.
        toolBarParts = cClientSettings.Instance.SysToolBarArrangement.Split(","c)
        If toolBarParts.Length = 2 Then
            Select Case toolBarParts(1)
                Case "0"
                    Display_Radio_ToolBarTop.Checked = True
                Case "1"
                    Display_Radio_ToolBarleft.Checked = True
                Case "2"
                    Display_Radio_ToolBarRight.Checked = True
                Case "3"
                    Display_Radio_ToolBarButtom.Checked = True
                Case Else
                    Display_Radio_ToolBarFree.Checked = True
            End Select
        Else
            Display_Radio_ToolBarTop.Checked = True
            cClientSettings.Instance.SysToolBarArrangement = "0,0"
        End If
        ' The three SysToolBarDText entries are shown as width 1, width 2 and list count.
        ' Save_DisplayPage writes them back as the raw field text.
        Display_NumericUpDown_Width1.Text = CStr(cClientSettings.Instance.SysToolBarDText(0))
        Display_NumericUpDown_Width2.Text = CStr(cClientSettings.Instance.SysToolBarDText(1))
        Display_NumericUpDown_ListCount.Text = CStr(cClientSettings.Instance.SysToolBarDText(2))
        ' SysOpacity is a fraction shown as a percentage, e.g. 0.5 becomes "50". The text box and
        ' the track bar both get the CInt value, which rounds.
        Display_TextBox_Opacity.Text = CStr(CInt(cClientSettings.Instance.SysOpacity * 100))
        Display_TrackBar_Opacity.Value = CInt(cClientSettings.Instance.SysOpacity * 100)
        ' Adds the four strings Color_000 to Color_003, so SysDialogColor must be between 0 and 3,
        ' or -1 for no selection, when it is assigned to SelectedIndex.
        For i = 0 To 3
            Display_ComboBox_Color.Items.Add(appclass.cSub.GetDrsumString("Color_00" & CStr(i)))
        Next
        Display_ComboBox_Color.SelectedIndex = cClientSettings.Instance.SysDialogColor
    End Sub

    Private Sub Save_DisplayPage()
        If Display_CheckBox_Login.Checked Then
            cClientSettings.Instance.SysStartLogin = 0
        Else
            cClientSettings.Instance.SysStartLogin = 1
        End If
        If Display_CheckBox_FormPosition.Checked Then
            cClientSettings.Instance.SysFormPosition = 1
        Else
            cClientSettings.Instance.SysFormPosition = 0
        End If
        ' The book position choice is not written to a field directly. It goes through
        ' SetSystemBookFormInfo, with 0 when the box is checked.
        If Display_CheckBox_BookNoPosition.Checked Then
            appclass.cSub.SetSystemBookFormInfo(0)
        Else
            appclass.cSub.SetSystemBookFormInfo(1)
        End If
        If Display_CheckBox_DirSave.Checked Then
            ' Turning directory saving back on also clears the stored root directory.
            cClientSettings.Instance.UserDirectorySave = 0
            cClientSettings.Instance.UserDirectoryRoot = String.Empty
        Else
            cClientSettings.Instance.UserDirectorySave = 1
        End If
        ' The box is disabled here, at save time, but its current Checked state is still what gets
        ' stored just below.
        If appclass.cSub.OperationControlGroup(6) Then
            Display_CheckBox_FormLink.Enabled = False
        End If
        If Display_CheckBox_FormLink.Checked Then
            cClientSettings.Instance.SysLayoutShow = 1
        Else
            cClientSettings.Instance.SysLayoutShow = 0
        End If
        If Display_CheckBox_FormLink2.Checked Then
            cClientSettings.Instance.SysSearchShow = 1
        Else
            cClientSettings.Instance.SysSearchShow = 0
        End If
        Dim arrangement As String
        ' Only field 5 is replaced before the entry is joined again, so the other position fields
        ' keep their values. If the layout dialog is open, its tab alignment changes at once as
        ' well.
        Dim layoutInfo() As String = Split(CStr(cClientSettings.Instance.Forminfo(0)), ",")
        If Display_Radio_Layout_Top.Checked Then
            layoutInfo(5) = "0"
        Else
            layoutInfo(5) = "1"
        End If
        If appclass.frmLayoutDialog IsNot Nothing Then
            If Display_Radio_Layout_Top.Checked Then
                appclass.frmLayoutDialog.TabControl1.Alignment = TabAlignment.Top
            Else
                appclass.frmLayoutDialog.TabControl1.Alignment = TabAlignment.Bottom
            End If
        End If
        cClientSettings.Instance.Forminfo(0) = String.Join(",", layoutInfo)
        ' The property dialog entry in slot 2 follows the same steps as the layout entry above.
        Dim propertyInfo() As String = Split(CStr(cClientSettings.Instance.Forminfo(2)), ",")
        If Display_Radio_Property_Top.Checked Then
            propertyInfo(5) = "0"
        Else
            propertyInfo(5) = "1"
        End If
        If appclass.frmPropertyDialog IsNot Nothing Then
            If Display_Radio_Property_Top.Checked Then
                appclass.frmPropertyDialog.TabControl1.Alignment = TabAlignment.Top
            Else
                appclass.frmPropertyDialog.TabControl1.Alignment = TabAlignment.Bottom
            End If
        End If
        cClientSettings.Instance.Forminfo(2) = String.Join(",", propertyInfo)
        ' The first field is always written as "0", whatever was loaded. Choosing right, for
        ' example, stores "0,2", and the free button stores "0,4".
        arrangement = "0,"
        If Display_Radio_ToolBarTop.Checked Then
            arrangement &= "0"
        ElseIf Display_Radio_ToolBarleft.Checked Then
            arrangement &= "1"
        ElseIf Display_Radio_ToolBarRight.Checked Then
            arrangement &= "2"
        ElseIf Display_Radio_ToolBarButtom.Checked Then
            arrangement &= "3"
        Else
            arrangement &= "4"
        End If
        cClientSettings.Instance.SysToolBarArrangement = arrangement
        cClientSettings.Instance.SysToolBarDText(0) = Display_NumericUpDown_Width1.Text
        cClientSettings.Instance.SysToolBarDText(1) = Display_NumericUpDown_Width2.Text
        cClientSettings.Instance.SysToolBarDText(2) = Display_NumericUpDown_ListCount.Text
        ' VB's / operator gives a Double, so "80" is stored as 0.8. Integer.Parse throws on text
        ' that is not an integer, and no Leave handler filters this box.
        cClientSettings.Instance.SysOpacity = Integer.Parse(Display_TextBox_Opacity.Text) / 100
        TransmissionToDialog(cClientSettings.Instance.SysOpacity)
        cClientSettings.Instance.SysDialogColor = Display_ComboBox_Color.SelectedIndex
    End Sub

    ''' <summary>
    ''' Keeps only digits. More than three digits gives "999" and fewer than two gives "10", so
    ''' "1234" becomes "999" and "5" becomes "10". Two-digit text such as "05" is kept and later
    ''' means 5.
    ''' </summary>
    Private Sub Display_NumericUpDown_Width1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Display_NumericUpDown_Width1.Leave
        Dim digits As New StringBuilder(Text.Length)
        Dim ch As Char
        For Each ch In Display_NumericUpDown_Width1.Text
            If Char.IsDigit(ch) Then
                digits.Append(ch)
            End If
        Next
        If digits.Length > 3 Then
            Display_NumericUpDown_Width1.Text = "999"
        ElseIf digits.Length < 2 Then
            Display_NumericUpDown_Width1.Text = "10"
        Else
            Display_NumericUpDown_Width1.Text = digits.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Same rules as width 1, applied to the second width field.
    ''' </summary>
    Private Sub Display_NumericUpDown_Width2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Display_NumericUpDown_Width2.Leave
        Dim digits As New StringBuilder(Text.Length)
        Dim ch As Char
        For Each ch In Display_NumericUpDown_Width2.Text
            If Char.IsDigit(ch) Then
                digits.Append(ch)
            End If
        Next
        If digits.Length > 3 Then
            Display_NumericUpDown_Width2.Text = "999"
        ElseIf digits.Length < 2 Then
            Display_NumericUpDown_Width2.Text = "10"
        Else
            Display_NumericUpDown_Width2.Text = digits.ToString()
        End If
    End Sub

    ''' <summary>
    ''' More than two digits gives "99" and none gives "1". A single "0" passes unchanged, so a list
    ''' count of 0 can be saved.
    ''' </summary>
    Private Sub Display_NumericUpDown_ListCount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Display_NumericUpDown_ListCount.Leave
        Dim digits As New StringBuilder(Text.Length)
        Dim ch As Char
        For Each ch In Display_NumericUpDown_ListCount.Text
            If Char.IsDigit(ch) Then
                digits.Append(ch)
            End If
        Next
        If digits.Length > 2 Then
            Display_NumericUpDown_ListCount.Text = "99"
        ElseIf digits.Length < 1 Then
            Display_NumericUpDown_ListCount.Text = "1"
        Else
            Display_NumericUpDown_ListCount.Text = digits.ToString()
        End If
    End Sub
End Class
