' Keeps the shared settings lists and web-run values of CommonSub, sets up its starting state, and
' provides helpers for the workbook and its sheets. CommonSubInit calls SystemInitialSet first and
' SetRowColumnCountMax last; between them it builds the browser form, the mark-code arrays, the
' two form-info lists and the administrator flag. The EA server list lives in EaServerInfo as
' newline-separated "name,value" lines. SetEaServerInfoLoad fills it only while it is empty,
' SetEaServerInfoClear empties it, and GetEaServerInfo and SetEaServerInfo read and write the
' value part of a line by index. The sheet helpers turn events and screen updating off while they
' work, and restore them in Finally even if an error occurs.
Imports System.Drawing.Font
Imports System.Drawing.Color
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Management
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualStudio.Tools.Applications
Imports System.Text


Partial Public Class CommonSub
    Implements System.IDisposable

#Region "メンバー変数"

    'Webブラウザコントロール定義
    'クラス保持
    ''ネイティブレイヤークラス

    'dsumの文字列リソース

    'フォーム情報デフォルト

    '帳票用フォーム情報

#End Region

#Region "プロパティ"
    ''' <summary>
    ''' Each property here returns or replaces its cm field directly, with no check and no copy, so
    ''' a caller that gets a list shares the same ArrayList instance.
    ''' </summary>
    Public Property GuidePtnExcelList As System.Collections.ArrayList
        Get
            Return cmGuidePtnExcelList
        End Get
        Set(ByVal value As System.Collections.ArrayList)
            cmGuidePtnExcelList = value
        End Set
    End Property
    Public Property GuidePtnPdfFontList As System.Collections.ArrayList
        Get
            Return cmGuidePtnPdfFontList
        End Get
        Set(ByVal value As System.Collections.ArrayList)
            cmGuidePtnPdfFontList = value
        End Set
    End Property
    Public Property GuidePtnRemapList As System.Collections.ArrayList
        Get
            Return cmGuidePtnRemapList
        End Get
        Set(ByVal value As System.Collections.ArrayList)
            cmGuidePtnRemapList = value
        End Set
    End Property
    Public Property GuidePtnBgColorList As System.Collections.ArrayList
        Get
            Return cmGuidePtnBgColorList
        End Get
        Set(ByVal value As System.Collections.ArrayList)
            cmGuidePtnBgColorList = value
        End Set
    End Property
    Public Property GuideTypeDefaultFormatList As System.Collections.ArrayList
        Get
            Return cmGuideTypeDefaultFormatList
        End Get
        Set(ByVal value As System.Collections.ArrayList)
            cmGuideTypeDefaultFormatList = value
        End Set
    End Property
    Public Property GuideCalcDefaultFormatList As System.Collections.ArrayList
        Get
            Return cmGuideCalcDefaultFormatList
        End Get
        Set(ByVal value As System.Collections.ArrayList)
            cmGuideCalcDefaultFormatList = value
        End Set
    End Property
    ''' <summary>
    ''' The three WebRun properties pass plain strings through to their cm fields without checking
    ''' them.
    ''' </summary>
    Public Property WebRunParamXml() As String
        Get
            Return cmWebRunParamXml
        End Get
        Set(ByVal Value As String)
            cmWebRunParamXml = Value
        End Set
    End Property
    Public Property WebRunFileName() As String
        Get
            Return cmWebRunFileName
        End Get
        Set(ByVal Value As String)
            cmWebRunFileName = Value
        End Set
    End Property

    Public Property WebRunOutType() As String
        Get
            Return cmWebRunOutType
        End Get
        Set(ByVal Value As String)
            cmWebRunOutType = Value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' The order matters: SystemInitialSet runs before anything else, and SetRowColumnCountMax runs
    ''' last because it asks ExcelApi for the mode of AppClass.
    ''' </summary>
    Private Sub CommonSubInit()

        Dim i As Integer

        '初期設定
        SystemInitialSet()

        'Webブラウザコントロール設定
        Try
            ' BeginInit and EndInit wrap Controls.Add, so the ActiveX browser finishes
            ' initialising once it has a parent form, and about:blank gives it a loaded document.
            ' Any exception is swallowed, so initialisation goes on without the browser.
            Me.AxWebBrowser1 = New AxSHDocVw.AxWebBrowser()
            Me.UpDatefrm = New System.Windows.Forms.Form()
            CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.UpDatefrm.Controls.Add(Me.AxWebBrowser1)
            CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.AxWebBrowser1.Navigate2("about:blank")
        Catch ex As Exception

        End Try

        'ソート区分配列初期化
        ReDim cmSortMarkCode(1)
        ' ReDim (1) gives indices 0 and 1, and each slot is set to "" so that later string use
        ' never meets Nothing. The sort, display and suppress arrays each get two slots.
        For i = 0 To UBound(cmSortMarkCode)
            cmSortMarkCode(i) = ""
        Next i

        '表示区分配列初期化
        ReDim cmDispMarkCode(1)
        For i = 0 To UBound(cmDispMarkCode)
            cmDispMarkCode(i) = ""
        Next i
        'サプレスマーク配列初期化
        ReDim cmSuppMarkCode(1)
        For i = 0 To UBound(cmSuppMarkCode)
            cmSuppMarkCode(i) = ""
        Next i

        '集計行区分配列初期化
        ReDim cmTotalMarkCode(2)
        ' The total-row mark array gets three slots, indices 0 to 2, all set to "".
        For i = 0 To UBound(cmTotalMarkCode)
            cmTotalMarkCode(i) = ""
        Next i

        '帳票デフォルト設定
        formInfoDef = New System.Collections.ArrayList
        formInfoDef.Clear()
        formInfoDef.Clear()
        ' formInfoDef holds four defaults, positions 0 to 3, taken from GetFormInfoData with the
        ' same index.
        formInfoDef.Add(cClientSettings.GetFormInfoData(0))
        formInfoDef.Add(cClientSettings.GetFormInfoData(1))
        formInfoDef.Add(cClientSettings.GetFormInfoData(2))
        formInfoDef.Add(cClientSettings.GetFormInfoData(3))

        '帳票設定初期化
        formInfo = New System.Collections.ArrayList
        formInfo.Clear()
        ' formInfo gets four empty slots, so its positions match formInfoDef one for one.
        formInfo.Add("")
        formInfo.Add("")
        formInfo.Add("")
        formInfo.Add("")

        '検索条件マスク状態
        SearchCondtionMaskProDisp = cClientSettings.Instance.SysSearchCondtionMaskDisp

        '管理者権限確認
        GetIsAdministrator()

        SetRowColumnCountMax()

    End Sub

    ''' <summary>
    ''' IsAdministrators is only ever set to True here; if the Windows user is not in the built-in
    ''' Administrators role, the field keeps whatever value it already had.
    ''' </summary>
    Private Sub GetIsAdministrator()
        Dim identity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
        Dim principal As New System.Security.Principal.WindowsPrincipal(identity)
        If principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) Then
            IsAdministrators = True
        End If
    End Sub


    ''' <summary>
    ''' 行列カウントMAX値設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetRowColumnCountMax()

        ' The limits follow the sheet grid of the mode in use. One mode gives 1048576 - 4 =
        ' 1048572 rows and a column maximum of 16383. The other gives 65536 - 4 = 65532 rows and a
        ' column maximum of 255.
        If ExcelApi.GetExcelAppMode(AppClass) Then
            cmRowCountMax = 1048576 - 4
            cmColumnCountMax = 16383
        Else
            cmRowCountMax = 65536 - 4
            cmColumnCountMax = 255
        End If


    End Sub


    ''' <summary>
    ''' dsum.xml取得
    ''' </summary>
    ''' <param name="Data"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDrsumString(ByVal Data As String) As String
        ' Looks up a resource string by key through Rcmgr; the MSG_ keys in this class supply both
        ' the text and the title of each MsgBox.
        Return Rcmgr.GetString(Data)
    End Function


    ''' <summary>
    ''' EAサーバー情報初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetEaServerInfoClear()

        EaServerInfo = ""

    End Sub


    ''' <summary>
    ''' EAサーバー情報取得処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetEaServerInfoLoad(ByVal Data As String)
        ' The list is built only while EaServerInfo is empty, so later calls do nothing until
        ' SetEaServerInfoClear resets it. Each input line is split on tabs and only its first
        ' field is kept, followed by a comma. For example "srvA<tab>x" and "srvB<tab>y" become
        ' "srvA," and "srvB," on separate lines, and the value after each comma starts empty.
        If EaServerInfo.Length = 0 Then
            Dim i As Integer
            Dim work() As String
            Dim srv() As String
            Dim buf As String = ""

            srv = Split(Data, vbNewLine)
            For i = 0 To UBound(srv)
                work = Split(srv(i), vbTab)
                ' A nonzero Length counts as True, so a newline goes in front of every line except
                ' the first.
                If buf.Length Then buf &= vbNewLine
                buf &= work(0) & ","
            Next
            EaServerInfo = buf
        End If
    End Sub

    ''' <summary>
    ''' EAサーバー情報取得処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetEaServerInfo(ByVal Index As Integer) As String
        Dim i As Integer
        Dim work() As String
        Dim srv() As String
        Dim buf As String = ""

        srv = Split(EaServerInfo, vbNewLine)
        For i = 0 To UBound(srv)
            If i = Index Then
                work = Split(srv(i), ",")
                If UBound(work) >= 1 Then buf = work(1)
                Exit For
            End If
        Next
        Return buf

    End Function

    ''' <summary>
    ''' EAサーバー情報設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetEaServerInfo(ByVal Index As Integer, ByVal Data As String)
        Dim i As Integer
        Dim work() As String
        Dim srv() As String
        Dim buf As String

        ' Replaces the value after the first comma on line Index and joins the lines back with
        ' newlines. An index out of range leaves the text as it was. The line must contain a
        ' comma, as SetEaServerInfoLoad writes it, for work(1) to exist.
        srv = Split(EaServerInfo, vbNewLine)
        For i = 0 To UBound(srv)
            If i = Index Then
                work = Split(srv(i), ",")
                work(1) = Data
                buf = Join(work, ",")
                srv(i) = buf
                Exit For
            End If
        Next
        buf = Join(srv, vbNewLine)
        EaServerInfo = buf

    End Sub


    ''' <summary>
    ''' フィルタパターンの確認
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FilterDataCheck()

        ' Nothing happens unless a filter pattern is selected, meaning an index above 0. Entries 1
        ' and 2 of the pattern data are the two conditions, each split on tabs, and field 2 gives
        ' the condition kind. Only "DBRANK" can mark the pattern for clearing. It does so when
        ' GetJigenSuu(3) is 0, when no dimension index can be found, or when the found dimension
        ' has GetSortId(3, 2, i) equal to 1.
        Dim cs As New System.Collections.ArrayList
        Dim i As Integer
        Dim temp() As String
        Dim work() As String
        Dim str As String
        Dim SortTarget As Boolean = False

        'フィルタ設定が有る場合
        If AppClass.cNowDoc.GetSelectFilterPatternIndex > 0 Then
            SortTarget = False

            cs = AppClass.cNowDoc.GetFilterPatternData("")


            '抽出条件１のチェック
            str = cs(1)
            If str.Length <> 0 Then
                ' Field 8 holds sort entries joined by one delimiter, and each entry is a key and
                ' value joined by another. The first "sortTarget.sumIndex" entry with a nonempty
                ' value gives dimCnt, and CInt throws if that value is not numeric.
                work = Split(str, Chr(9))
                '次元による分類
                Select Case work(2)
                    Case "DBRANK"

                        '縦の次元を集める
                        If AppClass.cNowDoc.GetJigenSuu(3) = 0 Then
                            'ソート処理がある場合は、フィルタ指定をクリアする。
                            SortTarget = True

                        Else
                            'ソート順による配列挿入方向決定
                            Dim dimCnt As Integer = -1
                            'ソート先を取得
                            temp = Split(work(8), "*@-*/-*")

                            For i = 0 To UBound(temp)
                                '縦軸ソート対象選択処理
                                If temp(i).Length <> 0 Then
                                    Dim val() As String = Split(temp(i), "*-/@*")
                                    'ソート対象が次元の場合
                                    If val(0).Equals("sortTarget.sumIndex") Then
                                        If val(1).Length <> 0 Then
                                            dimCnt = CInt(val(1))
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                            '表示していないソートオーダーソートはSortTargetにTrueを指定
                            Dim find As Boolean = False
                            ' dimCnt counts as found only if it lies between 0 and GetJigenSuu(3)
                            ' - 1. For example, with 2 dimensions and dimCnt = 5, find stays False
                            ' and the pattern is cleared.
                            If dimCnt <> -1 Then
                                For i = 0 To AppClass.cNowDoc.GetJigenSuu(3) - 1
                                    If dimCnt = i Then
                                        find = True
                                        If AppClass.cNowDoc.GetSortId(3, 2, i) <> 1 Then
                                        Else
                                            SortTarget = True
                                        End If
                                        Exit For
                                    End If
                                Next
                            End If
                            If Not find Then SortTarget = True
                        End If

                    ' Any other condition kind leaves SortTarget unchanged; the empty If has no
                    ' effect.
                    Case Else

                        '縦の次元を集める
                        If AppClass.cNowDoc.GetJigenSuu(3) = 0 Then

                        End If
                End Select

            End If
            ' Condition 2 is only examined when condition 1 has not already marked the pattern
            ' for clearing.
            If SortTarget = False Then

                '抽出条件２のチェック
                str = cs(2)
                If str.Length <> 0 Then
                    work = Split(str, Chr(9))
                    '次元による分類
                    Select Case work(2)
                        Case "DBRANK"

                            '縦の次元を集める
                            If AppClass.cNowDoc.GetJigenSuu(3) = 0 Then
                                'ソート処理がある場合は、フィルタ指定をクリアする。
                                SortTarget = True

                            Else
                                'ソート順による配列挿入方向決定
                                Dim dimCnt As Integer = -1
                                'ソート先を取得
                                temp = Split(work(8), "*@-*/-*")

                                For i = 0 To UBound(temp)
                                    '縦軸ソート対象選択処理
                                    If temp(i).Length <> 0 Then
                                        Dim val() As String = Split(temp(i), "*-/@*")
                                        'ソート対象が次元の場合
                                        If val(0).Equals("sortTarget.sumIndex") Then
                                            If val(1).Length <> 0 Then
                                                dimCnt = CInt(val(1))
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next
                                '表示していないソートオーダーソートはSortTargetにTrueを指定
                                Dim find As Boolean = False
                                If dimCnt <> -1 Then
                                    For i = 0 To AppClass.cNowDoc.GetJigenSuu(3) - 1
                                        If dimCnt = i Then
                                            find = True
                                            If AppClass.cNowDoc.GetSortId(3, 2, i) <> 1 Then
                                            Else
                                                SortTarget = True
                                            End If
                                            Exit For
                                        End If
                                    Next
                                End If
                                If Not find Then SortTarget = True
                            End If

                        Case Else

                            '縦の次元を集める
                            If AppClass.cNowDoc.GetJigenSuu(3) = 0 Then

                            End If
                    End Select

                End If
            End If
            ' Clearing selects pattern 0, and resets the layout form's filter combo to index 0
            ' when that form exists, so the screen matches the document.
            If SortTarget = True Then

                AppClass.cNowDoc.SelectFilterPattern("", 0)
                If AppClass.frmActiveLayoutBase Is Nothing = False Then
                    AppClass.frmActiveLayoutBase.ComboBox_Filter.SelectedIndex = 0      '何も選択していない状態にする
                End If

            End If
        End If

    End Sub


    ''' <summary>
    ''' cmEAstatus holds tab-separated name and status lines. The first line whose name matches
    ''' exactly, with case counting, gives the status through CInt, and the result is 0 when no name
    ''' matches.
    ''' </summary>
    Public Function GetEaServerStatus(ByVal sname As String) As Integer

        Dim i As Integer
        Dim work() As String
        Dim srv() As String
        Dim sts As Integer = 0

        srv = Split(cmEAstatus, vbNewLine)
        For i = 0 To UBound(srv)
            work = Split(srv(i), vbTab)
            If sname.Equals(work(0)) = True Then
                sts = CInt(work(1))
                Exit For
            End If
        Next

        Return sts

    End Function

    ''' <summary>
    ''' A workbook is made to exist first, because the steps below read ActiveWorkbook and
    ''' ActiveSheet. Events and screen updating stay off for the whole clear, and SetShChEvent(True)
    ''' is set during it.
    ''' </summary>
    Public Sub ActiveSheetAllClear()

        Dim i As Integer
        Dim bname As String
        Dim sname As String
        Dim dc As Datalizer.Document

        '作業中のブックチェック
        Call ActiveWorkBookCheck()

        'Clearに合わせてイベントを消す
        Try
            AppClass.ThisApplication.EnableEvents = False
            AppClass.cNowDoc.SetShChEvent(True)

            '処理中に、画面を見せない
            AppClass.ThisApplication.ScreenUpdating = False

            ' データのみクリア
            Select Case cClientSettings.Instance.SysSheetClearType
                ' SysSheetClearType picks the method. 0 calls SheetAddToDelete. 1 deletes sheet
                ' objects and unfreezes panes. 2 clears every cell, sets the column width to 8.38,
                ' autofits the rows and unfreezes panes. Any other value clears nothing, but the
                ' document reset below still runs.
                Case 0
                    Call SheetAddToDelete()
                Case 1
                    Call SheetObjectDelete()
                    AppClass.ThisApplication.ActiveWindow.FreezePanes = False
                Case 2
                    AppClass.ThisApplication.ActiveSheet.Cells.Clear()
                    AppClass.ThisApplication.ActiveSheet.Cells.ColumnWidth = 8.38
                    AppClass.ThisApplication.ActiveSheet.Cells.rows.autofit()
                    AppClass.ThisApplication.ActiveWindow.FreezePanes = False
            End Select

            bname = AppClass.ThisApplication.ActiveWorkbook.Name
            sname = AppClass.ThisApplication.ActiveSheet.Name
            ' Each document whose display book and sheet names equal the active ones, with case
            ' counting, has its sort control data reset and its busy flag set to False.
            For i = 0 To AppClass.GetDocumentCount - 1
                dc = AppClass.GetDocument(i)
                If bname.Equals(dc.GetDspBookName) = True Then
                    If sname.Equals(dc.GetDspSheetName) = True Then
                        dc.SSortCtlDataReset()
                        dc.SetDispBusy(False)
                    End If
                End If
            Next

        Finally
            '画面を戻す
            AppClass.ThisApplication.ScreenUpdating = True

            'イベント復活
            AppClass.ThisApplication.EnableEvents = True
            AppClass.cNowDoc.SetShChEvent(False)
        End Try

    End Sub

    ''' <summary>
    ''' The same message appears whether ActiveSheet is Nothing or reading it throws, and False is
    ''' returned in both cases.
    ''' </summary>
    Public Function ActiveSheetReady() As Boolean

        Dim bResult As Boolean = True

        Try
            If AppClass.ThisApplication.ActiveSheet Is Nothing Then
                MsgBox(GetDrsumString("MSG_064"), vbExclamation, GetDrsumString("MSG_000"))
                bResult = False
            End If
        Catch ex As Exception
            MsgBox(GetDrsumString("MSG_064"), vbExclamation, GetDrsumString("MSG_000"))
            bResult = False
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' A new workbook is added when there is no active workbook or when asking for one throws.
    ''' </summary>
    Public Sub ActiveWorkBookCheck()

        Dim bResult As Boolean = True

        Try
            If AppClass.ThisApplication.ActiveWorkbook Is Nothing Then
                bResult = False
            End If
        Catch ex As Exception
            bResult = False
        End Try

        If bResult = False Then AppClass.ThisApplication.Workbooks.Add()

    End Sub

    Public Sub WorkCellsClear()
        ' In the larger grid, the last three rows and column XFD are deleted, shifting cells up or
        ' left; this also changes the selection. In the smaller grid, the matching rows and column
        ' IV are cleared in place instead.
        If ExcelApi.GetExcelAppMode(AppClass) Then
            AppClass.ThisApplication.ActiveSheet.Rows("A1048574:XFD1048576").Select()
            AppClass.ThisApplication.Selection.Delete(Shift:=XlDeleteShiftDirection.xlShiftUp)
            AppClass.ThisApplication.ActiveSheet.Columns("XFD1:XFD1048576").Select()
            AppClass.ThisApplication.Selection.Delete(Shift:=XlDeleteShiftDirection.xlShiftToLeft)
        Else
            AppClass.ThisApplication.ActiveSheet.Range("A65534:IV65536").Clear()
            AppClass.ThisApplication.ActiveSheet.Range("IV1:IV65536").Clear()
        End If
    End Sub

    ''' <summary>
    ''' Turns i from a sheet position into an offset from the start of the range data. It subtracts
    ''' the range's first row, or its first column when id is 2, and changes i in place. For
    ''' example, with data "C5" and i = 12, id 1 gives 7 and id 2 gives 9.
    ''' </summary>
    Public Sub GetDispListIndexId(ByVal id As Integer, ByRef i As Integer, ByVal data As String)

        Dim row_column As Integer

        Dim rg As Range
        rg = AppClass.ThisApplication.ActiveSheet.Range(data)

        row_column = rg.Row
        If id = 2 Then row_column = rg.Column
        rg = Nothing

        i = i - row_column

    End Sub

    ''' <summary>
    ''' シート最大数チェック
    ''' </summary>
    ''' <param name="Id"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckMaxDocumentCount(ByVal Id As Integer) As Boolean

        Dim bResult As Boolean = False
        ' The limit counts as reached once the document count equals MaxDocCount. For example,
        ' with a limit of 10, a count of 10 returns True. The message appears only when Id is 1.
        If AppClass.GetDocumentCount >= cClientSettings.Instance.MaxDocCount Then
            If Id = 1 Then
                MsgBox(GetDrsumString("MSG_129") & cClientSettings.Instance.MaxDocCount & GetDrsumString("MSG_130"), vbExclamation, GetDrsumString("MSG_000"))
            End If
            bResult = True
        End If

        Return bResult

    End Function


    ''' <summary>
    ''' 現在処理データのシートをアクティブにする
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NowDocSheetActivate() As Integer

        ' Sheet names are compared without regard to case, and the sheets are visited from index
        ' 1. The result is 1 when a sheet was activated. It is 0 when the name is empty, no sheet
        ' matches, or the matching sheet is already active but not visible.
        Dim bEnd As Boolean
        Dim loop1 As Integer
        Dim sheet1 As String, sheet2 As String
        Dim res As Integer = 0

        sheet1 = AppClass.cNowDoc.GetDspSheetName
        If sheet1.Length Then
            bEnd = False
            AppClass.Activate()

            For loop1 = 1 To AppClass.ThisApplication.ActiveWorkbook.Sheets.Count
                If bEnd Then Exit For

                sheet2 = UCase(AppClass.ThisApplication.ActiveWorkbook.Sheets(loop1).name)
                If sheet1.ToUpper.Equals(sheet2) = True Then

                    If UCase(AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name) = sheet2 Then
                        If AppClass.ThisApplication.ActiveWorkbook.Sheets(loop1).Visible = XlSheetVisibility.xlSheetVisible Then
                            AppClass.ThisApplication.ActiveWorkbook.Sheets(loop1).Activate()
                            bEnd = True
                            Exit For
                        End If
                    Else
                        AppClass.ThisApplication.ActiveWorkbook.Sheets(loop1).Activate()
                        bEnd = True
                        Exit For
                    End If
                End If
            Next
        End If

        If bEnd = True Then res = 1
        Return res

    End Function


    ''' <summary>
    ''' シート名称チェック
    ''' </summary>
    ''' <param name="Id">メッセージ表示優先順位</param>
    ''' <param name="name">シート名称</param>
    ''' <returns>True : OK / False : NG</returns>
    ''' <remarks></remarks>
    Public Function SheetNameCheck(ByVal Id As Integer, ByVal name As String) As Boolean

        ' A name passes only if it is 1 to 31 characters long and contains none of the listed
        ' characters; InStr with Text comparison does the search. Messages appear only when Id is
        ' 1.
        Dim targetString() As String
        Dim res As Boolean
        Dim i As Integer

        targetString = New String() {":", "\", "/", "?", "*", "[", "]", "'", "’"}
        res = True
        If name.Length <> 0 Then
            If name.Length < 32 Then
                '使用不可文字チェック
                For i = 0 To targetString.Length - 1
                    If InStr(name, targetString(i), CompareMethod.Text) <> 0 Then
                        res = False
                        Exit For
                    End If
                Next
            Else
                res = False
            End If
            If res = False Then
                If Id = 1 Then
                    MsgBox(GetDrsumString("MSG_049") & vbNewLine & GetDrsumString("MSG_050"), vbExclamation, GetDrsumString("MSG_000"))
                End If
            End If
        Else
            If Id = 1 Then
                MsgBox(GetDrsumString("MSG_152"), vbExclamation, GetDrsumString("MSG_000"))
            End If
        End If
        Return res
    End Function

    ''' <summary>
    ''' シート名称チェック
    ''' </summary>
    ''' <param name="name">シート名称</param>
    ''' <returns>修正された名前</returns>
    ''' <remarks></remarks>
    Public Function SheetNameCheckUpdate(ByVal name As String) As String

        Dim targetString() As String
        Dim i As Integer
        Dim res As String


        targetString = New String() {":", "\", "/", "?", "*", "[", "]", "'", "’"}
        res = name
        ' A name of 32 or more characters is cut to 31, and each listed character is replaced
        ' by "_", e.g. "a:b/c" becomes "a_b_c". An empty name is returned as is.
        If name.Length <> 0 Then
            If name.Length >= 32 Then
                res = VB.Left(name, 31)
            End If
            '使用不可文字チェック
            For i = 0 To targetString.Length - 1
                ' InStr only skips a Replace that has nothing to change. Replace starts at
                ' position 1 and uses a count of -1, so every occurrence is replaced.
                If InStr(res, targetString(i), CompareMethod.Text) <> 0 Then
                    res = Replace(res, targetString(i), "_", 1, -1, CompareMethod.Text)
                End If
            Next
        End If

        Return res
    End Function

End Class
