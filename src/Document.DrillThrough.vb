' Keeps the drill-down, drill-up and drill-through state of a Document, all of it held in the
' shared dispinfo, throughinfo and Dthroughinfo records. In dispinfo, slots 0 to 63 of JigenCtl
' and SortId1 belong to the id 1 (G) side, slots 64 and up belong to the R side, and SortId2 slots
' from 128 up belong to summary items. DrillDownStartPro reads a clicked Excel cell and stores a
' search condition for each drillable item. GetDrillUpDownIndex turns a clicked area number into a
' slot index and an action type, and DrillUpPro and DrillDownAllReset undo drill levels using the
' search saved during drill-down. JigenChenge swaps the two sides. DrillThroughSyuukeiClick picks
' the clicked summary item into AppClass.cSub.InpPara2, which DrillThroughColumnId reads when id
' is 3.
Option Strict Off
Option Explicit On

Imports Datalizer.MathEvaluator
Imports Datalizer.AddinCustomMath
Imports Datalizer.AddinCustomMath.CustomFunctionCommon
Imports Datalizer.DEBUG_DLL
Imports Microsoft.Office.Interop
Imports System.Data.OleDb

Partial Public Class Document
    Implements IDisposable

    ' ＤＢＩ定型演算用

    '<-- ADD 2015/02/19 DLX ---
    ''' <summary>
    ''' D-Express　残数表示用
    ''' </summary>
    Public Function GetResCacheDataTime() As String
        ' The Res* getter and setter pairs pass values straight through to dispinfo fields. Unlike
        ' the setters further down, they do not call SetDocumentSavedEx.
        Return dispinfo.ResCacheDataTime
    End Function

    ''' <summary>
    ''' D-Express　残数表示用
    ''' </summary>
    Public Sub SetResCacheDataTime(ByVal Data As String)
        dispinfo.ResCacheDataTime = Data
    End Sub

    ''' <summary>
    ''' D-Express　残数表示用
    ''' </summary>
    Public Function GetResWarning() As String
        Return dispinfo.ResWarning
    End Function

    ''' <summary>
    ''' D-Express　残数表示用
    ''' </summary>
    Public Sub SetResWarning(ByVal Data As String)
        dispinfo.ResWarning = Data
    End Sub

    ''' <summary>
    ''' D-Express　残数表示用
    ''' </summary>
    Public Function GetResFilterResult() As String
        Return dispinfo.ResFilterResult
    End Function

    ''' <summary>
    ''' D-Express　残数表示用
    ''' </summary>
    Public Sub SetResFilterResult(ByVal Data As String)
        dispinfo.ResFilterResult = Data
    End Sub

    ''' <summary>
    ''' D-Express　残数表示用
    ''' </summary>
    Public Function GetResFilterOutput1() As Integer
        Return dispinfo.ResFilterOutput1
    End Function

    ''' <summary>
    ''' D-Express　残数表示用
    ''' </summary>
    Public Sub SetResFilterOutput1(ByVal Data As Integer)
        dispinfo.ResFilterOutput1 = Data
    End Sub

    ''' <summary>
    ''' D-Express　残数表示用
    ''' </summary>
    Public Function GetResFilterOutput2() As Integer
        Return dispinfo.ResFilterOutput2
    End Function

    ''' <summary>
    ''' D-Express　残数表示用
    ''' </summary>
    Public Sub SetResFilterOutput2(ByVal Data As Integer)
        dispinfo.ResFilterOutput2 = Data
    End Sub
    '--- ADD 2015/02/19 DLX -->

    Public Function GetRowLayoutCsvFileRun() As Integer
        Return dispinfo.RowLayoutCsvFileRun
    End Function

    Public Sub SetRowLayoutCsvFileRun(ByVal Data As Integer)
        dispinfo.RowLayoutCsvFileRun = Data
        ' SetRowLayoutCsvFileRun, SetSheetClearType, SetDrillThroughInfo, DrillDownStartPro,
        ' DrillUpPro and JigenChenge all follow their state change with SetDocumentSavedEx(True).
        ' The reset methods and SetDrillThroughInfoDBI do not.
        SetDocumentSavedEx(True)
    End Sub

    ' <-- 2010/11/22 ADD
    Public Function GetSheetClearType() As Integer
        Return dispinfo.SheetClearType
    End Function

    Public Sub SetSheetClearType(ByVal Data As Integer)
        dispinfo.SheetClearType = Data
        SetDocumentSavedEx(True)
    End Sub
    ' --> 2010/11/22 ADD

    '************************************** ＤＢＩ定型演算用 **************************************
    ' <-- 2010/05/18 ADD
    Public Function GetDrillThroughInfo() As CommonTypeDef.DrillThroughInfo
        Return throughinfo
    End Function

    ' --> 2010/05/18 ADD
    ' <-- 2010/02/15 ADD
    Public Sub SetDrillThroughInfo(ByVal Data As CommonTypeDef.DrillThroughInfo)
        ' Storing a new record in throughinfo also zeroes DthType on the separate Dthroughinfo
        ' record, so the two records are not left both holding an active type.
        throughinfo = Data

        '定型演算のタイプを必ず解除
        Dthroughinfo.DthType = 0

        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Returns throughinfo to its empty state. Strings become "" and counts become 0, but
    ''' DthSortInfo becomes the string "0" rather than empty. The save flag is not touched.
    ''' </summary>
    Public Sub SetDrillThroughInfoReset()
        throughinfo.DthType = 0
        throughinfo.DthSearch = ""
        throughinfo.DthColumnList = ""
        throughinfo.DthColumnJCnt = 0
        throughinfo.DthColumnTCnt = 0
        throughinfo.DthColumnName = "" '2019/01/27 DLX 特殊要望対応
        throughinfo.DthFilePath = ""
        throughinfo.DthSheetName = ""
        throughinfo.DthSortInfo = "0"
    End Sub

    Public Function GetDrillThroughInfoDBI() As CommonTypeDef.DrillThroughInfo
        Return Dthroughinfo
    End Function

    ''' <summary>
    ''' Replaces Dthroughinfo without touching throughinfo or calling SetDocumentSavedEx.
    ''' </summary>
    Public Sub SetDrillThroughInfoDBI(ByVal Data As CommonTypeDef.DrillThroughInfo)
        Dthroughinfo = Data
    End Sub

    ''' <summary>
    ''' Mirror of SetDrillThroughInfoReset for Dthroughinfo, including the "0" value for
    ''' DthSortInfo.
    ''' </summary>
    Public Sub SetDrillThroughInfoDBIReset()
        Dthroughinfo.DthType = 0
        Dthroughinfo.DthSearch = ""
        Dthroughinfo.DthColumnList = ""
        Dthroughinfo.DthColumnJCnt = 0
        Dthroughinfo.DthColumnTCnt = 0
        Dthroughinfo.DthColumnName = "" '2019/01/27 DLX 特殊要望対応
        Dthroughinfo.DthFilePath = ""
        Dthroughinfo.DthSheetName = ""
        Dthroughinfo.DthSortInfo = "0"
    End Sub
    ' --> 2010/02/15 ADD

    '*********************************************************************************************

    Public Sub DrillDownStartPro(ByVal id As Integer, ByVal index As Integer, ByVal Cname As String)
        ' Builds drill search conditions for one side: id 1 is the row side (G arrays); any other
        ' id is the column side (R arrays, slots offset by 64). The loop counter w walks the MDI
        ' item positions from top to bottom. x walks the dispinfo slots and moves down only for
        ' items whose MDI status is 1, so w and x drift apart whenever disabled items lie in
        ' between. Each enabled slot with SortId1 equal to 0 gets a condition built from the cell
        ' named by Cname.
        Dim dsearch As String
        Dim firstsearch As Boolean
        Dim x As Integer
        Dim w As Integer
        Dim paramcnt As Integer = 0

        If id = 1 Then
            '行方向
            x = index
            ' The upper bound is index plus GetMdiMasterItemCount2(id, index), so the walk may
            ' start above index. x still starts at index.
            For w = index + GetMdiMasterItemCount2(id, index) To 0 Step -1
                ' --> 2011/06/30 ADD
                If GetMdiActionStatus(4, w, 1) = 1 Then
                    ' --> 2011/06/30 ADD
                    If dispinfo.SortId1(x) = 0 Then

                        Dim r As Microsoft.Office.Interop.Excel.Range

                        ' MergeArea makes a click anywhere inside a merged block use the whole
                        ' block. Address(False, True) gives an absolute column and relative row,
                        ' for example "$B3:$B5" for B3:B5. F(0) then holds the top-left "$B3". For
                        ' a single unmerged cell there is no colon, so F(0) is the whole address.
                        r = AppClass.ThisApplication.ActiveSheet.Range(Cname).MergeArea
                        dsearch = r.Address(False, True)

                        Dim F() As String = Split(dsearch, ":", , CompareMethod.Binary)

                        dsearch = "["
                        ' Format with "0#" pads the item id to at least two digits, so id 7 gives
                        ' the prefix "[07]=". Id 123 stays "[123]=".
                        dsearch = dsearch & Format(dispinfo.GJigenId(x), "0#")
                        dsearch = dsearch & "]="
                        ' GetCellDataConvert receives the side, the merged range, the slot, the
                        ' top-left address and the item's type from GetJigenKata2. It supplies the
                        ' value text after "=".
                        dsearch = dsearch & GetCellDataConvert(id, r, x, F(0), GetJigenKata2(dispinfo.GJigenId(x)))

                        r = Nothing

                        ' firstsearch is set just before its test, so SetDSearchId2 runs for every
                        ' slot handled here.
                        firstsearch = True
                        ' 数値辞退対応
                        If GetJigenKata2(dispinfo.GJigenId(x)) <> "CHAR" AndAlso _
                            GetJigenKata2(dispinfo.GJigenId(x)) <> "VARCHAR" Then
                            ' For item types other than CHAR and VARCHAR, an empty top-left cell
                            ' appends two double-quote characters, so the condition ends in ""
                            ' instead of ending bare after "=".
                            If AppClass.ThisApplication.ActiveSheet.Range(F(0)).Text.Length = 0 Then
                                dsearch = dsearch & """"""
                            End If
                        End If

                        If firstsearch = True Then
                            SetDSearchId2(dispinfo.GJigenId(x), dsearch)
                        End If

                        ' A JigenCtl value of 1 to 99 means the current D search has not yet been
                        ' saved. It is copied into the W search and 100 is added, for example 3
                        ' becomes 103. Later calls then skip the copy. DrillUpPro reads this saved
                        ' W search to restore the D search.
                        If dispinfo.JigenCtl(x) > 0 AndAlso dispinfo.JigenCtl(x) < 100 Then
                            SetWSearchId2(dispinfo.GJigenId(x), GetDSearchId2(dispinfo.GJigenId(x)))
                            dispinfo.JigenCtl(x) += 100
                        End If

                        paramcnt = paramcnt + 1
                    End If
                    ' Every enabled slot visited with JigenCtl of 0 or less ends at -1, including
                    ' slots skipped because SortId1 is nonzero. DrillDownAllReset treats -1 as
                    ' nonzero and clears it.
                    If dispinfo.JigenCtl(x) <= 0 Then
                        dispinfo.JigenCtl(x) = -1


                    End If
                    x = x - 1
                Else
                    paramcnt = paramcnt + 1
                End If
            Next
        Else
            '列方向
            x = index
            For w = index + GetMdiMasterItemCount2(id, index) To 0 Step -1
                ' --> 2011/06/30 ADD
                If GetMdiActionStatus(5, w, 1) = 1 Then
                    ' > 2011/06/30 ADD
                    If dispinfo.SortId1(64 + x) = 0 Then

                        Dim r As Microsoft.Office.Interop.Excel.Range

                        r = AppClass.ThisApplication.ActiveSheet.Range(Cname).MergeArea
                        dsearch = r.Address(False, True)

                        Dim F() As String = Split(dsearch, ":", , CompareMethod.Binary)

                        dsearch = "["
                        dsearch = dsearch & Format(dispinfo.RJigenId(x), "0#")
                        dsearch = dsearch & "]="
                        dsearch = dsearch & GetCellDataConvert(id, r, x, F(0), GetJigenKata2(dispinfo.RJigenId(x)))

                        r = Nothing

                        firstsearch = True
                        ' 数値辞退対応
                        If GetJigenKata2(dispinfo.RJigenId(x)) <> "CHAR" AndAlso _
                            GetJigenKata2(dispinfo.RJigenId(x)) <> "VARCHAR" Then
                            If AppClass.ThisApplication.ActiveSheet.Range(F(0)).Text.Length = 0 Then
                                dsearch = dsearch & """"""
                            End If
                        End If

                        If firstsearch = True Then
                            SetDSearchId2(dispinfo.RJigenId(x), dsearch)
                        End If

                        ' Same save-once rule as the row side: a value of 1 to 99 is copied to the
                        ' W search and raised by 100.
                        If dispinfo.JigenCtl(64 + x) > 0 AndAlso dispinfo.JigenCtl(64 + x) < 100 Then
                            SetWSearchId2(dispinfo.RJigenId(x), GetDSearchId2(dispinfo.RJigenId(x)))
                            dispinfo.JigenCtl(64 + x) += 100
                        End If

                        paramcnt = paramcnt + 1
                    End If
                    If dispinfo.JigenCtl(64 + x) <= 0 Then
                        dispinfo.JigenCtl(64 + x) = -1

                    End If

                    x = x - 1
                Else
                    paramcnt = paramcnt + 1
                End If
            Next
        End If


        ' Marks the document once, after all slots on the chosen side are processed.
        SetDocumentSavedEx(True)

    End Sub

    ''' <summary>
    ''' D-Click後に発生したドリル関連イベントのコントロール連動連関情報を検索
    ''' </summary>
    ''' <returns>
    ''' "-1"連関情報無し
    ''' "1",index=ドリルダウン対象項目index
    ''' "2",index=ドリルアップ対象項目index
    ''' "3",index=MDI連関対象項目index(ドリル項目とMDIユーザー設定の連関)
    ''' 不明なコントロール連関
    ''' </returns>
    ''' <remarks></remarks>
    Public Function GetDrillUpDownIndex(ByVal id As Integer, ByVal Data As Integer, ByRef index As Integer) As Integer

        ' Type stays -1 unless a slot matches Data. A match sets index to the dispinfo slot x, not
        ' to the MDI position i.
        Dim Type As Integer = -1

        Dim SearchAreaNo As Integer
        Dim SearchNegative As Boolean = False

        Dim x As Integer
        Dim i As Integer

        ' Row side: area numbers start at 0 and count down. Each disabled item, and each enabled
        ' slot with SortId1 0 that does not match, lowers SearchAreaNo by one. With two such slots
        ' before the target, for example, Data = -2 matches the third. Enabled slots with nonzero
        ' SortId1 lower x but not the area number.
        If id = 1 Then
            SearchAreaNo = 0
            ' x starts from dispinfo.GJigenSuu while i starts from GetJigenSuu(1). The first
            ' counts dispinfo slots and the second counts MDI positions.
            x = dispinfo.GJigenSuu - 1
            For i = GetJigenSuu(1) - 1 To 0 Step -1
                If GetMdiActionStatus(4, i, 1) = 1 Then
                    If dispinfo.SortId1(x) = 0 Then
                        'add start -------------------------------------------------- 2009/02/04
                        If dispinfo.GDrillCtl Then
                            ' --> 2016/12/14 ADD
                            ' DrillDowm処理の状態により、連関するコントロールを探し
                            ' DrillUpボタンor浮き出しキャプション onclick時にindexを返す
                            If dispinfo.JigenCtl(x) > 0 Then
                                If SearchNegative = False AndAlso SearchAreaNo = Data Then
                                    Type = 1
                                    index = x
                                    Exit For
                                ElseIf SearchAreaNo = Data Then
                                    Type = 1
                                    index = x
                                    Exit For
                                Else
                                    ' Passing a drilled slot that does not match sets
                                    ' SearchNegative, so later undrilled slots match as type 3
                                    ' without the MDI status check.
                                    SearchNegative = True
                                End If
                            Else
                                If SearchNegative = True Then
                                    If SearchAreaNo = Data Then
                                        Type = 3
                                        index = x
                                        Exit For
                                    End If
                                Else
                                    If GetMdiActionStatus(1, i, 2) = 1 Or GetMdiActionStatus(1, i, 4) = 1 Then
                                        If SearchAreaNo = Data Then
                                            Type = 3
                                            index = x
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            If SearchAreaNo = Data Then
                                Type = 2
                                index = x
                                Exit For
                            End If
                        End If
                        SearchAreaNo -= 1
                    End If
                    x = x - 1
                Else
                    ' Disabled MDI items still take up an area number, keeping Data aligned with
                    ' the on-screen controls even though x does not move.
                    SearchAreaNo -= 1
                End If

            Next
        Else

            ' Column side: area numbers start negative. With summary layout 1 they start at
            ' -GetJigenJituDispSuu(4), otherwise at -1. If GetJigenJituDispSuu(4) is 2, for
            ' example, the first column area is -2.
            If GetSyuukeiLayout() = 1 Then
                SearchAreaNo = GetJigenJituDispSuu(4)
            Else
                SearchAreaNo = 1
            End If
            SearchAreaNo = -SearchAreaNo

            x = dispinfo.RJigenSuu - 1
            For i = GetJigenSuu(2) - 1 To 0 Step -1
                If GetMdiActionStatus(5, i, 1) = 1 Then
                    If dispinfo.SortId1(64 + x) = 0 Then
                        ' Same matching rules as the row side, using RDrillCtl, JigenCtl at 64 + x
                        ' and MDI status codes 2 and 5.
                        If dispinfo.RDrillCtl Then
                            ' DrillDowm処理の状態により、連関するコントロールを探し
                            ' DrillUpボタンor浮き出しキャプションonclick時にindexを返す
                            If dispinfo.JigenCtl(64 + x) > 0 Then
                                If SearchNegative = False AndAlso SearchAreaNo = Data Then
                                    Type = 1
                                    index = x
                                    Exit For
                                ElseIf SearchAreaNo = Data Then
                                    Type = 1
                                    index = x
                                    Exit For
                                Else
                                    SearchNegative = True
                                End If
                            Else
                                If SearchNegative = True Then
                                    If SearchAreaNo = Data Then
                                        Type = 3
                                        index = x
                                        Exit For
                                    End If
                                Else
                                    If GetMdiActionStatus(2, i, 2) = 1 Or GetMdiActionStatus(2, i, 4) = 1 Then
                                        If SearchAreaNo = Data Then
                                            Type = 3
                                            index = x
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                            '--- ADD 2016/12/14
                        Else
                            If SearchAreaNo = Data Then
                                Type = 2
                                index = x
                                Exit For
                            End If
                        End If
                        SearchAreaNo -= 1
                    End If
                    x = x - 1
                Else
                    SearchAreaNo -= 1
                End If
            Next

        End If
        Return Type
    End Function

    ''' <summary>
    ''' Undoes every drill level at or after index on one side. Each slot from index to the end with
    ''' JigenCtl &gt; 0 is cleared through SetJigenCtl and counted in DCnt, and the side's drill
    ''' count goes down by one for each. Max keeps the first slot cleared. For example, with index
    ''' 2, drilled slots 2 and 4 and GDrillCtl 3, the result is Max 2, DCnt 2 and GDrillCtl 1.
    ''' </summary>
    Public Sub DrillUpPro(ByVal id As Integer, ByVal index As Integer)
        Dim Max As Integer
        Dim x As Integer

        Max = 0
        Dim DCnt As Integer = 0

        If id = 1 Then
            '行方向
            For x = index To dispinfo.GJigenSuu - 1
                If dispinfo.JigenCtl(x) > 0 Then
                    SetJigenCtl(1, x, 0)
                    If Max = 0 Then
                        Max = x
                    End If
                    DCnt = DCnt + 1

                    dispinfo.GDrillCtl -= 1
                End If

            Next
            ' JigenMove runs only when Max is nonzero, receiving the first cleared slot, DJigenSuu
            ' and the number of cleared slots.
            If Max Then
                JigenMove(1, Max, 0, dispinfo.DJigenSuu, DCnt)
            End If
            ' When no drill levels remain, DrillDownAllReset clears the whole side. Otherwise, if
            ' the slot just above index is still drilled, its D search is restored from the W
            ' search copy saved by DrillDownStartPro.
            If dispinfo.GDrillCtl = 0 Then
                'ドリルがなし
                DrillDownAllReset(1)
            Else
                If dispinfo.JigenCtl(index - 1) > 0 Then
                    SetDSearchId2(dispinfo.GJigenId(index - 1), GetWSearchId2(dispinfo.GJigenId(index - 1)))
                End If
            End If
        Else
            '列方向
            For x = index To dispinfo.RJigenSuu - 1
                If dispinfo.JigenCtl(64 + x) > 0 Then
                    SetJigenCtl(2, x, 0)
                    If Max = 0 Then
                        Max = x
                    End If
                    DCnt = DCnt + 1

                    dispinfo.RDrillCtl -= 1
                End If
            Next
            If Max Then
                JigenMove(2, Max, 0, dispinfo.DJigenSuu, DCnt)
            End If
            ' Column-side counterpart: RDrillCtl and JigenCtl at 64 + index - 1 decide between a
            ' full reset and restoring the R slot's D search.
            If dispinfo.RDrillCtl = 0 Then
                'ドリルがなし
                DrillDownAllReset(2)
            Else
                If dispinfo.JigenCtl(64 + index - 1) > 0 Then
                    SetDSearchId2(dispinfo.RJigenId(index - 1), GetWSearchId2(dispinfo.RJigenId(index - 1)))
                End If
            End If

        End If

        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Clears every nonzero JigenCtl on one side, including the -1 marks left by DrillDownStartPro,
    ''' then zeroes the side's drill count. It does not call SetDocumentSavedEx. When reached
    ''' through DrillUpPro, that caller marks the document afterwards.
    ''' </summary>
    Public Sub DrillDownAllReset(ByVal id As Integer)
        Dim x As Integer

        If id = 1 Then
            '行方向
            For x = 0 To dispinfo.GJigenSuu - 1
                If dispinfo.JigenCtl(x) Then
                    SetJigenCtl(id, x, 0)
                End If
            Next
            dispinfo.GDrillCtl = 0
        Else
            '列方向
            For x = 0 To dispinfo.RJigenSuu - 1
                If dispinfo.JigenCtl(64 + x) Then
                    SetJigenCtl(id, x, 0)
                End If
            Next
            dispinfo.RDrillCtl = 0
        End If

    End Sub

    ''' <summary>
    ''' EKiten is reset to SKiten before DspJkitenUpdate runs, so the update sees the pre-rotation
    ''' value. The drag flag is cleared last.
    ''' </summary>
    Public Sub DispCtlInfoMake()
        SetDispBusy(False)

        '回転前表示キットをリセット
        dispinfo.EKiten = dispinfo.SKiten
        DspJkitenUpdate()

        dispinfo.DragCtl = False

        Exit Sub

    End Sub

    Public Sub Pause()
        Call SetDispBusy(False)
    End Sub

    Public Sub Restart()
    End Sub

    ''' <summary>
    ''' Swaps the row (G) and column (R) item sets together with everything tied to them. The G side
    ''' is first saved into w, then R values are copied into G slots, then the saved values go into
    ''' R slots at offset 64. Finally the drill counts, sort column ids, SSortCId1 and the ranking
    ''' types are exchanged.
    ''' </summary>
    Public Sub JigenChenge()
        Dim Jigensuu As Integer
        Dim Jigen As Integer
        Dim work As String

        Jigensuu = dispinfo.GJigenSuu '行
        ' VB sizes w with upper bound Jigensuu, giving one element more than the loop uses. The
        ' saved copy is needed because G slots are overwritten before the R side is filled.
        Dim w(Jigensuu) As CommonTypeDef.DragWorkInfo

        '退避
        For Jigen = 0 To Jigensuu - 1
            w(Jigen).DgJigen = dispinfo.GJigen(Jigen)
            w(Jigen).DgJigenId = dispinfo.GJigenId(Jigen)
            w(Jigen).DgJigenCtl = dispinfo.JigenCtl(Jigen)
            w(Jigen).DgSortId1 = dispinfo.SortId1(Jigen)
            w(Jigen).DgSortId2 = dispinfo.SortId2(Jigen)
            w(Jigen).DgSortId3 = dispinfo.SortId3(Jigen)
            w(Jigen).DgSortId4 = dispinfo.SortId4(Jigen)
            w(Jigen).DgSortId5 = dispinfo.SortId5(Jigen)

            ' FormSet and KetaSuu for a G slot sit at JigenTotal + 6 + slot, and for an R slot at
            ' JigenTotal + 6 + 64 + slot. With JigenTotal 10, for example, G slot 2 is index 18
            ' and R slot 2 is index 82.
            w(Jigen).DgFormSet = dispinfo.FormSet(dispinfo.JigenTotal + Jigen + 6)
            w(Jigen).DgKetaSuu = dispinfo.KetaSuu(dispinfo.JigenTotal + Jigen + 6)

            ' <--- ADD 2017/02/17 DLX 特殊要望対応[更新日時].[フォーマット]追加
            w(Jigen).DgItemFormat = dispinfo.ViewParam.WebParam.RowFormat(Jigen)
            '--- ADD 2017/02/17 DLX 特殊要望対応[更新日時].[フォーマット]追加 --->

        Next

        ' The G count is replaced before ViewWebParamInit(1, ...) is called for the G side.
        ' Likewise RJigenSuu is set before the call with 2.
        dispinfo.GJigenSuu = dispinfo.RJigenSuu

        ' WEB反映
        dispinfo.ViewParam.WebParam = AppClass.cSub.ViewWebParamInit(1, dispinfo.ViewParam.WebParam)

        'add end ---------------------------------------------------- 2007/10/25

        For Jigen = 0 To dispinfo.RJigenSuu - 1
            dispinfo.GJigen(Jigen) = dispinfo.RJigen(Jigen)
            dispinfo.GJigenId(Jigen) = dispinfo.RJigenId(Jigen)
            dispinfo.JigenCtl(Jigen) = dispinfo.JigenCtl(64 + Jigen)
            dispinfo.SortId1(Jigen) = dispinfo.SortId1(64 + Jigen)
            dispinfo.SortId2(Jigen) = dispinfo.SortId2(64 + Jigen)
            dispinfo.SortId3(Jigen) = dispinfo.SortId3(64 + Jigen)
            dispinfo.SortId4(Jigen) = dispinfo.SortId4(64 + Jigen)
            ' SortId5 is kept per slot on the G side but by item id in MSortId5 (id minus 1) on
            ' the R side. It moves only for ids IsNomalItemId accepts, so item id 5 reads
            ' MSortId5(4).
            If AppClass.cSub.IsNomalItemId(dispinfo.RJigenId(Jigen)) Then
                dispinfo.SortId5(Jigen) = dispinfo.MSortId5(dispinfo.RJigenId(Jigen) - 1)
            End If

            dispinfo.FormSet(dispinfo.JigenTotal + Jigen + 6) = dispinfo.FormSet(dispinfo.JigenTotal + 64 + Jigen + 6)
            dispinfo.KetaSuu(dispinfo.JigenTotal + Jigen + 6) = dispinfo.KetaSuu(dispinfo.JigenTotal + 64 + Jigen + 6)

            ' <--- ADD 2017/02/17 DLX 特殊要望対応[更新日時].[フォーマット]追加
            dispinfo.ViewParam.WebParam.RowFormat(Jigen) = dispinfo.ViewParam.WebParam.ColFormat(Jigen)
            ' --> 2017/02/17 DLX 特殊要望対応[更新日時].[フォーマット]追加 ---
        Next

        dispinfo.RJigenSuu = Jigensuu
        ' WEB反映
        dispinfo.ViewParam.WebParam = AppClass.cSub.ViewWebParamInit(2, dispinfo.ViewParam.WebParam)

        'add end ---------------------------------------------------- 2007/10/25

        For Jigen = 0 To Jigensuu - 1
            dispinfo.RJigen(Jigen) = w(Jigen).DgJigen
            dispinfo.RJigenId(Jigen) = w(Jigen).DgJigenId
            dispinfo.JigenCtl(64 + Jigen) = w(Jigen).DgJigenCtl
            dispinfo.SortId1(64 + Jigen) = w(Jigen).DgSortId1
            dispinfo.SortId2(64 + Jigen) = w(Jigen).DgSortId2
            dispinfo.SortId3(64 + Jigen) = w(Jigen).DgSortId3
            dispinfo.SortId4(64 + Jigen) = w(Jigen).DgSortId4
            If AppClass.cSub.IsNomalItemId(w(Jigen).DgJigenId) Then
                dispinfo.MSortId5(w(Jigen).DgJigenId - 1) = w(Jigen).DgSortId5
            End If

            dispinfo.FormSet(dispinfo.JigenTotal + 64 + Jigen + 6) = w(Jigen).DgFormSet
            dispinfo.KetaSuu(dispinfo.JigenTotal + 64 + Jigen + 6) = w(Jigen).DgKetaSuu

            ' <--- ADD 2017/02/17 DLX 特殊要望対応[更新日時].[フォーマット]追加
            dispinfo.ViewParam.WebParam.ColFormat(Jigen) = w(Jigen).DgItemFormat
            ' --> 2017/02/17 DLX 特殊要望対応[更新日時].[フォーマット]追加 ---
        Next

        ' Jigensuu is reused here as a temporary for swapping the drill counts and then the
        ' GSortCId1 and RSortCId1 values. It no longer holds the item count.
        Jigensuu = dispinfo.GDrillCtl
        dispinfo.GDrillCtl = dispinfo.RDrillCtl
        dispinfo.RDrillCtl = Jigensuu

        Jigensuu = dispinfo.GSortCId1
        dispinfo.GSortCId1 = dispinfo.RSortCId1          '２１対応で変更
        dispinfo.RSortCId1 = Jigensuu    '２１対応で変更


        SetPostListKaiten()

        ' SSortCId1 flips between 1 and 2, and any other value is left unchanged.
        If dispinfo.SSortCId1 = 1 Then
            dispinfo.SSortCId1 = 2      '２１対応で変更
        ElseIf dispinfo.SSortCId1 = 2 Then
            dispinfo.SSortCId1 = 1     '２１対応で変更
        End If

        '表示ランキングタイプ行列交換
        work = dispinfo.DisplayRankingRow
        dispinfo.DisplayRankingRow = dispinfo.DisplayRankingCol
        dispinfo.DisplayRankingCol = work

        ' add end  --------------------------------------------- 2006/07/31

        SetDocumentSavedEx(True)

    End Sub

    '2019/01 DLX 特殊要望対応１ >>
    ''' <summary>
    ''' Drill Download項目名・Drill Throrough列数の取得
    ''' </summary>
    ''' <returns>項目ID</returns>
    ''' <remarks></remarks>
    Public Function DrillThroughColumnId(ByVal id As Integer) As String
        ' Returns "count,id,id,..." and sets MeiColumnName, MeiColumnJCnt and MeiColumnTCnt as
        ' side effects. R slots come first, then G slots, each only when SortId1 is 0.
        ' MeiColumnJCnt counts those item columns, and the summary columns that follow are added
        ' into MeiColumnTCnt. For example, R id 3 named "A" and G id 5 named "B", with id 3 and
        ' summary id 12, give "3,3,5,12", a JCnt of 2 and a TCnt of 3.
        Dim DthroughColumn As Integer = 0 '
        Dim x As Integer
        Dim y As Integer
        Dim i As Integer
        Dim DthroughColumnIdW As String = ""   '項目ID
        '
        MeiColumnName = ""

        '行項目名
        For x = 0 To dispinfo.RJigenSuu - 1
            If dispinfo.SortId1(64 + x) = 0 Then
                If DthroughColumnIdW.Length Then
                    DthroughColumnIdW = DthroughColumnIdW + ","
                End If
                DthroughColumnIdW = DthroughColumnIdW + CStr(dispinfo.RJigenId(x))
                If MeiColumnName.Length Then
                    MeiColumnName = MeiColumnName + ControlChars.Tab
                End If
                ' Only the text before the first tab in an item name is kept, so "A<tab>X"
                ' contributes "A". Tabs in MeiColumnName therefore separate columns only.
                If InStr(dispinfo.RJigen(x), ControlChars.Tab) Then
                    MeiColumnName = MeiColumnName & Left(dispinfo.RJigen(x), InStr(dispinfo.RJigen(x), ControlChars.Tab) - 1)
                Else
                    MeiColumnName = MeiColumnName & dispinfo.RJigen(x)
                End If
                DthroughColumn = DthroughColumn + 1
            End If
        Next
        '列項目名
        For x = 0 To dispinfo.GJigenSuu - 1
            If dispinfo.SortId1(x) = 0 Then
                If DthroughColumnIdW.Length Then
                    DthroughColumnIdW = DthroughColumnIdW + ","
                End If
                DthroughColumnIdW = DthroughColumnIdW + CStr(dispinfo.GJigenId(x))
                If MeiColumnName.Length Then
                    MeiColumnName = MeiColumnName + ControlChars.Tab
                End If
                If InStr(dispinfo.GJigen(x), ControlChars.Tab) Then
                    MeiColumnName = MeiColumnName & Left(dispinfo.GJigen(x), InStr(dispinfo.GJigen(x), ControlChars.Tab) - 1)
                Else
                    MeiColumnName = MeiColumnName & dispinfo.GJigen(x)
                End If
                DthroughColumn = DthroughColumn + 1
            End If
        Next
        MeiColumnJCnt = DthroughColumn
        '集計項目名
        If id = 3 Then
            ' 2017/08/09 月別累計添字ずれ対応
            If DthroughColumnIdW.Length Then
                DthroughColumnIdW = DthroughColumnIdW + ","
            End If
            DthroughColumnIdW = DthroughColumnIdW + CStr(dispinfo.SyuukeiId(AppClass.cSub.InpPara2))
            ' The tab separator is added before the name lookup. A column whose name is not found
            ' therefore still takes a position, keeping names aligned with the ids.
            If MeiColumnName.Length Then
                MeiColumnName = MeiColumnName & ControlChars.Tab
            End If
            For i = 0 To dispinfo.DJigenSuu + dispinfo.PostInfo.ListCount + GetPostCalPatterInfoCount() + GetSqlFunctionCustomCount() + GetSqlFunctionCustomCount() - 1
                y = GetJigenIdEx(i)
                If y <> -1 AndAlso (y < 1000 Or y > 2000) Then
                    If y = dispinfo.SyuukeiId(AppClass.cSub.InpPara2) Then 'DThroughPara2
                        MeiColumnName = MeiColumnName & GetJigen2(y)
                        Exit For
                    End If
                End If
            Next
            DthroughColumn = DthroughColumn + 1
        Else
            ' Otherwise every summary item not hidden (SortId2 at 128 + x not equal to 1) is
            ' added. Ids below 1000 take their name from the matching DJigen entry. Ids that
            ' IsCustomAllItemId accepts take the custom function name, or failing that the pattern
            ' name.
            For x = 0 To dispinfo.SyuukeiSuu - 1   ' Dthroughpara2=集計項目 No.
                If dispinfo.SortId2(128 + x) <> 1 Then
                    If (dispinfo.SyuukeiId(x) < 1000) Then
                        If DthroughColumnIdW.Length Then
                            DthroughColumnIdW = DthroughColumnIdW + ","
                        End If
                        DthroughColumnIdW = DthroughColumnIdW + CStr(dispinfo.SyuukeiId(x))
                        If MeiColumnName.Length Then
                            MeiColumnName = MeiColumnName & ControlChars.Tab
                        End If
                        For i = 0 To dispinfo.DJigenSuu - 1
                            If dispinfo.DJigenId(i) = dispinfo.SyuukeiId(x) Then
                                MeiColumnName = MeiColumnName & dispinfo.DJigen(i)
                                Exit For
                            End If
                        Next
                        DthroughColumn = DthroughColumn + 1
                        ' <-- 2013/05/02 ADD
                    End If
                    If AppClass.cSub.IsCustomAllItemId(dispinfo.SyuukeiId(x)) Then
                        If DthroughColumnIdW.Length Then
                            DthroughColumnIdW = DthroughColumnIdW + ","
                        End If
                        DthroughColumnIdW = DthroughColumnIdW + CStr(dispinfo.SyuukeiId(x))
                        If MeiColumnName.Length Then
                            MeiColumnName = MeiColumnName & ControlChars.Tab
                        End If
                        Dim strName As String = GetSqlFunctionCustomItemName(dispinfo.SyuukeiId(x))

                        If strName.Length <> 0 Then
                            ' CUSTOM項目名を追加
                            MeiColumnName = MeiColumnName & strName
                        Else
                            strName = GetSqlFunctionPatternItemName(dispinfo.SyuukeiId(x))
                            If strName.Length <> 0 Then
                                ' PATTERN項目名を追加
                                MeiColumnName = MeiColumnName & strName
                            End If
                        End If
                        DthroughColumn = DthroughColumn + 1
                    End If
                    ' --> 2013/04/25 ADD

                End If
            Next
        End If
        MeiColumnName = MeiColumnName
        MeiColumnTCnt = DthroughColumn
        Return CStr(DthroughColumn) & "," & DthroughColumnIdW
    End Function
    '<< 2019/01 DLX 特殊要望対応１

    'DrillDown用のパラメータをセットした後のコントロール状態をMDIからセットし、一度ガードを外しDIalogを表示
    Public Function DrillThroughSyuukeiClick(ByVal x As Integer, ByVal y As Integer) As Integer
        ' Maps a clicked cell to a summary item. On success it returns 0 and stores the summary
        ' slot in AppClass.cSub.InpPara2; otherwise it returns -1, after a message when an item
        ' was hit but cannot be used. The largest SyuukeiDX and SyuukeiDY give the size of the
        ' repeating block of summary cells.
        Dim w As Integer
        Dim ftype As Integer = -1

        Dim SyuukeiDXPoint As Integer = 0 ' 集計項目表示列数
        Dim SyuukeiDYPoint As Integer = 0 ' 集計項目表示行数
        Dim SyuukeiDX As Integer = 0
        Dim SyuukeiDY As Integer = 0

        '#843 集計項目の縦横数を計算
        For i As Integer = 0 To dispinfo.SyuukeiSuu - 1
            If SyuukeiDXPoint < dispinfo.SyuukeiDX(i) Then
                SyuukeiDXPoint = dispinfo.SyuukeiDX(i)
            End If
            If SyuukeiDYPoint < dispinfo.SyuukeiDY(i) Then
                SyuukeiDYPoint = dispinfo.SyuukeiDY(i)
            End If
        Next
        '#843 集計項目の縦横数を比較し表示項目エリヤを決定
        If GetSyuukeiLayout() = 0 Then
            If GetJigenJituDispSuu(2) <> 0 Then
                x = x + 1 'excel列項目名対応
            End If
        End If
        '集計項目エリヤの列項目位置を調整
        SyuukeiDX = (x - 1) Mod (SyuukeiDXPoint + 1)
        'excel列項目名対応 かな昇順対応
        SyuukeiDY = (y - 1) Mod (SyuukeiDYPoint + 1)

        w = 0
        For i As Integer = 0 To dispinfo.SyuukeiSuu - 1
            ' w counts only visible summary items. It is the number of visible items before slot i
            ' and serves as the MDI position for GetMdiActionStatus(3, w, 1), while InpPara2
            ' receives i.
            If dispinfo.SortId2(128 + i) <> 1 Then
                If SyuukeiDX = dispinfo.SyuukeiDX(i) AndAlso SyuukeiDY = dispinfo.SyuukeiDY(i) Then
                    If (dispinfo.SyuukeiId(i) < 1000) Or (AppClass.cSub.IsCustomAllItemId(dispinfo.SyuukeiId(i))) Then
                        If GetMdiActionStatus(3, w, 1) = 1 Then
                            ftype = 0
                            AppClass.cSub.InpPara2 = i
                            Exit For
                        Else
                            ' A disabled item gets one of two message keys depending on the
                            ' AppClass.cSub check. An item whose id is neither below 1000 nor
                            ' custom gets MSG_077. Both cases stop the search with -1.
                            If AppClass.cSub.IsDatalizerExpress() Then
                                MsgBox(AppClass.cSub.GetDrsumString("MSG_279"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                            Else
                                MsgBox(AppClass.cSub.GetDrsumString("MSG_074"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                            End If
                            Exit For
                        End If
                    Else
                        MsgBox(AppClass.cSub.GetDrsumString("MSG_077"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                        Exit For
                    End If
                End If
                w = w + 1
            End If
        Next
        Return ftype
    End Function

End Class
