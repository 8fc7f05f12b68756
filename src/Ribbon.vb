' Backs a custom Office ribbon: it supplies the ribbon XML from an embedded resource, answers the
' per-control callbacks for enabled, visible, pressed, label, text and image, and routes button
' and toggle clicks to parentAddIn.App.cmdutil. All displayed state lives in the Boolean and
' String fields below, which the getters only read, keyed by control Id. The add-in changes that
' state through the public StateChange, MsfStateChange, StateChange_Login, StateChange_Logout,
' StateChange_Authority, OfficeMenuStateChange and InvalidateControl_* methods, each of which
' rewrites fields and then invalidates the ribbon so Office calls the getters again. OnLoad must
' have stored the IRibbonUI before any of those methods run, since each one dereferences it.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml
Imports Microsoft.Office.Core

''' <summary>
''' COM visibility lets Office reach this class through IRibbonExtensibility and call its public
''' callback methods by name; renaming a public callback here breaks the binding with the ribbon
''' XML.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class Ribbon
    Implements Microsoft.Office.Core.IRibbonExtensibility

    ''' <summary>
    ''' Set once by the constructor; every click handler and every label lookup goes through
    ''' parentAddIn.App, so the Ribbon cannot work without a parent that exposes App.
    ''' </summary>
    Dim parentAddIn As ThisAddIn
    ''' <summary>
    ''' Stored only by OnLoad and dereferenced by every refresh method, so calling any StateChange
    ''' or InvalidateControl method before Office has loaded the ribbon would fail on a null
    ''' reference.
    ''' </summary>
    Private ribbon As Microsoft.Office.Core.IRibbonUI
    'タブ一覧
    Private visibleTabPageLayoutExcel As Boolean = True
    'メニュー
    Private visibleOfficeFileSave As Boolean = True
    ''' <summary>
    ''' These Office-menu visibility flags, like visibleTabPageLayoutExcel and visibleOfficeFileSave
    ''' above them, are written only by OfficeMenuStateChange and read by GetVisible. Each starts
    ''' True, so the Office menus stay shown until that method runs.
    ''' </summary>
    Private visibleOfficeFileSaveAsMenu As Boolean = True
    Private visibleOfficeFilePrintMenu As Boolean = True
    Private visibleOfficeFileSendMenu As Boolean = True
    Private visibleOfficeMenuPublish As Boolean = True
    '使用可能設定
    'タブ一覧
    Private enableTabPageLayoutExcel As Boolean = True
    'メニュー
    Private enableOfficeFileSave As Boolean = True
    ''' <summary>
    ''' The save and print enable flags here are written by OfficeMenuStateChange and read by
    ''' GetEnabled under the FileSave, FileSaveAsMenu, FilePrint and FilePrintMenu ids.
    ''' </summary>
    Private enableOfficeFileSaveAsMenu As Boolean = True
    Private enableOfficeFilePrintMenu As Boolean = True
    Private enableOfficeFileSendMenu As Boolean = True
    Private enableOfficeMenuPublish As Boolean = True
    '表示設定
    Private visibleNew_Express As Boolean = True
    ''' <summary>
    ''' Before any login these defaults show button_New_Express and hide sbutton_New, the web-open
    ''' sets and the filter, pattern, user-menu and help controls; StateChange_Login and
    ''' StateChange_Authority then overwrite them for the logged-in edition and permissions.
    ''' </summary>
    Private visibleNew As Boolean = False
    Private visibleShortcutOpen As Boolean = False
    Private visibleWebOpen As Boolean = False
    Private visibleWebOpen2 As Boolean = False
    Private visibleSave As Boolean = True
    Private visibleLinkSave As Boolean = False
    Private visibleBookSave As Boolean = True
    Private visibleSeparator_design2 As Boolean = True
    Private visibleExcute As Boolean = True
    Private visibleExcuteAll As Boolean = False
    Private visibleExcuteMulti As Boolean = False
    Private visiblePDFOutput As Boolean = False
    Private visibleGroupWindow As Boolean = True
    Private visibleLayout As Boolean = True
    Private visibleItemlist As Boolean = True
    Private visibleProperty As Boolean = True
    Private visibleMultiLayout As Boolean = False
    Private visibleMultiLayoutlabel As Boolean = True
    Private visibleSearch As Boolean = True
    Private visibleDrillPattern As Boolean = True
    Private visibleFilter As Boolean = False
    Private visiblePattern As Boolean = False
    Private visiblePdfOutputSetting As Boolean = False
    Private visibleUserMenu As Boolean = False
    Private visibleHelp As Boolean = False
    Private visibleImport As Boolean = True
    Private visiblePassword As Boolean = True
    '使用可能設定
    Private enableLogin As Boolean = True
    ''' <summary>
    ''' Before login only button_Login is enabled among the add-in's own controls, the same set that
    ''' StateChange_Logout restores; StateChange_Login, StateChange and MsfStateChange then switch
    ''' flags on and off.
    ''' </summary>
    Private enableLogout As Boolean = False
    Private enableNew_Express As Boolean = False
    Private enableNew As Boolean = False
    Private enableNewMulti As Boolean = False
    Private enableOpen As Boolean = False
    Private enableShortcutOpen As Boolean = False
    Private enableWebOpen As Boolean = False
    Private enableSave As Boolean = False
    Private enableBookSave As Boolean = False
    Private enableFilename As Boolean = False
    Private enableExcute As Boolean = False
    Private enableExcuteAll As Boolean = False
    Private enableExcuteMulti As Boolean = False
    Private enablePDFOutput As Boolean = False
    Private enableSheetclear As Boolean = False 'シート初期化（下矢印ボタン）
    Private enableExcelmode As Boolean = False 'Excelモード（下矢印ボタン）
    Private enableRuninfo As Boolean = False 'カスタム実行履歴　未使用
    Private enableClose As Boolean = False
    Private enableLayout As Boolean = False
    Private enableItemlist As Boolean = False
    Private enableProperty As Boolean = False
    Private enableMultiLayout As Boolean = False
    Private enableSearch As Boolean = False
    Private enableSummarySort As Boolean = False 'Excelモード(上ボタン)
    Private enableDrillPattern As Boolean = False
    Private enableFilter As Boolean = False
    Private enablePattern As Boolean = False
    Private enablePdfOutputSetting As Boolean = False
    Private enableUserMenu As Boolean = False
    Private enableSystem As Boolean = False
    Private enableHelp As Boolean = False
    Private enablePassword As Boolean = False
    Private enableUpdate As Boolean = False
    Private enableImport As Boolean = False

    'プレスアクション
    Private pressLayout As Boolean
    ''' <summary>
    ''' Toggle pressed states default to False and change only through InvalidateControl_Toggle;
    ''' GetPressed returns them, so a toggle shows pressed only after the add-in reports the state
    ''' back.
    ''' </summary>
    Private pressItemlist As Boolean
    Private pressProperty As Boolean
    Private pressSearch As Boolean
    Private pressDrillPattern As Boolean
    Private pressRuninfo As Boolean
    Private pressUserMenu As Boolean
    Private pressMultiLayout As Boolean
    Private pressSummarySort As Boolean
    '編集ボックス
    Private editBoxFilename As String = String.Empty

    '追加メニュー用に追加-----------------------------------------------------------------------
    Public Sub New(ByVal Parent As ThisAddIn)
        ' The parent add-in reference is kept for the lifetime of the ribbon object and is never
        ' replaced.
        parentAddIn = Parent
    End Sub
    ''' <summary>
    ''' The ribbonID argument is ignored, so the same XML is returned for every ribbon Office asks
    ''' about. The resource name is matched case-insensitively by GetResourceText, and if nothing
    ''' matches the method returns Nothing.
    ''' </summary>
    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements Microsoft.Office.Core.IRibbonExtensibility.GetCustomUI
        Dim Str As String = "Datalizer.Ribbon.xml"

        Dim xmlString As String = GetResourceText(Str)
        Return xmlString
    End Function

    Public Sub OnLoad(ByVal ribbonUI As Microsoft.Office.Core.IRibbonUI)
        ' Office passes the IRibbonUI here when the ribbon loads; the refresh methods below also
        ' call OnLoad with the already stored reference, which leaves the field unchanged.
        Me.ribbon = ribbonUI
    End Sub

    ''' <summary>
    ''' Button click dispatcher. Several ids share one handler, for example button_New_Express,
    ''' button_sb_New and button_New all call DefinitionNew(True). Any id without a case falls into
    ''' Case Else and only shows a message box, so a new button needs its own case here.
    ''' </summary>
    Public Sub OnAction(ByVal control As IRibbonControl)
        Select Case control.Id
            Case "button_Login" : parentAddIn.App.cmdutil.login()
            Case "button_Logout" : parentAddIn.App.cmdutil.Logout()
            Case "button_New_Express", "button_sb_New", "button_New" : parentAddIn.App.cmdutil.DefinitionNew(True)
            Case "button_NewMulti" : parentAddIn.App.cmdutil.DefinitionNewMulti()
            Case "button_Open", "button_sb_Open" : parentAddIn.App.cmdutil.DefinitionOpen_Excel(True)
            Case "button_OpenExc" : parentAddIn.App.cmdutil.DefinitionOpenExcute_Excel(True)
            Case "button_ShortcutOpen" : parentAddIn.App.cmdutil.OpenShortcut()
            Case "button_sb_WebOpen2", "button_WebOpen", "button_WebOpen2" : parentAddIn.App.cmdutil.DefinitionOpen_Web(True)
            Case "button_sb_WebOpen", "button_WebOpenExc", "button_WebOpenExc2" : parentAddIn.App.cmdutil.DefinitionOpenExcute_Web(True)
            ' The argument separates the two entry points: Save buttons pass 0 and button_SaveAs
            ' passes 1 to the same DefinitionSave.
            Case "button_Save", "button_sb_Save" : parentAddIn.App.cmdutil.DefinitionSave(0)
            Case "button_SaveAs" : parentAddIn.App.cmdutil.DefinitionSave(1)
            Case "button_BookSave", "button_sb_BookSave" : parentAddIn.App.cmdutil.BookSave()
            Case "button_BookSaveAs" : parentAddIn.App.cmdutil.BookSaveAs()
            Case "button_ExcelSave" : parentAddIn.App.cmdutil.BookCopyAs()
            ' This empty case exists only so that the filename drop-down does not reach Case Else
            ' and show the message box.
            Case "dropDown_Filename"
            ' All three execute buttons call DefinitionExcute with the same arguments (1, 0), and
            ' button_PDFOutput calls DefinitionPDFOutput with those same two values.
            Case "button_Excute", "button_mExcute", "button_sb_Excute" : parentAddIn.App.cmdutil.DefinitionExcute(1, 0)
            Case "button_ExcuteAll", "button_mExcuteAll" : parentAddIn.App.cmdutil.DefinitionExcuteContinuation()
            Case "button_ExcuteMulti" : parentAddIn.App.cmdutil.DefinitionExcuteMulti()
            Case "button_PDFOutput" : parentAddIn.App.cmdutil.DefinitionPDFOutput(1, 0)
            Case "button_Sheetclear" : parentAddIn.App.cmdutil.SheetClear()
            Case "button_Excelmode" : parentAddIn.App.cmdutil.ExcelMode()
            Case "button_Close" : parentAddIn.App.cmdutil.DefinitionClose()
            Case "button_Custom" : parentAddIn.App.cmdutil.SQLFunction("")
            Case "button_Filter" : parentAddIn.App.cmdutil.Filterlist()
            Case "button_DataPattern" : parentAddIn.App.cmdutil.DataPattern()
            Case "button_DataGroupPattern" : parentAddIn.App.cmdutil.DataGroup()
            Case "button_PDFSetting" : parentAddIn.App.cmdutil.PdfSetting()
            Case "button_System" : parentAddIn.App.cmdutil.SystemSetting()
            Case "button_Help" : parentAddIn.App.cmdutil.Help()
            ' Each locale button passes a fixed numeric locale code to cmdutil.Locale; a new
            ' language button needs its own code and a matching label key in GetLabel.
            Case "button_locale_Japanese" : parentAddIn.App.cmdutil.Locale(1041)
            Case "button_locale_English" : parentAddIn.App.cmdutil.Locale(1033)
            Case "button_locale_China" : parentAddIn.App.cmdutil.Locale(2052)
            Case "button_Password" : parentAddIn.App.cmdutil.PasswordChange()
            Case "button_Update" : parentAddIn.App.cmdutil.UpdateCheck()
            Case "button_Import" : parentAddIn.App.cmdutil.ImportDSI()
            Case "button_Version" : parentAddIn.App.cmdutil.Version()
            Case Else : System.Windows.Forms.MessageBox.Show("Datalier")
        End Select
    End Sub

    ''' <summary>
    ''' The isPressed argument is not used: each toggle only calls its cmdutil handler. The pressed
    ''' state Office shows comes from the press fields, which change only when
    ''' InvalidateControl_Toggle is called. Ids not listed here, such as toggleBtn_UserMenu, do
    ''' nothing when clicked.
    ''' </summary>
    Public Sub OnAction_Toggle(ByVal control As IRibbonControl, ByVal isPressed As Boolean)
        Select Case control.Id
            Case "toggleBtn_Layout"
                parentAddIn.App.cmdutil.Layout()
            Case "toggleBtn_Itemlist"
                parentAddIn.App.cmdutil.ItemList()
            Case "toggleBtn_Property"
                parentAddIn.App.cmdutil.PropertyList()
            Case "toggleBtn_MultiLayout"
                parentAddIn.App.cmdutil.MultiLayout()
            Case "toggleBtn_Search"
                parentAddIn.App.cmdutil.Search()
            Case "toggleBtn_DrillPattern"
                parentAddIn.App.cmdutil.DrillPattern()
            Case "toggleBtn_Runinfo"
                parentAddIn.App.cmdutil.RunInfo()
            Case "toggleBtn_SummarySort"
                parentAddIn.App.cmdutil.SummarySort()
        End Select
    End Sub

    ''' <summary>
    ''' Returns the stored pressed flag for a known toggle id and False for any other id.
    ''' </summary>
    Public Function GetPressed(ByVal control As IRibbonControl) As System.Boolean
        Dim bool As Boolean = False
        Select Case control.Id
            Case "toggleBtn_Layout"
                bool = pressLayout
            Case "toggleBtn_Itemlist"
                bool = pressItemlist
            Case "toggleBtn_Property"
                bool = pressProperty
            Case "toggleBtn_MultiLayout"
                bool = pressMultiLayout
            Case "toggleBtn_Search"
                bool = pressSearch
            Case "toggleBtn_DrillPattern"
                bool = pressDrillPattern
            Case "toggleBtn_Runinfo"
                bool = pressRuninfo
            Case "toggleBtn_UserMenu"
                bool = pressUserMenu
            Case "toggleBtn_SummarySort"
                bool = pressSummarySort
        End Select
        Return bool
    End Function

    ''' <summary>
    ''' Loads an embedded image whose manifest name is "Datalizer." plus image_id. For example, an
    ''' id of x.png reads the resource Datalizer.x.png. The decoded Image is handed to
    ''' IPictureDispHost.GetIPictureDisp and returned as the stdole picture type. There is no
    ''' fallback when the resource name does not exist.
    ''' </summary>
    Public Function GetItemIcon(ByVal image_id As String) As stdole.IPictureDisp
        Dim assembly As Reflection.Assembly
        assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim sourceImage As Image = Image.FromStream(assembly.GetManifestResourceStream("Datalizer." + image_id))
        Return IPictureDispHost.GetIPictureDisp(sourceImage)
    End Function

    ''' <summary>
    ''' Unknown ids fall to Case Else and are enabled, so a new control is clickable unless a case
    ''' is added. Many ids share one flag: for example, the four Save ids all follow enableSave, so
    ''' turning that flag off disables all four at the next refresh.
    ''' </summary>
    Public Function GetEnabled(ByVal control As IRibbonControl) As Boolean
        Dim bool As Boolean = False
        Select Case control.Id
            Case "button_Login"
                bool = enableLogin
            Case "button_Logout"
                bool = enableLogout
            Case "button_New_Express"
                bool = enableNew_Express
            Case "sbutton_New", "button_sb_New", "button_New"
                bool = enableNew
            Case "button_NewMulti"
                bool = enableNewMulti
            Case "button_ShortcutOpen"
                bool = enableShortcutOpen
            Case "sbutton_Open", "button_sb_Open", "button_Open", "button_OpenExc"
                bool = enableOpen
            Case "sbutton_WebOpen", "button_sb_WebOpen", "button_WebOpen", "button_WebOpenExc", "sbutton_WebOpen2", "button_sb_WebOpen2", "button_WebOpen2", "button_WebOpenExc2"
                bool = enableWebOpen
            Case "sbutton_Save", "button_sb_Save", "button_Save", "button_SaveAs"
                bool = enableSave
            Case "sbutton_BookSave", "button_sb_BookSave", "button_BookSave", "button_BookSaveAs", "button_ExcelSave"
                bool = enableBookSave
            Case "editBox_Filename"
                bool = enableFilename
            ' These five ids all read enablePDFOutput, while button_Excute, button_ExcuteAll and
            ' button_ExcuteMulti read their own flags below.
            Case "sbutton_Excute", "button_sb_Excute", "button_mExcute", "button_mExcuteAll", "button_PDFOutput"
                bool = enablePDFOutput
            Case "button_Excute"
                bool = enableExcute
            Case "button_ExcuteAll"
                bool = enableExcuteAll
            Case "button_ExcuteMulti"
                bool = enableExcuteMulti
            Case "button_Sheetclear"
                bool = enableSheetclear
            Case "button_Excelmode"
                bool = enableExcelmode
            Case "toggleBtn_Runinfo"
                bool = enableRuninfo
            Case "button_Close"
                bool = enableClose
            Case "toggleBtn_Layout"
                bool = enableLayout
            Case "toggleBtn_Itemlist"
                bool = enableItemlist
            Case "toggleBtn_Property"
                bool = enableProperty
            Case "toggleBtn_MultiLayout"
                bool = enableMultiLayout
            Case "toggleBtn_Search"
                bool = enableSearch
            Case "toggleBtn_SummarySort"
                bool = enableSummarySort
            Case "toggleBtn_DrillPattern"
                bool = enableDrillPattern
            Case "button_Filter"
                bool = enableFilter
            Case "menu_Pattern", "button_DataPattern", "button_DataGroupPattern"
                bool = enablePattern
            Case "button_PDFSetting"
                bool = enablePdfOutputSetting
            Case "toggleBtn_UserMenu"
                bool = enableUserMenu
            Case "button_System"
                bool = enableSystem
            Case "button_Help"
                bool = enableHelp
            Case "button_Password"
                bool = enablePassword
            Case "button_Update"
                bool = enableUpdate
            Case "button_Import"
                bool = enableImport
            ' FilePrint and FilePrintMenu both follow enableOfficeFilePrintMenu, which
            ' OfficeMenuStateChange derives from its print argument.
            Case "FileSave"
                bool = enableOfficeFileSave
            Case "FileSaveAsMenu"
                bool = enableOfficeFileSaveAsMenu
            Case "FilePrint"
                bool = enableOfficeFilePrintMenu
            Case "FilePrintMenu"
                bool = enableOfficeFilePrintMenu
            Case Else
                bool = True
        End Select
        Return bool
    End Function

    ''' <summary>
    ''' As in GetEnabled, unknown ids default to visible. The flag groups differ from GetEnabled,
    ''' though: for example, the first web-open set follows visibleWebOpen and the second set
    ''' follows visibleWebOpen2, while GetEnabled gives both sets the single enableWebOpen flag.
    ''' </summary>
    Public Function GetVisible(ByVal control As IRibbonControl) As Boolean
        Dim bool As Boolean = False
        Select Case control.Id
            Case "GroupWindow"
                bool = visibleGroupWindow
            Case "toggleBtn_Layout"
                bool = visibleLayout
            Case "toggleBtn_Itemlist"
                bool = visibleItemlist
            Case "toggleBtn_Property"
                bool = visibleProperty
            Case "toggleBtn_MultiLayout"
                bool = visibleMultiLayout
            Case "label_MultiLayout"
                bool = visibleMultiLayoutlabel
            Case "button_New_Express"
                bool = visibleNew_Express
            Case "sbutton_New"
                bool = visibleNew
            Case "button_ShortcutOpen"
                bool = visibleShortcutOpen
            Case "sbutton_WebOpen", "button_sb_WebOpen", "button_WebOpen", "button_WebOpenExc"
                bool = visibleWebOpen
            Case "sbutton_WebOpen2", "button_sb_WebOpen2", "button_WebOpen2", "button_WebOpenExc2"
                bool = visibleWebOpen2
            Case "sbutton_Save"
                bool = visibleSave
            Case "sbutton_BookSave"
                bool = visibleBookSave
            Case "separator_Design2"
                bool = visibleSeparator_design2
            ' The empty case leaves bool at its initial False, so dropDown_Filename is always
            ' hidden rather than falling through to the visible default.
            Case "dropDown_Filename"
            ' These ids are shown only when visiblePDFOutput is True, which StateChange_Authority
            ' sets when OperationControlGroup(14) is True, while button_Excute and
            ' button_ExcuteAll are shown in the opposite case.
            Case "sbutton_Excute", "button_sb_Excute", "button_mExcute", "button_mExcuteAll", "button_PDFOutput"
                bool = visiblePDFOutput
            Case "button_Excute"
                bool = visibleExcute
            Case "button_ExcuteAll"
                bool = visibleExcuteAll
            Case "button_ExcuteMulti"
                bool = visibleExcuteMulti
            Case "toggleBtn_Search"
                bool = visibleSearch
            Case "toggleBtn_DrillPattern"
                bool = visibleDrillPattern
            Case "button_Filter"
                bool = visibleFilter
            Case "menu_Pattern"
                bool = visiblePattern
            Case "button_PDFSetting"
                bool = visiblePdfOutputSetting
            Case "toggleBtn_UserMenu"
                bool = visibleUserMenu
            Case "button_Help"
                bool = visibleHelp
            Case "button_Import"
                bool = visibleImport
            Case "button_Password"
                bool = visiblePassword
            Case "TabPageLayoutExcel"
                bool = visibleTabPageLayoutExcel
            Case "FileSave"
                bool = visibleOfficeFileSave
            Case "FileSaveAsMenu"
                bool = visibleOfficeFileSaveAsMenu
            Case "FilePrintMenu"
                bool = visibleOfficeFilePrintMenu
            Case "FileSendMenu"
                bool = visibleOfficeFileSendMenu
            Case "MenuPublish"
                bool = visibleOfficeMenuPublish
            Case Else
                bool = True
        End Select
        Return bool
    End Function

    ''' <summary>
    ''' Labels come from parentAddIn.App.cSub.GetDrsumString by key, except the fixed tab caption.
    ''' Unknown ids get an empty string, and any exception during lookup is swallowed so the label
    ''' is also empty. Some keys are shared: button_Save and button_BookSave both use RIBBON_016,
    ''' and button_SaveAs and button_BookSaveAs both use RIBBON_017, so changing one text changes
    ''' both.
    ''' </summary>
    Public Function GetLabel(ByVal control As IRibbonControl) As String
        Dim label As String = String.Empty

        Try
            Select Case control.Id
                Case "TabDatalizer" : label = "Datalizer"
                Case "GroupLogin" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_001")
                Case "GroupDesign" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_002")
                Case "GroupWindow" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_003")
                Case "GroupSetting" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_004")
                Case "button_Login" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_005")
                Case "button_Logout" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_006")
                Case "button_New_Express", "button_sb_New" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_007")
                Case "button_New" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_053")

                Case "button_NewMulti" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_054")
                Case "button_sb_Open" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_010")
                Case "button_Open" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_011")
                Case "button_OpenExc" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_012")
                Case "button_ShortcutOpen" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_060")
                Case "button_sb_WebOpen2", "button_WebOpen", "button_WebOpen2" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_063")
                Case "button_sb_WebOpen", "button_WebOpenExc", "button_WebOpenExc2" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_064")
                Case "button_sb_Save" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_013")
                Case "button_Save" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_016")
                Case "button_SaveAs" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_017")

                Case "button_sb_BookSave" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_015")
                Case "button_BookSave" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_016")
                Case "button_BookSaveAs" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_017")
                Case "button_ExcelSave" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_018")
                Case "editBox_Filename" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_019")
                Case "button_Excute", "button_sb_Excute", "button_mExcute" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_020")
                Case "button_ExcuteAll", "button_mExcuteAll" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_021")
                Case "button_ExcuteMulti" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_022")
                Case "button_PDFOutput" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_065")
                Case "button_Close" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_027")
                Case "toggleBtn_Layout" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_029")
                Case "toggleBtn_Itemlist" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_030")
                Case "toggleBtn_Property" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_031")
                Case "toggleBtn_MultiLayout" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_056")
                Case "label_MultiLayout" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_901")
                Case "toggleBtn_Search" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_032")
                Case "button_EXparam" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_033")
                Case "button_Custom" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_034")
                Case "toggleBtn_SummarySort" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_035")
                Case "toggleBtn_DrillPattern" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_036")
                Case "button_Filter" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_037")
                Case "menu_Pattern" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_057")
                Case "button_DataPattern" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_058")
                Case "button_DataGroupPattern" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_059")
                Case "button_PDFSetting" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_062")
                Case "GroupFunction" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_061")
                Case "button_Sheetclear" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_023")
                Case "button_Excelmode" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_024")
                Case "toggleBtn_Runinfo" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_026")
                Case "toggleBtn_UserMenu" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_051")
                Case "button_System" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_041")
                Case "button_Help" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_052")
                Case "button_Update" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_042")
                Case "button_Password" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_043")
                Case "button_Import" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_044")
                ' menu_System reuses the same key as the GroupSetting group caption, so both show
                ' one text.
                Case "menu_System" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_004")
                Case "menu_Locale" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_046")
                Case "button_locale_Japanese" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_047")
                Case "button_locale_English" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_048")
                Case "button_locale_China" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_066")
                Case "button_Version" : label = parentAddIn.App.cSub.GetDrsumString("RIBBON_045")
            End Select
        Catch ex As Exception

        End Try

        Return label
    End Function

    ''' <summary>
    ''' The filename drop-down always reports index "0" as selected; every other id gets an empty
    ''' string.
    ''' </summary>
    Public Function GetSelectedItemIndex(ByVal control As IRibbonControl) As String
        Dim sRet As String = String.Empty
        Select Case control.Id
            Case "dropDown_Filename"
                sRet = "0"
        End Select
        Return sRet
    End Function

    ''' <summary>
    ''' Returns the cached filename that InvalidateControl_EditBox last stored; StateChange_Login
    ''' and StateChange_Logout reset it to empty.
    ''' </summary>
    Public Function GetText(ByVal control As IRibbonControl) As String
        Dim ret As String = String.Empty
        Select Case control.Id
            Case "editBox_Filename"
                ret = Me.editBoxFilename
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Full refresh: Office re-queries every callback for every control, which is needed after
    ''' changes that touch several flags at once.
    ''' </summary>
    Public Sub Invalidate()
        Me.ribbon.Invalidate()
        Me.OnLoad(ribbon)
    End Sub

    ''' <summary>
    ''' Stores the pressed state first and then invalidates only that control, so the GetPressed
    ''' call Office makes next reads the new value. An unknown id changes no field but the control
    ''' is still invalidated.
    ''' </summary>
    Public Sub InvalidateControl_Toggle(ByVal ctlId As String, ByVal bool As Boolean)
        Select Case ctlId
            Case "toggleBtn_Layout" : pressLayout = bool
            Case "toggleBtn_Itemlist" : pressItemlist = bool
            Case "toggleBtn_Property" : pressProperty = bool
            Case "toggleBtn_MultiLayout" : pressMultiLayout = bool
            Case "toggleBtn_Search" : pressSearch = bool
            Case "toggleBtn_DrillPattern" : pressDrillPattern = bool
            Case "toggleBtn_Runinfo" : pressRuninfo = bool
            Case "toggleBtn_SummarySort" : pressSummarySort = bool
        End Select
        Me.ribbon.InvalidateControl(ctlId)
        Me.OnLoad(ribbon)
    End Sub

    ''' <summary>
    ''' Only editBox_Filename updates the cache; after the single-control invalidation Office calls
    ''' GetText, which returns the stored string.
    ''' </summary>
    Public Sub InvalidateControl_EditBox(ByVal ctlId As String, ByVal str As String)
        Select Case ctlId
            Case "editBox_Filename" : Me.editBoxFilename = str
        End Select
        Me.ribbon.InvalidateControl(ctlId)
        Me.OnLoad(ribbon)
    End Sub
    ''' <summary>
    ''' Mode 1 shows only the second web-open set and any other value shows only the first, so the
    ''' two sets are never visible together. A full Invalidate is used because each set spans four
    ''' controls.
    ''' </summary>
    Public Sub InvalidateControl_WebModeMenu(ByVal mode As Integer)
        Select Case mode
            Case 1
                visibleWebOpen = False
                visibleWebOpen2 = True
            Case Else
                visibleWebOpen2 = False
                visibleWebOpen = True
        End Select
        Invalidate()
    End Sub


    ''' <summary>
    ''' Only these five ids update a flag; any other id is just re-queried. Only the named control
    ''' is invalidated, so other ids that read the same flag in GetEnabled, such as the BookSave
    ''' buttons sharing enableBookSave, keep their old state until a later refresh.
    ''' </summary>
    Public Sub InvalidateControl_Enabled(ByVal ctlId As String, ByVal bool As Boolean)
        Select Case ctlId
            Case "toggleBtn_Search" : enableSearch = bool       '検索表示
            Case "toggleBtn_SummarySort" : enableSummarySort = bool  '集計ソート表示
            Case "toggleBtn_DrillPattern" : enableDrillPattern = bool       'ドリル表示
            Case "sbutton_BookSave" : enableBookSave = bool
            Case "button_Excelmode" : enableExcelmode = bool
        End Select
        Me.ribbon.InvalidateControl(ctlId)
        Me.OnLoad(ribbon)
    End Sub

    ''' <summary>
    ''' Sets visibility and enable flags for a fresh login. The Express branch shows
    ''' button_New_Express and hides the full-edition controls; the other branch does the reverse
    ''' and picks a web-open set from SysWebModeMenu (0 gives the first set, anything else the
    ''' second). The shared block below then applies to both editions.
    ''' </summary>
    Public Sub StateChange_Login(ByVal appclass As AddinDatalizerClass)
        If appclass.cSub.IsDatalizerExpress() Then
            visibleNew_Express = True
            visibleNew = False
            visibleMultiLayout = False      '上段２段目にするため-----------------
            visibleMultiLayoutlabel = True  '上段２段目にするため-----------------
            visibleExcuteAll = False
            visibleExcuteMulti = False
            visibleShortcutOpen = False
            visibleWebOpen = False
            visibleWebOpen2 = False
            visibleFilter = False
            visiblePattern = False
            visibleUserMenu = False
            visibleHelp = False
            enableNew_Express = True
            enableNew = False
            enableNewMulti = False
            enableShortcutOpen = False
            enableWebOpen = False
            enableHelp = False
        Else
            visibleNew_Express = False
            visibleNew = True
            visibleMultiLayout = True       '上段２段目にするため-----------------
            visibleMultiLayoutlabel = False '上段２段目にするため-----------------
            visibleExcuteAll = True
            visibleExcuteMulti = True
            visibleShortcutOpen = True
            If cClientSettings.Instance.SysWebModeMenu = 0 Then
                visibleWebOpen2 = False
                visibleWebOpen = True
            Else
                visibleWebOpen = False
                visibleWebOpen2 = True
            End If
            visibleFilter = True
            visiblePattern = True
            visibleUserMenu = True
            visibleHelp = True
            enableNew_Express = False
            enableNew = True
            enableNewMulti = True
            enableShortcutOpen = True
            enableWebOpen = True
            enableHelp = True
        End If
        'パーミッション上書き
        enableLogout = True '上段２段目にするため-----------------
        enableLogin = False '上段２段目にするため-----------------
        ' Opening a definition is allowed right after login, but every command that needs an open
        ' definition starts disabled here; StateChange switches those flags on when a document is
        ' open.
        enableOpen = True
        enableSave = False
        enableBookSave = False
        enableFilename = False
        enableExcute = False
        enableExcuteAll = False
        enableExcuteMulti = False
        enablePDFOutput = False
        enableSheetclear = True
        enableExcelmode = False
        enableRuninfo = False
        enableClose = False '上段２段目にするため-----------------
        enableLayout = False
        enableItemlist = False
        enableProperty = False
        enableMultiLayout = False
        enableSearch = False
        enableSummarySort = False
        enableDrillPattern = False
        enableFilter = False
        enablePattern = False
        enablePdfOutputSetting = False
        enableUserMenu = True
        enableSystem = True
        enablePassword = True
        enableUpdate = True
        enableImport = True
        'リボンの状態を変更
        editBoxFilename = String.Empty
        ' Clearing the filename cache before the full invalidation makes the edit box show empty
        ' text at the next GetText call.
        ribbon.Invalidate()
        Me.OnLoad(ribbon)
    End Sub

    ''' <summary>
    ''' Disables every command flag except Login and clears the filename, but leaves all visibility
    ''' flags as they were, so the controls chosen at login stay visible and simply become
    ''' unclickable.
    ''' </summary>
    Public Sub StateChange_Logout()
        'パーミッション上書き
        enableLogin = True
        enableLogout = False
        enableNew_Express = False
        enableNew = False
        enableNewMulti = False
        enableOpen = False
        enableShortcutOpen = False
        enableWebOpen = False
        enableSave = False
        enableBookSave = False
        enableFilename = False
        enableExcute = False
        enableExcuteAll = False
        enableExcuteMulti = False
        enablePDFOutput = False
        enableSheetclear = False
        enableExcelmode = False
        enableRuninfo = False
        enableClose = False
        enableLayout = False
        enableItemlist = False
        enableProperty = False
        enableMultiLayout = False
        enableSearch = False
        enableSummarySort = False
        enableDrillPattern = False
        enableFilter = False
        enablePattern = False
        enablePdfOutputSetting = False
        enableUserMenu = False
        enableSystem = False
        enableHelp = False
        enablePassword = False
        enableUpdate = False
        enableImport = False
        'リボンの状態を変更
        editBoxFilename = String.Empty
        ribbon.Invalidate()
        Me.OnLoad(ribbon)
    End Sub
    ''' <summary>
    ''' The save argument drives both FileSave and FileSaveAsMenu. The print argument drives
    ''' TabPageLayoutExcel visibility and the print menu's visibility and enable flag. The send and
    ''' publish arguments change only visibility.
    ''' </summary>
    Public Sub OfficeMenuStateChange(ByVal save As Boolean, ByVal print As Boolean, ByVal send As Boolean, ByVal publish As Boolean)
        visibleOfficeFileSave = save
        visibleOfficeFileSaveAsMenu = save

        visibleTabPageLayoutExcel = print
        visibleOfficeFilePrintMenu = print

        visibleOfficeFileSendMenu = send
        visibleOfficeMenuPublish = publish

        enableOfficeFileSave = save
        enableOfficeFileSaveAsMenu = save

        enableOfficeFilePrintMenu = print
        enableOfficeFilePrintMenu = print


        ribbon.Invalidate()
        Me.OnLoad(ribbon)

    End Sub

    ''' <summary>
    ''' Recomputes the document-dependent enable flags in a fixed order: first a base state from
    ''' whether a document is open, then Express limits, then permission groups that only switch
    ''' flags off, and last the view-mode gate. Because every later step only clears flags, moving a
    ''' permission check before the base block would let that block switch the control back on.
    ''' </summary>
    Public Sub StateChange(ByVal appclass As AddinDatalizerClass)
        Dim intCntOpenDoc As Integer
        ' A value below 1 from GetJigenSuu(0) is treated as no active document, so every flag in
        ' the base block is switched off.
        If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
            'アクティブドキュメントがない
            intCntOpenDoc = 0
        Else
            intCntOpenDoc = 1
        End If

        If intCntOpenDoc = 1 Then
            '------------------------------------------------------------------------------------------------
            '管理者パーミッション上書き
            enableSave = True
            enableBookSave = True
            enableFilename = True
            enableExcute = True
            enableExcuteAll = True
            enablePDFOutput = True
            enableRuninfo = True
            enableClose = True
            enableLayout = True
            enableItemlist = True
            enableProperty = True
            enableSearch = True
            enableSummarySort = True
            enableDrillPattern = True
            enableFilter = True
            enablePattern = True
            enablePdfOutputSetting = True
        Else
            '------------------------------------------------------------------------------------------------
            '管理者パーミッション上書き
            enableSave = False
            enableBookSave = False
            enableFilename = False
            enableExcute = False
            enableExcuteAll = False
            enablePDFOutput = False
            enableRuninfo = False
            enableClose = False
            enableLayout = False
            enableItemlist = False
            enableProperty = False
            enableSearch = False
            enableSummarySort = False
            enableDrillPattern = False
            enableFilter = False
            enablePattern = False
            enablePdfOutputSetting = False
        End If
        If appclass.cSub.IsDatalizerExpress() Then
            enableExcuteAll = False
            enableFilter = False
            enablePattern = False
        End If
        ' When OperationControlGroup(1) is True, nearly all design and window controls are
        ' disabled regardless of the document. enableNew_Express and enableNew are only ever
        ' cleared in this method; they are switched on by StateChange_Login.
        If appclass.cSub.OperationControlGroup(1) = True Then
            'リボン設計操作
            enableNew_Express = False
            enableNew = False
            enableSave = False
            enableBookSave = False
            enableLayout = False
            enableItemlist = False
            enableProperty = False
            enableMultiLayout = False
            enableSearch = False
            enableDrillPattern = False
            enableFilter = False
            enableSummarySort = False
            enablePattern = False
            enablePdfOutputSetting = False
            enableImport = False
        End If
        If appclass.cSub.OperationControlGroup(11) = True Then
            enableNew_Express = False
            enableNew = False
        End If
        If appclass.cSub.OperationControlGroup(8) = True Then
            enableDrillPattern = False
        End If
        If appclass.cSub.OperationControlGroup(6) = True Then
            enableSearch = False
        End If
        If appclass.cSub.OperationControlGroup(7) = True Then
            enableFilter = False
        End If
        ' Groups 15 and 14 work the other way from the groups above: their controls are disabled
        ' when the check returns False.
        If appclass.cSub.OperationControlGroup(15) = False Then
            'Web開く
            enableWebOpen = False
        End If
        If appclass.cSub.OperationControlGroup(14) = False Then
            'Excel出力
            enablePDFOutput = False
            enablePdfOutputSetting = False
        End If
        '集計シートでは一部メニューを無効にする
        Dim BtnEnable As Boolean = False
        ' BtnEnable is True only with an open document whose GetViewParamOutMode() returns 0. For
        ' example, with a document open, mode 1 and group 6 False, enableSearch is True after the
        ' base block but becomes False at the AndAlso below.
        If intCntOpenDoc = 1 Then
            If appclass.cNowDoc.GetViewParamOutMode() = 0 Then
                BtnEnable = True
            Else
                BtnEnable = False
            End If
        Else
            BtnEnable = False
        End If
        ' These four assignments run after every permission check above, and they keep any flag
        ' those checks turned off for Search, SummarySort, DrillPattern and BookSave.
        enableSearch = BtnEnable AndAlso enableSearch
        enableSummarySort = BtnEnable AndAlso enableSummarySort
        enableDrillPattern = BtnEnable AndAlso enableDrillPattern
        enableBookSave = BtnEnable AndAlso enableBookSave

        ribbon.Invalidate()
        Me.OnLoad(ribbon)
    End Sub

    ''' <summary>
    ''' Handles the multi-document controls in the same order as StateChange: a base state from
    ''' GetMultiInfoCount, then the Express limit, then permission groups 1 and 11, which only
    ''' switch flags off. It leaves every single-document flag untouched.
    ''' </summary>
    Public Sub MsfStateChange(ByVal appclass As AddinDatalizerClass)
        Dim intCntOpenDoc As Integer
        If appclass.cMDoc.GetMultiInfoCount() < 1 Then
            'アクティブドキュメントがない
            intCntOpenDoc = 0
        Else
            intCntOpenDoc = 1
        End If

        If intCntOpenDoc = 1 Then
            '------------------------------------------------------------------------------------------------
            '管理者パーミッション上書き
            enableMultiLayout = True
            enableExcuteMulti = True
        Else
            '------------------------------------------------------------------------------------------------
            '管理者パーミッション上書き
            enableMultiLayout = False
            enableExcuteMulti = False
        End If
        If appclass.cSub.IsDatalizerExpress() Then
            enableMultiLayout = False
            enableExcuteMulti = False
        End If
        If appclass.cSub.OperationControlGroup(1) = True Then
            enableNewMulti = False
            enableMultiLayout = False
        End If
        If appclass.cSub.OperationControlGroup(11) = True Then
            enableNewMulti = False
            enableMultiLayout = False
        End If
        ribbon.Invalidate()
        Me.OnLoad(ribbon)
    End Sub


    ''' <summary>
    ''' Resets the permission-controlled visibility flags to shown and then hides them group by
    ''' group. visibleFilter, visibleMultiLayout and visibleMultiLayoutlabel are not reset here, so
    ''' they keep the values StateChange_Login gave them unless a group hides them.
    ''' </summary>
    Public Sub StateChange_Authority(ByVal app As AddinDatalizerClass)
        '初期表示
        If app.cSub.IsDatalizerExpress() Then
            visibleNew_Express = True
        Else
            visibleNew = True
        End If
        visibleSave = True
        visibleBookSave = True
        visibleSeparator_design2 = True
        visibleGroupWindow = True
        visibleLayout = True
        visibleItemlist = True
        visibleProperty = True
        visibleSearch = True
        visibleDrillPattern = True
        visibleImport = True
        visiblePassword = True
        '設計操作
        If app.cSub.OperationControlGroup(1) = True Then
            If app.cSub.IsDatalizerExpress() Then
                visibleNew_Express = False
            Else
                visibleNew = False
            End If
            visibleSave = False
            visibleBookSave = False
            visibleSeparator_design2 = False
            visibleGroupWindow = False
            visibleLayout = False
            visibleItemlist = False
            visibleProperty = False
            visibleMultiLayout = False
            visibleMultiLayoutlabel = False '上段２段目にするため------------------------
            visibleImport = False

        End If
        If app.cSub.OperationControlGroup(11) = True Then
            If app.cSub.IsDatalizerExpress() Then
                visibleNew_Express = False
            Else
                visibleNew = False
            End If
        End If
        If app.cSub.OperationControlGroup(8) = True Then
            visibleDrillPattern = False
        End If
        If app.cSub.OperationControlGroup(6) = True Then
            visibleSearch = False
        End If
        If app.cSub.OperationControlGroup(7) = True Then
            visibleFilter = False
        End If
        ' The password button is shown only when PasswordCtl equals 1, which overrides the
        ' visiblePassword = True set above.
        If app.cSub.PasswordCtl = 1 Then
            visiblePassword = True
        Else
            visiblePassword = False
        End If

        ' Group 14 swaps two control sets. When it is True, button_Excute and button_ExcuteAll are
        ' hidden and the PDF output ids plus button_PDFSetting are shown; when it is False, the
        ' reverse.
        If app.cSub.OperationControlGroup(14) = True Then
            visibleExcute = False
            visibleExcuteAll = False
            visiblePDFOutput = True
            visiblePdfOutputSetting = True
        Else
            visibleExcute = True
            visibleExcuteAll = True
            visiblePDFOutput = False
            visiblePdfOutputSetting = False
        End If
        ' When group 15 is True, the same SysWebModeMenu choice as at login decides which web-open
        ' set is visible; when it is False, both sets are hidden.
        If app.cSub.OperationControlGroup(15) = True Then
            If cClientSettings.Instance.SysWebModeMenu = 0 Then
                visibleWebOpen2 = False
                visibleWebOpen = True

            Else
                visibleWebOpen = False
                visibleWebOpen2 = True
            End If
        Else
            visibleWebOpen = False
            visibleWebOpen2 = False
        End If
        ' This runs after the group 14 branch, so Express always ends with button_ExcuteAll
        ' hidden, even when that branch made it visible.
        If app.cSub.IsDatalizerExpress() Then
            visibleExcuteAll = False
        End If
        'リボンの状態を変更
        ribbon.Invalidate()
        Me.OnLoad(ribbon)
    End Sub

    ''' <summary>
    ''' Scans the manifest names linearly and compares them case-insensitively, so
    ''' "datalizer.ribbon.xml" would also match. The first match is read to the end and returned,
    ''' with the Using block disposing the reader; the method returns Nothing when no name matches.
    ''' </summary>
    Private Shared Function GetResourceText(ByVal resourceName As String) As String
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm.GetManifestResourceNames()
        Dim i As Integer
        For i = 0 To resourceNames.Length - 1
            If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                Using resourceReader As IO.StreamReader = New IO.StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                    If resourceReader IsNot Nothing Then
                        Return resourceReader.ReadToEnd()
                    End If
                End Using
            End If
        Next
        Return Nothing
    End Function

End Class
