' Places the item described by the Dg fields of dworkinfo into one area of the layout held in
' dispinfo, or writes that item's settings back to the per-item master arrays. The id argument
' picks the branch: 1 fills GJigen, 2 fills RJigen, 3 fills the Syuukei list, and any other value
' updates the masters only. The per-slot arrays JigenCtl and SortId1 to SortId4 give each area a
' block of 64 slots starting at 0, 64 and 128. FormSet and KetaSuu place the same blocks after
' JigenTotal + 6, behind the master entries at 6 + id - 1. Every branch ends with the same tail:
' the filter check, the sort-control reset, the ranking update and the saved flag.
Option Strict Off
Option Explicit On
imports Datalizer.ViewSheet
imports excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core
Imports ImageComboBoxControl

Partial Public Class Document
    Implements IDisposable


    ''' <summary>
    ''' pos is the 0-based slot within the chosen area. It may equal the current count to append,
    ''' which leaves nothing to shift. The item's data comes entirely from dworkinfo, so that object
    ''' must be filled before the call.
    ''' </summary>
    Public Sub DspInsertJigen(ByVal id As Integer, ByVal pos As Integer)

        Dim i As Integer
        ' Reused flag. In the kind 0/3 block it marks kind-0 items whose stored master kind
        ' (MSortId0) is 1 or 2. Afterwards it is reset and marks items that get text-style
        ' formatting.
        Dim daflg As Boolean

        ' G area: per-slot arrays use slot = pos directly, while FormSet and KetaSuu use
        ' JigenTotal + pos + 6.
        If id = 1 Then

            '軸への項目挿入

            '同じ軸の下の項目は１つずらす
            If pos <= dispinfo.GJigenSuu - 1 Then
                ' The loop copies downward from the last item so each slot is read before it is
                ' overwritten. Example: with GJigenSuu = 3 and pos = 1, slot 2 goes to 3, then 1
                ' goes to 2, and slot 1 is then free for the new item. Copying upward would repeat
                ' slot 1's values into every later slot.
                For i = dispinfo.GJigenSuu - 1 To pos Step -1
                    dispinfo.GJigen(i + 1) = dispinfo.GJigen(i)
                    dispinfo.GJigenId(i + 1) = dispinfo.GJigenId(i)
                    dispinfo.JigenCtl(i + 1) = dispinfo.JigenCtl(i)
                    dispinfo.SortId1(i + 1) = dispinfo.SortId1(i)
                    dispinfo.SortId2(i + 1) = dispinfo.SortId2(i)
                    dispinfo.SortId3(i + 1) = dispinfo.SortId3(i)
                    dispinfo.SortId4(i + 1) = dispinfo.SortId4(i)
                    dispinfo.SortId5(i + 1) = dispinfo.SortId5(i)
                    ' FormSet and KetaSuu shift in step with the per-slot arrays, at the same
                    ' offset used for the insert below. Without this, formats would stay attached
                    ' to the wrong items.
                    dispinfo.FormSet(dispinfo.JigenTotal + i + 1 + 6) = dispinfo.FormSet(dispinfo.JigenTotal + i + 6)
                    dispinfo.KetaSuu(dispinfo.JigenTotal + i + 1 + 6) = dispinfo.KetaSuu(dispinfo.JigenTotal + i + 6)
                    dispinfo.ViewParam.WebParam.RowFormat(i + 1) = dispinfo.ViewParam.WebParam.RowFormat(i)
                Next i
            End If

            '選択された項目を挿入
            dispinfo.GJigen(pos) = dworkinfo.DgJigen
            ' For kind 3 the caption comes from GetJigen2 rather than from DgJigen.
            If dworkinfo.DgJigenKind = 3 Then
                dispinfo.GJigen(pos) = GetJigen2(dworkinfo.DgJigenId)
            End If
            dispinfo.GJigenId(pos) = dworkinfo.DgJigenId
            dispinfo.FormSet(dispinfo.JigenTotal + pos + 6) = dworkinfo.DgFormSet
            dispinfo.KetaSuu(dispinfo.JigenTotal + pos + 6) = dworkinfo.DgKetaSuu
            ' The count goes up before the TotalDspId checks below. So GJigenSuu <> 1 there means
            ' an item already existed, and at pos 0 that item now sits in slot 1.
            dispinfo.GJigenSuu = dispinfo.GJigenSuu + 1
            dispinfo.JigenCtl(pos) = 0
            dispinfo.SortId1(pos) = 0
            dispinfo.SortId2(pos) = 0
            dispinfo.SortId3(pos) = 0
            dispinfo.SortId4(pos) = 0
            ' Defaults for a fresh slot. Only the G area has a SortId5 slot, and its default is 2
            ' rather than 0.
            dispinfo.SortId5(pos) = 2
            ' Kinds 1 and 2 carry their own sort settings in dworkinfo, so those settings replace
            ' the defaults.
            If dworkinfo.DgJigenKind = 1 Or dworkinfo.DgJigenKind = 2 Then
                dispinfo.JigenCtl(pos) = dworkinfo.DgJigenCtl
                'from V3.0.0.1
                dispinfo.SortId1(pos) = dworkinfo.DgSortId1
                dispinfo.SortId2(pos) = dworkinfo.DgSortId2
                dispinfo.SortId3(pos) = dworkinfo.DgSortId3
                dispinfo.SortId4(pos) = dworkinfo.DgSortId4
                dispinfo.SortId5(pos) = dworkinfo.DgSortId5
                'from V2.1.0.2
                If dworkinfo.DgJigenKind = 2 Then
                    ' For kind 2, a normal item takes SortId5 from its master entry; the master
                    ' arrays are indexed by id - 1.
                    If (AppClass.cSub.IsNomalItemId(dworkinfo.DgJigenId) = True) Then
                        dispinfo.SortId5(pos) = dispinfo.MSortId5(dworkinfo.DgJigenId - 1)
                    End If
                End If
                'from V1.5.1.152 不具合対策
                If dispinfo.TotalDspId = 3 Then
                    If pos = 0 Then
                        If dworkinfo.DgSortId2 = 1 Then
                            dispinfo.SortId2(pos) = 0
                        End If
                        If dispinfo.GJigenSuu <> 1 Then
                            If dispinfo.SortId2(pos + 1) = 0 Then dispinfo.SortId2(pos + 1) = 1
                        End If
                    Else
                        If dworkinfo.DgJigenIndex = 0 Then
                            If dispinfo.SortId2(pos) = 0 Then
                                dispinfo.SortId2(pos) = 1
                            End If
                        End If
                    End If
                    ' After placement, a SortId2 of 1 is cleared on a first slot. For kind 2 this
                    ' is the first R slot (64), and only while the R axis has items. For kind 1 it
                    ' is the first G slot (0).
                    If dworkinfo.DgJigenKind = 2 Then
                        If dispinfo.RJigenSuu <> 0 Then
                            If dispinfo.SortId2(64) = 1 Then
                                dispinfo.SortId2(64) = 0
                            End If
                        End If
                    Else
                        If dispinfo.SortId2(0) = 1 Then
                            dispinfo.SortId2(0) = 0
                        End If
                    End If
                End If
            End If

            ' Kinds 0 and 3 have no sort settings in dworkinfo. They take them from the masters or
            ' from the TotalDspId rules instead.
            If dworkinfo.DgJigenKind = 0 Or dworkinfo.DgJigenKind = 3 Then
                daflg = False
                If Not AppClass.cSub.IsCustomAllItemId(dworkinfo.DgJigenId) Then
                    ' And does not short-circuit, so MSortId0(DgJigenId - 1) is read even for kind
                    ' 3. Any item that is not a custom-all item therefore needs a valid 1-based id
                    ' here.
                    If dworkinfo.DgJigenKind = 0 And (dispinfo.MSortId0(dworkinfo.DgJigenId - 1) = 1 Or dispinfo.MSortId0(dworkinfo.DgJigenId - 1) = 2) Then
                        daflg = True
                    End If
                End If
                If daflg Then
                    ' A kind-0 item whose stored master kind is 1 or 2 copies its master sort
                    ' settings, indexed at id - 1. The TotalDspId = 3 rules are then applied on
                    ' top of those settings.
                    dispinfo.SortId1(pos) = dispinfo.MSortId1(dworkinfo.DgJigenId - 1)
                    dispinfo.SortId2(pos) = dispinfo.MSortId2(dworkinfo.DgJigenId - 1)
                    dispinfo.SortId3(pos) = dispinfo.MSortId3(dworkinfo.DgJigenId - 1)
                    dispinfo.SortId4(pos) = dispinfo.MSortId4(dworkinfo.DgJigenId - 1)
                    If (AppClass.cSub.IsNomalItemId(dworkinfo.DgJigenId) = True) Then
                        dispinfo.SortId5(pos) = dispinfo.MSortId5(dworkinfo.DgJigenId - 1)
                    End If
                    If dispinfo.TotalDspId = 3 Then
                        If pos = 0 Then
                            If dispinfo.SortId2(pos) = 1 Then
                                dispinfo.SortId2(pos) = 0
                            End If
                            ' Same pattern as for kinds 1/2: slot 0 keeps 0, and the former first
                            ' item, now at pos + 1, is raised to 1 if it was 0.
                            If dispinfo.GJigenSuu <> 1 Then
                                If dispinfo.SortId2(pos + 1) = 0 Then dispinfo.SortId2(pos + 1) = 1
                            End If
                        Else
                            dispinfo.SortId2(pos) = 1
                        End If
                    End If
                Else
                    If dispinfo.TotalDspId = 3 Then
                        If pos = 0 Then
                            dispinfo.SortId2(pos) = 0
                            If dispinfo.GJigenSuu <> 1 Then
                                If dispinfo.SortId2(pos + 1) = 0 Then dispinfo.SortId2(pos + 1) = 1
                            End If
                        Else
                            dispinfo.SortId2(pos) = 1
                        End If
                    Else
                        ' Outside TotalDspId = 3, SortId2 takes the TotalDspId value itself. For
                        ' example, TotalDspId 1 gives SortId2 1.
                        dispinfo.SortId2(pos) = dispinfo.TotalDspId
                    End If
                    ' GroupSup forces SortId4 to 1, but only on this path without master settings.
                    If dispinfo.GroupSup Then dispinfo.SortId4(pos) = 1
                End If
            End If

            ' The flag now selects text-style items: kind 3, or a kind-0 item whose stored master
            ' kind is 3. For custom-all items, kind 0 alone is enough, because their MSortId0
            ' entry is not consulted.
            daflg = False
            If Not AppClass.cSub.IsCustomAllItemId(dworkinfo.DgJigenId) Then
                If dworkinfo.DgJigenKind = 3 Or (dworkinfo.DgJigenKind = 0 And dispinfo.MSortId0(dworkinfo.DgJigenId - 1) = 3) Then
                    daflg = True
                End If
            Else
                If dworkinfo.DgJigenKind = 3 Or dworkinfo.DgJigenKind = 0 Then
                    daflg = True
                End If
            End If
            If daflg Then
                dispinfo.FormSet(dispinfo.JigenTotal + pos + 6).TNumberFormatLocal = AppClass.cSub.GetSystemFormatLocal()
                dispinfo.FormSet(dispinfo.JigenTotal + pos + 6).HHorizontalAlignment = xlLeft
                ' Colour index 48 becomes 15 here. The Syuukei branch swaps 15 back to 48 for
                ' numeric items, so these two indices toggle between text and numeric use.
                If dispinfo.FormSet(dispinfo.JigenTotal + pos + 6).IPColorIndex = 48 Then dispinfo.FormSet(dispinfo.JigenTotal + pos + 6).IPColorIndex = 15
                If dworkinfo.DgJigenKind = 3 Then
                    dispinfo.SortId1(pos) = dworkinfo.DgSortId2
                    ' SortId1 is limited to 0 or 1: 0 and 1 are kept, and any value above 1 (for
                    ' example 2) becomes 0.
                    If dispinfo.SortId1(pos) > 1 Then dispinfo.SortId1(pos) = 0
                Else
                    If Not AppClass.cSub.IsCustomAllItemId(dworkinfo.DgJigenId) Then
                        dispinfo.SortId1(pos) = dispinfo.MSortId2(dworkinfo.DgJigenId - 1)
                        If dispinfo.SortId1(pos) > 1 Then dispinfo.SortId1(pos) = 0
                    End If
                End If
            End If

            '書式を設定
            dispinfo.ViewParam.WebParam.RowFormat(pos) = dworkinfo.DgItemFormat

            '階層制御の設定
            If dispinfo.GDrillCtl <> 0 Then
                ' This runs only while drill control is active on the G axis. Slot 0 always gets
                ' -1.
                If pos = 0 Then
                    dispinfo.JigenCtl(pos) = -1
                Else
                    If dispinfo.JigenCtl(pos - 1) <> 0 Then
                        If dispinfo.JigenCtl(pos - 1) > 0 Then
                            ' If the previous slot is positive, the new slot gets 33 and the axis
                            ' drill counter goes up by one. If the previous slot is 0, the value
                            ' set earlier for this slot is kept.
                            dispinfo.JigenCtl(pos) = 33
                            dispinfo.GDrillCtl = dispinfo.GDrillCtl + 1
                            ' Values 1 to 99 mark a previous slot whose search id has not yet been
                            ' copied. Once SetWSearchId2 copies it, 100 is added. Example: 5
                            ' becomes 105, while a previous 133 is left alone and SetWSearchId2 is
                            ' not called.
                            If dispinfo.JigenCtl(pos - 1) > 0 And dispinfo.JigenCtl(pos - 1) < 100 Then
                                SetWSearchId2(dispinfo.GJigenId(pos - 1), GetDSearchId2(dispinfo.GJigenId(pos - 1)))
                                dispinfo.JigenCtl(pos - 1) = dispinfo.JigenCtl(pos - 1) + 100
                            End If
                        Else
                            ' A negative previous slot passes -1 on to the new slot.
                            dispinfo.JigenCtl(pos) = -1
                        End If
                    End If
                End If
            End If

        ElseIf id = 2 Then

            'X軸への項目挿入

            '同じ軸の右の項目は１つずらす
            If pos <= dispinfo.RJigenSuu - 1 Then
                ' R area: per-slot arrays use 64 + pos, FormSet and KetaSuu use JigenTotal + 64 +
                ' pos + 6, and ColFormat uses pos. The R shift does not move SortId5.
                For i = dispinfo.RJigenSuu - 1 To pos Step -1
                    dispinfo.RJigen(i + 1) = dispinfo.RJigen(i)
                    dispinfo.RJigenId(i + 1) = dispinfo.RJigenId(i)
                    dispinfo.JigenCtl(64 + i + 1) = dispinfo.JigenCtl(64 + i)
                    dispinfo.SortId1(64 + i + 1) = dispinfo.SortId1(64 + i)
                    dispinfo.SortId2(64 + i + 1) = dispinfo.SortId2(64 + i)
                    dispinfo.SortId3(64 + i + 1) = dispinfo.SortId3(64 + i)
                    dispinfo.SortId4(64 + i + 1) = dispinfo.SortId4(64 + i)

                    ' Formats shift in the same downward order as the per-slot arrays.
                    dispinfo.FormSet(dispinfo.JigenTotal + 64 + i + 1 + 6) = dispinfo.FormSet(dispinfo.JigenTotal + 64 + i + 6)
                    dispinfo.KetaSuu(dispinfo.JigenTotal + 64 + i + 1 + 6) = dispinfo.KetaSuu(dispinfo.JigenTotal + 64 + i + 6)
                    dispinfo.ViewParam.WebParam.ColFormat(i + 1) = dispinfo.ViewParam.WebParam.ColFormat(i)
                Next i
            End If

            '選択された項目を挿入
            dispinfo.RJigen(pos) = dworkinfo.DgJigen
            If dworkinfo.DgJigenKind = 3 Then
                dispinfo.RJigen(pos) = GetJigen2(dworkinfo.DgJigenId)
            End If

            dispinfo.RJigenId(pos) = dworkinfo.DgJigenId
            dispinfo.FormSet(dispinfo.JigenTotal + 64 + pos + 6) = dworkinfo.DgFormSet
            dispinfo.KetaSuu(dispinfo.JigenTotal + 64 + pos + 6) = dworkinfo.DgKetaSuu
            dispinfo.RJigenSuu = dispinfo.RJigenSuu + 1
            dispinfo.JigenCtl(64 + pos) = 0
            dispinfo.SortId1(64 + pos) = 0
            dispinfo.SortId2(64 + pos) = 0
            dispinfo.SortId3(64 + pos) = 0
            dispinfo.SortId4(64 + pos) = 0
            If dworkinfo.DgJigenKind = 1 Or dworkinfo.DgJigenKind = 2 Then
                dispinfo.JigenCtl(64 + pos) = dworkinfo.DgJigenCtl
                'from V3.0.0.1
                dispinfo.SortId1(64 + pos) = dworkinfo.DgSortId1
                dispinfo.SortId2(64 + pos) = dworkinfo.DgSortId2
                dispinfo.SortId3(64 + pos) = dworkinfo.DgSortId3
                dispinfo.SortId4(64 + pos) = dworkinfo.DgSortId4
                'from V2.1.0.2
                If dworkinfo.DgJigenKind = 1 Then
                    If (AppClass.cSub.IsNomalItemId(dworkinfo.DgJigenId) = True) Then
                        ' On this axis, a kind-1 normal item writes its DgSortId5 into the master
                        ' MSortId5 entry. The G branch does the reverse for kind 2 and reads from
                        ' the master.
                        dispinfo.MSortId5(dworkinfo.DgJigenId - 1) = dworkinfo.DgSortId5
                    End If
                End If
                'from V1.5.1.152 不具合対策
                If dispinfo.TotalDspId = 3 Then
                    If pos = 0 Then
                        If dworkinfo.DgSortId2 = 1 Then
                            dispinfo.SortId2(64 + pos) = 0
                        End If
                        If dispinfo.RJigenSuu <> 1 Then
                            If dispinfo.SortId2(64 + pos + 1) = 0 Then dispinfo.SortId2(64 + pos + 1) = 1
                        End If
                    Else
                        If dworkinfo.DgJigenIndex = 0 Then
                            If dispinfo.SortId2(64 + pos) = 0 Then
                                dispinfo.SortId2(64 + pos) = 1
                            End If
                        End If
                    End If

                    ' For kind 1, a SortId2 of 1 on the first G slot is cleared while G has items.
                    ' For any other kind, the first R slot (64) is cleared.
                    If dworkinfo.DgJigenKind = 1 Then
                        If dispinfo.GJigenSuu <> 0 Then
                            If dispinfo.SortId2(0) = 1 Then
                                dispinfo.SortId2(0) = 0
                            End If
                        End If
                    Else
                        If dispinfo.SortId2(64) = 1 Then
                            dispinfo.SortId2(64) = 0
                        End If
                    End If
                End If
            End If
            If dworkinfo.DgJigenKind = 0 Or dworkinfo.DgJigenKind = 3 Then
                daflg = False
                If Not AppClass.cSub.IsCustomAllItemId(dworkinfo.DgJigenId) Then
                    If dworkinfo.DgJigenKind = 0 And (dispinfo.MSortId0(dworkinfo.DgJigenId - 1) = 1 Or dispinfo.MSortId0(dworkinfo.DgJigenId - 1) = 2) Then
                        daflg = True
                    End If
                End If
                If daflg Then
                    dispinfo.SortId1(64 + pos) = dispinfo.MSortId1(dworkinfo.DgJigenId - 1)
                    dispinfo.SortId2(64 + pos) = dispinfo.MSortId2(dworkinfo.DgJigenId - 1)
                    dispinfo.SortId3(64 + pos) = dispinfo.MSortId3(dworkinfo.DgJigenId - 1)
                    dispinfo.SortId4(64 + pos) = dispinfo.MSortId4(dworkinfo.DgJigenId - 1)
                    ' The master copy here covers SortId1 to SortId4 only, because R slots carry
                    ' no SortId5.
                    If dispinfo.TotalDspId = 3 Then
                        If pos = 0 Then
                            If dispinfo.SortId2(64 + pos) = 1 Then
                                dispinfo.SortId2(64 + pos) = 0
                            End If
                            If dispinfo.RJigenSuu <> 1 Then
                                If dispinfo.SortId2(64 + pos + 1) = 0 Then dispinfo.SortId2(64 + pos + 1) = 1
                            End If
                        Else
                            dispinfo.SortId2(64 + pos) = 1
                        End If
                    End If
                Else
                    If dispinfo.TotalDspId = 3 Then
                        If pos = 0 Then
                            dispinfo.SortId2(64 + pos) = 0
                            If dispinfo.RJigenSuu <> 1 Then
                                If dispinfo.SortId2(64 + pos + 1) = 0 Then dispinfo.SortId2(64 + pos + 1) = 1
                            End If
                        Else
                            dispinfo.SortId2(64 + pos) = 1
                        End If
                    Else
                        dispinfo.SortId2(64 + pos) = dispinfo.TotalDspId
                    End If
                    ' GroupSup affects R slots the same way it affects G slots.
                    If dispinfo.GroupSup Then dispinfo.SortId4(64 + pos) = 1
                End If
            End If

            daflg = False
            If Not AppClass.cSub.IsCustomAllItemId(dworkinfo.DgJigenId) Then
                If dworkinfo.DgJigenKind = 3 Or (dworkinfo.DgJigenKind = 0 And dispinfo.MSortId0(dworkinfo.DgJigenId - 1) = 3) Then
                    daflg = True
                End If
            Else
                If dworkinfo.DgJigenKind = 3 Or dworkinfo.DgJigenKind = 0 Then
                    daflg = True
                End If
            End If
            ' Same text formatting and SortId1 limit as in the G branch, applied at the R offsets.
            If daflg Then
                dispinfo.FormSet(dispinfo.JigenTotal + 64 + pos + 6).TNumberFormatLocal = AppClass.cSub.GetSystemFormatLocal()
                dispinfo.FormSet(dispinfo.JigenTotal + 64 + pos + 6).HHorizontalAlignment = xlLeft
                If dispinfo.FormSet(dispinfo.JigenTotal + 64 + pos + 6).IPColorIndex = 48 Then dispinfo.FormSet(dispinfo.JigenTotal + 64 + pos + 6).IPColorIndex = 15
                If dworkinfo.DgJigenKind = 3 Then
                    dispinfo.SortId1(64 + pos) = dworkinfo.DgSortId2
                    If dispinfo.SortId1(64 + pos) > 1 Then dispinfo.SortId1(64 + pos) = 0
                Else
                    If Not AppClass.cSub.IsCustomAllItemId(dworkinfo.DgJigenId) Then
                        dispinfo.SortId1(64 + pos) = dispinfo.MSortId2(dworkinfo.DgJigenId - 1)
                        If dispinfo.SortId1(64 + pos) > 1 Then dispinfo.SortId1(64 + pos) = 0
                    End If
                End If
            End If

            '書式を設定
            dispinfo.ViewParam.WebParam.ColFormat(pos) = dworkinfo.DgItemFormat

            '階層制御の設定
            If dispinfo.RDrillCtl <> 0 Then
                ' R drill control mirrors the G rules, using RDrillCtl and slots 64 + pos.
                If pos = 0 Then
                    dispinfo.JigenCtl(64 + pos) = -1
                Else
                    If dispinfo.JigenCtl(64 + pos - 1) <> 0 Then
                        If dispinfo.JigenCtl(64 + pos - 1) > 0 Then
                            dispinfo.JigenCtl(64 + pos) = 33
                            dispinfo.RDrillCtl = dispinfo.RDrillCtl + 1
                            If dispinfo.JigenCtl(64 + pos - 1) > 0 And dispinfo.JigenCtl(64 + pos - 1) < 100 Then
                                ' RJigenId is indexed by pos - 1 without the 64 offset, because
                                ' the id arrays hold one axis each.
                                SetWSearchId2(dispinfo.RJigenId(pos - 1), GetDSearchId2(dispinfo.RJigenId(pos - 1)))
                                dispinfo.JigenCtl(64 + pos - 1) = dispinfo.JigenCtl(64 + pos - 1) + 100
                            End If
                        Else
                            dispinfo.JigenCtl(64 + pos) = -1
                        End If
                    End If
                End If
            End If

        ElseIf id = 3 Then

            'データ部への項目挿入

            '同じ軸の右の項目は１つずらす
            If pos <= dispinfo.SyuukeiSuu - 1 Then
                ' Syuukei area: per-slot arrays use 128 + pos, and FormSet and KetaSuu use
                ' JigenTotal + 128 + pos + 6.
                For i = dispinfo.SyuukeiSuu - 1 To pos Step -1
                    dispinfo.Syuukei(i + 1) = dispinfo.Syuukei(i)
                    dispinfo.SyuukeiId(i + 1) = dispinfo.SyuukeiId(i)
                    dispinfo.JigenCtl(128 + i + 1) = dispinfo.JigenCtl(128 + i)
                    dispinfo.SortId1(128 + i + 1) = dispinfo.SortId1(128 + i)
                    dispinfo.SortId2(128 + i + 1) = dispinfo.SortId2(128 + i)
                    dispinfo.SortId3(128 + i + 1) = dispinfo.SortId3(128 + i)
                    dispinfo.SortId4(128 + i + 1) = dispinfo.SortId4(128 + i)

                    dispinfo.FormSet(dispinfo.JigenTotal + 64 + 64 + i + 1 + 6) = dispinfo.FormSet(dispinfo.JigenTotal + 64 + 64 + i + 6)
                    dispinfo.KetaSuu(dispinfo.JigenTotal + 64 + 64 + i + 1 + 6) = dispinfo.KetaSuu(dispinfo.JigenTotal + 64 + 64 + i + 6)
                    dispinfo.ViewParam.WebParam.SumFormat(i + 1) = dispinfo.ViewParam.WebParam.SumFormat(i)
                Next i
            End If

            '選択された項目を挿入
            dispinfo.Syuukei(pos) = dworkinfo.DgJigen
            dispinfo.SyuukeiId(pos) = dworkinfo.DgJigenId
            dispinfo.FormSet(dispinfo.JigenTotal + 64 + 64 + pos + 6) = dworkinfo.DgFormSet
            dispinfo.KetaSuu(dispinfo.JigenTotal + 64 + 64 + pos + 6) = dworkinfo.DgKetaSuu
            dispinfo.SyuukeiSuu = dispinfo.SyuukeiSuu + 1
            dispinfo.JigenCtl(128 + pos) = 0
            dispinfo.SortId1(128 + pos) = 0
            dispinfo.SortId2(128 + pos) = 0
            dispinfo.SortId3(128 + pos) = 0
            dispinfo.SortId4(128 + pos) = 0
            ' In this area only kind 3 copies its sort settings from dworkinfo; every other kind
            ' is worked out below.
            If dworkinfo.DgJigenKind = 3 Then
                dispinfo.JigenCtl(128 + pos) = dworkinfo.DgJigenCtl
                'from V3.0.0.1
                dispinfo.SortId1(128 + pos) = dworkinfo.DgSortId1
                dispinfo.SortId2(128 + pos) = dworkinfo.DgSortId2
                dispinfo.SortId3(128 + pos) = dworkinfo.DgSortId3
                dispinfo.SortId4(128 + pos) = dworkinfo.DgSortId4
            End If

            ' Non-kind-3 items are treated as numeric. They get a thousands-separator format and
            ' general alignment, and colour index 15 becomes 48.
            If dworkinfo.DgJigenKind <> 3 Then
                '数値項目の場合は型を設定
                dispinfo.FormSet(dispinfo.JigenTotal + 64 + 64 + pos + 6).TNumberFormatLocal = "#,##0_ "
                dispinfo.FormSet(dispinfo.JigenTotal + 64 + 64 + pos + 6).HHorizontalAlignment = 1 'xlGeneral
                If dispinfo.FormSet(dispinfo.JigenTotal + 64 + 64 + pos + 6).IPColorIndex = 15 Then dispinfo.FormSet(dispinfo.JigenTotal + 64 + 64 + pos + 6).IPColorIndex = 48

                ' Ids below 1000 index the master arrays at id - 1. Higher ids are handled in the
                ' Else branch further down.
                If dworkinfo.DgJigenId < 1000 Then
                    If dworkinfo.DgJigenKind = 0 And dispinfo.MSortId0(dworkinfo.DgJigenId - 1) = 3 Then
                        dispinfo.SortId1(128 + pos) = dispinfo.MSortId1(dworkinfo.DgJigenId - 1)
                        dispinfo.SortId2(128 + pos) = dispinfo.MSortId2(dworkinfo.DgJigenId - 1)
                        dispinfo.SortId3(128 + pos) = dispinfo.MSortId3(dworkinfo.DgJigenId - 1)
                        dispinfo.SortId4(128 + pos) = dispinfo.MSortId4(dworkinfo.DgJigenId - 1)
                    Else
                        ' Or evaluates all five comparisons, so GetJigenKata2 runs five times. Any
                        ' type name other than these five sets SortId1 to 3.
                        If GetJigenKata2(dworkinfo.DgJigenId).Equals("INTEGER") Or GetJigenKata2(dworkinfo.DgJigenId).Equals("INT") Or
                          GetJigenKata2(dworkinfo.DgJigenId).Equals("DOUBLE") Or GetJigenKata2(dworkinfo.DgJigenId).Equals("REAL") Or
                          GetJigenKata2(dworkinfo.DgJigenId).Equals("NUMERIC") Then
                        Else
                            dispinfo.SortId1(128 + pos) = 3
                        End If
                    End If
                    ' SortId2 takes DgSortId1 here, not DgSortId2. A kind-0 item with master kind
                    ' 1 or 2 likewise takes MSortId1 into SortId2.
                    If dworkinfo.DgJigenKind = 1 Or dworkinfo.DgJigenKind = 2 Then
                        dispinfo.SortId2(128 + pos) = dworkinfo.DgSortId1
                        'from V3.0.0.1
                        If dworkinfo.DgJigenKind = 1 Then
                            If (AppClass.cSub.IsNomalItemId(dworkinfo.DgJigenId) = True) Then
                                dispinfo.MSortId5(dworkinfo.DgJigenId - 1) = dworkinfo.DgSortId5
                            End If
                        End If
                    ElseIf dworkinfo.DgJigenKind = 0 And (dispinfo.MSortId0(dworkinfo.DgJigenId - 1) = 1 Or dispinfo.MSortId0(dworkinfo.DgJigenId - 1) = 2) Then
                        dispinfo.SortId2(128 + pos) = dispinfo.MSortId1(dworkinfo.DgJigenId - 1)
                    End If
                Else
                    If AppClass.cSub.IsCustomAllItemId(dworkinfo.DgJigenId) Then
                        If GetJigenKata2(dworkinfo.DgJigenId).Equals("INTEGER") Or GetJigenKata2(dworkinfo.DgJigenId).Equals("INT") Or
                          GetJigenKata2(dworkinfo.DgJigenId).Equals("DOUBLE") Or GetJigenKata2(dworkinfo.DgJigenId).Equals("REAL") Or
                          GetJigenKata2(dworkinfo.DgJigenId).Equals("NUMERIC") Then
                        Else
                            dispinfo.SortId1(128 + pos) = 3
                        End If
                    Else
                        ' ExtItemInfo must start with a record count, followed by at least that
                        ' many records split by the system delimiter. Each record holds
                        ' tab-separated fields: field 0 is the item id and field 5 is passed to
                        ' SyuukeiDispIdConvertEx. A shorter list, or a non-numeric id, raises an
                        ' error from the array access or CInt.
                        Dim syuuke() As String = Split(dispinfo.ExtItemInfo, AppClass.cSub.GetSystemCondDelmit())
                        Dim itxmp() As String
                        For i = 1 To CInt(syuuke(0))
                            itxmp = Split(syuuke(i), vbTab)
                            If dworkinfo.DgJigenId = CInt(itxmp(0)) Then
                                ' The first matching record sets SortId1 and ends the search. If
                                ' no record matches, SortId1 keeps the 0 set above.
                                dispinfo.SortId1(128 + pos) = AppClass.cSub.SyuukeiDispIdConvertEx(0, CInt(itxmp(5)))
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            '書式を設定
            dispinfo.ViewParam.WebParam.SumFormat(pos) = dworkinfo.DgItemFormat
        Else
            '対象項目の見出し、型等の再設定
            If dworkinfo.DgJigenId < 1000 Then
                ' Master update. Ids below 1000 with a kind other than 0 are recorded. A kind-0 id
                ' below 1000 changes nothing, and nothing is recorded in the sort masters for ids
                ' of 1000 and above.
                If dworkinfo.DgJigenKind <> 0 Then
                    ' MSortId0 stores the item's kind. This is the value the insert branches read
                    ' later when a kind-0 item arrives, for example to treat it as text when it is
                    ' 3.
                    dispinfo.MSortId0(dworkinfo.DgJigenId - 1) = dworkinfo.DgJigenKind
                    dispinfo.MSortId1(dworkinfo.DgJigenId - 1) = dworkinfo.DgSortId1
                    dispinfo.MSortId2(dworkinfo.DgJigenId - 1) = dworkinfo.DgSortId2
                    dispinfo.MSortId3(dworkinfo.DgJigenId - 1) = dworkinfo.DgSortId3
                    dispinfo.MSortId4(dworkinfo.DgJigenId - 1) = dworkinfo.DgSortId4
                    If dworkinfo.DgJigenKind = 1 Then
                        If (AppClass.cSub.IsNomalItemId(dworkinfo.DgJigenId) = True) Then
                            dispinfo.MSortId5(dworkinfo.DgJigenId - 1) = dworkinfo.DgSortId5
                        End If
                    End If
                    ' Master formats sit at 6 + id - 1, ahead of the axis blocks; for example, id
                    ' 1 uses index 6.
                    dispinfo.FormSet(dworkinfo.DgJigenId - 1 + 6) = dworkinfo.DgFormSet
                    dispinfo.KetaSuu(dworkinfo.DgJigenId - 1 + 6) = dworkinfo.DgKetaSuu
                    ' Kind 3 masters get the same text format, left alignment and 48-to-15 colour
                    ' swap that text items get on the axes.
                    If dworkinfo.DgJigenKind = 3 Then
                        dispinfo.FormSet(dworkinfo.DgJigenId - 1 + 6).TNumberFormatLocal = AppClass.cSub.GetSystemFormatLocal()
                        dispinfo.FormSet(dworkinfo.DgJigenId - 1 + 6).HHorizontalAlignment = xlLeft
                        If dispinfo.FormSet(dworkinfo.DgJigenId - 1 + 6).IPColorIndex = 48 Then dispinfo.FormSet(dworkinfo.DgJigenId - 1 + 6).IPColorIndex = 15
                    End If
                    'from V1.5.1.16 不具合対策
                    If dworkinfo.DgJigenKind = 1 Or dworkinfo.DgJigenKind = 2 Then
                        ' With TotalDspId = 3 and DgJigenIndex 0, a SortId2 of 1 is cleared on the
                        ' first slot of the matching axis. Kind 1 uses G slot 0 and kind 2 uses R
                        ' slot 64, each only while that axis has items.
                        If dworkinfo.DgJigenIndex = 0 Then
                            If dispinfo.TotalDspId = 3 Then
                                If (dworkinfo.DgJigenKind = 1) Then
                                    If dispinfo.GJigenSuu <> 0 Then
                                        If dispinfo.SortId2(0) = 1 Then dispinfo.SortId2(0) = 0
                                    End If
                                Else
                                    If dispinfo.RJigenSuu <> 0 Then
                                        If dispinfo.SortId2(64) = 1 Then dispinfo.SortId2(64) = 0
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                If dworkinfo.DgJigenId < 2000 Then
                    If dworkinfo.DgJigenId < 1100 Then
                        ' Ids 1001 to 1099 map to FormSet and KetaSuu at JigenTotal + 6 + 192 +
                        ' (id - 1001), just past the Syuukei block. For example, id 1005 gives
                        ' JigenTotal + 202. Ids from 1100 upward change nothing here.
                        Dim ii As Integer = dworkinfo.DgJigenId - 1001
                        dispinfo.FormSet(dispinfo.JigenTotal + 6 + 192 + ii) = dworkinfo.DgFormSet
                        dispinfo.KetaSuu(dispinfo.JigenTotal + 6 + 192 + ii) = dworkinfo.DgKetaSuu
                    End If
                End If

            End If
        End If

        '抽出条件の更新
        AppClass.cSub.FilterDataCheck()

        'column reset
        SSortCtlDataReset()

        ' The tail runs after every branch, including the master-only update. The filter check and
        ' sort reset above have therefore already seen the new layout when the ranking data is
        ' refreshed and the document is marked.
        SetDispBusy(False)

        'dispinfo初期設定
        UpdateDisplayRankingData(dworkinfo.DgJigenKind, id, dworkinfo.DgJigenId)

        'ドキュメント保存
        SetDocumentSavedEx(True)
    End Sub

End Class
