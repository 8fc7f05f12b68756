' Helpers on the shared CommonSub class that act on the running Excel instance through AppClass
' and on values from cClientSettings. The two protection routines each take Id 1 to undo
' protection and any other value to apply it. The sheet routine shows or very-hides the active
' workbook's sheets, using a sheet named "Datalizer_Sheet1" as the one left visible. The menu
' routine hides save and print commands and records their control ids in four lists that the undo
' call later reads, so a hiding call must come before the matching restore. Other members build a
' Windows shortcut, check a detail-layout column limit, pick localized property classes and the UI
' culture from an Excel LCID, and map join summary codes to display strings.
Imports Microsoft.Office.Interop

Partial Public Class CommonSub
    Implements IDisposable


#Region "常用関数群"

    ''---------------------------------------------------------------------
    ''  機能：エクセルのメニューバーのセーブリスト保存用の変数
    ''  備考：
    ''---------------------------------------------------------------------

    ''---------------------------------------------------------------------
    ''  機能：エクセルのメニューバーの名前
    ''  備考：
    ''---------------------------------------------------------------------

    ''---------------------------------------------------------------------
    ''  機能：ショートカットを作成
    ''  備考：
    ''---------------------------------------------------------------------
    Public Sub ShortcutOfMake(ByVal LinkExt As String, ByVal TarName As String, ByVal Comment As String, ByVal IconIndex As Integer)

        ' The shell is late bound as Object, so CreateShortcut and the shortcut properties below
        ' are resolved at run time, and a misspelt member fails only when executed.
        Dim objShell As Object = CreateObject("WScript.Shell") ' Shellオブジェクト

        ' パスとファイル名に分ける
        Dim ifpath As String = System.IO.Path.GetDirectoryName(TarName)
        Dim iFileName As String = System.IO.Path.GetFileName(TarName)

        ' The .lnk goes beside the target and keeps its extension, e.g. TarName "C:\data\a.xlsx"
        ' gives "C:\data\a.xlsxShortcut.lnk".
        Dim objShortcut As Object = objShell.CreateShortcut(ifpath & "\" & iFileName & "Shortcut.lnk") ' ショートカットオブジェクト
        ' By default the shortcut points straight at the quoted file.
        Dim targetPath As String = """" & TarName & """"
        ' LinkExt must not be Nothing, since its Length is read. A non-empty extension makes the
        ' shortcut start the program associated with that extension's "open" verb, with the quoted
        ' file as its argument.
        If LinkExt.Length <> 0 Then
            targetPath = FindAssociatedExecutableFile(LinkExt, "open") ' 実行ファイル
            objShortcut.Arguments = """" & TarName & """"
        End If

        objShortcut.targetpath = targetPath
        objShortcut.description = Comment ' コメント
        ' The icon is set only in the associated-program case; otherwise the shortcut keeps the
        ' icon the shell gives it.
        If LinkExt.Length <> 0 Then
            If IconIndex = -1 Then
                targetPath = cClientSettings.Instance.SysInstallPath
                ' Left up to and including the last backslash drops the last path segment, e.g.
                ' "C:\App\Bin" becomes "C:\App\", so the icon is read from
                ' "C:\App\image\DeskTopIcon32.ico".
                targetPath = Left(targetPath, InStrRev(targetPath, "\"))
                objShortcut.iconlocation = targetPath & "image\DeskTopIcon32.ico"   ' アイコンファイル
            Else
                ' Dropping the first and last character removes a surrounding quote pair, e.g. a
                ' quoted "C:\x\app.exe" with IconIndex 3 gives the icon location C:\x\app.exe,3.
                targetPath = Mid(targetPath, 2)
                targetPath = Left(targetPath, targetPath.Length - 1)
                objShortcut.iconlocation = targetPath & "," & IconIndex   ' アイコンファイル
            End If
        End If
        ' The program starts in the target file's folder.
        objShortcut.workingdirectory = ifpath   ' 作業フォルダ
        objShortcut.save
        objShortcut = Nothing

    End Sub

    ''---------------------------------------------------------------------
    ''  機能：
    ''  備考：
    ''---------------------------------------------------------------------
    Public Function MeisaiItemCountCheck() As Boolean

        ' The result stays True unless the limit test at the end fails.
        MeisaiItemCountCheck = True

        Dim spCnt As Long
        Dim Stkcnt As Integer

        Dim i, j As Integer
        Dim col() As String
        Dim sPrp() As String

        Dim tmpstrArray As String()
        Dim tmpstr As String

        ' spCnt starts as the last column of the detail block, e.g. start column 3 with 10 detail
        ' columns gives 3 + 10 - 1 = 12.
        spCnt = AppClass.ThisApplication.ActiveSheet.Range(AppClass.cNowDoc.GetStartkiten).Column
        spCnt = spCnt + AppClass.cNowDoc.GetMeisaiColumnTCnt() - 1

        tmpstr = AppClass.cNowDoc.GetExtMasterSeeAll()
        ' The loop starts at index 1, so the first piece of the split master string is never read
        ' as a record.
        sPrp = Split(tmpstr, GetSystemCondDelmit)

        For i = 1 To UBound(sPrp)

            ' Each record is tab separated: field 11 selects it, field 0 starts with a column
            ' number, and field 4 holds a comma list of properties.
            col = Split(sPrp(i), vbTab)

            ' 集計行でない場合
            If col(11).Equals("1") Then
                tmpstrArray = Split(col(0), ",")
                Stkcnt = CInt(tmpstrArray(0))
                ' The detail column list holds a count first and then that many column numbers,
                ' e.g. "2,5,8" lists columns 5 and 8.
                tmpstr = AppClass.cNowDoc.GetMeisaiColumnList()
                tmpstrArray = Split(tmpstr, ",")
                For j = 1 To CInt(tmpstrArray(0))
                    ' パティション列を検索
                    If Stkcnt = CInt(tmpstrArray(j)) Then
                        ' プロパティを取得
                        col = Split(col(4), ",")
                        ' Each property adds one column, so a record for column 5 whose field 4 is
                        ' "a,b,c" adds 3 to spCnt.
                        spCnt = spCnt + col.Length()
                    End If
                Next
            End If
        Next

        ' Up to ColumnCountMax + 1 columns still pass; only a larger total returns False and shows
        ' the combined warning.
        If spCnt > ColumnCountMax + 1 Then
            MeisaiItemCountCheck = False
            MsgBox(GetDrsumString("MSG_014") + Environment.NewLine + _
                   GetDrsumString("MSG_017"), MsgBoxStyle.Exclamation, GetDrsumString("MSG_000"))
        End If

    End Function
    ''----------------------------------------------------------------
    '' 機能：
    '' 備考：
    ''----------------------------------------------------------------
    Sub SheetDisplayOrHidden(ByVal Id As Integer)

        ' Id 1 shows the hidden sheets and any other value hides them, as the inline comments say.
        ' Express mode, a non-Datalizer book, and hiding while SysSheetMask is 1 all leave the
        ' sheets untouched.
        If IsDatalizerExpress() Then
            Exit Sub
        End If

        'SD_006:管理者設定にて、「Datalizer書式の保護＝1(保護</隠す)」でシート書式が隠ぺいの場合
        If Id = 2 AndAlso cClientSettings.Instance.SysSheetMask = 1 Then
            Exit Sub
        End If

        If IsDatalizerBook() = False Then
            Exit Sub
        End If

        Dim disc As Integer
        Dim count As Integer
        Dim bFind As Boolean
        Dim Asave As Boolean
        Dim i As Integer

        Try
            ' The Saved flag is captured so that the visibility changes do not leave the book
            ' marked as changed; the Finally block puts it back even when a step fails.
            Asave = AppClass.ThisApplication.ActiveWorkbook.Saved
            count = 0
            bFind = False

            ' The first pass counts the visible sheets and notes whether the marker sheet exists;
            ' the hiding pass uses this count to find the last visible sheet.
            For i = 1 To AppClass.ThisApplication.ActiveWorkbook.Sheets.Count() '使用中Bookの可視シートの数を保持。
                If AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Visible = Excel.XlSheetVisibility.xlSheetVisible Then
                    count = count + 1
                End If

                If AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Name.Equals("Datalizer_Sheet1") = True Then
                    bFind = True
                End If

            Next

            ' Datalizer_Sheet1 is made visible before the others are hidden, and count is raised
            ' when it was not visible before.
            If Id = 2 Then
                '隠されているSheetを表示
                For i = 1 To AppClass.ThisApplication.ActiveWorkbook.Sheets.Count()
                    If AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Name.Equals("Datalizer_Sheet1") = True Then
                        If AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Visible <> Excel.XlSheetVisibility.xlSheetVisible Then
                            count = count + 1
                        End If
                        AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Visible = Excel.XlSheetVisibility.xlSheetVisible
                        Exit For
                    End If
                Next
            End If


            '使用中Bookの全てのsheetを隠す。
            disc = 1

            ' When hiding, disc is the 1-based position of sheet i among the visible sheets. Each
            ' visible sheet before the last one is very-hidden unless it is the marker, so the
            ' marker (or the sheet added at the end) is the one left visible.
            For i = 1 To AppClass.ThisApplication.ActiveWorkbook.Sheets.Count()

                If Id = 1 Then '隠す権限の場合

                    '隠ぺいされているシートの場合
                    If AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Visible = Excel.XlSheetVisibility.xlSheetVeryHidden Then

                        AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Visible = Excel.XlSheetVisibility.xlSheetVisible

                    End If

                Else '隠される権限の場合
                    ' Trace with visible sheets A, Datalizer_Sheet1, B (count 3): A is hidden, the
                    ' marker is skipped, and B, as the third visible sheet, is hidden at the count
                    ' branch, leaving only the marker visible.
                    If AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Visible = Excel.XlSheetVisibility.xlSheetVisible Then

                        '隠ぺいする権限で隠ぺいされているシートの位置まで移動
                        If disc = count Then
                            '隠ぺいするStartSheetがないときは追加
                            If bFind = False Then
                                ' Without a marker, one is added right after the last visible
                                ' sheet before that sheet is hidden, because Excel refuses to hide
                                ' every sheet of a workbook. The loop bound was read when the loop
                                ' began, and Exit For follows, so the new sheet is never visited.
                                AppClass.ThisApplication.ActiveWorkbook.Sheets.Add(After:=AppClass.ThisApplication.ActiveWorkbook.Sheets(i)).name = "Datalizer_Sheet1"
                            End If

                            '隠ぺいしていないStartSheetがあり直接隠ぺい状態にできる
                            If AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Name.Equals("Datalizer_Sheet1") = True Then
                                ' If the last visible sheet is the marker itself, it stays visible
                                ' and the pass ends.
                                Exit For
                            End If

                            AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Visible = Excel.XlSheetVisibility.xlSheetVeryHidden
                            Exit For
                        End If

                        '削除されたシートがStartSheet位置の場合の対応　隠ぺいする権限で隠ぺいされているシートの位置まで移動できなかった場合の対応
                        If AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Name.Equals("Datalizer_Sheet1") = False Then
                            ' The marker is never hidden in this pass, whatever its position.
                            AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Visible = Excel.XlSheetVisibility.xlSheetVeryHidden
                        End If

                        '隠ぺいする権限で隠ぺいされているシートの位置まで移動
                        disc = disc + 1

                    End If
                End If

            Next

            '隠す権限の場合
            If Id = 1 Then
                'StartSheetを再び隠ぺい
                For i = 1 To AppClass.ThisApplication.ActiveWorkbook.Sheets.Count()
                    ' Showing mode first makes every very-hidden sheet visible, including the
                    ' marker, and then hides the marker again, so only the book's own sheets
                    ' reappear.
                    If AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Name.Equals("Datalizer_Sheet1") = True Then
                        AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Visible = Excel.XlSheetVisibility.xlSheetVeryHidden
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception

        Finally
            AppClass.ThisApplication.ActiveWorkbook.Saved = Asave

        End Try

    End Sub

    ''---------------------------------------------------------------------
    ''  機能：エクセルのメニューバー及びツールバの更新
    ''  備考：
    ''---------------------------------------------------------------------
    Sub ExcelMenuToolBarUpdate(ByVal Id As Integer)

        Dim i As Integer
        Dim dsp As Boolean

        Dim Strval As String
        Dim cc As Integer

        Dim ExcelMenuBar As Microsoft.Office.Core.CommandBar
        Dim OfficeMenuBar As Microsoft.Office.Core.CommandBarControl
        Dim chidMenu As Microsoft.Office.Core.CommandBarControl

        ' Express mode never changes menus, and before login (LoginStatus 0) only Datalizer books
        ' are handled.
        If IsDatalizerExpress() Then
            Exit Sub
        End If

        '認証前Datalizer表か否か
        If LoginStatus = 0 AndAlso IsDatalizerBook() = False Then
            Exit Sub
        End If

        ' When GetExcelVersion returns 1, the four flags go to cmdbarCtl and the routine returns
        ' before touching CommandBars. OnKey with "" disables Ctrl+S or Ctrl+P, and OnKey without
        ' a procedure gives the key back to Excel.
        If ExcelApi.GetExcelVersion(AppClass) = 1 Then
            If Id = 1 Then
                ' With both settings at 1, all four flags are False; save alone gives (False,
                ' True, False, False); print alone gives (True, False, True, True). With neither
                ' setting, a hiding call changes nothing.
                If cClientSettings.Instance.SysExcelMenuSave = 1 Then
                    If cClientSettings.Instance.SysExcelMenuPrint = 1 Then
                        AppClass.cmdbarCtl.OfficeMenuSateChange(False, False, False, False)
                        AppClass.ThisApplication.OnKey("^{s}", "")
                        AppClass.ThisApplication.OnKey("^{p}", "")
                    Else
                        AppClass.cmdbarCtl.OfficeMenuSateChange(False, True, False, False)
                        AppClass.ThisApplication.OnKey("^{s}", "")
                    End If
                Else
                    If cClientSettings.Instance.SysExcelMenuPrint = 1 Then
                        AppClass.cmdbarCtl.OfficeMenuSateChange(True, False, True, True)
                        AppClass.ThisApplication.OnKey("^{p}", "")
                    End If
                End If
            Else
                AppClass.cmdbarCtl.OfficeMenuSateChange(True, True, True, True)
                AppClass.ThisApplication.OnKey("^{s}")
                AppClass.ThisApplication.OnKey("^{p}")
            End If
            Exit Sub
        End If

        If Id = 1 Then
            ' A hiding call clears the four lists first, so they hold only the ids hidden by this
            ' call; the restore branch reads whatever the last hiding call left.
            ExcelMenuSaveList.Clear()
            ExcelToolSaveList.Clear()
            ExcelMenuPrintList.Clear()
            ExcelToolPrintList.Clear()

        End If

        ' Only top-level menu entries whose numeric Id, as text, equals the ExcelMenu_000 resource
        ' string are searched for child commands.
        ExcelMenuBar = AppClass.ThisApplication.CommandBars(ExcelMenu)

        For Each OfficeMenuBar In ExcelMenuBar.Controls

            cc = OfficeMenuBar.Id
            ' The Integer Id is turned into a String so it can be compared with the resource
            ' strings.
            Strval = cc
            If Strval.Equals(GetDrsumString("ExcelMenu_000")) = True Then

                '2/Mar/2012 add sta for log lock-issue
                For Each chidMenu In CObj(AppClass.ThisApplication.CommandBars.Item(ExcelMenuBar.Name).Controls(OfficeMenuBar.Caption)).Controls()
                    cc = chidMenu.Id
                    '2/Mar/2012 add end

                    Strval = cc

                    ' A save-related child (ExcelMenu_001 to 004) is hidden and its id recorded.
                    ' Ctrl+S is disabled on each child visited, and Ctrl+P likewise in the print
                    ' block, which is repeated but has the same effect each time.
                    If Id = 1 Then
                        If cClientSettings.Instance.SysExcelMenuSave = 1 Then
                            dsp = False
                            If Strval.Equals(GetDrsumString("ExcelMenu_001")) = True Then
                                dsp = True
                            End If
                            If Strval.Equals(GetDrsumString("ExcelMenu_002")) = True Then
                                dsp = True
                            End If
                            If Strval.Equals(GetDrsumString("ExcelMenu_003")) = True Then
                                dsp = True
                            End If
                            If Strval.Equals(GetDrsumString("ExcelMenu_004")) = True Then
                                dsp = True
                            End If
                            If dsp Then
                                chidMenu.Visible = False
                                ExcelMenuSaveList.Add(Strval)
                            End If
                            AppClass.ThisApplication.OnKey("^{s}", "")
                        End If
                        ' Print commands ExcelMenu_005 to 008 are hidden and recorded in the print
                        ' list the same way.
                        If cClientSettings.Instance.SysExcelMenuPrint = 1 Then
                            dsp = False
                            If Strval.Equals(GetDrsumString("ExcelMenu_005")) = True Then
                                dsp = True
                            End If
                            If Strval.Equals(GetDrsumString("ExcelMenu_006")) = True Then
                                dsp = True
                            End If
                            If Strval.Equals(GetDrsumString("ExcelMenu_007")) = True Then
                                dsp = True
                            End If
                            If Strval.Equals(GetDrsumString("ExcelMenu_008")) = True Then
                                dsp = True
                            End If
                            If dsp Then
                                chidMenu.Visible = False
                                ExcelMenuPrintList.Add(Strval)
                            End If
                            AppClass.ThisApplication.OnKey("^{p}", "")
                        End If
                    Else
                        ' A child is made visible again only if its id was recorded by a hiding
                        ' call; any other command keeps its current state.
                        For i = 0 To ExcelMenuSaveList.Count() - 1
                            If ExcelMenuSaveList.Item(i).Equals(Strval) Then
                                chidMenu.Visible = True
                            End If
                        Next
                        ' Both shortcut keys are handed back to Excel for each child visited.
                        AppClass.ThisApplication.OnKey("^{s}")
                        For i = 0 To ExcelMenuPrintList.Count() - 1
                            If ExcelMenuPrintList.Item(i).Equals(Strval) Then
                                chidMenu.Visible = True
                            End If
                        Next
                        AppClass.ThisApplication.OnKey("^{p}")
                    End If
                    '2/Mar/2012 add sta for log lock-issue
                Next
                '2/Mar/2012 add end
            End If
        Next

        ' On the toolbar, only ExcelMenu_001 counts as a save button, and print uses ExcelMenu_009
        ' and 010. The restore branch reads the tool lists, not the menu lists.
        ExcelMenuBar = AppClass.ThisApplication.CommandBars(ExcelTool)
        For Each OfficeMenuBar In ExcelMenuBar.Controls
            cc = OfficeMenuBar.Id
            Strval = cc

            If Id = 1 Then
                If cClientSettings.Instance.SysExcelMenuSave = 1 Then
                    dsp = False
                    If Strval.Equals(GetDrsumString("ExcelMenu_001")) = True Then
                        dsp = True
                    End If
                    If dsp Then
                        OfficeMenuBar.Visible = False
                        ExcelToolSaveList.Add(Strval)
                    End If
                End If
                If cClientSettings.Instance.SysExcelMenuPrint = 1 Then
                    dsp = False
                    ' The id is read again here and gives the same text as above.
                    cc = OfficeMenuBar.Id
                    Strval = cc
                    If Strval.Equals(GetDrsumString("ExcelMenu_009")) = True Then
                        dsp = True
                    End If
                    If Strval.Equals(GetDrsumString("ExcelMenu_010")) = True Then
                        dsp = True
                    End If
                    If dsp Then
                        OfficeMenuBar.Visible = False
                        ExcelToolPrintList.Add(Strval)
                    End If
                End If
            Else
                For i = 0 To ExcelToolSaveList.Count() - 1
                    If ExcelToolSaveList.Item(i).Equals(Strval) Then
                        OfficeMenuBar.Visible = True
                    End If
                Next
                For i = 0 To ExcelToolPrintList.Count() - 1
                    If ExcelToolPrintList.Item(i).Equals(Strval) Then
                        OfficeMenuBar.Visible = True
                    End If
                Next
            End If
        Next

    End Sub

    ''---------------------------------------------------------------------
    ''  機能: エクセルのロケールを取得
    ''  備考:
    ''---------------------------------------------------------------------
    Public Function GetExcelLocale() As String
        ' The UI language LCID, e.g. 1041, is returned through implicit conversion as "1041".
        Dim lcidInt As Integer = AppClass.ThisApplication.LanguageSettings.LanguageID(Microsoft.Office.Core.MsoAppLanguageID.msoLanguageIDUI)
        Return lcidInt
    End Function

    ''--------------------------------------------------------------------------------------------
    '' 機能：
    '' 備考：
    ''--------------------------------------------------------------------------------------------
    Public Sub SetLocale(ByVal c As Integer)
        Dim arg As String = String.Empty

        Try
            ' Only 1041 and 2052 get their own case; any other LCID, such as 1033, falls to en-US.
            Select Case c
                Case 1041
                    arg = "ja"
                    ' Each case sets the filter XML path and all four property objects: Express
                    ' variants for definition and summary, otherwise a cache definition variant
                    ' when system parameter APPLIC_INI_PARAFLAG_2 is set.
                    AppClass.filterXmlpath = cClientSettings.Instance.SysInstallPath + "\FilterBase_ja.xml"
                    If IsDatalizerExpress() Then
                        AppClass.propClass0 = New Property_Definition_Express_ja(AppClass)
                        AppClass.propClass3 = New Property_Summary_Express_ja(AppClass)
                    Else
                        If AppClass.cSub.GetDatalizerSystemPara(APPLIC_INI_PARAFLAG_2) Then
                            AppClass.propClass0 = New Property_Definition_Cache_ja(AppClass)
                        Else
                            AppClass.propClass0 = New Property_Definition_ja(AppClass)
                        End If
                        AppClass.propClass3 = New Property_Summary_ja(AppClass)
                    End If
                    AppClass.propClass1 = New Property_Row_ja(AppClass)
                    AppClass.propClass2 = New Property_Column_ja(AppClass)
                    ' DispLocal uses its own short codes ("ja", "cn", "en"), which differ from the
                    ' culture names in arg.
                    sysinfo.DispLocal = "ja"
                Case 2052
                    arg = "zh-CHS"
                    AppClass.filterXmlpath = cClientSettings.Instance.SysInstallPath + "\FilterBase_zh-CHS.xml"
                    If IsDatalizerExpress() Then
                        AppClass.propClass0 = New Property_Definition_Express_CHS(AppClass)
                        AppClass.propClass3 = New Property_Summary_Express_CHS(AppClass)
                    Else
                        If AppClass.cSub.GetDatalizerSystemPara(APPLIC_INI_PARAFLAG_2) Then
                            AppClass.propClass0 = New Property_Definition_Cache_CHS(AppClass)
                        Else
                            AppClass.propClass0 = New Property_Definition_CHS(AppClass)
                        End If
                        AppClass.propClass3 = New Property_Summary_CHS(AppClass)
                    End If
                    AppClass.propClass1 = New Property_Row_CHS(AppClass)
                    AppClass.propClass2 = New Property_Column_CHS(AppClass)
                    sysinfo.DispLocal = "cn"
                Case Else
                    arg = "en-US"
                    AppClass.filterXmlpath = cClientSettings.Instance.SysInstallPath + "\FilterBase.xml"
                    If IsDatalizerExpress() Then
                        AppClass.propClass0 = New Property_Definition_Express(AppClass)
                        AppClass.propClass3 = New Property_Summary_Express(AppClass)
                    Else
                        If AppClass.cSub.GetDatalizerSystemPara(APPLIC_INI_PARAFLAG_2) Then
                            AppClass.propClass0 = New Property_Definition_Cache(AppClass)
                        Else
                            AppClass.propClass0 = New Property_Definition(AppClass)
                        End If
                        AppClass.propClass3 = New Property_Summary(AppClass)
                    End If
                    AppClass.propClass1 = New Property_Row(AppClass)
                    AppClass.propClass2 = New Property_Column(AppClass)
                    sysinfo.DispLocal = "en"
            End Select
            ' The culture is set last, so if CultureInfo throws, the property objects for that
            ' locale are already in place.
            Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(arg)

        Catch
            ' Any exception in the Try block, including one from a property constructor, shows
            ' this same locale message and is then swallowed.
            System.Windows.Forms.MessageBox.Show("Locale '" + arg + "' isn't supported", "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

    End Sub

    ''--------------------------------------------------------------------------------------------
    '' 機能：JoinFieldListの集計タイプを表示する集計タイプの文字列に変換する.
    '' 備考：
    ''--------------------------------------------------------------------------------------------
    Public Function JoinFieldListSumTypeDispConvert(ByVal Sumtype As String, ByVal SrcSumtype As String) As String
        Dim outstring As String = ""

        ' The source code picks the text; an unknown code gives an empty string.
        Select Case SrcSumtype
            Case "SUM"
                outstring = GetDrsumString("JOINSUMTYPE_001")
            Case "MAX"
                outstring = GetDrsumString("JOINSUMTYPE_002")
            Case "MIN"
                outstring = GetDrsumString("JOINSUMTYPE_003")
            Case "AVG"
                outstring = GetDrsumString("JOINSUMTYPE_004")
            Case "FIRST"
                outstring = GetDrsumString("JOINSUMTYPE_005")
            Case "COUNT"
                outstring = GetDrsumString("JOINSUMTYPE_006")
            Case "WAVG"
                outstring = GetDrsumString("JOINSUMTYPE_007")
            Case "MAX_SUM"
                outstring = GetDrsumString("JOINSUMTYPE_008")
            Case "MIN_SUM"
                outstring = GetDrsumString("JOINSUMTYPE_009")
            Case "DISTINCT_SUM"
                outstring = GetDrsumString("JOINSUMTYPE_010")
            Case "DISTINCT_AVG"
                outstring = GetDrsumString("JOINSUMTYPE_011")
            Case "DISTINCT_COUNT"
                outstring = GetDrsumString("JOINSUMTYPE_012")
            Case "postCalc"
                outstring = GetDrsumString("JOINSUMTYPE_013")
            Case "postCalcEx"
                outstring = GetDrsumString("JOINSUMTYPE_014")
            ' An empty source code falls back to Sumtype, but only "postCalcEx" is recognised
            ' there; anything else still returns "".
            Case ""
                If Sumtype.Equals("postCalcEx") Then
                    outstring = GetDrsumString("JOINSUMTYPE_014")
                End If
        End Select

        Return outstring
    End Function


#End Region

End Class
