Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Collections

Partial Public Class Document
    Implements System.IDisposable

    '---------------------------------------------------------------------------------------
    ' 継承関係
    '---------------------------------------------------------------------------------------

    ''' <summary>
    ''' ドキュメント初期化項目
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DispCtlDefultReset()

        ' The sheet name is taken from the document's own WSheetName, not from settings, so the
        ' DocSheetName value saved by DispCtlDefultWrite is not read back here.
        dispinfo.SheetName = dispinfo.WSheetName '参照Excelシート名

        ' Each remaining scalar is a straight copy from the settings singleton; a field added to
        ' dispinfo needs a line here and a matching line in DispCtlDefultWrite, or it will not
        ' persist.
        dispinfo.SyosuuDisp = cClientSettings.Instance.DocSyosuuDisp       '小数桁数ボックス表示
        dispinfo.SKiten = cClientSettings.Instance.DocSKiten               '小数桁数起点設定
        dispinfo.JSyoshikiAll = cClientSettings.Instance.DocJSyoshikiAll   '自由被集計式一括反映
        dispinfo.CSyoshikiAll = cClientSettings.Instance.DocCSyoshikiAll   'カスタム被集計式一括反映
        dispinfo.SSyoshikiAll = cClientSettings.Instance.DocSSyoshikiAll   '再集計式一括反映
        dispinfo.GSyoshiki = cClientSettings.Instance.DocGSyoshiki         'グラウンド集計式反映
        dispinfo.BaseEdit = cClientSettings.Instance.DocBaseEdit           '集計元表示可否
        dispinfo.GroupSup = cClientSettings.Instance.DocGroupSup           '集計対象グループ設定
        'convert excel2003 or later
        If Not ExcelApi.GetExcelAppMode(Me.AppClass) Then

            ' When GetExcelAppMode returns False the first size pair is used as stored, with no
            ' zero check; DispCtlDefultWrite uses the same test, so each mode reads and writes
            ' only its own pair.
            dispinfo.SizeLow = cClientSettings.Instance.DocSizeLow
            dispinfo.SizeColumn = cClientSettings.Instance.DocSizeColumn
        Else
            ' In the other mode a stored zero counts as unset and is replaced: DocSizeLow2 = 0
            ' gives 65532 rows, and DocSizeColumn2 = 0 gives 1024 columns; non-zero values pass
            ' through unchanged.
            dispinfo.SizeLow = cClientSettings.Instance.DocSizeLow2
            If dispinfo.SizeLow = 0 Then
                dispinfo.SizeLow = 65532
            End If
            dispinfo.SizeColumn = cClientSettings.Instance.DocSizeColumn2
            If dispinfo.SizeColumn = 0 Then
                dispinfo.SizeColumn = 1024
            End If
        End If
        ' Copies the remaining scalar settings in the same order that DispCtlDefultWrite saves
        ' them, which makes the two methods easier to compare line by line.
        dispinfo.SListtWait = cClientSettings.Instance.DocSListtWait       '集計待機設定
        dispinfo.KetaId = cClientSettings.Instance.DocKetaId               '全金額の丸め桁位置設定
        dispinfo.TotalDspId = cClientSettings.Instance.DocTotalDspId       '合計画面表示設定
        dispinfo.SyuukeiGyoSuu = cClientSettings.Instance.DocSyuukeiGyoSuu 'デフォルト行数
        dispinfo.SyuukeiRetuSuu = cClientSettings.Instance.DocSyuukeiRetuSuu 'デフォルト列数
        dispinfo.GSortCId1 = cClientSettings.Instance.DocGSortCId1         'ガーベジコレクションタイミング
        dispinfo.RSortCId1 = cClientSettings.Instance.DocRSortCId1         '再集計GC指定
        dispinfo.SGetValue = cClientSettings.Instance.DocSGetValue         '参照データの取り込み可否
        dispinfo.SyuukeiLayout = cClientSettings.Instance.DocSyuukeiLayout 'シートレイアウト
        dispinfo.MacroRun = cClientSettings.Instance.DocMacroRun           '集計後マクロ処理実行
        dispinfo.MacroName = cClientSettings.Instance.DocMacroName         '実行マクロ名
        dispinfo.TitleDisp = cClientSettings.Instance.DocTitleDisp         '名称表示モード
        ' TitleDispName is cleared rather than loaded, and DispCtlDefultWrite does not save it, so
        ' any title name set earlier is lost after a reset.
        dispinfo.TitleDispName = ""
        dispinfo.SyosuuKeta = cClientSettings.Instance.DocSyosuuKeta       '小数桁数
        dispinfo.TotalDisp = cClientSettings.Instance.DocTotalDisp         '合計表示モード
        dispinfo.TotalDispSet = cClientSettings.Instance.DocTotalDispSet   '合計表示設定
        dispinfo.SyosuuType = cClientSettings.Instance.DocSyosuuType       '小数点表示方式
        dispinfo.CountDisplay = cClientSettings.Instance.DocCountDisplay   '件数表示
        dispinfo.FreezePanes = cClientSettings.Instance.DocFreezePanes     'ウィドウ固定
        dispinfo.FreezePanesCell = cClientSettings.Instance.DocFreezePanesCell 'ウィドウ固定セル
        dispinfo.AllRun = cClientSettings.Instance.DocAllRun               '全体実行
        dispinfo.AutoRun = cClientSettings.Instance.DocAutoRun             '自動実行
        dispinfo.Kensaku = cClientSettings.Instance.DocKensaku             '出力条件検索
        dispinfo.ColSpaceDisp = cClientSettings.Instance.DocColSpaceDisp
        dispinfo.RunExcelMode = cClientSettings.Instance.DocRunExcelMode
        dispinfo.RunPermission = cClientSettings.Instance.DocRunPermission
        dispinfo.EditPermission = cClientSettings.Instance.DocEditPermission
        dispinfo.FilePublic = cClientSettings.Instance.DocFilePublic
        dispinfo.ExtRightJoin = cClientSettings.Instance.DocExtRightJoin
        dispinfo.ExtErrorAction = cClientSettings.Instance.DocExtErrorAction

        dispinfo.MdiFirstSumMode = cClientSettings.Instance.DocMdiFirstSumMode
        dispinfo.MdiFirstSumSize = cClientSettings.Instance.DocMdiFirstSumSize
        dispinfo.MdiSortBase = cClientSettings.Instance.DocMdiSortBase

        dispinfo.TotalDispData = cClientSettings.Instance.DocTotalDispData
        dispinfo.GrundTotalDispData = cClientSettings.Instance.DocGrundTotalDispData

        dispinfo.CsvEncodeType = cClientSettings.Instance.DocCsvEncodeType
        dispinfo.NullDispReplace = cClientSettings.Instance.DocNullDispReplace
        dispinfo.CalcDirection = cClientSettings.Instance.DocCalcDirection
        dispinfo.RowLayoutCsvFileRun = cClientSettings.Instance.DocRowLayoutCsvFileRun
        dispinfo.SheetClearType = cClientSettings.Instance.DocSheetClearType

        ' Cache settings live in the cache-info table under index 0, an empty name and the keys
        ' "cache.mode" and "cache.limit"; DispCtlDefultWrite reads them back with the same three
        ' arguments, so the keys must match exactly in both places.
        Me.UpdateCacheInfo(0, "", "cache.mode", cClientSettings.Instance.DocCacheMode)
        Me.UpdateCacheInfo(0, "", "cache.limit", cClientSettings.Instance.DocCacheLimit)

        Dim i As Integer
        Dim tmp() As String
        Dim nListx As New ArrayList

        ' The new list is replaced on the next line by the settings list, so this Clear runs on
        ' the throwaway instance and leaves the stored patterns untouched.
        nListx.Clear()
        nListx = cClientSettings.Instance.DocRtiPatternInfo
        ' ListCount records how many stored entries are real, while the array below is always
        ' sized to indices 0 to 16; consumers must go by ListCount, not the array length.
        dispinfo.RtiPatternInfo.ListCount = nListx.Count
        ' ReDim without Preserve drops any previous entries and leaves all 17 slots at default
        ' values. A stored list longer than 17 entries makes the loop below index past the array
        ' bound.
        ReDim dispinfo.RtiPatternInfo.PatternList(16)
        For i = 0 To nListx.Count - 1
            ' Each entry is split on commas and its first three fields are converted with CInt:
            ' "3,1,5" gives DColorIndex 3, DPattern 1 and DPatternColorIndex 5. Fields beyond the
            ' third are ignored; fewer than three fields, or a non-numeric field, throws.
            tmp = VBStrings.Split(nListx(i), ",")
            dispinfo.RtiPatternInfo.PatternList(i).DColorIndex = CInt(tmp(0))
            dispinfo.RtiPatternInfo.PatternList(i).DPattern = CInt(tmp(1))
            dispinfo.RtiPatternInfo.PatternList(i).DPatternColorIndex = CInt(tmp(2))
        Next

        ' The same load, with a fresh 17-slot array, a count and comma parsing, repeats for the
        ' Rdt, Cti, Cdt, Sti, Sdt, Sub and Tot groups, each read from its own settings list.
        nListx = New ArrayList
        nListx.Clear()
        nListx = cClientSettings.Instance.DocRdtPatternInfo
        dispinfo.RdtPatternInfo.ListCount = nListx.Count
        ReDim dispinfo.RdtPatternInfo.PatternList(16)
        For i = 0 To nListx.Count - 1
            tmp = VBStrings.Split(nListx(i), ",")
            dispinfo.RdtPatternInfo.PatternList(i).DColorIndex = CInt(tmp(0))
            dispinfo.RdtPatternInfo.PatternList(i).DPattern = CInt(tmp(1))
            dispinfo.RdtPatternInfo.PatternList(i).DPatternColorIndex = CInt(tmp(2))
        Next

        nListx = New ArrayList
        nListx.Clear()
        nListx = cClientSettings.Instance.DocCtiPatternInfo
        dispinfo.CtiPatternInfo.ListCount = nListx.Count
        ReDim dispinfo.CtiPatternInfo.PatternList(16)
        For i = 0 To nListx.Count - 1
            tmp = VBStrings.Split(nListx(i), ",")
            dispinfo.CtiPatternInfo.PatternList(i).DColorIndex = CInt(tmp(0))
            dispinfo.CtiPatternInfo.PatternList(i).DPattern = CInt(tmp(1))
            dispinfo.CtiPatternInfo.PatternList(i).DPatternColorIndex = CInt(tmp(2))
        Next

        nListx = New ArrayList
        nListx.Clear()
        nListx = cClientSettings.Instance.DocCdtPatternInfo
        dispinfo.CdtPatternInfo.ListCount = nListx.Count
        ReDim dispinfo.CdtPatternInfo.PatternList(16)
        For i = 0 To nListx.Count - 1
            tmp = VBStrings.Split(nListx(i), ",")
            dispinfo.CdtPatternInfo.PatternList(i).DColorIndex = CInt(tmp(0))
            dispinfo.CdtPatternInfo.PatternList(i).DPattern = CInt(tmp(1))
            dispinfo.CdtPatternInfo.PatternList(i).DPatternColorIndex = CInt(tmp(2))
        Next

        nListx = New ArrayList
        nListx.Clear()
        nListx = cClientSettings.Instance.DocStiPatternInfo
        dispinfo.StiPatternInfo.ListCount = nListx.Count
        ReDim dispinfo.StiPatternInfo.PatternList(16)
        For i = 0 To nListx.Count - 1
            tmp = VBStrings.Split(nListx(i), ",")
            dispinfo.StiPatternInfo.PatternList(i).DColorIndex = CInt(tmp(0))
            dispinfo.StiPatternInfo.PatternList(i).DPattern = CInt(tmp(1))
            dispinfo.StiPatternInfo.PatternList(i).DPatternColorIndex = CInt(tmp(2))
        Next

        nListx = New ArrayList
        nListx.Clear()
        nListx = cClientSettings.Instance.DocSdtPatternInfo
        dispinfo.SdtPatternInfo.ListCount = nListx.Count
        ReDim dispinfo.SdtPatternInfo.PatternList(16)
        For i = 0 To nListx.Count - 1
            tmp = VBStrings.Split(nListx(i), ",")
            dispinfo.SdtPatternInfo.PatternList(i).DColorIndex = CInt(tmp(0))
            dispinfo.SdtPatternInfo.PatternList(i).DPattern = CInt(tmp(1))
            dispinfo.SdtPatternInfo.PatternList(i).DPatternColorIndex = CInt(tmp(2))
        Next

        nListx = New ArrayList
        nListx.Clear()
        nListx = cClientSettings.Instance.DocSubPatternInfo
        dispinfo.SubPatternInfo.ListCount = nListx.Count
        ReDim dispinfo.SubPatternInfo.PatternList(16)
        For i = 0 To nListx.Count - 1
            tmp = VBStrings.Split(nListx(i), ",")
            dispinfo.SubPatternInfo.PatternList(i).DColorIndex = CInt(tmp(0))
            dispinfo.SubPatternInfo.PatternList(i).DPattern = CInt(tmp(1))
            dispinfo.SubPatternInfo.PatternList(i).DPatternColorIndex = CInt(tmp(2))
        Next

        nListx = New ArrayList
        nListx.Clear()
        nListx = cClientSettings.Instance.DocTotPatternInfo
        dispinfo.TotPatternInfo.ListCount = nListx.Count
        ReDim dispinfo.TotPatternInfo.PatternList(16)
        For i = 0 To nListx.Count - 1
            tmp = VBStrings.Split(nListx(i), ",")
            dispinfo.TotPatternInfo.PatternList(i).DColorIndex = CInt(tmp(0))
            dispinfo.TotPatternInfo.PatternList(i).DPattern = CInt(tmp(1))
            dispinfo.TotPatternInfo.PatternList(i).DPatternColorIndex = CInt(tmp(2))
        Next

        ' Only the local reference is released; the arrays in dispinfo hold parsed values, not the
        ' settings lists.
        nListx = Nothing
    End Sub

    ''' <summary>
    ''' ドキュメント初期化の内容を出力する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DispCtlDefultWrite()

        ' Saving mirrors DispCtlDefultReset, except that SheetName is written here while the reset
        ' loads it from WSheetName instead.
        cClientSettings.Instance.DocSheetName = dispinfo.SheetName                 '参照Excelシート名

        cClientSettings.Instance.DocSyosuuDisp = dispinfo.SyosuuDisp   '小数桁数ボックス表示
        cClientSettings.Instance.DocSKiten = dispinfo.SKiten           '小数桁数起点設定
        cClientSettings.Instance.DocJSyoshikiAll = dispinfo.JSyoshikiAll '自由被集計式一括反映
        cClientSettings.Instance.DocCSyoshikiAll = dispinfo.CSyoshikiAll 'カスタム被集計式一括反映
        cClientSettings.Instance.DocSSyoshikiAll = dispinfo.SSyoshikiAll '再集計式一括反映
        cClientSettings.Instance.DocGSyoshiki = dispinfo.GSyoshiki     'グラウンド集計式反映
        cClientSettings.Instance.DocBaseEdit = dispinfo.BaseEdit       '集計元表示可否
        cClientSettings.Instance.DocGroupSup = dispinfo.GroupSup       '集計対象グループ設定
        'convert excel2003 or later
        If Not ExcelApi.GetExcelAppMode(Me.AppClass) Then
            ' The same GetExcelAppMode test as in the reset decides which size pair receives the
            ' current sizes, so the other pair keeps its stored value.
            cClientSettings.Instance.DocSizeLow = dispinfo.SizeLow         'テーブル行数幅
            cClientSettings.Instance.DocSizeColumn = dispinfo.SizeColumn   'テーブル項目数
        Else
            ' A size set to 65532 or 1024 by the reset's zero fallback is saved as that number, so
            ' after a round trip the zero no longer appears in settings.
            cClientSettings.Instance.DocSizeLow2 = dispinfo.SizeLow         'テーブル行数幅
            cClientSettings.Instance.DocSizeColumn2 = dispinfo.SizeColumn   'テーブル項目数
        End If
        cClientSettings.Instance.DocSListtWait = dispinfo.SListtWait   '集計待機設定
        cClientSettings.Instance.DocKetaId = dispinfo.KetaId           '全金額の丸め桁位置設定
        cClientSettings.Instance.DocTotalDspId = dispinfo.TotalDspId   '合計画面表示設定
        cClientSettings.Instance.DocSyuukeiGyoSuu = dispinfo.SyuukeiGyoSuu '簡単集計用のデフォルト行数
        cClientSettings.Instance.DocSyuukeiRetuSuu = dispinfo.SyuukeiRetuSuu '簡単集計用のデフォルト列数
        cClientSettings.Instance.DocGSortCId1 = dispinfo.GSortCId1     'ガーベジコレクションタイミング
        cClientSettings.Instance.DocRSortCId1 = dispinfo.RSortCId1     '再集計GC指定
        cClientSettings.Instance.DocSGetValue = dispinfo.SGetValue     '参照データの取り込み可否
        cClientSettings.Instance.DocSyuukeiLayout = dispinfo.SyuukeiLayout       'シートレイアウト
        cClientSettings.Instance.DocMacroRun = dispinfo.MacroRun       '集計後マクロ処理実行
        cClientSettings.Instance.DocMacroName = dispinfo.MacroName     '実行マクロ名
        cClientSettings.Instance.DocTitleDisp = dispinfo.TitleDisp     '名称表示モード
        cClientSettings.Instance.DocSyosuuKeta = dispinfo.SyosuuKeta   '小数点桁数
        cClientSettings.Instance.DocTotalDisp = dispinfo.TotalDisp     '合計表示モード
        cClientSettings.Instance.DocTotalDispSet = dispinfo.TotalDispSet '合計表示設定
        cClientSettings.Instance.DocSyosuuType = dispinfo.SyosuuType   '小数点表示方式
        cClientSettings.Instance.DocCountDisplay = dispinfo.CountDisplay '件数表示
        cClientSettings.Instance.DocFreezePanes = dispinfo.FreezePanes '固定設定
        cClientSettings.Instance.DocFreezePanesCell = dispinfo.FreezePanesCell '固定位置
        cClientSettings.Instance.DocAllRun = dispinfo.AllRun           '全体実行
        cClientSettings.Instance.DocAutoRun = dispinfo.AutoRun         '自動実行
        cClientSettings.Instance.DocKensaku = dispinfo.Kensaku         '出力条件検索
        cClientSettings.Instance.DocColSpaceDisp = dispinfo.ColSpaceDisp
        cClientSettings.Instance.DocRunExcelMode = dispinfo.RunExcelMode
        cClientSettings.Instance.DocRunPermission = dispinfo.RunPermission
        cClientSettings.Instance.DocEditPermission = dispinfo.EditPermission
        cClientSettings.Instance.DocFilePublic = dispinfo.FilePublic
        cClientSettings.Instance.DocExtRightJoin = dispinfo.ExtRightJoin
        cClientSettings.Instance.DocExtErrorAction = dispinfo.ExtErrorAction

        cClientSettings.Instance.DocMdiFirstSumMode = dispinfo.MdiFirstSumMode
        cClientSettings.Instance.DocMdiFirstSumSize = dispinfo.MdiFirstSumSize
        cClientSettings.Instance.DocMdiSortBase = dispinfo.MdiSortBase


        cClientSettings.Instance.DocTotalDispData = dispinfo.TotalDispData
        cClientSettings.Instance.DocGrundTotalDispData = dispinfo.GrundTotalDispData

        cClientSettings.Instance.DocCsvEncodeType = dispinfo.CsvEncodeType
        cClientSettings.Instance.DocNullDispReplace = dispinfo.NullDispReplace
        cClientSettings.Instance.DocCalcDirection = dispinfo.CalcDirection
        cClientSettings.Instance.DocRowLayoutCsvFileRun = dispinfo.RowLayoutCsvFileRun
        cClientSettings.Instance.DocSheetClearType = dispinfo.SheetClearType

        ' Reads the cache values back from the cache-info table with the arguments that
        ' DispCtlDefultReset used to store them.
        cClientSettings.Instance.DocCacheMode = Me.GetCacheInfoParameter(0, "", "cache.mode")
        cClientSettings.Instance.DocCacheLimit = Me.GetCacheInfoParameter(0, "", "cache.limit")

        Dim i As Integer
        Dim tmp As String
        Dim nListx As New ArrayList

        ' Each group is turned back into the "colour,pattern,pattern colour" strings that
        ' DispCtlDefultReset parses; only the first ListCount slots are written, and a count of
        ' zero stores an empty list.
        nListx.Clear()
        tmp = ""
        For i = 0 To dispinfo.RtiPatternInfo.ListCount - 1
            ' With Option Strict Off, assigning the Integer to the String variable converts it
            ' implicitly: values 3, 1 and 5 become "3,1,5".
            tmp = dispinfo.RtiPatternInfo.PatternList(i).DColorIndex
            tmp = tmp & "," & dispinfo.RtiPatternInfo.PatternList(i).DPattern
            tmp = tmp & "," & dispinfo.RtiPatternInfo.PatternList(i).DPatternColorIndex
            nListx.Add(tmp)
        Next
        ' The settings property receives this list object; the list is not used again after the
        ' assignment.
        cClientSettings.Instance.DocRtiPatternInfo = nListx

        ' A new list is created before each group so that the object handed to the previous
        ' settings property is not cleared and refilled with the next group's entries.
        nListx = New ArrayList
        nListx.Clear()
        tmp = ""
        For i = 0 To dispinfo.RdtPatternInfo.ListCount - 1
            tmp = dispinfo.RdtPatternInfo.PatternList(i).DColorIndex
            tmp = tmp & "," & dispinfo.RdtPatternInfo.PatternList(i).DPattern
            tmp = tmp & "," & dispinfo.RdtPatternInfo.PatternList(i).DPatternColorIndex
            nListx.Add(tmp)
        Next
        cClientSettings.Instance.DocRdtPatternInfo = nListx

        nListx = New ArrayList
        nListx.Clear()
        tmp = ""
        For i = 0 To dispinfo.CtiPatternInfo.ListCount - 1
            tmp = dispinfo.CtiPatternInfo.PatternList(i).DColorIndex
            tmp = tmp & "," & dispinfo.CtiPatternInfo.PatternList(i).DPattern
            tmp = tmp & "," & dispinfo.CtiPatternInfo.PatternList(i).DPatternColorIndex
            nListx.Add(tmp)
        Next
        cClientSettings.Instance.DocCtiPatternInfo = nListx

        nListx = New ArrayList
        nListx.Clear()
        tmp = ""
        For i = 0 To dispinfo.CdtPatternInfo.ListCount - 1
            tmp = dispinfo.CdtPatternInfo.PatternList(i).DColorIndex
            tmp = tmp & "," & dispinfo.CdtPatternInfo.PatternList(i).DPattern
            tmp = tmp & "," & dispinfo.CdtPatternInfo.PatternList(i).DPatternColorIndex
            nListx.Add(tmp)
        Next
        cClientSettings.Instance.DocCdtPatternInfo = nListx

        nListx = New ArrayList
        nListx.Clear()
        tmp = ""
        For i = 0 To dispinfo.StiPatternInfo.ListCount - 1
            tmp = dispinfo.StiPatternInfo.PatternList(i).DColorIndex
            tmp = tmp & "," & dispinfo.StiPatternInfo.PatternList(i).DPattern
            tmp = tmp & "," & dispinfo.StiPatternInfo.PatternList(i).DPatternColorIndex
            nListx.Add(tmp)
        Next
        cClientSettings.Instance.DocStiPatternInfo = nListx

        nListx = New ArrayList
        nListx.Clear()
        tmp = ""
        For i = 0 To dispinfo.SdtPatternInfo.ListCount - 1
            tmp = dispinfo.SdtPatternInfo.PatternList(i).DColorIndex
            tmp = tmp & "," & dispinfo.SdtPatternInfo.PatternList(i).DPattern
            tmp = tmp & "," & dispinfo.SdtPatternInfo.PatternList(i).DPatternColorIndex
            nListx.Add(tmp)
        Next
        cClientSettings.Instance.DocSdtPatternInfo = nListx

        nListx = New ArrayList
        nListx.Clear()
        tmp = ""
        For i = 0 To dispinfo.SubPatternInfo.ListCount - 1
            tmp = dispinfo.SubPatternInfo.PatternList(i).DColorIndex
            tmp = tmp & "," & dispinfo.SubPatternInfo.PatternList(i).DPattern
            tmp = tmp & "," & dispinfo.SubPatternInfo.PatternList(i).DPatternColorIndex
            nListx.Add(tmp)
        Next
        cClientSettings.Instance.DocSubPatternInfo = nListx

        nListx = New ArrayList
        nListx.Clear()
        tmp = ""
        For i = 0 To dispinfo.TotPatternInfo.ListCount - 1
            tmp = dispinfo.TotPatternInfo.PatternList(i).DColorIndex
            tmp = tmp & "," & dispinfo.TotPatternInfo.PatternList(i).DPattern
            tmp = tmp & "," & dispinfo.TotPatternInfo.PatternList(i).DPatternColorIndex
            nListx.Add(tmp)
        Next
        ' The Tot group completes the eight groups that DispCtlDefultReset loads.
        cClientSettings.Instance.DocTotPatternInfo = nListx
        nListx = Nothing
    End Sub

    Public Function GetReadVersion() As String
        ' Returns the stored ReadVersion; no setter for it appears in this part of the class.
        GetReadVersion = dispinfo.ReadVersion
    End Function

    '--------------------------------------------------------------------------------------------------
    ' 全集計設定情報
    '--------------------------------------------------------------------------------------------------
    Public Function GetServerName() As String
        GetServerName = dispinfo.ServerName
    End Function
    ''' <summary>
    ''' Each setter in this block writes one dispinfo field and then calls SetDocumentSavedEx(True),
    ''' so every change made through these setters reaches the document's save state.
    ''' </summary>
    Public Sub SetServerName(ByVal name As String)
        dispinfo.ServerName = name
        Me.SetDocumentSavedEx(True)
    End Sub

    Public Function GetGroupName() As String
        GetGroupName = dispinfo.GroupName
    End Function
    Public Sub SetGroupName(ByVal name As String)
        dispinfo.GroupName = name
        Me.SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' The value returned is dispinfo.DBName; SetVDirPath writes the same field.
    ''' </summary>
    Public Function GetVDirPath() As String
        GetVDirPath = dispinfo.DBName
    End Function
    Public Sub SetVDirPath(ByVal Db As String)
        dispinfo.DBName = Db
        Me.SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' The CQueryName accessors read and write dispinfo.TableName.
    ''' </summary>
    Public Function GetCQueryName() As String
        GetCQueryName = dispinfo.TableName
    End Function
    Public Sub SetCQueryName(ByVal name As String)
        dispinfo.TableName = name
        Me.SetDocumentSavedEx(True)
    End Sub

    Public Function GetTableComment() As String
        GetTableComment = dispinfo.TableComment
    End Function
    Public Sub SetTableComment(ByVal com As String)
        dispinfo.TableComment = com
        Me.SetDocumentSavedEx(True)
    End Sub

    Public Function GetTableType() As Integer
        GetTableType = dispinfo.TableType
    End Function
    Public Sub SetTableType(ByVal Id As Integer)
        dispinfo.TableType = Id
        Me.SetDocumentSavedEx(True)
    End Sub

    Public Function GetTableUpTime() As String
        GetTableUpTime = dispinfo.TableUpTime
    End Function
    Public Sub SetTableUpTime(ByVal UpTime As String)
        dispinfo.TableUpTime = UpTime
        Me.SetDocumentSavedEx(True)
    End Sub

    '--------------------------------------------------------------------------------------------------
    ' 定義ファイルに関する情報
    '--------------------------------------------------------------------------------------------------
    Public Function GetTeiFileFullPath() As String
        ' The full path is a plain concatenation with no separator added, so it depends on
        ' TeiFilePath ending in "/", which SetTeiFileName keeps: "a/b/" & "c.def" gives
        ' "a/b/c.def".
        Dim TmpStr As String
        TmpStr = dispinfo.TeiFilePath
        TmpStr = TmpStr & Me.GetTeiFileName
        GetTeiFileFullPath = TmpStr
    End Function
    Public Function GetTeiFilePath() As String
        GetTeiFilePath = dispinfo.TeiFilePath
    End Function
    ''' <summary>
    ''' The path is stored exactly as given; a path set here without a trailing "/" is joined
    ''' directly to the file name by GetTeiFileFullPath.
    ''' </summary>
    Public Sub SetTeiFilePath(ByVal path As String)
        dispinfo.TeiFilePath = path
        Me.SetDocumentSavedEx(True)
    End Sub

    Public Function GetTeiFileName() As String
        Dim TmpStr As String
        TmpStr = dispinfo.TeiFileName
        GetTeiFileName = TmpStr
    End Function
    ''' <summary>
    ''' Unlike SetTeiFilePath, this setter does not call SetDocumentSavedEx.
    ''' </summary>
    Public Sub SetTeiFileName(ByVal name As String)
        Dim TmpStr As String
        Dim Insert As Integer

        TmpStr = name
        ' InStrRev finds the last forward slash only; backslashes are not treated as separators,
        ' so "a\b.def" is stored whole as the file name.
        Insert = VBStrings.InStrRev(TmpStr, "/")
        ' With a slash, everything up to and including it becomes the path: "a/b/c.def" gives path
        ' "a/b/" and name "c.def"; a trailing slash gives an empty name.
        If Insert <> 0 Then
            dispinfo.TeiFilePath = VBStrings.Left(TmpStr, Insert)
            dispinfo.TeiFileName = VBStrings.Mid(TmpStr, Insert + 1)
        Else
            ' Without a slash only the name changes, and the earlier TeiFilePath stays in place.
            dispinfo.TeiFileName = TmpStr
        End If
    End Sub

    Public Function GetTeiLastUser() As String
        GetTeiLastUser = dispinfo.TeiLastUser
    End Function
    ''' <summary>
    ''' The last-user, last-time and access-code setters store their value without calling
    ''' SetDocumentSavedEx.
    ''' </summary>
    Public Sub SetTeiLastUser(ByVal name As String)
        dispinfo.TeiLastUser = name
    End Sub

    Public Function GetTeiLastTime() As String
        GetTeiLastTime = dispinfo.TeiLastTime
    End Function
    Public Sub SetTeiLastTime(ByVal time As String)
        dispinfo.TeiLastTime = time
    End Sub

    Public Function GetAccessCode() As String
        GetAccessCode = dispinfo.AccessCode
    End Function
    Public Sub SetAccessCode(ByVal code As String)
        dispinfo.AccessCode = code
    End Sub
    Public Function GetSyosuuDisp() As Boolean
        GetSyosuuDisp = dispinfo.SyosuuDisp
    End Function
    ''' <summary>
    ''' Follows the marking pattern of the table setters and calls SetDocumentSavedEx(True) after
    ''' the write.
    ''' </summary>
    Public Sub SetSyosuuDisp(ByVal Data As Boolean)
        dispinfo.SyosuuDisp = Data
        Me.SetDocumentSavedEx(True)
    End Sub
    Public Function GetJigenTotal() As Integer
        GetJigenTotal = dispinfo.JigenTotal
    End Function
    ''' <summary>
    ''' The count grows with the Id: with MaskItemSuu 4, custom count 2, pattern count 1, PostInfo
    ''' count 3 and post-calc pattern count 0, Id 1 returns 4, Id 2 returns 7 and Id 3 returns 10.
    ''' </summary>
    Public Function GetJigenTotalEx(ByVal Id As Integer) As Integer
        ' There is no Case Else, so any Id other than 1, 2 or 3 returns the Integer default of 0.
        Select Case Id
            Case 1   '"自由"
                GetJigenTotalEx = dispinfo.MaskItemSuu
            Case 2  '"カスタム"
                GetJigenTotalEx = dispinfo.MaskItemSuu + Me.GetSqlFunctionCustomCount + Me.GetSqlFunctionPatternCount
            Case 3  '"再計算"
                ' Id 3 adds both post-calculation counts to everything counted for Id 2.
                GetJigenTotalEx = dispinfo.MaskItemSuu + dispinfo.PostInfo.ListCount + Me.GetPostCalPatterInfoCount + Me.GetSqlFunctionCustomCount + Me.GetSqlFunctionPatternCount
        End Select
    End Function
    ''' <summary>
    ''' Stores the count read by GetJigenTotal; it does not affect GetJigenTotalEx, which recomputes
    ''' its total from the current counts on every call.
    ''' </summary>
    Public Sub SetJigenTotal(ByVal cnt As Integer)
        dispinfo.JigenTotal = cnt
    End Sub
End Class
