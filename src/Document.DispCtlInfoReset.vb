' Restores the document's display and control state in dispinfo to a starting state, along with
' the Document members ssortid, GCtlInfo, RCtlInfo, throughinfo and Dthroughinfo. Most user-level
' options are copied from the shared cClientSettings instance, while counters, timing strings,
' search strings and filters are cleared to fixed values. Arrays are rebuilt with ReDim, and
' several are sized from dispinfo.JigenTotal, so JigenTotal must already be set before the call.
' The sheet size limits depend on what GetExcelAppMode reports for AppClass. The cell-format table
' FormSet is filled with default fonts, alignment, borders and fills, and eight colour-pattern
' lists are parsed from comma-separated setting strings before AddCacheInfoNewMake runs.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop.Excel
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Web.Services.Protocols


Partial Public Class Document
    Implements IDisposable

    ''' <summary>
    ''' Everything runs inside one With block on dispinfo, so dotted names are dispinfo fields and
    ''' undotted names such as ssortid and throughinfo are Document members. None of the ReDim
    ''' statements below uses Preserve, so earlier array contents are discarded rather than kept.
    ''' </summary>
    Public Sub DispCtlInfoReset()

        'ユーザーレベルの設定を保持
        With dispinfo
            ' The busy flag is cleared both on the field and through SetDispBusy, so the stored
            ' flag and whatever SetDispBusy updates agree.
            .DBusy = False
            SetDispBusy(False)
            .BookName = ""
            ' SheetName is restored from WSheetName, which this method does not reset, so the
            ' value stored there survives the reset. TitleDispName works the same way with
            ' WTitleDispName.
            .SheetName = .WSheetName
            ' From here on, options are read from the shared cClientSettings instance, so a reset
            ' picks up the client settings as they stand at call time.
            .SyosuuDisp = Datalizer.cClientSettings.Instance.DocSyosuuDisp
            .SKiten = Datalizer.cClientSettings.Instance.DocSKiten
            .EKiten = Datalizer.cClientSettings.Instance.DocSKiten
            .JKiten = Datalizer.cClientSettings.Instance.DocSKiten
            .JSyoshikiAll = Datalizer.cClientSettings.Instance.DocJSyoshikiAll
            .CSyoshikiAll = Datalizer.cClientSettings.Instance.DocCSyoshikiAll
            .SSyoshikiAll = Datalizer.cClientSettings.Instance.DocSSyoshikiAll
            .GSyoshiki = Datalizer.cClientSettings.Instance.DocGSyoshiki
            .BaseEdit = Datalizer.cClientSettings.Instance.DocBaseEdit
            .GroupSup = Datalizer.cClientSettings.Instance.DocGroupSup
            .DragCtl = False
            .ClossList = False
            .SyuukeiKind = 0

            .PostScript = ""
            .BigenLow = 1
            ' When GetExcelAppMode returns False, SizeLow and SizeColumn are taken from the first
            ' pair of settings and DSizeLow is 65532. When it returns True, the second pair is
            ' used and DSizeLow is 1048572.
            If Not ExcelApi.GetExcelAppMode(AppClass) Then
                .SizeLow = Datalizer.cClientSettings.Instance.DocSizeLow
                .SizeColumn = Datalizer.cClientSettings.Instance.DocSizeColumn
                .DSizeLow = 65532
            Else
                .SizeLow = Datalizer.cClientSettings.Instance.DocSizeLow2
                ' A zero setting is replaced by a fixed fallback. For example, DocSizeLow2 = 0
                ' gives SizeLow = 65532 and DocSizeColumn2 = 0 gives SizeColumn = 1024, while a
                ' nonzero value such as 5000 is kept as it is.
                If .SizeLow = 0 Then .SizeLow = 65532
                .SizeColumn = Datalizer.cClientSettings.Instance.DocSizeColumn2
                If .SizeColumn = 0 Then .SizeColumn = 1024
                .DSizeLow = 1048572
            End If
            ' The row and column counters and the timing strings below all start at zero or empty,
            ' so values from an earlier run do not remain.
            .EaTGyoSuu = 0
            .EaTRetuSuu = 0
            .EaGyoSuu = 0
            .EaRetuSuu = 0
            .RsGyoSuu = 0
            .RsRetuSuu = 0
            .GyoSuu = 0
            .RetuSuu = 0
            .CrsTotLow = 0
            .CrsObjLow = 0
            .DRunTime = ""
            .DDispTime = ""
            .DMakeDate = ""
            .DRunRSTime = ""
            .DSOAPTime = ""
            .SListtWait = Datalizer.cClientSettings.Instance.DocSListtWait
            ' JigenCtl and SortId1 to SortId4 get a fixed upper bound of 192, while the MSortId
            ' arrays follow JigenTotal. With JigenTotal = 10, each MSortId array has indices 0 to
            ' 10.
            ReDim .JigenCtl(192)
            ReDim .MSortId0(.JigenTotal)
            ReDim .MSortId1(.JigenTotal)
            ReDim .MSortId2(.JigenTotal)
            ReDim .MSortId3(.JigenTotal)
            ReDim .MSortId4(.JigenTotal)
            ReDim .SortId1(192)
            ReDim .SortId2(192)
            ReDim .SortId3(192)
            ReDim .SortId4(192)
            ' FormSet and KetaSuu share the upper bound JigenTotal + 6 + 192 + 32. With JigenTotal
            ' = 10, that bound is 240.
            ReDim .FormSet(.JigenTotal + 6 + 192 + 32)
            ReDim .KetaSuu(.JigenTotal + 6 + 192 + 32)
            .KetaId = Datalizer.cClientSettings.Instance.DocKetaId
            .TotalDspId = Datalizer.cClientSettings.Instance.DocTotalDspId
            .GJigenSuu = 0
            ' The GJigen, RJigen and Syuukei arrays get indices 0 to 64, while their counters
            ' GJigenSuu, RJigenSuu and SyuukeiSuu start at zero.
            ReDim .GJigen(64)
            ReDim .GJigenId(64)
            .RJigenSuu = 0
            ReDim .RJigen(64)
            ReDim .RJigenId(64)
            .SyuukeiSuu = 0

            ReDim .Syuukei(64)
            ReDim .SyuukeiId(64)
            ReDim .SyuukeiX(64)
            ReDim .SyuukeiY(64)
            ReDim .SyuukeiDX(64)
            ReDim .SyuukeiDY(64)

            .SyuukeiGyoSuu = Datalizer.cClientSettings.Instance.DocSyuukeiGyoSuu
            .SyuukeiRetuSuu = Datalizer.cClientSettings.Instance.DocSyuukeiRetuSuu
            .SyuukeiGyoCnt = 0
            .SyuukeiRetuCnt = 0
            ' The six SSortCId values reset to 0, while GSortCId1 and RSortCId1 come from the
            ' client settings.
            .SSortCId1 = 0
            .SSortCId2 = 0
            .SSortCId3 = 0
            .SSortCId4 = 0
            .SSortCId5 = 0
            .SSortCId6 = 0

            .GSortCId1 = Datalizer.cClientSettings.Instance.DocGSortCId1
            .RSortCId1 = Datalizer.cClientSettings.Instance.DocRSortCId1
            .SearchCal = ""
            .CondSetting = ""
            .CondSettingEx = ""
            Dim i As Integer
            ' ReDim leaves each String element as Nothing, so each search-id array is walked and
            ' set to empty strings, and later code sees "" rather than Nothing. Each of these
            ' arrays has JigenTotal + 1 elements.
            ReDim .KSearchId(.JigenTotal)
            For i = 0 To UBound(.KSearchId)
                .KSearchId(i) = ""
            Next
            ReDim .PSearchId(.JigenTotal)
            For i = 0 To UBound(.PSearchId)
                .PSearchId(i) = ""
            Next
            ReDim .DSearchId(.JigenTotal)
            For i = 0 To UBound(.DSearchId)
                .DSearchId(i) = ""
            Next
            ReDim .WSearchId(.JigenTotal)
            For i = 0 To UBound(.WSearchId)
                .WSearchId(i) = ""
            Next
            .GDrillCtl = 0
            .RDrillCtl = 0
            .SGetValue = Datalizer.cClientSettings.Instance.DocSGetValue
            .SyuukeiLayout = Datalizer.cClientSettings.Instance.DocSyuukeiLayout
            .MacroRun = Datalizer.cClientSettings.Instance.DocMacroRun
            .MacroName = Datalizer.cClientSettings.Instance.DocMacroName
            .TitleDisp = Datalizer.cClientSettings.Instance.DocTitleDisp
            .TitleDispName = .WTitleDispName
            .SyosuuKeta = Datalizer.cClientSettings.Instance.DocSyosuuKeta
            .TotalDisp = Datalizer.cClientSettings.Instance.DocTotalDisp
            .TotalDispSet = Datalizer.cClientSettings.Instance.DocTotalDispSet
            .SyosuuType = Datalizer.cClientSettings.Instance.DocSyosuuType
            .CountDisplay = Datalizer.cClientSettings.Instance.DocCountDisplay
            .FreezePanes = Datalizer.cClientSettings.Instance.DocFreezePanes
            .FreezePanesCell = Datalizer.cClientSettings.Instance.DocFreezePanesCell
            .ConditionDisp = False
            .ConditionDispItem = ""
            .ConditionComment = ""
            .Kensaku = Datalizer.cClientSettings.Instance.DocKensaku
            .AutoGet = True
            .RunExcelMode = Datalizer.cClientSettings.Instance.DocRunExcelMode
            .RankSortIndex = ""
            .DataList = ""
            .FieldID = ""
            .RunPermission = Datalizer.cClientSettings.Instance.DocRunPermission
            .EditPermission = Datalizer.cClientSettings.Instance.DocEditPermission
            .ColSpaceDisp = Datalizer.cClientSettings.Instance.DocColSpaceDisp
            ' RunStatus starts at -1, as ResFilterOutput2 does further down, unlike most numeric
            ' fields here, which start at 0.
            .RunStatus = -1 '起動ステータス
            .SpecialPattern = ""
            .DUpDownId = 0
            .Filter = ""
            ' FilterData and FilterPattern, like several Ext, Sql and cache fields further down,
            ' are reset to the string "0" rather than to an empty string.
            .FilterData = "0"
            .FilterPattern = "0"
            .SortDispNo = 0
            .AllRun = Datalizer.cClientSettings.Instance.DocAllRun
            .AutoRun = Datalizer.cClientSettings.Instance.DocAutoRun
            ' Both locale ids are read through cSub. The OS value goes through CInt, which throws
            ' if it cannot be converted to an integer.
            .OfficeLcalId = AppClass.cSub.GetSystemOfficeLcidInfo()
            .OSLcalId = CInt(AppClass.cSub.GetSystemOSLcidInfo())
            .Saved = False

            Dim ii As Integer
            Dim ix As Integer
            ' ix always equals ii, so FormSet and KetaSuu are set at the same index. The loop runs
            ' from 0 to JigenTotal + 229; with JigenTotal = 10 it sets FormSet(0) through
            ' FormSet(239) and the same KetaSuu entries.
            For ii = 0 To .JigenTotal + 6 + 192 + 32 - 1  '次元数+高さ/幅+JX軸+縦見出し表+横見出し表+項目表＋サマリ
                ix = ii
                ' Indices 2 to 4 get the fixed number format "#,##0_ " and horizontal alignment 1.
                ' Every other index takes GetSystemFormatLocal and left alignment. For example, ii
                ' = 3 takes the first branch and ii = 5 the second.
                If (ii >= 2 And ii <= 4) Then
                    .FormSet(ix).TNumberFormatLocal = "#,##0_ "
                Else
                    .FormSet(ix).TNumberFormatLocal = AppClass.cSub.GetSystemFormatLocal()
                End If

                If (ii >= 2 And ii <= 4) Then
                    .FormSet(ix).HHorizontalAlignment = 1
                Else
                    .FormSet(ix).HHorizontalAlignment = XlHAlign.xlHAlignLeft
                End If
                ' Every entry shares the same vertical alignment and wrap, indent and merge flags,
                ' the application's standard font name and size, the style from
                ' GetSystemFormatStyle, and an automatic font colour with no underline or effects.
                .FormSet(ix).HVerticalAlignment = XlVAlign.xlVAlignTop
                .FormSet(ix).HWrapText = False
                .FormSet(ix).HOrientation = 0
                .FormSet(ix).HAddIndent = False
                .FormSet(ix).HIndentLevel = 0
                .FormSet(ix).HShrinkToFit = False
                .FormSet(ix).HMergeCells = False
                .FormSet(ix).Fname = AppClass.ThisApplication.StandardFont
                .FormSet(ix).FFontStyle = AppClass.cSub.GetSystemFormatStyle()
                ' StandardFontSize comes back from Excel as a Double, and CInt rounds it to a
                ' whole number.
                .FormSet(ix).Fsize = CInt(AppClass.ThisApplication.StandardFontSize)
                .FormSet(ix).FStrikethrough = False
                .FormSet(ix).FSuperscript = False
                .FormSet(ix).FSubscript = False
                .FormSet(ix).FOutlineFont = False
                .FormSet(ix).FShadow = False
                .FormSet(ix).FUnderline = XlLineStyle.xlLineStyleNone
                .FormSet(ix).FColorIndex = XlColorIndex.xlColorIndexAutomatic
                ' KDownLineStyle and KUpLineStyle are set to no line, while the top, bottom, left,
                ' right, vertical and horizontal borders are thin continuous lines in automatic
                ' colour.
                .FormSet(ix).KDownLineStyle = XlLineStyle.xlLineStyleNone
                .FormSet(ix).KUpLineStyle = XlLineStyle.xlLineStyleNone
                .FormSet(ix).KTopLineStyle = XlLineStyle.xlContinuous
                .FormSet(ix).KTopWeight = XlBorderWeight.xlThin
                .FormSet(ix).KTopColorIndex = XlColorIndex.xlColorIndexAutomatic
                .FormSet(ix).KBottomLineStyle = XlLineStyle.xlContinuous
                .FormSet(ix).KBottomWeight = XlBorderWeight.xlThin
                .FormSet(ix).KBottomColorIndex = XlColorIndex.xlColorIndexAutomatic
                .FormSet(ix).KRightLineStyle = XlLineStyle.xlContinuous
                .FormSet(ix).KRightWeight = XlBorderWeight.xlThin
                .FormSet(ix).KRightColorIndex = XlColorIndex.xlColorIndexAutomatic
                .FormSet(ix).KLeftLineStyle = XlLineStyle.xlContinuous
                .FormSet(ix).KLeftWeight = XlBorderWeight.xlThin
                .FormSet(ix).KLeftColorIndex = XlColorIndex.xlColorIndexAutomatic

                .FormSet(ix).KVerticalLineStyle = XlLineStyle.xlContinuous
                .FormSet(ix).KVerticalWeight = XlBorderWeight.xlThin
                .FormSet(ix).KVerticalColorIndex = XlColorIndex.xlColorIndexAutomatic
                .FormSet(ix).KHorizontalLineStyle = XlLineStyle.xlContinuous
                .FormSet(ix).KHorizontalWeight = XlBorderWeight.xlThin
                .FormSet(ix).KHorizontalColorIndex = XlColorIndex.xlColorIndexAutomatic

                ' The P fields start with no colour. The IP fields get a solid fill with colour
                ' index 15, except entry 4, whose index is overwritten with 48.
                .FormSet(ix).PColorIndex = XlColorIndex.xlColorIndexNone
                .FormSet(ix).PPattern = XlColorIndex.xlColorIndexNone
                .FormSet(ix).PPatternColorIndex = XlColorIndex.xlColorIndexNone
                .FormSet(ix).IPColorIndex = 15
                If ii = 4 Then .FormSet(ix).IPColorIndex = 48
                .FormSet(ix).IPPattern = xlSolid
                .FormSet(ix).IPPatternColorIndex = XlColorIndex.xlColorIndexAutomatic
                ' Each KetaSuu entry the loop visits starts at -1.
                .KetaSuu(ii) = -1
            Next

            'ポストスクリプトの初期化
            .PostInfo.ListCount = 0
            ' PostList is not re-dimensioned here, so it must already hold at least 32 elements.
            ' Entries 0 to 31 are cleared, and ListCount has just been reset to zero.
            For ii = 0 To 31
                .PostInfo.PostList(ii).ListId = 0
                .PostInfo.PostList(ii).ListName = ""
                .PostInfo.PostList(ii).ListUseJId = ""
                .PostInfo.PostList(ii).ListShiki = ""
                .PostInfo.PostList(ii).ListCal = ""
                .PostInfo.PostList(ii).ListScript = ""
            Next
            'ドリルのリスト
            .drillinfo.GroupCount = 0
            ' DrillList, by contrast, is rebuilt with upper bound 32, and its entries 0 to 31 are
            ' cleared to empty strings after GroupCount restarts at 0.
            ReDim .drillinfo.DrillList(32)
            For ii = 0 To 31
                .drillinfo.DrillList(ii).GroupName = ""
                .drillinfo.DrillList(ii).GroupList = ""
                .drillinfo.DrillList(ii).GroupListId = ""
            Next
            'ドリルID()
            ReDim .DrillId(.JigenTotal)
            ' DrillId uses the same JigenTotal sizing and empty-string fill as the search-id
            ' arrays.
            For i = 0 To UBound(.DrillId)
                .DrillId(i) = ""
            Next

            ' dinfox is pointed at each pattern list from the client settings in turn. The New
            ' ArrayList and Clear before each assignment do not change what the loops read,
            ' because the variable is then reassigned to the returned list.
            Dim dinfox As New ArrayList
            Dim sx() As String
            dinfox.Clear()
            dinfox = Datalizer.cClientSettings.Instance.DocRtiPatternInfo
            ' ListCount takes the number of stored entries, while PatternList is rebuilt with
            ' indices 0 to 16, so at most 17 stored entries fit the array.
            .RtiPatternInfo.ListCount = dinfox.Count
            ReDim .RtiPatternInfo.PatternList(16)
            For i = 0 To dinfox.Count - 1
                ' Each ArrayList entry is read as Object, which Option Strict Off lets Split
                ' accept. Its first three comma-separated fields become the colour index, pattern
                ' and pattern colour. For "3,1,5" the entry gets DColorIndex 3, DPattern 1 and
                ' DPatternColorIndex 5. Fewer than three fields, or non-numeric text, makes the
                ' indexing or CInt throw.
                sx = Split(dinfox(i), ",")
                .RtiPatternInfo.PatternList(i).DColorIndex = CInt(sx(0))
                .RtiPatternInfo.PatternList(i).DPattern = CInt(sx(1))
                .RtiPatternInfo.PatternList(i).DPatternColorIndex = CInt(sx(2))
            Next
            dinfox = New ArrayList
            dinfox.Clear()
            ' This block and the six after it repeat the same steps, each reading its own client
            ' setting into its own PatternInfo field.
            dinfox = Datalizer.cClientSettings.Instance.DocRdtPatternInfo
            .RdtPatternInfo.ListCount = dinfox.Count
            ReDim .RdtPatternInfo.PatternList(16)
            For i = 0 To dinfox.Count - 1
                sx = Split(dinfox(i), ",")
                .RdtPatternInfo.PatternList(i).DColorIndex = CInt(sx(0))
                .RdtPatternInfo.PatternList(i).DPattern = CInt(sx(1))
                .RdtPatternInfo.PatternList(i).DPatternColorIndex = CInt(sx(2))
            Next
            dinfox = New ArrayList
            dinfox.Clear()
            dinfox = Datalizer.cClientSettings.Instance.DocCtiPatternInfo
            .CtiPatternInfo.ListCount = dinfox.Count
            ReDim .CtiPatternInfo.PatternList(16)
            For i = 0 To dinfox.Count - 1
                sx = Split(dinfox(i), ",")
                .CtiPatternInfo.PatternList(i).DColorIndex = CInt(sx(0))
                .CtiPatternInfo.PatternList(i).DPattern = CInt(sx(1))
                .CtiPatternInfo.PatternList(i).DPatternColorIndex = CInt(sx(2))
            Next
            dinfox = New ArrayList
            dinfox.Clear()
            dinfox = Datalizer.cClientSettings.Instance.DocCdtPatternInfo
            .CdtPatternInfo.ListCount = dinfox.Count
            ReDim .CdtPatternInfo.PatternList(16)
            For i = 0 To dinfox.Count - 1
                sx = Split(dinfox(i), ",")
                .CdtPatternInfo.PatternList(i).DColorIndex = CInt(sx(0))
                .CdtPatternInfo.PatternList(i).DPattern = CInt(sx(1))
                .CdtPatternInfo.PatternList(i).DPatternColorIndex = CInt(sx(2))
            Next
            dinfox = New ArrayList
            dinfox.Clear()
            dinfox = Datalizer.cClientSettings.Instance.DocStiPatternInfo
            .StiPatternInfo.ListCount = dinfox.Count
            ReDim .StiPatternInfo.PatternList(16)
            For i = 0 To dinfox.Count - 1
                sx = Split(dinfox(i), ",")
                .StiPatternInfo.PatternList(i).DColorIndex = CInt(sx(0))
                .StiPatternInfo.PatternList(i).DPattern = CInt(sx(1))
                .StiPatternInfo.PatternList(i).DPatternColorIndex = CInt(sx(2))
            Next
            dinfox = New ArrayList
            dinfox.Clear()
            dinfox = Datalizer.cClientSettings.Instance.DocSdtPatternInfo
            .SdtPatternInfo.ListCount = dinfox.Count
            ReDim .SdtPatternInfo.PatternList(16)
            For i = 0 To dinfox.Count - 1
                sx = Split(dinfox(i), ",")
                .SdtPatternInfo.PatternList(i).DColorIndex = CInt(sx(0))
                .SdtPatternInfo.PatternList(i).DPattern = CInt(sx(1))
                .SdtPatternInfo.PatternList(i).DPatternColorIndex = CInt(sx(2))
            Next
            dinfox = New ArrayList
            dinfox.Clear()
            dinfox = Datalizer.cClientSettings.Instance.DocSubPatternInfo
            .SubPatternInfo.ListCount = dinfox.Count
            ReDim .SubPatternInfo.PatternList(16)
            For i = 0 To dinfox.Count - 1
                sx = Split(dinfox(i), ",")
                .SubPatternInfo.PatternList(i).DColorIndex = CInt(sx(0))
                .SubPatternInfo.PatternList(i).DPattern = CInt(sx(1))
                .SubPatternInfo.PatternList(i).DPatternColorIndex = CInt(sx(2))
            Next
            dinfox = New ArrayList
            dinfox.Clear()
            dinfox = Datalizer.cClientSettings.Instance.DocTotPatternInfo
            .TotPatternInfo.ListCount = dinfox.Count
            ReDim .TotPatternInfo.PatternList(16)
            For i = 0 To dinfox.Count - 1
                sx = Split(dinfox(i), ",")
                .TotPatternInfo.PatternList(i).DColorIndex = CInt(sx(0))
                .TotPatternInfo.PatternList(i).DPattern = CInt(sx(1))
                .TotPatternInfo.PatternList(i).DPatternColorIndex = CInt(sx(2))
            Next
            ' dinfox is released once all eight pattern lists have been copied.
            dinfox = Nothing
            .DataGroup = ""
            .ExtItemInfo = "0"
            .ExtPostInfo = "0"
            .ExtMasterSee = "0"
            .Rsxml = ""
            .ItemsComment = ""
            .ItemsGroupItem = ""
            .ItemsGroupList = ""
            .FilterDetails = ""
            .FilterSortData = ""
            .FilterSortId = 0
            .MdiActionRowData = ""
            .MdiActionColData = ""
            .MdiActionSumData = ""
            .MdiActionSumTitle = ""
            .MdiMasterRowItem = ""
            .MdiMasterColItem = ""
            .MdiMasterMeiItem = ""
            ' FilePublic, ExtRightJoin and ExtErrorAction come from the client settings, while the
            ' other Ext and Mdi fields around them are cleared to fixed values.
            .FilePublic = Datalizer.cClientSettings.Instance.DocFilePublic '3.0.1.1
            .ExtSearchInfoWhere = ""
            .ExtSearchInfoLink = ""
            .ExtSearchInfoWith = 0
            .ExtSearchInfoAllWith = 0
            .ExtCondSetting = ""
            .ExtCondSettingEx = ""
            .ExtSearchSQL = ""
            .ExtRightJoin = Datalizer.cClientSettings.Instance.DocExtRightJoin
            .ExtErrorAction = Datalizer.cClientSettings.Instance.DocExtErrorAction
            .MultiSaved = False
            .SpaceRowDelete = 0
            ' ExcelLanguageID is read from the running Excel application as the language id of its
            ' user interface.
            .ExcelLanguageID = AppClass.ThisApplication.LanguageSettings.LanguageID(Microsoft.Office.Core.MsoAppLanguageID.msoLanguageIDUI)
            .DisplayRankingItem = ""
            .DisplayRankingRow = ""
            .DisplayRankingCol = ""
            .CondSettingMaskEx = ""
            .SumSearchCal = ""
            .SumConditionDisp = False
            .SumCondSettingEx = ""
            .SumConditionComment = ""
            .SumCondSettingMaskEx = ""
            ' ssortid, GCtlInfo and RCtlInfo sit outside dispinfo. The two control-info arrays are
            ' cut down to a single element at index 0.
            ssortid = False
            ReDim GCtlInfo(0)
            ReDim RCtlInfo(0)
            ' throughinfo is cleared field by field, with DthSortInfo set to "0" rather than
            ' empty. Dthroughinfo is then assigned from it, so both start from these values.
            throughinfo.DthType = 0
            throughinfo.DthSearch = ""
            throughinfo.DthColumnList = ""
            throughinfo.DthColumnJCnt = 0
            throughinfo.DthColumnTCnt = 0
            throughinfo.DthColumnName = ""
            throughinfo.DthFilePath = ""
            throughinfo.DthSheetName = ""
            throughinfo.DthSortInfo = "0"
            Dthroughinfo = throughinfo
            ' ConditionFormat gets upper bound 16, and its entries 0 to 15 are cleared.
            ReDim .ConditionFormat(16)
            For ii = 0 To 15
                .ConditionFormat(ii).FormatId = 0
                .ConditionFormat(ii).FormatCell = ""
                .ConditionFormat(ii).FormatDataMain = ""
                .ConditionFormat(ii).FormatDataSub = ""
            Next
            ' CacheInfo is reset to "0" before AddCacheInfoNewMake is called, so that call runs
            ' only after the cache field and every array above have been reset.
            .CacheInfo = "0"
            AddCacheInfoNewMake()
            .SqlKSearchId = ""
            .SqlDSearchId = ""
            .SqlWSearchId = ""
            .SqlPSearchId = ""
            .SqlDrillId = ""
            .ResDBVersion = ""
            .ResCacheDataTime = ""
            .ResWarning = ""
            .ResFilterResult = ""
            .ResFilterOutput1 = 0
            ' ResFilterOutput1 starts at 0 and ResFilterOutput2 at -1, so the two filter outputs
            ' begin from different values.
            .ResFilterOutput2 = -1
            .RowLayoutCsvFileRun = Datalizer.cClientSettings.Instance.DocRowLayoutCsvFileRun
            .SheetClearType = Datalizer.cClientSettings.Instance.DocSheetClearType
            .MdiFirstSumMode = Datalizer.cClientSettings.Instance.DocMdiFirstSumMode
            .MdiFirstSumSize = Datalizer.cClientSettings.Instance.DocMdiFirstSumSize
            .MdiSortBase = Datalizer.cClientSettings.Instance.DocMdiSortBase
            .PostCalPatterInfo = "0"
            .SqlFunctionCustom = "0"
            .SqlFunctionPattern = "0"
            .MdiSortPositionData = ""
            .TotalDispData = Datalizer.cClientSettings.Instance.DocTotalDispData
            .GrundTotalDispData = Datalizer.cClientSettings.Instance.DocGrundTotalDispData
            .FormatFileDescription = ""
            .CsvEncodeType = Datalizer.cClientSettings.Instance.DocCsvEncodeType
            .FormatFileWriter = ""
            ' NullDispReplace comes from cSub.NullDispData when IsDatalizerExpress returns True,
            ' and from the client setting otherwise.
            If AppClass.cSub.IsDatalizerExpress() Then
                .NullDispReplace = AppClass.cSub.NullDispData
            Else
                .NullDispReplace = Datalizer.cClientSettings.Instance.DocNullDispReplace
            End If
            .CalcDirection = Datalizer.cClientSettings.Instance.DocCalcDirection
            .ItemAttribute = "0"

            'Sortのグループ数を拡張
            ReDim .SortId5(64)
            ' SortId5 gets a fixed upper bound of 64 and keeps its default zeros. Every MSortId5
            ' entry, indices 0 to JigenTotal, starts at 2 instead of 0.
            ReDim .MSortId5(.JigenTotal)
            For i = 0 To UBound(.MSortId5)
                .MSortId5(i) = 2
            Next
            .RunConditionDisp = False

            ' The current PropertyParam is passed to ViewPropertyParamPdfInit, and the returned
            ' value is stored back into the same field.
            .ViewParam.PropertyParam = AppClass.cSub.ViewPropertyParamPdfInit(.ViewParam.PropertyParam)

        End With

    End Sub

End Class
