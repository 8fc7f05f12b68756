' Moves a format's settings from the working copy wdispinfo into the active dispinfo, re-pointing
' every stored item ID to the item the current source actually has. Most scalar settings are
' copied first. Then each ID-bearing area is rebuilt: row items, column items, aggregation items,
' dimension conditions, search strings, drill groups, through columns, condition display items,
' comments, grouping, post-calculation info, ranking and attributes. Each ID goes through
' GetMdbItemIndex, and -1 means no match. A match is rewritten with GetJigenIdEx2 (the ID) and
' GetJigen2 (the heading); a miss is dropped and the lists are compacted. Option Compare Text
' makes plain "=" string comparisons case-insensitive, but the Equals calls and the
' CompareMethod.Binary arguments used here stay ordinal.
Option Compare Text

Partial Class Document

#Region " Excel起動処理 "
    ''' <summary>
    ''' Returns 0 on success and 1 if any step throws. On failure a message box shows the stage
    ''' number held in gai, and dispinfo is left with whatever was copied before the exception.
    ''' </summary>
    Private Function FormatUpdateStart() As Integer
        Dim rtn As Integer = 0
        ' Stage counter shown in the error message: 0 during the plain copy block, then 1 to 14 as
        ' each section starts, so "[7]" points at the through-info section.
        Dim gai As Integer
        gai = 0
        Dim buf As String
        Dim keyBuf As String
        Dim datatab() As String
        Dim i As Integer, j As Integer, k As Integer
        ' Set only when through info held a non-empty DthSearch that this method clears; it
        ' triggers the warning message at the end.
        Dim flag As Boolean


        'フォーマット切替処理

        Try
            '-作業領域
            flag = False

            '-ディスプレイ情報
            dispinfo.DBusy = wdispinfo.DBusy
            ' Called right after DBusy is copied so the menu state follows the incoming setting
            ' before the rest of the work runs.
            SetDispBusy(wdispinfo.DBusy)    'メニュー表示/非表示
            dispinfo.BookName = wdispinfo.BookName
            dispinfo.SheetName = wdispinfo.SheetName
            ' Everything from here to ViewParam is copied by value with no ID remapping;
            ' ID-bearing fields are copied again or rebuilt in the sections below.
            dispinfo.SyosuuDisp = wdispinfo.SyosuuDisp
            dispinfo.SKiten = wdispinfo.SKiten
            dispinfo.EKiten = wdispinfo.EKiten
            dispinfo.JKiten = wdispinfo.JKiten
            dispinfo.JSyoshikiAll = wdispinfo.JSyoshikiAll
            dispinfo.CSyoshikiAll = wdispinfo.CSyoshikiAll
            dispinfo.SSyoshikiAll = wdispinfo.SSyoshikiAll
            dispinfo.GSyoshiki = wdispinfo.GSyoshiki
            dispinfo.BaseEdit = wdispinfo.BaseEdit
            dispinfo.GroupSup = wdispinfo.GroupSup
            dispinfo.DragCtl = wdispinfo.DragCtl
            dispinfo.ClossList = wdispinfo.ClossList
            dispinfo.DBName = wdispinfo.DBName
            dispinfo.TableName = wdispinfo.TableName
            dispinfo.TableComment = wdispinfo.TableComment
            dispinfo.SyuukeiKind = wdispinfo.SyuukeiKind
            dispinfo.PostScript = wdispinfo.PostScript
            dispinfo.BigenLow = wdispinfo.BigenLow
            dispinfo.SizeLow = wdispinfo.SizeLow
            dispinfo.SizeColumn = wdispinfo.SizeColumn
            dispinfo.GyoSuu = wdispinfo.GyoSuu
            dispinfo.RetuSuu = wdispinfo.RetuSuu
            dispinfo.SListtWait = wdispinfo.SListtWait
            dispinfo.KetaId = wdispinfo.KetaId
            dispinfo.TotalDspId = wdispinfo.TotalDspId
            dispinfo.SGetValue = wdispinfo.SGetValue
            dispinfo.SyuukeiLayout = wdispinfo.SyuukeiLayout
            dispinfo.MacroRun = wdispinfo.MacroRun
            dispinfo.MacroName = wdispinfo.MacroName
            dispinfo.TitleDisp = wdispinfo.TitleDisp
            dispinfo.TitleDispName = wdispinfo.TitleDispName
            dispinfo.SyosuuKeta = wdispinfo.SyosuuKeta
            dispinfo.TotalDisp = wdispinfo.TotalDisp
            dispinfo.TotalDispSet = wdispinfo.TotalDispSet
            dispinfo.SyosuuType = wdispinfo.SyosuuType
            dispinfo.CountDisplay = wdispinfo.CountDisplay
            dispinfo.FreezePanes = wdispinfo.FreezePanes
            dispinfo.ConditionDisp = wdispinfo.ConditionDisp
            dispinfo.EaTGyoSuu = wdispinfo.EaTGyoSuu
            dispinfo.EaTRetuSuu = wdispinfo.EaTRetuSuu
            dispinfo.EaGyoSuu = wdispinfo.EaGyoSuu
            dispinfo.EaRetuSuu = wdispinfo.EaRetuSuu
            dispinfo.RsGyoSuu = wdispinfo.RsGyoSuu
            dispinfo.RsRetuSuu = wdispinfo.RsRetuSuu
            dispinfo.DRunRSTime = wdispinfo.DRunRSTime
            dispinfo.DSOAPTime = wdispinfo.DSOAPTime
            dispinfo.TeiFilePath = wdispinfo.TeiFilePath
            dispinfo.TeiFileName = wdispinfo.TeiFileName
            dispinfo.TeiLastUser = wdispinfo.TeiLastUser
            dispinfo.TeiLastTime = wdispinfo.TeiLastTime
            dispinfo.TeiComment = wdispinfo.TeiComment
            dispinfo.AccessCode = wdispinfo.AccessCode
            dispinfo.Filter = wdispinfo.Filter
            dispinfo.SortDispNo = wdispinfo.SortDispNo
            dispinfo.AllRun = wdispinfo.AllRun
            dispinfo.AutoRun = wdispinfo.AutoRun
            dispinfo.GroupName = wdispinfo.GroupName
            dispinfo.ServerName = wdispinfo.ServerName
            dispinfo.OfficeLcalId = wdispinfo.OfficeLcalId
            dispinfo.OSLcalId = wdispinfo.OSLcalId
            dispinfo.Kensaku = wdispinfo.Kensaku
            dispinfo.AutoGet = wdispinfo.AutoGet
            dispinfo.ViewIndex = wdispinfo.ViewIndex
            dispinfo.CondSetting = wdispinfo.CondSetting
            dispinfo.CondSettingEx = wdispinfo.CondSettingEx
            dispinfo.RunExcelMode = wdispinfo.RunExcelMode
            dispinfo.DataList = wdispinfo.DataList
            dispinfo.TableType = wdispinfo.TableType
            dispinfo.RankSortIndex = wdispinfo.RankSortIndex
            dispinfo.FieldID = wdispinfo.FieldID
            dispinfo.RunPermission = wdispinfo.RunPermission
            dispinfo.EditPermission = wdispinfo.EditPermission
            dispinfo.ReferenceName = wdispinfo.ReferenceName
            dispinfo.ColSpaceDisp = wdispinfo.ColSpaceDisp
            dispinfo.ShiboriCtl = wdispinfo.ShiboriCtl
            dispinfo.FreezePanesCell = wdispinfo.FreezePanesCell
            dispinfo.ConditionComment = wdispinfo.ConditionComment
            dispinfo.InportSearch = wdispinfo.InportSearch
            dispinfo.FilePublic = wdispinfo.FilePublic
            dispinfo.RunStatus = wdispinfo.RunStatus
            dispinfo.SpecialPattern = wdispinfo.SpecialPattern
            dispinfo.DataGroup = wdispinfo.DataGroup
            dispinfo.ExtItemInfo = wdispinfo.ExtItemInfo
            dispinfo.ExtMasterSee = wdispinfo.ExtMasterSee
            dispinfo.Rsxml = wdispinfo.Rsxml
            dispinfo.FilterDetails = wdispinfo.FilterDetails
            dispinfo.FilterSortData = wdispinfo.FilterSortData
            dispinfo.FilterSortId = wdispinfo.FilterSortId
            dispinfo.MdiActionRowData = wdispinfo.MdiActionRowData
            dispinfo.MdiActionColData = wdispinfo.MdiActionColData
            dispinfo.MdiActionSumData = wdispinfo.MdiActionSumData
            dispinfo.MdiActionSumTitle = wdispinfo.MdiActionSumTitle
            dispinfo.MdiMasterRowItem = wdispinfo.MdiMasterRowItem
            dispinfo.MdiMasterColItem = wdispinfo.MdiMasterColItem
            dispinfo.MdiMasterMeiItem = wdispinfo.MdiMasterMeiItem
            dispinfo.FilterData = wdispinfo.FilterData
            dispinfo.FilterPattern = wdispinfo.FilterPattern
            dispinfo.RtiPatternInfo = wdispinfo.RtiPatternInfo
            dispinfo.RdtPatternInfo = wdispinfo.RdtPatternInfo
            dispinfo.CtiPatternInfo = wdispinfo.CtiPatternInfo
            dispinfo.CdtPatternInfo = wdispinfo.CdtPatternInfo
            dispinfo.StiPatternInfo = wdispinfo.StiPatternInfo
            dispinfo.SdtPatternInfo = wdispinfo.SdtPatternInfo
            dispinfo.SubPatternInfo = wdispinfo.SubPatternInfo
            dispinfo.TotPatternInfo = wdispinfo.TotPatternInfo
            dispinfo.ExtSearchInfoWhere = wdispinfo.ExtSearchInfoWhere
            dispinfo.ExtSearchInfoLink = wdispinfo.ExtSearchInfoLink
            dispinfo.ExtCondSetting = wdispinfo.ExtCondSetting
            dispinfo.ExtCondSettingEx = wdispinfo.ExtCondSettingEx
            dispinfo.ExtSearchInfoWith = wdispinfo.ExtSearchInfoWith
            dispinfo.ExtSearchInfoAllWith = wdispinfo.ExtSearchInfoAllWith
            dispinfo.ExtSearchSQL = wdispinfo.ExtSearchSQL
            dispinfo.ExtRightJoin = wdispinfo.ExtRightJoin
            dispinfo.ExtErrorAction = wdispinfo.ExtErrorAction
            dispinfo.MultiSaved = wdispinfo.MultiSaved
            dispinfo.SpaceRowDelete = wdispinfo.SpaceRowDelete
            dispinfo.ExcelLanguageID = wdispinfo.ExcelLanguageID
            ' These three ranking values are copied raw here and are passed through
            ' DisplayRankingDataCheck in stage 13.
            dispinfo.DisplayRankingItem = wdispinfo.DisplayRankingItem
            dispinfo.DisplayRankingRow = wdispinfo.DisplayRankingRow
            dispinfo.DisplayRankingCol = wdispinfo.DisplayRankingCol
            dispinfo.CondSettingMaskEx = wdispinfo.CondSettingMaskEx
            dispinfo.SumSearchCal = wdispinfo.SumSearchCal
            dispinfo.SumConditionDisp = wdispinfo.SumConditionDisp
            dispinfo.SumCondSettingEx = wdispinfo.SumCondSettingEx
            dispinfo.SumConditionComment = wdispinfo.SumConditionComment
            dispinfo.SumCondSettingMaskEx = wdispinfo.SumCondSettingMaskEx
            dispinfo.FileId = wdispinfo.FileId
            dispinfo.ConditionFormat = wdispinfo.ConditionFormat
            dispinfo.CacheInfo = wdispinfo.CacheInfo
            dispinfo.MdiFirstSumMode = wdispinfo.MdiFirstSumMode
            dispinfo.MdiFirstSumSize = wdispinfo.MdiFirstSumSize
            dispinfo.MdiSortBase = wdispinfo.MdiSortBase
            dispinfo.PostCalPatterInfo = wdispinfo.PostCalPatterInfo
            dispinfo.SqlFunctionCustom = wdispinfo.SqlFunctionCustom
            ' The converted result of UpdateSqlFunction replaces the raw copy made on the line
            ' above, and UpdateSqlFunctionList runs only after dispinfo holds the converted value.
            dispinfo.SqlFunctionCustom = UpdateSqlFunction(wdispinfo.SqlFunctionCustom)
            UpdateSqlFunctionList()
            dispinfo.SqlFunctionPattern = wdispinfo.SqlFunctionPattern
            dispinfo.MdiSortPositionData = wdispinfo.MdiSortPositionData
            dispinfo.TotalDispData = wdispinfo.TotalDispData
            dispinfo.GrundTotalDispData = wdispinfo.GrundTotalDispData
            dispinfo.FormatFileDescription = wdispinfo.FormatFileDescription
            dispinfo.SqlKSearchId = wdispinfo.SqlKSearchId
            dispinfo.SqlDSearchId = wdispinfo.SqlDSearchId
            dispinfo.SqlWSearchId = wdispinfo.SqlWSearchId
            dispinfo.SqlDrillId = wdispinfo.SqlDrillId
            dispinfo.FileId = wdispinfo.FileId

            ' The stored format's version is carried over unchanged rather than being set to the
            ' running version.
            dispinfo.EAVersion = wdispinfo.EAVersion                                    '「登録バージョン」にする

            dispinfo.ResDBVersion = wdispinfo.ResDBVersion
            dispinfo.ResCacheDataTime = wdispinfo.ResCacheDataTime
            dispinfo.ResWarning = wdispinfo.ResWarning
            dispinfo.ResFilterResult = wdispinfo.ResFilterResult
            dispinfo.ResFilterOutput1 = wdispinfo.ResFilterOutput1
            dispinfo.ResFilterOutput2 = wdispinfo.ResFilterOutput2
            dispinfo.RowLayoutCsvFileRun = wdispinfo.RowLayoutCsvFileRun
            dispinfo.SheetClearType = wdispinfo.SheetClearType
            dispinfo.CsvEncodeType = wdispinfo.CsvEncodeType
            dispinfo.FormatFileWriter = wdispinfo.FormatFileWriter
            dispinfo.NullDispReplace = wdispinfo.NullDispReplace
            dispinfo.CalcDirection = wdispinfo.CalcDirection
            dispinfo.ItemAttribute = wdispinfo.ItemAttribute
            dispinfo.SSortCId1 = wdispinfo.SSortCId1
            dispinfo.SSortCId2 = wdispinfo.SSortCId2
            dispinfo.SSortCId3 = wdispinfo.SSortCId3
            dispinfo.SSortCId4 = wdispinfo.SSortCId4
            dispinfo.SSortCId5 = wdispinfo.SSortCId5
            dispinfo.SSortCId6 = wdispinfo.SSortCId6
            dispinfo.GSortCId1 = wdispinfo.GSortCId1
            dispinfo.RSortCId1 = wdispinfo.RSortCId1
            dispinfo.SyuukeiGyoSuu = wdispinfo.SyuukeiGyoSuu
            dispinfo.SyuukeiRetuSuu = wdispinfo.SyuukeiRetuSuu
            dispinfo.PostInfo = wdispinfo.PostInfo
            dispinfo.RunConditionDisp = wdispinfo.RunConditionDisp
            dispinfo.ViewParam = wdispinfo.ViewParam

            '-書式ファイル情報.縦項目
            'フォーマットにあるデータ項目の数だけ
            gai = 1
            ' j is the write position in dispinfo and i the read position in wdispinfo. Unmatched
            ' items are skipped without advancing j, so later items shift down. Example: three row
            ' items where the second has no match give dispinfo.GJigenSuu = 2, and the third
            ' item's settings land in slot 1.
            j = 0
            For i = 0 To wdispinfo.GJigenSuu - 1
                'フォームにセットしてよいか？
                Dim index As Integer
                ' GetMdbItemIndex returns -1 when the stored ID has no counterpart. Any other
                ' value is an index fed to GetJigenIdEx2 and GetJigen2 to get the current ID and
                ' heading.
                index = GetMdbItemIndex(wdispinfo.GJigenId(i))    'フォームIDは一致するか？
                If index <> -1 Then
                    dispinfo.GJigen(j) = GetJigen2(GetJigenIdEx2(index))       '見出し
                    dispinfo.GJigenId(j) = GetJigenIdEx2(index)    'フォームID

                    ' A stored heading may carry a tab-separated suffix. The suffix is kept only
                    ' when the part before the tab equals the new heading exactly (ordinal
                    ' Equals). Example: stored "Sales<tab>x" with new heading "Sales" gives
                    ' "Sales<tab>x"; with new heading "Amount" it gives just "Amount".
                    datatab = Split(wdispinfo.GJigen(i), vbTab, -1, CompareMethod.Binary)
                    If (datatab.Length > 1) Then
                        If (dispinfo.GJigen(j).Equals(datatab(0))) Then
                            dispinfo.GJigen(j) = dispinfo.GJigen(j) & vbTab & datatab(1)
                        End If
                    End If

                    ' Row items use JigenCtl, SortId and index j directly. Their FormSet and
                    ' KetaSuu slots start after the first 6 fixed slots plus JigenTotal per-item
                    ' slots.
                    dispinfo.JigenCtl(j) = wdispinfo.JigenCtl(i)        '次元制御
                    dispinfo.SortId1(j) = wdispinfo.SortId1(i)    '項目1
                    dispinfo.SortId2(j) = wdispinfo.SortId2(i)    '項目2
                    dispinfo.SortId3(j) = wdispinfo.SortId3(i)    '項目3
                    dispinfo.SortId4(j) = wdispinfo.SortId4(i)    '項目4
                    dispinfo.SortId5(j) = wdispinfo.SortId5(i)    '項目5
                    ' FormSet and KetaSuu layout as used in this method: slots 0 to 5 fixed, then
                    ' JigenTotal slots addressed by DJigenId - 1 + 6, then 64 row slots, 64 column
                    ' slots, 64 aggregation slots, and 32 trailing slots.
                    dispinfo.FormSet(dispinfo.JigenTotal + 6 + j) = wdispinfo.FormSet(wdispinfo.JigenTotal + 6 + i)
                    dispinfo.KetaSuu(dispinfo.JigenTotal + 6 + j) = wdispinfo.KetaSuu(wdispinfo.JigenTotal + 6 + i)
                    j = j + 1
                ElseIf wdispinfo.JigenCtl(i) <> 0 Then
                    If wdispinfo.JigenCtl(i) > 0 Then
                        UpdateSetJigenCtl(1, i, 0)
                        'ドリルダウン
                        wdispinfo.GDrillCtl = wdispinfo.GDrillCtl - 1
                        If wdispinfo.GDrillCtl = 0 Then
                            Call UpdateDrillDownAllReset(1)
                        ElseIf i > 0 Then
                            ' When drill-down remains active and the preceding item is also
                            ' drilled, that item's D search ID is reset from its W search ID.
                            If wdispinfo.JigenCtl(i - 1) > 0 Then
                                SetwDSearchId(wdispinfo.GJigenId(i - 1), GetwWSearchId(wdispinfo.GJigenId(i - 1)))
                            End If
                        End If
                    Else
                        '集計行・集計列更新
                        UpdateSetJigenCtl(1, i, 0)
                    End If

                End If
            Next
            'フォーマットにあるデータ項目以上の時
            dispinfo.GJigenSuu = j

            '-書式ファイル情報.横項目
            gai = 2

            'フォーマットにあるデータ項目の数だけ
            j = 0
            For i = 0 To wdispinfo.RJigenSuu - 1
                'フォームにセットしてよいか？
                Dim index As Integer
                index = GetMdbItemIndex(wdispinfo.RJigenId(i))    'フォームIDは一致するか？
                If index <> -1 Then
                    dispinfo.RJigen(j) = GetJigen2(GetJigenIdEx2(index))   '見出し
                    dispinfo.RJigenId(j) = GetJigenIdEx2(index)    'フォームID

                    datatab = Split(wdispinfo.RJigen(i), vbTab, -1, CompareMethod.Binary)
                    If (datatab.Length > 1) Then
                        If (dispinfo.RJigen(j).Equals(datatab(0))) Then
                            dispinfo.RJigen(j) = dispinfo.RJigen(j) & vbTab & datatab(1)
                        End If
                    End If

                    ' Column items use the same scheme as row items, offset by 64 in JigenCtl and
                    ' SortId and by 64 more in FormSet and KetaSuu. Only SortId1 to SortId4 are
                    ' copied here.
                    dispinfo.JigenCtl(64 + j) = wdispinfo.JigenCtl(64 + i)        '次元制御
                    dispinfo.SortId1(64 + j) = wdispinfo.SortId1(64 + i)        '項目1
                    dispinfo.SortId2(64 + j) = wdispinfo.SortId2(64 + i)        '項目2
                    dispinfo.SortId3(64 + j) = wdispinfo.SortId3(64 + i)        '項目3
                    dispinfo.SortId4(64 + j) = wdispinfo.SortId4(64 + i)        '項目4
                    dispinfo.FormSet(dispinfo.JigenTotal + 6 + 64 + j) = wdispinfo.FormSet(wdispinfo.JigenTotal + 6 + 64 + i)
                    dispinfo.KetaSuu(dispinfo.JigenTotal + 6 + 64 + j) = wdispinfo.KetaSuu(wdispinfo.JigenTotal + 6 + 64 + i)
                    j = j + 1
                ElseIf wdispinfo.JigenCtl(64 + i) <> 0 Then
                    If wdispinfo.JigenCtl(64 + i) > 0 Then
                        ' Axis number 2 is passed to the reset helpers for column items, where the
                        ' row loop passes 1.
                        UpdateSetJigenCtl(2, i, 0)
                        'ドリルダウン
                        wdispinfo.RDrillCtl = wdispinfo.RDrillCtl - 1
                        If wdispinfo.RDrillCtl = 0 Then
                            Call UpdateDrillDownAllReset(2)
                        ElseIf i > 0 Then
                            If wdispinfo.JigenCtl(64 + i - 1) > 0 Then
                                ' The "64 + i - 1" index reads the preceding column item's control
                                ' state.
                                SetwDSearchId(wdispinfo.RJigenId(i - 1), GetwWSearchId(wdispinfo.RJigenId(i - 1)))
                            End If
                        End If
                    Else
                        '集計行・集計列更新
                        UpdateSetJigenCtl(2, i, 0)
                    End If

                End If
            Next
            'フォーマットにあるデータ項目以上の時
            dispinfo.RJigenSuu = j

            '-書式ファイル情報.集計対象項目
            gai = 3

            'フォーマットにあるデータ項目の数だけ
            j = 0
            ' Aggregation items with an ID of 1000 or more that IsCustomAllItemId rejects are
            ' copied verbatim with no lookup. Only IDs below 1000, or those IsCustomAllItemId
            ' accepts, are remapped and can be dropped.
            For i = 0 To wdispinfo.SyuukeiSuu - 1
                'フォームにセットしてよいか？
                If wdispinfo.SyuukeiId(i) < 1000 Or AppClass.cSub.IsCustomAllItemId(wdispinfo.SyuukeiId(i)) Then
                    Dim index As Integer
                    index = GetMdbItemIndex(wdispinfo.SyuukeiId(i))    'フォームIDは一致するか？
                    If index <> -1 Then
                        dispinfo.Syuukei(j) = GetJigen2(GetJigenIdEx2(index))      '見出し
                        dispinfo.SyuukeiId(j) = GetJigenIdEx2(index)   'フォームID

                        datatab = Split(wdispinfo.Syuukei(i), vbTab, -1, CompareMethod.Binary)
                        If (datatab.Length > 1) Then
                            If (dispinfo.Syuukei(j).Equals(datatab(0))) Then
                                dispinfo.Syuukei(j) = dispinfo.Syuukei(j) & vbTab & datatab(1)
                            End If
                        End If

                        ' Aggregation items sit at offset 128 in JigenCtl and SortId and at
                        ' JigenTotal + 6 + 128 in FormSet and KetaSuu.
                        dispinfo.JigenCtl(128 + j) = wdispinfo.JigenCtl(128 + i)  '制御状態
                        dispinfo.SortId1(128 + j) = wdispinfo.SortId1(128 + i)   '項目1
                        dispinfo.SortId2(128 + j) = wdispinfo.SortId2(128 + i)   '項目2
                        dispinfo.SortId3(128 + j) = wdispinfo.SortId3(128 + i)   '項目3
                        dispinfo.SortId4(128 + j) = wdispinfo.SortId4(128 + i)   '項目4
                        dispinfo.FormSet(dispinfo.JigenTotal + 6 + 64 + 64 + j) = wdispinfo.FormSet(wdispinfo.JigenTotal + 6 + 64 + 64 + i)
                        dispinfo.KetaSuu(dispinfo.JigenTotal + 6 + 64 + 64 + j) = wdispinfo.KetaSuu(wdispinfo.JigenTotal + 6 + 64 + 64 + i)
                        j = j + 1
                    End If
                Else
                    ' The unlooked-up branch always advances j, so these entries are never
                    ' dropped.
                    dispinfo.Syuukei(j) = wdispinfo.Syuukei(i)     '集計対象項目
                    dispinfo.SyuukeiId(j) = wdispinfo.SyuukeiId(i)   'フォームID
                    dispinfo.JigenCtl(128 + j) = wdispinfo.JigenCtl(128 + i)  '制御状態
                    dispinfo.SortId1(128 + j) = wdispinfo.SortId1(128 + i) '項目1
                    dispinfo.SortId2(128 + j) = wdispinfo.SortId2(128 + i) '項目2
                    dispinfo.SortId3(128 + j) = wdispinfo.SortId3(128 + i) '項目3
                    dispinfo.SortId4(128 + j) = wdispinfo.SortId4(128 + i) '項目4
                    dispinfo.FormSet(dispinfo.JigenTotal + 6 + 64 + 64 + j) = wdispinfo.FormSet(wdispinfo.JigenTotal + 6 + 64 + 64 + i)
                    dispinfo.KetaSuu(dispinfo.JigenTotal + 6 + 64 + 64 + j) = wdispinfo.KetaSuu(wdispinfo.JigenTotal + 6 + 64 + 64 + i)
                    j = j + 1
                End If
            Next
            'フォーマットにあるデータ項目以上の時
            dispinfo.SyuukeiSuu = j

            ' DspJkitenUpdate runs only when at least one aggregation item survived.
            If dispinfo.SyuukeiSuu <> 0 Then
                DspJkitenUpdate()
            End If

            '-書式ファイル情報.次元条件
            gai = 4

            'フォーマットにある次元条件の数だけ
            For i = 0 To wdispinfo.DJigenSuu - 1
                '-フォームに値が存在するか？
                If wdispinfo.DJigenId(i) <> -1 Then
                    Dim index As Integer
                    index = GetMdbItemIndex(wdispinfo.DJigenId(i))   'フォームIDは一致するか？
                    If index <> -1 Then
                        ' Per-item settings move from the old item's slot to the new item's slot.
                        ' Example: stored DJigenId 3 and dispinfo.DJigenId(index) 5 copy
                        ' wdispinfo.FormSet(8) into dispinfo.FormSet(10), and MSortId0(2) into
                        ' MSortId0(4).
                        dispinfo.FormSet(dispinfo.DJigenId(index) - 1 + 6) = wdispinfo.FormSet(wdispinfo.DJigenId(i) - 1 + 6)
                        dispinfo.KetaSuu(dispinfo.DJigenId(index) - 1 + 6) = wdispinfo.KetaSuu(wdispinfo.DJigenId(i) - 1 + 6)

                        dispinfo.MSortId0(dispinfo.DJigenId(index) - 1) = wdispinfo.MSortId0(wdispinfo.DJigenId(i) - 1)
                        dispinfo.MSortId1(dispinfo.DJigenId(index) - 1) = wdispinfo.MSortId1(wdispinfo.DJigenId(i) - 1)
                        dispinfo.MSortId2(dispinfo.DJigenId(index) - 1) = wdispinfo.MSortId2(wdispinfo.DJigenId(i) - 1)
                        dispinfo.MSortId3(dispinfo.DJigenId(index) - 1) = wdispinfo.MSortId3(wdispinfo.DJigenId(i) - 1)
                        dispinfo.MSortId4(dispinfo.DJigenId(index) - 1) = wdispinfo.MSortId4(wdispinfo.DJigenId(i) - 1)
                        dispinfo.MSortId5(dispinfo.DJigenId(index) - 1) = wdispinfo.MSortId5(wdispinfo.DJigenId(i) - 1)
                    End If
                End If
            Next
            '空データのコピー
            For i = 0 To 5
                dispinfo.FormSet(i) = wdispinfo.FormSet(i)
                dispinfo.KetaSuu(i) = wdispinfo.KetaSuu(i)
            Next
            For i = 0 To 31
                ' The 32 slots after the three 64-slot blocks are also copied unconditionally;
                ' their start index is JigenTotal + 198.
                dispinfo.FormSet(dispinfo.JigenTotal + 6 + 64 + 64 + 64 + i) = wdispinfo.FormSet(wdispinfo.JigenTotal + 6 + 64 + 64 + 64 + i)
                dispinfo.KetaSuu(dispinfo.JigenTotal + 6 + 64 + 64 + 64 + i) = wdispinfo.KetaSuu(wdispinfo.JigenTotal + 6 + 64 + 64 + 64 + i)
            Next


            '-書式ファイル情報.企画検索条件IDの設定
            gai = 5
            ' This runs as a separate pass after stage 4 and uses the same old-to-new slot
            ' mapping. Each of the three search IDs is passed with both the new and the old item
            ' ID to ItemKataSearchIdChenge, and its result is stored at the new slot.
            For i = 0 To wdispinfo.DJigenSuu - 1
                '-フォームに値が存在するか？
                If wdispinfo.DJigenId(i) <> -1 Then
                    Dim index As Integer
                    index = GetMdbItemIndex(wdispinfo.DJigenId(i))  'フォームIDは一致するか？
                    If index <> -1 Then
                        dispinfo.KSearchId(dispinfo.DJigenId(index) - 1) = ItemKataSearchIdChenge( _
                                dispinfo.DJigenId(index), wdispinfo.DJigenId(i), wdispinfo.KSearchId(wdispinfo.DJigenId(i) - 1))
                        dispinfo.DSearchId(dispinfo.DJigenId(index) - 1) = ItemKataSearchIdChenge( _
                            dispinfo.DJigenId(index), wdispinfo.DJigenId(i), wdispinfo.DSearchId(wdispinfo.DJigenId(i) - 1))
                        dispinfo.WSearchId(dispinfo.DJigenId(index) - 1) = ItemKataSearchIdChenge( _
                            dispinfo.DJigenId(index), wdispinfo.DJigenId(i), wdispinfo.WSearchId(wdispinfo.DJigenId(i) - 1))
                    End If
                End If
            Next
            'ユーザー抽出条件
            dispinfo.SearchCal = SearchCalKataIdChenge(1, wdispinfo.SearchCal)

            ' Strips leading "*" characters from the converted string. Example: "**abc" stops with
            ' j = 3, and Mid gives "abc". An all-"*" or empty string ends as "", because Mid past
            ' the end returns "", which does not equal "*".
            j = 1
            While Mid(dispinfo.SearchCal, j, 1).Equals("*")
                j = j + 1
            End While
            dispinfo.SearchCal = Mid(dispinfo.SearchCal, j)
            '本社内検索条件


            dispinfo.InportSearch = SearchCalKataIdChenge(2, wdispinfo.InportSearch)

            j = 1
            While Mid(dispinfo.InportSearch, j, 1).Equals("*")
                j = j + 1
            End While
            dispinfo.InportSearch = Mid(dispinfo.InportSearch, j)

            '-書式ファイル情報.ドリルダウン制御
            dispinfo.GDrillCtl = wdispinfo.GDrillCtl
            dispinfo.RDrillCtl = wdispinfo.RDrillCtl

            gai = 6
            Dim groupList As String
            Dim groupListID As String

            ' Rebuilds each drill group's comma-separated ID list and matching name list, keeping
            ' only matched IDs. The rebuilt lists are written back into wdispinfo's entries.
            For i = 0 To wdispinfo.drillinfo.GroupCount - 1
                groupList = ""
                groupListID = ""
                datatab = Split(wdispinfo.drillinfo.DrillList(i).GroupListId, ",", -1, CompareMethod.Binary)
                For k = 0 To UBound(datatab)
                    j = GetMdbItemIndex(datatab(k))   'フォームIDは一致するか？
                    If j <> -1 Then
                        If groupList.Length <> 0 Then
                            groupList = groupList & ","
                            groupListID = groupListID & ","
                        End If
                        groupList = groupList & GetJigen2(GetJigenIdEx2(j))
                        groupListID = groupListID & GetJigenIdEx2(j)
                    End If
                Next
                wdispinfo.drillinfo.DrillList(i).GroupList = groupList
                wdispinfo.drillinfo.DrillList(i).GroupListId = groupListID
            Next

            ' Compacts the groups into dispinfo and skips any group whose name list ended up
            ' empty. Example: groups "3,7" and "9", with 9 unmatched, leave GroupCount = 1.
            k = 0
            For i = 0 To wdispinfo.drillinfo.GroupCount - 1
                If Not wdispinfo.drillinfo.DrillList(i).GroupList.Length = 0 Then
                    dispinfo.drillinfo.DrillList(k) = wdispinfo.drillinfo.DrillList(i)
                    k = k + 1
                End If
            Next
            dispinfo.drillinfo.GroupCount = k


            gai = 7
            'スルー情報
            If wthroughinfo.DthType <> 0 Then
                Dim DispId As String = ""
                Dim nrec As Integer
                Dim Column() As String
                Dim Columnnames As String
                If wthroughinfo.DthColumnList.Length <> 0 Then
                    ' DthColumnList starts with a count field, so only the part after the first
                    ' comma holds IDs. An empty list yields one empty ID.
                    DispId = Mid(wthroughinfo.DthColumnList, InStr(wthroughinfo.DthColumnList, ",", CompareMethod.Binary) + 1)
                End If
                Column = Split(DispId, ",", -1, CompareMethod.Binary)
                Columnnames = wthroughinfo.DthColumnName

                Dim namedatatab() As String
                buf = Replace(Columnnames, vbLf, "")
                ' DthColumnName is a tab-separated name list ending in LF. The LF is removed so
                ' names line up by position with Column; a shorter name list makes namedatatab(i)
                ' throw, which ends in stage 7's error.
                namedatatab = Split(buf, vbTab, -1, CompareMethod.Binary)
                nrec = 0
                j = 0
                For i = 0 To UBound(Column)
                    k = GetMdbItemIndex(Column(i))   'フォームIDは一致するか？
                    If k <> -1 Then
                        Column(i) = GetJigenIdEx2(k)
                        namedatatab(i) = GetJigen2(GetJigenIdEx2(k))
                    Else
                        Column(i) = ""
                        namedatatab(i) = ""
                        ' nrec counts every dropped column; j counts only those among the first
                        ' DthColumnJCnt. Example: IDs 10,11,12 with JCnt 2 and TCnt 3, where 11 is
                        ' unmatched, give TCnt 2 and JCnt 1.
                        nrec = nrec + 1
                        If i < wthroughinfo.DthColumnJCnt Then
                            j = j + 1
                        End If
                    End If
                Next

                wthroughinfo.DthColumnTCnt = wthroughinfo.DthColumnTCnt - nrec
                wthroughinfo.DthColumnJCnt = wthroughinfo.DthColumnJCnt - j

                ' The reduced total count becomes the leading field of the rebuilt list, in the
                ' same count-first format that was parsed above.
                DispId = wthroughinfo.DthColumnTCnt
                Columnnames = ""
                For i = 0 To UBound(Column)
                    ' Columns are kept by non-empty name, so a matched item whose GetJigen2
                    ' heading is empty is dropped from the rebuilt list as well.
                    If namedatatab(i).Length <> 0 Then
                        DispId = DispId & "," & Column(i)
                        If Columnnames.Length <> 0 Then
                            Columnnames = Columnnames & vbTab
                        End If
                        Columnnames = Columnnames & namedatatab(i)
                    End If
                Next
                wthroughinfo.DthColumnList = DispId
                wthroughinfo.DthColumnName = Columnnames & vbLf
                ' Any existing through search string is discarded. flag records that it was
                ' non-empty so the user is warned after all stages finish.
                If wthroughinfo.DthSearch.Length <> 0 Then
                    flag = True
                End If
                wthroughinfo.DthSearch = ""
                ' The rebuilt working through info becomes the active one only in this branch.
                throughinfo = wthroughinfo
            End If

            gai = 8
            '条件表示項目
            If wdispinfo.ConditionDispItem.Length <> 0 Then
                ' Comma-separated ID list; unmatched IDs are dropped and the rest are rewritten.
                ' An empty source skips this, leaving the value copied earlier.
                datatab = Split(wdispinfo.ConditionDispItem, ",", -1, CompareMethod.Binary)
                buf = ""
                For i = 0 To UBound(datatab)
                    j = GetMdbItemIndex(datatab(i))   'フォームIDは一致するか？
                    If j <> -1 Then
                        If buf.Length <> 0 Then
                            buf = buf & ","
                        End If
                        buf = buf & GetJigenIdEx2(j)
                    End If
                Next
                dispinfo.ConditionDispItem = buf
            End If


            gai = 9
            '表頭注記項目
            If wdispinfo.ItemsComment.Length <> 0 Then
                ' Entries are separated by GetSystemCondDelmit, and each one is "ID<tab>text". An
                ' entry without a tab makes condata(1) throw, which ends in stage 9's error.
                datatab = Split(wdispinfo.ItemsComment, AppClass.cSub.GetSystemCondDelmit, -1, CompareMethod.Binary)
                buf = ""
                For i = 0 To UBound(datatab)
                    Dim condata As String() = Split(datatab(i), vbTab, -1, CompareMethod.Binary)
                    j = GetMdbItemIndex(condata(0))   'フォームIDは一致するか？
                    If j <> -1 Then
                        If buf.Length <> 0 Then
                            buf = buf & AppClass.cSub.GetSystemCondDelmit
                        End If
                        buf = buf & GetJigenIdEx2(j) & vbTab & condata(1)
                    End If
                Next
                dispinfo.ItemsComment = buf
            End If


            gai = 10
            'ｸﾞﾙｰﾌﾟ化データ
            If wdispinfo.ItemsGroupItem.Length <> 0 Then
                datatab = Split(wdispinfo.ItemsGroupItem, AppClass.cSub.GetSystemCondDelmit, -1, CompareMethod.Binary)
                For i = 0 To UBound(datatab)
                    Dim ITEMdatatab() As String
                    Dim ITEMlDatatab() As String
                    Dim itemIndex, itemNo As Integer
                    ' Entries are colon-separated. The comma-separated ID list is field 2 when
                    ' there are four or more fields (UBound > 2) and field 1 otherwise. Example:
                    ' "a:b:c:d" uses "c"; "a:1,2" and "a:b:c" use field 1.
                    ITEMdatatab = Split(datatab(i), ":", -1, CompareMethod.Binary)

                    If UBound(ITEMdatatab) > 2 Then
                        ITEMlDatatab = Split(ITEMdatatab(2), ",", -1, CompareMethod.Binary)
                    Else
                        ITEMlDatatab = Split(ITEMdatatab(1), ",", -1, CompareMethod.Binary)
                    End If

                    Dim WKITEMBuff As String
                    WKITEMBuff = ""
                    For itemNo = 0 To UBound(ITEMlDatatab)
                        itemIndex = GetMdbItemIndex(ITEMlDatatab(itemNo))   'フォームIDは一致するか？
                        If itemIndex <> -1 Then
                            If WKITEMBuff.Length <> 0 Then
                                WKITEMBuff = WKITEMBuff & ","
                            End If
                            WKITEMBuff = WKITEMBuff & GetJigenIdEx2(itemIndex)
                        End If
                    Next
                    ' The filtered list goes back into the same field and the entry is rejoined
                    ' with ":". The entry is kept even if every ID was dropped.
                    If UBound(ITEMdatatab) > 2 Then
                        ITEMdatatab(2) = WKITEMBuff
                    Else
                        ITEMdatatab(1) = WKITEMBuff
                    End If
                    buf = Join(ITEMdatatab, ":")
                    datatab(i) = buf
                Next
                dispinfo.ItemsGroupItem = Join(datatab, AppClass.cSub.GetSystemCondDelmit)
            End If
            ' The group list itself holds no item IDs here and is copied as is.
            dispinfo.ItemsGroupList = wdispinfo.ItemsGroupList


            '--- 集計後計算条件変更
            gai = 11
            ' "0" means no post-calculation info. Otherwise field 0 holds the entry count and each
            ' entry has a key in the first "[...]", whose first "*-/@*"-separated part is an item
            ' ID.
            If Not wdispinfo.ExtPostInfo.Equals("0") Then
                datatab = Split(wdispinfo.ExtPostInfo, AppClass.cSub.GetSystemCondDelmit, -1, CompareMethod.Binary)
                For i = 1 To CInt(datatab(0))
                    j = InStr(datatab(i), "[", CompareMethod.Binary)
                    buf = Mid(datatab(i), j + 1)

                    j = InStr(buf, "]", CompareMethod.Binary)
                    ' If no "]" follows the "[", Left gets a negative length and throws outside
                    ' the inner Try, which ends in stage 11's error.
                    keyBuf = Left(buf, j - 1)

                    Dim datatab1 As String()
                    datatab1 = Split(keyBuf, "*-/@*", -1, CompareMethod.Binary)

                    ' A non-numeric key makes CInt throw, and the inner Try then leaves the entry
                    ' unchanged. IDs that IsNomalItemId rejects are also left alone.
                    Try
                        Dim tempid As Integer = CInt(datatab1(0))
                        If AppClass.cSub.IsNomalItemId(tempid) Then
                            j = GetMdbItemIndex(tempid)
                            If j <> -1 Then
                                Dim tempid2 As Integer = GetJigenIdEx2(j)
                                If Not tempid = tempid2 Then
                                    ' Only the first "[" + old ID is replaced. Example:
                                    ' "[12*-/@*..." with new ID 15 becomes "[15*-/@*...". An
                                    ' unmatched normal ID empties the entry so the rebuild below
                                    ' drops it.
                                    datatab(i) = Replace(datatab(i), "[" & tempid, "[" & tempid2, 1, 1)
                                End If
                            Else
                                datatab(i) = ""
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Next
                buf = ""
                k = 0
                ' The rebuild walks every field up to UBound, not the stored count, and recounts
                ' the non-empty entries into k, which becomes the new leading count.
                For i = 1 To UBound(datatab)
                    If Not datatab(i).Length = 0 Then
                        If buf.Length <> 0 Then
                            buf = buf & AppClass.cSub.GetSystemCondDelmit
                        End If
                        buf = buf & datatab(i)
                        k = k + 1
                    End If
                Next
                buf = k & AppClass.cSub.GetSystemCondDelmit & buf
                ' The result is written to wdispinfo first and then copied to dispinfo, so both
                ' hold the converted value.
                wdispinfo.ExtPostInfo = buf
            End If

            dispinfo.ExtPostInfo = wdispinfo.ExtPostInfo

            gai = 12
            '集計処理向け集計対象項目
            dispinfo.SumSearchCal = SearchCalKataIdChenge(3, wdispinfo.SumSearchCal)

            j = 1
            While Mid(dispinfo.SumSearchCal, j, 1).Equals("*")
                j = j + 1
            End While
            ' Same leading-"*" strip as for SearchCal.
            dispinfo.SumSearchCal = Mid(dispinfo.SumSearchCal, j)


            gai = 13
            ' These work on the dispinfo copies made in the first block, not on wdispinfo.
            dispinfo.DisplayRankingItem = DisplayRankingDataCheck(dispinfo.DisplayRankingItem)
            dispinfo.DisplayRankingRow = DisplayRankingDataCheck(dispinfo.DisplayRankingRow)
            dispinfo.DisplayRankingCol = DisplayRankingDataCheck(dispinfo.DisplayRankingCol)
            gai = 14
            ' Same count-first scheme as ExtPostInfo but with "*@/-*" separators. Each entry is
            ' tab-separated with the item ID in field 0, and only that field is replaced.
            If Not dispinfo.ItemAttribute.Equals("0") Then
                Dim ITEMdatatab() As String
                datatab = Split(dispinfo.ItemAttribute, "*@/-*", -1, CompareMethod.Binary)
                '合計情報セット
                For i = 1 To CInt(datatab(0))
                    ' Parsing errors inside an entry leave it unchanged instead of failing the
                    ' stage.
                    Try
                        ITEMdatatab = Split(datatab(i), vbTab, -1, CompareMethod.Binary)
                        Dim tempid As Integer = CInt(ITEMdatatab(0))
                        If AppClass.cSub.IsNomalItemId(tempid) Then
                            'フォームIDは一致するか？
                            j = GetMdbItemIndex(tempid)
                            If j <> -1 Then
                                Dim tempid2 As Integer = GetJigenIdEx2(j)
                                If Not tempid = tempid2 Then
                                    ITEMdatatab(0) = tempid2
                                    '戻し値（集計ID）をセット
                                    datatab(i) = Join(ITEMdatatab, vbTab)
                                End If
                            Else
                                ' An unmatched normal ID blanks the entry, and the rebuild below
                                ' skips blank entries and lowers the count.
                                datatab(i) = ""
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Next
                buf = ""
                k = 0
                For i = 1 To UBound(datatab)
                    If Not datatab(i).Length = 0 Then
                        If buf.Length <> 0 Then
                            buf = buf & "*@/-*"
                        End If
                        buf = buf & datatab(i)
                        k = k + 1
                    End If
                Next
                ' The new count is k, the number of surviving entries. Example: a count of 3 with
                ' one entry dropped gives "2*@/-*" followed by the two remaining entries.
                buf = k & "*@/-*" & buf
                dispinfo.ItemAttribute = buf
            End If

            ' The warning appears only after every stage has succeeded; a failure shows the error
            ' message instead.
            If flag = True Then
                MsgBox( _
                    AppClass.cSub.GetDrsumString("MSG_264") & Environment.NewLine & _
                    AppClass.cSub.GetDrsumString("MSG_265"), _
                    MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
            End If

        Catch ex As Exception
            ' Any exception from a stage lands here, with gai naming the stage that failed.
            rtn = 1
            MsgBox( _
                   AppClass.cSub.GetDrsumString("MSG_291") & " [" & gai & "]" & Environment.NewLine & _
                   AppClass.cSub.GetDrsumString("MSG_265"), _
                   MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
        End Try

        Return rtn
    End Function

#End Region

End Class
