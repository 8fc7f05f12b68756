' Removes an item from one of the display's item lists, records its settings in dworkinfo for a
' drag, and recomputes where aggregate items and the axis start cell sit on the sheet.
' DspDeleteJigen copies the item at a position into dworkinfo before it shifts the parallel arrays
' of dispinfo down, so the captured values belong to the removed item. It then resets sort control
' data, clears the busy state and calls SetDocumentSavedEx. The per-item arrays share one index
' space: slots from 0 hold the first list, slots from 64 the second and slots from 128 the
' aggregate list, while FormSet and KetaSuu add JigenTotal and 6 to those slots. DspJkitenUpdate
' lays aggregate items out on a grid and, like DspJkitenUpdate2, stores the relative address of
' the start cell in JKiten; the colour and format helpers read FormSet with the same offsets.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic

Partial Public Class Document

    '==========================================================================================
    '   機能：　ドロップ処理
    '   返り値: なし
    '   機能説明： 
    '   備考：
    '==========================================================================================
    Public Sub DspDeleteJigen(ByVal id As Integer, ByVal pos As Integer)
        ' id selects the list: 1 for GJigen, 2 for RJigen, 3 for Syuukei, and any other value for
        ' an item that pos addresses across the mask items and the calculated-item lists. Only ids
        ' 1 to 3 remove an entry and shrink a count; the last branch only fills dworkinfo.
        Dim i As Integer
        Dim Jp As Integer
        Dim Rp As Integer


        '2007/03/03
        Dim ss2 As String
        ' Packed strings are split into a, where a(0) carries an entry count and entry k sits in
        ' a(k + 1); b then holds that entry's tab-separated fields.
        Dim a() As String
        Dim b() As String
        Dim work2 As Integer
        Dim work3 As Integer
        Dim work4 As Integer

        '2008/04/09
        Dim p1 As Integer
        Dim p2 As Integer
        '----------------------------------------------------
        '   軸時刻　行
        '----------------------------------------------------
        '----------------------------
        '   次元
        '----------------------------
        If id = 1 Then
            ' The item is captured before the shift below overwrites slot pos, so dworkinfo ends
            ' up holding the removed item's name, id, sort ids and formats.
            Me.dworkinfo.DgJigen = Me.dispinfo.GJigen(pos)
            Me.dworkinfo.DgJigenId = Me.dispinfo.GJigenId(pos)
            Me.dworkinfo.DgJigenIndex = pos
            Me.dworkinfo.DgJigenKind = 1
            Me.dworkinfo.DgJigenCtl = 0
            Me.dworkinfo.DgSortId1 = Me.dispinfo.SortId1(pos)
            Me.dworkinfo.DgSortId2 = Me.dispinfo.SortId2(pos)
            Me.dworkinfo.DgSortId3 = Me.dispinfo.SortId3(pos)
            Me.dworkinfo.DgSortId4 = Me.dispinfo.SortId4(pos)
            Me.dworkinfo.DgSortId5 = Me.dispinfo.SortId5(pos)
            ' Formats for the first list sit at JigenTotal + pos + 6; with JigenTotal 10 and pos 2
            ' this reads slot 18.
            Me.dworkinfo.DgFormSet = Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + pos + 6)
            Me.dworkinfo.DgKetaSuu = Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + pos + 6)
            Me.dworkinfo.DgItemFormat = Me.dispinfo.ViewParam.WebParam.RowFormat(pos)

            ' A nonzero JigenCtl is released here, while pos still addresses the removed item,
            ' because the shift below would move another item's control into this slot. A positive
            ' value is also counted in GDrillCtl; a negative one is only cleared.
            If Me.dispinfo.JigenCtl(pos) <> 0 Then
                If Me.dispinfo.JigenCtl(pos) > 0 Then
                    '解除する取り軸
                    Call Me.SetJigenCtl(1, pos, 0)

                    Me.dispinfo.GDrillCtl = Me.dispinfo.GDrillCtl - 1

                    ' When the count reaches zero, DrillDownAllReset(1) clears drill-down for this
                    ' list; otherwise the preceding item, whose slot the shift does not move, gets
                    ' its search condition reset from GetWSearchId2. The pos > 0 test keeps pos -
                    ' 1 in range.
                    If Me.dispinfo.GDrillCtl = 0 Then
                        'ドリルダウン対象が解除される場合
                        Call Me.DrillDownAllReset(1)
                    ElseIf pos > 0 AndAlso Me.dispinfo.JigenCtl(pos - 1) > 0 Then
                        '変更された次元にに対して検索条件の再設定
                        Call Me.SetDSearchId2(Me.dispinfo.JigenCtl(pos - 1), Me.GetWSearchId2(Me.dispinfo.JigenCtl(pos - 1)))
                    End If
                Else
                    'ドリルの複数
                    Call Me.SetJigenCtl(1, pos, 0)
                End If

            End If

            ' Every later entry moves down by one slot in all parallel arrays. With GJigenSuu 4
            ' and pos 1, slots 2 and 3 move to 1 and 2; with pos 3, the last item, the loop is
            ' skipped.
            If pos <= Me.dispinfo.GJigenSuu - 2 Then
                For i = pos To Me.dispinfo.GJigenSuu - 2
                    Me.dispinfo.GJigen(i) = Me.dispinfo.GJigen(i + 1)
                    Me.dispinfo.GJigenId(i) = Me.dispinfo.GJigenId(i + 1)

                    Me.dispinfo.JigenCtl(i) = Me.dispinfo.JigenCtl(i + 1)

                    Me.dispinfo.SortId1(i) = Me.dispinfo.SortId1(i + 1)
                    Me.dispinfo.SortId2(i) = Me.dispinfo.SortId2(i + 1)
                    Me.dispinfo.SortId3(i) = Me.dispinfo.SortId3(i + 1)
                    Me.dispinfo.SortId4(i) = Me.dispinfo.SortId4(i + 1)
                    Me.dispinfo.SortId5(i) = Me.dispinfo.SortId5(i + 1)
                    '2008/04/24
                    Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + i + 6) = Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + i + 1 + 6)
                    Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + i + 6) = Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + i + 1 + 6)

                    Me.dispinfo.ViewParam.WebParam.RowFormat(i) = Me.dispinfo.ViewParam.WebParam.RowFormat(i + 1)

                Next i
            End If
            ' After the count drops, the new count is the index of the old last slot, whose name,
            ' id and row format fields are then blanked.
            Me.dispinfo.GJigenSuu = Me.dispinfo.GJigenSuu - 1
            Jp = Me.dispinfo.GJigenSuu
            Me.dispinfo.GJigen(Jp) = ""
            Me.dispinfo.GJigenId(Jp) = 0
            Me.dispinfo.ViewParam.WebParam.RowFormat(Jp).Id = 0
            Me.dispinfo.ViewParam.WebParam.RowFormat(Jp).BgColor = ""
            Me.dispinfo.ViewParam.WebParam.RowFormat(Jp).Format = ""

            '----------------------------
            '   行
            '----------------------------
        ElseIf id = 2 Then
            ' The second list follows the same steps with every per-item slot offset by 64, and it
            ' uses ColFormat instead of RowFormat. DgSortId5 is set to 0 because only SortId1 to
            ' SortId4 are read for this list.
            Me.dworkinfo.DgJigen = Me.dispinfo.RJigen(pos)
            Me.dworkinfo.DgJigenId = Me.dispinfo.RJigenId(pos)
            Me.dworkinfo.DgJigenIndex = pos
            Me.dworkinfo.DgJigenKind = 2
            Me.dworkinfo.DgJigenCtl = 0

            Me.dworkinfo.DgSortId1 = Me.dispinfo.SortId1(64 + pos)
            Me.dworkinfo.DgSortId2 = Me.dispinfo.SortId2(64 + pos)
            Me.dworkinfo.DgSortId3 = Me.dispinfo.SortId3(64 + pos)
            Me.dworkinfo.DgSortId4 = Me.dispinfo.SortId4(64 + pos)
            Me.dworkinfo.DgSortId5 = 0

            ' Formats here sit at JigenTotal + 64 + pos + 6; with JigenTotal 10 and pos 2 this
            ' reads slot 82.
            Me.dworkinfo.DgFormSet = Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + 64 + pos + 6)
            Me.dworkinfo.DgKetaSuu = Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + 64 + pos + 6)
            Me.dworkinfo.DgItemFormat = Me.dispinfo.ViewParam.WebParam.ColFormat(pos)

            ' Release works as for the first list, but it uses RDrillCtl and DrillDownAllReset(2),
            ' and it tests the preceding item with <> 0 rather than > 0.
            If Me.dispinfo.JigenCtl(64 + pos) <> 0 Then

                If Me.dispinfo.JigenCtl(64 + pos) > 0 Then
                    '解除する取り軸
                    Call Me.SetJigenCtl(2, pos, 0)

                    Me.dispinfo.RDrillCtl = Me.dispinfo.RDrillCtl - 1

                    If Me.dispinfo.RDrillCtl = 0 Then
                        'ドリルダウン対象が解除される場合
                        Call Me.DrillDownAllReset(2)
                    ElseIf pos > 0 AndAlso Me.dispinfo.JigenCtl(64 + pos - 1) <> 0 Then
                        '変更された次元にに対して検索条件の再設定
                        Call Me.SetDSearchId2(Me.dispinfo.JigenCtl(64 + pos - 1), Me.GetWSearchId2(Me.dispinfo.JigenCtl(64 + pos - 1)))
                    End If
                Else
                    'ドリルの複数
                    Call Me.SetJigenCtl(2, pos, 0)
                End If

            End If


            ' The same shift over slots from 64; SortId5 is not moved for this list.
            If pos <= Me.dispinfo.RJigenSuu - 2 Then
                For i = pos To Me.dispinfo.RJigenSuu - 2
                    Me.dispinfo.RJigen(i) = Me.dispinfo.RJigen(i + 1)
                    Me.dispinfo.RJigenId(i) = Me.dispinfo.RJigenId(i + 1)

                    Me.dispinfo.JigenCtl(64 + i) = Me.dispinfo.JigenCtl(64 + i + 1)
                    Me.dispinfo.SortId1(64 + i) = Me.dispinfo.SortId1(64 + i + 1)
                    Me.dispinfo.SortId2(64 + i) = Me.dispinfo.SortId2(64 + i + 1)
                    Me.dispinfo.SortId3(64 + i) = Me.dispinfo.SortId3(64 + i + 1)
                    Me.dispinfo.SortId4(64 + i) = Me.dispinfo.SortId4(64 + i + 1)

                    '2008/04/24(追加)
                    Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + 64 + i + 6) = Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + 64 + i + 1 + 6)
                    Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + 64 + i + 6) = Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + 64 + i + 1 + 6)

                    Me.dispinfo.ViewParam.WebParam.ColFormat(i) = Me.dispinfo.ViewParam.WebParam.ColFormat(i + 1)

                Next i
            End If
            ' The vacated last slot, at the new count, has its name, id and column format fields
            ' blanked.
            Me.dispinfo.RJigenSuu = Me.dispinfo.RJigenSuu - 1
            Rp = Me.dispinfo.RJigenSuu
            Me.dispinfo.RJigen(Rp) = ""
            Me.dispinfo.RJigenId(Rp) = 0
            Me.dispinfo.ViewParam.WebParam.ColFormat(Rp).Id = 0
            Me.dispinfo.ViewParam.WebParam.ColFormat(Rp).BgColor = ""
            Me.dispinfo.ViewParam.WebParam.ColFormat(Rp).Format = ""
            '----------------------------
            '   集計
            '----------------------------
        ElseIf id = 3 Then

            '2007/03/12
            Me.dworkinfo.DgJigen = Me.dispinfo.Syuukei(pos)
            ' Aggregate items use slots from 128. Unlike the two other lists, DgJigenCtl keeps the
            ' item's own JigenCtl, and no drill control is released.
            Me.dworkinfo.DgJigenId = Me.dispinfo.SyuukeiId(pos)
            Me.dworkinfo.DgJigenIndex = pos
            Me.dworkinfo.DgJigenKind = 3
            Me.dworkinfo.DgJigenCtl = Me.dispinfo.JigenCtl(128 + pos)
            Me.dworkinfo.DgSortId1 = Me.dispinfo.SortId1(128 + pos)
            Me.dworkinfo.DgSortId2 = Me.dispinfo.SortId2(128 + pos)
            Me.dworkinfo.DgSortId3 = Me.dispinfo.SortId3(128 + pos)
            Me.dworkinfo.DgSortId4 = Me.dispinfo.SortId4(128 + pos)
            Me.dworkinfo.DgSortId5 = 0
            ' Formats sit at JigenTotal + 128 + pos + 6; with JigenTotal 10 and pos 2 this reads
            ' slot 146.
            Me.dworkinfo.DgFormSet = Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + 64 + 64 + pos + 6)
            Me.dworkinfo.DgKetaSuu = Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + 64 + 64 + pos + 6)
            Me.dworkinfo.DgItemFormat = Me.dispinfo.ViewParam.WebParam.SumFormat(pos)

            ' The same one-slot shift over the aggregate list, SumFormat included.
            If pos <= Me.dispinfo.SyuukeiSuu - 2 Then

                For i = pos To Me.dispinfo.SyuukeiSuu - 2
                    Me.dispinfo.Syuukei(i) = Me.dispinfo.Syuukei(i + 1)
                    Me.dispinfo.SyuukeiId(i) = Me.dispinfo.SyuukeiId(i + 1)
                    Me.dispinfo.JigenCtl(128 + i) = Me.dispinfo.JigenCtl(128 + i + 1)
                    Me.dispinfo.SortId1(128 + i) = Me.dispinfo.SortId1(128 + i + 1)
                    Me.dispinfo.SortId2(128 + i) = Me.dispinfo.SortId2(128 + i + 1)
                    Me.dispinfo.SortId3(128 + i) = Me.dispinfo.SortId3(128 + i + 1)
                    Me.dispinfo.SortId4(128 + i) = Me.dispinfo.SortId4(128 + i + 1)
                    '2008/04/24
                    Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + 64 + 64 + i + 6) = Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + 64 + 64 + i + 1 + 6)
                    Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + 64 + 64 + i + 6) = Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + 64 + 64 + i + 1 + 6)

                    Me.dispinfo.ViewParam.WebParam.SumFormat(i) = Me.dispinfo.ViewParam.WebParam.SumFormat(i + 1)
                Next i

            End If

            ' p1 is reused to hold the index of the vacated last slot.
            Me.dispinfo.SyuukeiSuu = Me.dispinfo.SyuukeiSuu - 1
            p1 = Me.dispinfo.SyuukeiSuu
            Me.dispinfo.Syuukei(p1) = ""
            Me.dispinfo.SyuukeiId(p1) = 0
            Me.dispinfo.ViewParam.WebParam.SumFormat(p1).Id = 0
            Me.dispinfo.ViewParam.WebParam.SumFormat(p1).BgColor = ""
            Me.dispinfo.ViewParam.WebParam.SumFormat(p1).Format = ""

            '削除可能判定
        Else

            ' Below MaskItemSuu, pos names a mask item, whose FormSet slot comes from its id less
            ' one rather than from pos.
            If pos < Me.dispinfo.MaskItemSuu Then
                Me.dworkinfo.DgJigen = Me.dispinfo.MaskItemNameList(pos)
                Me.dworkinfo.DgJigenId = Me.dispinfo.MaskItemIdList(pos)
                Me.dworkinfo.DgJigenIndex = pos
                Me.dworkinfo.DgJigenKind = 0
                Me.dworkinfo.DgFormSet = Me.dispinfo.FormSet(Me.dispinfo.MaskItemIdList(pos) - 1 + 6)
                Me.dworkinfo.DgKetaSuu = Me.dispinfo.KetaSuu(Me.dispinfo.MaskItemIdList(pos) - 1 + 6)
            Else
                '2016/09/13 begin mod 演算項目の計算精度欠落対策
                p2 = Me.dispinfo.MaskItemSuu - pos
                ' For pos at or above MaskItemSuu, the absolute difference equals pos -
                ' MaskItemSuu, the index into the chain of lists that follow the mask items;
                ' MaskItemSuu 10 and pos 12 give 2.
                p2 = System.Math.Abs(p2)
                '2016/09/13 end mod 演算項目の計算精度欠落対策

                p1 = Me.dispinfo.PostInfo.ListCount
                ' The lists are tried in order: post list, PostCalPatterInfo, SqlFunctionCustom,
                ' SqlFunctionPattern, ExtPostInfo and ExtItemInfo. Each test compares p2 with the
                ' running total of counts, then subtracts the counts of the earlier lists to get
                ' an index within the matching list.
                If p2 < p1 Then
                    'ポスト関数
                    Me.dworkinfo.DgJigen = Me.dispinfo.PostInfo.PostList(p2).ListName
                    Me.dworkinfo.DgJigenId = Me.dispinfo.PostInfo.PostList(p2).ListId
                    Me.dworkinfo.DgJigenKind = 0
                    ' Post-list formats follow the three 64-slot blocks, at JigenTotal + 6 + 192 +
                    ' p2; every later list shares the single slot at JigenTotal + 6 + 192 + 32.
                    Me.dworkinfo.DgFormSet = Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + 6 + 192 + p2)
                    Me.dworkinfo.DgKetaSuu = Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + 6 + 192 + p2)
                Else
                    ss2 = Me.dispinfo.PostCalPatterInfo
                    ' a(0) is the entry count, converted to Integer implicitly under Option Strict
                    ' Off; each entry holds the id in field 0 and the name in field 1.
                    a = VB.Split(ss2, Me.AppClass.cSub.GetSystemCondDelmit())
                    work2 = a(0)
                    ' From here on p1 is the running total of the post list and this list. With
                    ' ListCount 3, a count of 4 and p2 5, the test passes, p2 becomes 2 and entry
                    ' a(3) is read.
                    p1 = p1 + work2
                    If p2 < p1 Then
                        p2 = p2 - Me.dispinfo.PostInfo.ListCount
                        b = VB.Split(a(p2 + 1), ControlChars.Tab)
                        Me.dworkinfo.DgJigen = b(1)
                        Me.dworkinfo.DgJigenId = b(0)
                        Me.dworkinfo.DgJigenKind = 0
                        Me.dworkinfo.DgFormSet = Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + 6 + 192 + 32)
                        Me.dworkinfo.DgKetaSuu = Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + 6 + 192 + 32)
                    Else
                        '-------------------------------------------------
                        ss2 = Me.dispinfo.SqlFunctionCustom
                        a = VB.Split(ss2, Me.AppClass.cSub.GetSystemCondDelmit())
                        work3 = a(0)
                        ' p1 already includes both earlier lists, so p2 - p1 is the index within
                        ' SqlFunctionCustom. Continuing the example, a count of 2 and p2 8 give 8
                        ' < 9, so index 1 reads a(2).
                        If p2 < p1 + work3 Then
                            p2 = p2 - p1
                            b = VB.Split(a(p2 + 1), ControlChars.Tab)
                            Me.dworkinfo.DgJigen = b(1)
                            Me.dworkinfo.DgJigenId = b(0)
                            Me.dworkinfo.DgJigenKind = 0
                            Me.dworkinfo.DgFormSet = Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + 6 + 192 + 32)
                            Me.dworkinfo.DgKetaSuu = Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + 6 + 192 + 32)

                        Else
                            '-------------------------------------------------
                            ss2 = dispinfo.SqlFunctionPattern
                            a = VB.Split(ss2, Me.AppClass.cSub.GetSystemCondDelmit())
                            '2009/02/04
                            work4 = a(0)
                            ' The running total now adds the SqlFunctionPattern count, and p2
                            ' drops by the two totals before it.
                            If p2 < p1 + work3 + work4 Then
                                p2 = p2 - (p1 + work3)
                                b = VB.Split(a(p2 + 1), ControlChars.Tab)
                                Me.dworkinfo.DgJigen = b(1)
                                Me.dworkinfo.DgJigenId = b(0)
                                Me.dworkinfo.DgJigenKind = 0
                                Me.dworkinfo.DgFormSet = Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + 6 + 192 + 32)
                                Me.dworkinfo.DgKetaSuu = Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + 6 + 192 + 32)
                            Else
                                '-----------------------------------------------
                                ss2 = Me.dispinfo.ExtPostInfo
                                a = VB.Split(ss2, Me.AppClass.cSub.GetSystemCondDelmit())
                                ' work2 is reused for the ExtPostInfo count; the PostCalPatterInfo
                                ' count is already part of p1.
                                work2 = a(0) '2010/04/15
                                If p2 < p1 + work3 + work4 + work2 Then
                                    p2 = p2 - (p1 + work3 + work4)
                                    b = VB.Split(a(p2 + 1), ControlChars.Tab)
                                    Me.dworkinfo.DgJigen = b(1)
                                    Me.dworkinfo.DgJigenId = b(0)
                                    Me.dworkinfo.DgJigenKind = 0
                                    Me.dworkinfo.DgFormSet = Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + 6 + 192 + 32)
                                    Me.dworkinfo.DgKetaSuu = Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + 6 + 192 + 32)
                                Else
                                    '-------------------------------------------------
                                    p2 = p2 - (p1 + work3 + work4 + work2)
                                    '2010/04/15
                                    ss2 = Me.dispinfo.ExtItemInfo
                                    ' Whatever remains indexes ExtItemInfo without an upper-bound
                                    ' test, so an index past its entries makes a(p2 + 1) raise
                                    ' IndexOutOfRangeException.
                                    a = VB.Split(ss2, Me.AppClass.cSub.GetSystemCondDelmit())
                                    b = VB.Split(a(p2 + 1), ControlChars.Tab)
                                    ' The name gets a suffix in parentheses from GetDrsumString,
                                    ' keyed by "Outside_00" followed by field 5 of the entry.
                                    Me.dworkinfo.DgJigen = b(1) & "(" & Me.AppClass.cSub.GetDrsumString("Outside_00" & b(5)) & ")"
                                    Me.dworkinfo.DgJigenId = b(0)
                                    Me.dworkinfo.DgJigenKind = 0
                                    Me.dworkinfo.DgFormSet = Me.dispinfo.FormSet(Me.dispinfo.JigenTotal + 6 + 192 + 32)
                                    Me.dworkinfo.DgKetaSuu = Me.dispinfo.KetaSuu(Me.dispinfo.JigenTotal + 6 + 192 + 32)
                                End If
                            End If
                        End If
                    End If
                End If

            End If
            '2007/05/02
            Me.dworkinfo.DgItemFormat = Me.AppClass.cSub.ViewItemFormatParamDefault(Me.dworkinfo.DgJigenId, Me.GetJigenKata2(Me.dworkinfo.DgJigenId))
        End If

        '2007/11/01
        Call Me.SSortCtlDataReset()
        ' These calls run for every id, after SSortCtlDataReset, including the branch that removes
        ' nothing.
        Call Me.SetDispBusy(False)
        Call Me.SetDocumentSavedEx(True)

    End Sub

    '==========================================================================================
    '   機能：　次元の削除（1/18）
    '   返り値: なし
    '   機能説明： 
    '   備考：
    '==========================================================================================
    Public Sub DspJkitenUpdate()

        ' The grid is built in two passes. The first gives every aggregate item a cell in SyuukeiX
        ' and SyuukeiY. The second fills SyuukeiDX and SyuukeiDY only for items that are not
        ' skipped. The start cell is computed last.
        Dim GyouBase As Integer
        Dim RetuBase As Integer
        Dim i As Integer
        Dim End_Renamed As Integer
        Dim RngRetu As Object
        Dim JKitenSt As String

        ' ClossList is true only when both GetJigenJituDispSuu(1) and GetJigenJituDispSuu(2) are
        ' nonzero.
        Me.dispinfo.ClossList = False
        If Me.GetJigenJituDispSuu(1) <> 0 AndAlso Me.GetJigenJituDispSuu(2) <> 0 Then
            Me.dispinfo.ClossList = True
        End If

        ' When SyuukeiGyoSuu is nonzero it fixes the number of rows per column. Otherwise
        ' SyuukeiRetuSuu fixes the number of columns per row. Either limit is clamped to the item
        ' count, except that it is kept while there are no items.
        If Me.dispinfo.SyuukeiGyoSuu <> 0 Then
            If Me.dispinfo.SyuukeiGyoSuu > Me.dispinfo.SyuukeiSuu AndAlso Me.dispinfo.SyuukeiSuu > 0 Then
                Me.dispinfo.SyuukeiGyoSuu = Me.dispinfo.SyuukeiSuu
            End If
        Else
            If Me.dispinfo.SyuukeiRetuSuu > Me.dispinfo.SyuukeiSuu AndAlso Me.dispinfo.SyuukeiSuu > 0 Then
                Me.dispinfo.SyuukeiRetuSuu = Me.dispinfo.SyuukeiSuu
            End If
        End If
        ' In row mode, items fill down a column of SyuukeiGyoSuu cells before starting the next
        ' column, so the row count is capped by the item count.
        If Me.dispinfo.SyuukeiGyoSuu <> 0 Then
            Me.dispinfo.SyuukeiGyoCnt = Me.dispinfo.SyuukeiGyoSuu
            If Me.dispinfo.SyuukeiSuu < Me.dispinfo.SyuukeiGyoSuu Then
                Me.dispinfo.SyuukeiGyoCnt = Me.dispinfo.SyuukeiSuu
            End If
            ' The column count is rounded up; 5 items with SyuukeiGyoSuu 2 give 5 \ 2 = 2, plus 1
            ' for the remainder, so 3 columns.
            Me.dispinfo.SyuukeiRetuCnt = Me.dispinfo.SyuukeiSuu \ Me.dispinfo.SyuukeiGyoSuu
            If Me.dispinfo.SyuukeiSuu Mod Me.dispinfo.SyuukeiGyoSuu <> 0 Then
                Me.dispinfo.SyuukeiRetuCnt = Me.dispinfo.SyuukeiRetuCnt + 1
            End If


            GyouBase = 0
            RetuBase = 0
            i = 0

            For End_Renamed = 0 To Me.dispinfo.SyuukeiSuu - 1
                ' Each item's display cell is reset to -1 here; the second pass overwrites it for
                ' the items it places.
                Me.dispinfo.SyuukeiX(End_Renamed) = GyouBase
                Me.dispinfo.SyuukeiY(End_Renamed) = RetuBase
                Me.dispinfo.SyuukeiDX(End_Renamed) = -1
                Me.dispinfo.SyuukeiDY(End_Renamed) = -1

                ' With 5 items and SyuukeiGyoSuu 2, the positions are (0,0), (1,0), (0,1), (1,1)
                ' and (0,2), that is, X = i Mod 2 and Y = i \ 2.
                GyouBase = GyouBase + 1
                If GyouBase = Me.dispinfo.SyuukeiGyoSuu Then
                    GyouBase = 0
                    RetuBase = RetuBase + 1
                End If

            Next End_Renamed
        Else

            ' In column mode, items fill across a row of SyuukeiRetuSuu cells before starting the
            ' next row.
            Me.dispinfo.SyuukeiRetuCnt = Me.dispinfo.SyuukeiRetuSuu
            If Me.dispinfo.SyuukeiSuu < Me.dispinfo.SyuukeiRetuSuu Then
                Me.dispinfo.SyuukeiRetuCnt = Me.dispinfo.SyuukeiSuu
            End If

            ' SyuukeiRetuSuu must be nonzero here, or the \ raises DivideByZeroException.
            Me.dispinfo.SyuukeiGyoCnt = Me.dispinfo.SyuukeiSuu \ Me.dispinfo.SyuukeiRetuSuu
            If Me.dispinfo.SyuukeiSuu Mod Me.dispinfo.SyuukeiRetuSuu <> 0 Then
                Me.dispinfo.SyuukeiGyoCnt = Me.dispinfo.SyuukeiGyoCnt + 1
            End If


            GyouBase = 0
            RetuBase = 0

            For End_Renamed = 0 To Me.dispinfo.SyuukeiSuu - 1
                Me.dispinfo.SyuukeiX(End_Renamed) = GyouBase
                Me.dispinfo.SyuukeiY(End_Renamed) = RetuBase
                Me.dispinfo.SyuukeiDX(End_Renamed) = -1
                Me.dispinfo.SyuukeiDY(End_Renamed) = -1

                ' With 5 items and SyuukeiRetuSuu 3, the positions are (0,0), (0,1), (0,2), (1,0)
                ' and (1,1), that is, X = i \ 3 and Y = i Mod 3; the row count is 5 \ 3 + 1 = 2.
                RetuBase = RetuBase + 1
                If RetuBase = Me.dispinfo.SyuukeiRetuSuu Then
                    RetuBase = 0
                    GyouBase = GyouBase + 1
                    RetuBase = 0
                End If
            Next End_Renamed

        End If
        ' The second pass recomputes the same counts, which still include the items it skips.
        If Me.dispinfo.SyuukeiGyoSuu <> 0 Then
            Me.dispinfo.SyuukeiGyoCnt = Me.dispinfo.SyuukeiGyoSuu
            If Me.dispinfo.SyuukeiSuu < Me.dispinfo.SyuukeiGyoSuu Then
                Me.dispinfo.SyuukeiGyoCnt = Me.dispinfo.SyuukeiSuu
            End If
            Me.dispinfo.SyuukeiRetuCnt = Me.dispinfo.SyuukeiSuu \ Me.dispinfo.SyuukeiGyoSuu
            If Me.dispinfo.SyuukeiSuu Mod Me.dispinfo.SyuukeiGyoSuu <> 0 Then
                Me.dispinfo.SyuukeiRetuCnt = Me.dispinfo.SyuukeiRetuCnt + 1
            End If


            GyouBase = 0
            RetuBase = 0
            i = 0

            For End_Renamed = 0 To Me.dispinfo.SyuukeiSuu - 1
                ' Items whose SortId2 slot is 1 keep -1 and take no cell, so later items close up.
                ' With 4 items, SyuukeiGyoSuu 2 and item 1 skipped, items 0, 2 and 3 get (0,0),
                ' (1,0) and (0,1).
                If Me.dispinfo.SortId2(128 + End_Renamed) <> 1 Then
                    Me.dispinfo.SyuukeiDX(End_Renamed) = GyouBase
                    Me.dispinfo.SyuukeiDY(End_Renamed) = RetuBase

                    GyouBase = GyouBase + 1
                    If GyouBase = Me.dispinfo.SyuukeiGyoSuu Then
                        GyouBase = 0
                        RetuBase = RetuBase + 1
                    End If
                End If
            Next End_Renamed
        Else

            Me.dispinfo.SyuukeiRetuCnt = Me.dispinfo.SyuukeiRetuSuu
            If Me.dispinfo.SyuukeiSuu < Me.dispinfo.SyuukeiRetuSuu Then
                Me.dispinfo.SyuukeiRetuCnt = Me.dispinfo.SyuukeiSuu
            End If

            Me.dispinfo.SyuukeiGyoCnt = Me.dispinfo.SyuukeiSuu \ Me.dispinfo.SyuukeiRetuSuu
            If Me.dispinfo.SyuukeiSuu Mod Me.dispinfo.SyuukeiRetuSuu <> 0 Then
                Me.dispinfo.SyuukeiGyoCnt = Me.dispinfo.SyuukeiGyoCnt + 1
            End If


            GyouBase = 0
            RetuBase = 0

            For End_Renamed = 0 To Me.dispinfo.SyuukeiSuu - 1
                ' The same skip rule in column mode: a skipped item does not advance RetuBase.
                If Me.dispinfo.SortId2(128 + End_Renamed) <> 1 Then
                    Me.dispinfo.SyuukeiDX(End_Renamed) = GyouBase
                    Me.dispinfo.SyuukeiDY(End_Renamed) = RetuBase

                    RetuBase = RetuBase + 1
                    If RetuBase = Me.dispinfo.SyuukeiRetuSuu Then
                        RetuBase = 0
                        GyouBase = GyouBase + 1
                        RetuBase = 0
                    End If
                End If
            Next End_Renamed
        End If

        ' The column offset is one less than GetJigenJituDispSuu(1). With none, it becomes 0 when
        ' GetSyuukeiLayout returns 1, and -1 otherwise.
        End_Renamed = Me.GetJigenJituDispSuu(1) - 1
        If End_Renamed < 0 Then
            If Me.GetSyuukeiLayout = 1 Then
                End_Renamed = 0
            Else
                End_Renamed = -1
            End If
        End If
        If Me.dispinfo.SyuukeiLayout = 1 Then
            ' Range.Cells counts rows and columns from 1 at the top-left cell of SKiten, so this
            ' cell lies GetJigenJituDispSuu(2) + GetJigenJituDispSuu(4) - 1 rows below SKiten and
            ' End_Renamed columns to its right.
            RngRetu = Me.AppClass.ThisApplication.ActiveSheet.Range(Me.dispinfo.SKiten).Cells(1 + Me.GetJigenJituDispSuu(2) + Me.GetJigenJituDispSuu(4) - 1, 1 + End_Renamed)
        Else
            ' In the other layout, the row offset is GetJigenJituDispSuu(2) and the column offset
            ' adds GetJigenJituDispSuu(5). With SKiten "B2", three items from
            ' GetJigenJituDispSuu(2), two from GetJigenJituDispSuu(1) and none from
            ' GetJigenJituDispSuu(5), this is Cells(4, 2), that is, C5.
            RngRetu = Me.AppClass.ThisApplication.Range(Me.dispinfo.SKiten).Cells(1 + Me.GetJigenJituDispSuu(2), 1 + End_Renamed + Me.GetJigenJituDispSuu(5))
        End If

        ' Address(0, 0) turns off both the row and column absolute flags, so the address has no
        ' dollar signs, such as "C5".
        JKitenSt = RngRetu.Address(0, 0)

        '2011/09/12 
        Me.dispinfo.JKiten = JKitenSt

        ' Drops the local reference to the COM range object.
        RngRetu = Nothing


    End Sub

    '==========================================================================================
    '   機能：　次元の削除
    '   返り値: なし
    '   機能説明： 
    '   備考：
    '==========================================================================================
    Public Sub DspJkitenUpdate2()
        ' Recomputes only the start cell, using the same steps as the end of DspJkitenUpdate,
        ' without touching ClossList or the aggregate grid.
        Dim end_Renamed As Integer
        Dim RngRetu As Object
        Dim JKitenSt As String

        end_Renamed = Me.GetJigenJituDispSuu(1) - 1
        If end_Renamed < 0 Then
            If Me.GetSyuukeiLayout = 1 Then
                end_Renamed = 0
            Else
                end_Renamed = -1
            End If
        End If
        If Me.dispinfo.SyuukeiLayout = 1 Then
            RngRetu = Me.AppClass.ThisApplication.ActiveSheet.Range(Me.dispinfo.SKiten).Cells(1 + Me.GetJigenJituDispSuu(2) + Me.GetJigenJituDispSuu(4) - 1, 1 + end_Renamed)
        Else
            RngRetu = Me.AppClass.ThisApplication.Range(Me.dispinfo.SKiten).Cells(1 + Me.GetJigenJituDispSuu(2), 1 + end_Renamed + Me.GetJigenJituDispSuu(5))
        End If


        JKitenSt = RngRetu.Address(0, 0)
        Me.dispinfo.JKiten = JKitenSt

        RngRetu = Nothing

    End Sub

    '==========================================================================================
    '   機能：　指定の項目の金額、数量属性は"@"かに応じて表示形式を求める
    '           「@」のとき true
    '   返り値: なし
    '   機能説明： 
    '   備考：
    '==========================================================================================
    Public Function GetSyoshikiDisplayType(ByVal pos As Integer) As Boolean
        ' pos is a FormSet position before the offset of 6 is added; the result is True only when
        ' its local number format is exactly "@", the Excel text format. A TNumberFormatLocal of
        ' Nothing would raise NullReferenceException on Equals.
        GetSyoshikiDisplayType = False
        If Me.dispinfo.FormSet(pos + 6).TNumberFormatLocal.Equals("@") Then
            GetSyoshikiDisplayType = True
        End If
    End Function

    '==========================================================================================
    '   機能：　色情報の取得
    '   返り値: なし
    '   機能説明： 
    '   備考：
    '==========================================================================================
    Public Function GetSyoshikiAllColor(ByVal Id As Integer, ByVal Cid As Integer) As String
        ' Id selects one of five shared formats held below position 0: 1 maps to -1, 2 to -5, 3 to
        ' -2, 4 to -4 and 5 to -3. Any other Id leaves pos at 0 and returns "".
        Dim pos As Integer
        GetSyoshikiAllColor = ""
        pos = 0
        Select Case Id
            Case 1  '金額
                pos = -1
            Case 2  '正負
                pos = -5
            Case 3  '日付
                pos = -2
            Case 4  '数量
                pos = -4
            Case 5  '構成比
                pos = -3
        End Select
        ' The offset of 6 maps the negative positions to FormSet slots 1 to 5; Id 2 reads slot 1.
        If pos <> 0 Then

            If Cid = 1 Then
                ' Cid 1 reads IPColorIndex and any other value reads PColorIndex. A negative index
                ' returns "", and otherwise ColorIndexToRgbConvert converts it.
                If Me.dispinfo.FormSet(pos + 6).IPColorIndex >= 0 Then
                    GetSyoshikiAllColor = Me.AppClass.cSub.ColorIndexToRgbConvert(Me.dispinfo.FormSet(pos + 6).IPColorIndex)
                End If
            Else
                If Me.dispinfo.FormSet(pos + 6).PColorIndex >= 0 Then
                    GetSyoshikiAllColor = Me.AppClass.cSub.ColorIndexToRgbConvert(Me.dispinfo.FormSet(pos + 6).PColorIndex)
                End If
            End If
        End If

    End Function

    '==========================================================================================
    '   機能：　色情報の取得
    '   返り値: なし
    '   機能説明： 
    '   備考：
    '==========================================================================================
    Public Function GetItemColor(ByVal Id As Integer, ByVal pos As Integer, ByVal Cid As Integer) As String
        ' The position uses the same blocks as DspDeleteJigen: JigenTotal + pos for id 1, plus 64
        ' for id 2 and plus 128 for id 3. Any other Id leaves p1 at 0, so FormSet(6) is read.
        ' JigenTotal 10, Id 2 and pos 3 give p1 77 and slot 83.
        Dim p1 As Integer
        GetItemColor = ""
        If Id = 1 Then
            p1 = Me.dispinfo.JigenTotal + pos
        ElseIf Id = 2 Then
            p1 = Me.dispinfo.JigenTotal + 64 + pos
        ElseIf Id = 3 Then
            p1 = Me.dispinfo.JigenTotal + 64 + 64 + pos
        End If
        ' The colour choice by Cid is the same as in GetSyoshikiAllColor.
        If Cid = 1 Then
            If Me.dispinfo.FormSet(p1 + 6).IPColorIndex >= 0 Then
                GetItemColor = Me.AppClass.cSub.ColorIndexToRgbConvert(Me.dispinfo.FormSet(p1 + 6).IPColorIndex)
            End If
        Else
            If Me.dispinfo.FormSet(p1 + 6).PColorIndex >= 0 Then
                GetItemColor = Me.AppClass.cSub.ColorIndexToRgbConvert(Me.dispinfo.FormSet(p1 + 6).PColorIndex)
            End If
        End If

    End Function


    '==========================================================================================
    '   機能：　集計開始処理
    '   返り値: なし
    '   機能説明： 
    '   備考：
    '==========================================================================================
    Public Sub SyoShikiStart1(ByVal id As Integer, ByVal pos As Integer, ByVal Cname As String)
        ' p1 becomes a FormSet position without the offset of 6, in the same numbering that
        ' DspDeleteJigen uses, and is passed on to SyoShikiStart2.
        Dim p1 As Integer


        If id = 1 Then
            p1 = Me.dispinfo.JigenTotal + pos
        ElseIf id = 2 Then
            p1 = Me.dispinfo.JigenTotal + 64 + pos
        ElseIf id = 3 Then
            p1 = Me.dispinfo.JigenTotal + 64 + 64 + pos
        ElseIf id = 0 Then
            ' For id 0 this bound is DJigenSuu, while DspDeleteJigen tests pos against
            ' MaskItemSuu. Below it, the position comes from the mask item's id less one.
            If pos < Me.dispinfo.DJigenSuu Then
                p1 = Me.dispinfo.MaskItemIdList(pos) - 1
            Else
                ' Positions past DJigenSuu follow the three 64-slot blocks, as post-list formats
                ' do; JigenTotal 10, DJigenSuu 5 and pos 7 give 204.
                p1 = Me.dispinfo.JigenTotal + 64 * 3 + (pos - Me.dispinfo.DJigenSuu)

            End If
        Else
            ' Any id outside 0 to 3 is used directly as the position, so a caller can name a
            ' position such as a negative shared-format slot.
            p1 = id
        End If

        ' SyoShikiStart2 receives 0, the name, the computed position, an empty string and 1, in
        ' that order.
        Call Me.SyoShikiStart2(0, Cname, p1, "", 1)
    End Sub

End Class
