Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class Document
    Implements IDisposable

#Region "表示制御情報の取得・設定"

    ''' <summary>
    ''' DrillDownBaseShikiMake's id: 1 is the edit sheet (G axis), 2 the list sheet (R axis).
    ''' </summary>
    Private Enum Mode
        HENSYU = 1
        ICHIRAN = 2
    End Enum

    ''' <summary>
    ''' Master-item status read at character 1 of GetMdiActionStatus: 1 marks a real dimension.
    ''' </summary>
    Private Enum CStat
        ''' <summary>
        ''' GetJigenIdMasterCut compares the status with the literal 1, which equals this member.
        ''' </summary>
        Syutoku_ZUP = 1
    End Enum

    ''' <summary>
    ''' Character position read by GetMdiActionStatus for the action state; 2 is the inquiry state.
    ''' </summary>
    Private Enum Action
        Syokai = 2
    End Enum

    ''' <summary>
    ''' Forwards to AppClass.ThisApplication on each read, so the document keeps no application
    ''' reference of its own; the Excel calls in this file go through AppClass.ThisApplication
    ''' directly rather than through this property.
    ''' </summary>
    Private ReadOnly Property ThisApplication() As Excel.Application
        Get
            Return AppClass.ThisApplication
        End Get
    End Property

    ''' <summary>
    ''' Likewise forwards to AppClass.cSub; GetJigenListCount and GetJigenId call AppClass.cSub
    ''' directly instead of this property.
    ''' </summary>
    Private ReadOnly Property cSub() As CommonSub
        Get
            Return AppClass.cSub
        End Get
    End Property

    ''' <summary>
    ''' Element 0 of a list joined by the system delimiter is its record count; an empty list
    ''' counts as 0.
    ''' </summary>
    Private Function GetJigenListCount(ByVal Data As String) As Integer
        ' Checked before splitting because Split of an empty string gives one empty element, and
        ' CInt of an empty string throws.
        If Data.Length = 0 Then
            Return 0
        End If
        ' Only element 0 is parsed, so the records after it are not checked here; a list whose
        ' first element is 2 followed by two records yields 2, and text in element 0 that is not
        ' an integer makes CInt throw.
        Return CInt(Split(Data, AppClass.cSub.GetSystemCondDelmit())(0))
    End Function

    ''' <summary>
    ''' 1 GJigenSuu, 2 RJigenSuu, 3 SyuukeiSuu, 0 the field items (MaskItemSuu). 99 counts the whole
    ''' item list that GetJigen and GetJigenId walk for id 0, and 11 only its entries after the
    ''' field items. Any other id returns 0.
    ''' </summary>
    Public Function GetJigenSuu(ByVal id As Integer) As Integer
        ' Starts at 0 so an id outside the Select cases returns 0 without reading dispinfo.
        Dim suu As Integer = 0

        Select Case id
            Case 1
                suu = dispinfo.GJigenSuu
            Case 2
                suu = dispinfo.RJigenSuu
            Case 3
                suu = dispinfo.SyuukeiSuu
            Case 0
                suu = dispinfo.MaskItemSuu
            Case 99, 11
                ' Sums the six lists that follow the field items; with PostInfo 3, calculated
                ' patterns 1, SqlFunctionCustom 0, SqlFunctionPattern 2, ExtPostInfo 0 and
                ' ExtItemInfo 4, id 11 returns 10. The last two are counted with GetJigenListCount
                ' on the raw strings, the same count GetJigenId walks with.
                suu = dispinfo.PostInfo.ListCount + GetPostCalPatterInfoCount() + GetSqlFunctionCustomCount() + _
                      GetSqlFunctionPatternCount() + GetJigenListCount(dispinfo.ExtPostInfo) + GetJigenListCount(dispinfo.ExtItemInfo)
                If id = 99 Then
                    ' Adding the field items lets id 99 also count the part GetJigenId walks first
                    ' for id 0; with MaskItemSuu 5 the example above gives 15.
                    suu = suu + dispinfo.MaskItemSuu
                End If
        End Select
        Return suu
    End Function

    ''' <summary>
    ''' Like SetJigen, any id other than 1 to 3 writes the DJigen side.
    ''' </summary>
    Public Sub SetJigenSuu(ByVal id As Integer, ByVal suu As Integer)
        ' Id 0 falls into the Else branch and writes DJigenSuu, whereas GetJigenSuu(0) reads
        ' MaskItemSuu, so the two calls with id 0 address different fields.
        If id = 1 Then
            dispinfo.GJigenSuu = suu
        ElseIf id = 2 Then
            dispinfo.RJigenSuu = suu
        ElseIf id = 3 Then
            dispinfo.SyuukeiSuu = suu
        Else
            dispinfo.DJigenSuu = suu
        End If
    End Sub

    ''' <summary>
    ''' Item id at pos in group id, in the same order as GetJigen: for ids other than 1 to 3 the
    ''' field items, then PostInfo, calculated patterns, SqlFunctionCustom, SqlFunctionPattern,
    ''' ExtPostInfo and ExtItemInfo. Returns -1 past the end.
    ''' </summary>
    Public Function GetJigenId(ByVal id As Integer, ByVal pos As Integer) As Integer
        ' Stays -1 when pos runs past the last list for ids other than 1 to 3.
        Dim cid As Integer = -1
        Dim posi As Integer

        If id = 1 Then
            ' For ids 1 to 3, pos indexes the axis array directly with no range check here, so the
            ' caller must keep pos below that axis count from GetJigenSuu.
            cid = dispinfo.GJigenId(pos)
        ElseIf id = 2 Then
            cid = dispinfo.RJigenId(pos)
        ElseIf id = 3 Then
            cid = dispinfo.SyuukeiId(pos)
        ElseIf pos < dispinfo.MaskItemSuu Then
            cid = dispinfo.MaskItemIdList(pos)
        Else
            posi = pos - dispinfo.MaskItemSuu
            If posi < dispinfo.PostInfo.ListCount Then
                cid = dispinfo.PostInfo.PostList(posi).ListId
            Else
                posi = posi - dispinfo.PostInfo.ListCount
                ' The array order fixes which position maps to which list, and it must match the
                ' order GetJigen uses, or positions resolve to the wrong item.
                For Each info As String In New String() {dispinfo.PostCalPatterInfo, dispinfo.SqlFunctionCustom, _
                        dispinfo.SqlFunctionPattern, dispinfo.ExtPostInfo, dispinfo.ExtItemInfo}
                    ' GetJigenListCount splits the string again on each test; an empty list counts
                    ' 0 and is passed over.
                    If posi < GetJigenListCount(info) Then
                        ' posi + 1 skips element 0, which holds the count, and the id is the text
                        ' before the record's first tab; for a list of two records, posi 1 reads
                        ' the third element and returns its leading number.
                        cid = CInt(Split(Split(info, AppClass.cSub.GetSystemCondDelmit())(posi + 1), vbTab)(0))
                        Exit For
                    End If
                    ' Moving to the next list subtracts this list's count, so posi becomes an
                    ' offset within that list; after the last list cid is still -1.
                    posi = posi - GetJigenListCount(info)
                Next
            End If
        End If
        Return cid
    End Function

    ''' <summary>
    ''' Like SetJigen, any id other than 1 to 3 writes DJigenId.
    ''' </summary>
    Public Sub SetJigenId(ByVal id As Integer, ByVal pos As Integer, ByVal cid As Integer)
        If id = 1 Then
            dispinfo.GJigenId(pos) = cid
        ElseIf id = 2 Then
            dispinfo.RJigenId(pos) = cid
        ElseIf id = 3 Then
            dispinfo.SyuukeiId(pos) = cid
        Else
            dispinfo.DJigenId(pos) = cid
        End If
    End Sub

    ''' <summary>
    ''' pos counts display entries of axis id including master items. Master entries (status other
    ''' than 1 in list id + 3) are cut out, so a master entry gives the dimension before it.
    ''' </summary>
    Public Function GetJigenIdMasterCut(ByVal id As Integer, ByVal pos As Integer) As Integer
        ' Starts at -1 so the first real dimension found raises it to index 0.
        Dim top As Integer = -1
        Dim i As Integer

        ' The range includes pos itself. With statuses 1, 2, 1, 2 at entries 0 to 3, pos 3 counts
        ' two real entries and returns GetJigenId(id, 1); pos 1 counts one and returns index 0,
        ' the dimension before that master entry.
        For i = 0 To pos
            ' List id + 3 holds the status for axis id, so axis 1 reads list 4 and axis 2 reads
            ' list 5.
            If GetMdiActionStatus(id + 3, i, 1) = 1 Then
                top = top + 1
            End If
        Next
        ' When no real dimension lies at or before pos, index 0 is used rather than -1.
        If top < 0 Then
            top = 0
        End If
        Return GetJigenId(id, top)
    End Function

    ''' <summary>
    ''' kind 1 to 4 reads SortId1 to SortId4 at (id - 1) * 64 + pos, like the Dg copies in
    ''' Document.DspDeleteJigen.vb. SortId5 (kind 5) is kept for id 1 only; other ids and kinds return 0.
    ''' </summary>
    Public Function GetSortId(ByVal id As Integer, ByVal kind As Integer, ByVal pos As Integer) As Integer
        ' Each group owns 64 slots in the shared arrays: id 1 with pos 5 is index 5, and id 2 with
        ' pos 3 is index 67. A pos above 63 would reach into the next group's slots.
        Dim idx As Integer = (id - 1) * 64 + pos
        Dim sid As Integer = 0

        Select Case kind
            Case 1
                sid = dispinfo.SortId1(idx)
            Case 2
                sid = dispinfo.SortId2(idx)
            Case 3
                sid = dispinfo.SortId3(idx)
            Case 4
                sid = dispinfo.SortId4(idx)
            Case 5
                If id = 1 Then
                    ' SortId5 is indexed by pos alone, not by idx, and is read only for id 1.
                    sid = dispinfo.SortId5(pos)
                End If
        End Select
        Return sid
    End Function

    ''' <summary>
    ''' Uses the same index rule as GetSortId, so a value written here for an id, kind and pos is
    ''' what GetSortId returns for them.
    ''' </summary>
    Public Sub SetSortId(ByVal id As Integer, ByVal kind As Integer, ByVal pos As Integer, ByVal Data As Integer)
        Dim idx As Integer = (id - 1) * 64 + pos

        Select Case kind
            Case 1
                dispinfo.SortId1(idx) = Data
            Case 2
                dispinfo.SortId2(idx) = Data
            Case 3
                dispinfo.SortId3(idx) = Data
            Case 4
                dispinfo.SortId4(idx) = Data
            Case 5
                If id = 1 Then
                    dispinfo.SortId5(pos) = Data
                End If
        End Select
        ' Called after the Select whatever it matched, so kinds outside 1 to 5, and kind 5 with an
        ' id other than 1, still reach it although nothing was written.
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' 1 reads GDrillCtl and 2 RDrillCtl; any other id returns 0.
    ''' </summary>
    Public Function GetDrillCtl(ByVal id As Integer) As Integer
        Dim ctl As Integer = 0
        If id = 1 Then
            ctl = dispinfo.GDrillCtl
        ElseIf id = 2 Then
            ctl = dispinfo.RDrillCtl
        End If
        Return ctl
    End Function

    ''' <summary>
    ''' As in GetDrillCtl, only ids 1 and 2 store a value, but SetDocumentSavedEx(True) runs for any
    ''' id.
    ''' </summary>
    Public Sub SetDrillCtl(ByVal id As Integer, ByVal Data As Integer)
        If id = 1 Then
            dispinfo.GDrillCtl = Data
        ElseIf id = 2 Then
            dispinfo.RDrillCtl = Data
        End If
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetSyuukeiDX(ByVal pos As Integer) As Integer
        Return dispinfo.SyuukeiDX(pos)
    End Function

    Public Function GetSyuukeiDY(ByVal pos As Integer) As Integer
        Return dispinfo.SyuukeiDY(pos)
    End Function

#End Region

#Region "検索条件"

    ''' <summary>
    ''' The item at pos of group id, as GetJigenId gives it, keyed into the K list.
    ''' </summary>
    Public Function GetKSearchId(ByVal id As Integer, ByVal pos As Integer) As String
        ' An item id below 2000 from GetJigenId reads dispinfo.KSearchId, and one from 2000 up
        ' goes through GetSqlSearchId kind 1, as GetKSearchId2 decides.
        Return GetKSearchId2(GetJigenId(id, pos))
    End Function

    Public Sub SetKSearchId(ByVal id As Integer, ByVal pos As Integer, ByVal data As String)
        ' None of the setters in this region calls SetDocumentSavedEx directly, unlike SetSortId
        ' and SetDrillCtl above.
        Call SetKSearchId2(GetJigenId(id, pos), data)
    End Sub

    Public Function GetDSearchId(ByVal id As Integer, ByVal pos As Integer) As String
        ' Same chain as GetKSearchId, resolved against the D list, kind 2.
        Return GetDSearchId2(GetJigenId(id, pos))
    End Function

    Public Sub SetDSearchId(ByVal id As Integer, ByVal pos As Integer, ByVal data As String)
        Call SetDSearchId2(GetJigenId(id, pos), data)
    End Sub

    ''' <summary>
    ''' Ids below 2000 index the fixed arrays, 1-based; larger ids are kept in SQL search list kind
    ''' 1 (K), 2 (D), 3 (W) or 4 (P), as in the wdispinfo twins of Document.SqlFunctionUpdate.vb.
    ''' </summary>
    Public Function GetKSearchId2(ByVal CId As Integer) As String
        ' The fixed arrays are zero-based while CId is one-based: CId 1 reads KSearchId(0) and CId
        ' 1999 reads KSearchId(1998); CId 2000 and up leave the arrays alone.
        If CId < 2000 Then
            GetKSearchId2 = dispinfo.KSearchId(CId - 1)
        Else
            ' The value is returned by assigning to the function name, so End Function hands back
            ' whichever branch ran.
            GetKSearchId2 = GetSqlSearchId(1, CId)
        End If
    End Function

    Public Sub SetKSearchId2(ByVal CId As Integer, ByVal data As String)
        If CId < 2000 Then
            dispinfo.KSearchId(CId - 1) = data
        Else
            Call SetSqlSearchId(1, CId, data)
        End If
    End Sub

    Public Function GetDSearchId2(ByVal CId As Integer) As String
        If CId < 2000 Then
            GetDSearchId2 = dispinfo.DSearchId(CId - 1)
        Else
            GetDSearchId2 = GetSqlSearchId(2, CId)
        End If
    End Function

    Public Sub SetDSearchId2(ByVal CId As Integer, ByVal data As String)
        If CId < 2000 Then
            dispinfo.DSearchId(CId - 1) = data
        Else
            Call SetSqlSearchId(2, CId, data)
        End If
    End Sub

    ''' <summary>
    ''' W side, kind 3, with the same split at 2000.
    ''' </summary>
    Public Function GetWSearchId2(ByVal CId As Integer) As String
        If CId < 2000 Then
            GetWSearchId2 = dispinfo.WSearchId(CId - 1)
        Else
            GetWSearchId2 = GetSqlSearchId(3, CId)
        End If
    End Function

    Public Sub SetWSearchId2(ByVal CId As Integer, ByVal data As String)
        If CId < 2000 Then
            dispinfo.WSearchId(CId - 1) = data
        Else
            Call SetSqlSearchId(3, CId, data)
        End If
    End Sub

    ''' <summary>
    ''' P side, kind 4, with the same split at 2000.
    ''' </summary>
    Public Sub SetPSearchId2(ByVal CId As Integer, ByVal data As String)
        If CId < 2000 Then
            dispinfo.PSearchId(CId - 1) = data
        Else
            Call SetSqlSearchId(4, CId, data)
        End If
    End Sub

    Public Function GetSearchCal() As String
        Return dispinfo.SearchCal
    End Function

    ''' <summary>
    ''' Stored as given, with no parsing or checking here.
    ''' </summary>
    Public Sub SetSearchCal(ByVal Data As String)
        dispinfo.SearchCal = Data
    End Sub

    Public Function GetInportSearch() As String
        Return dispinfo.InportSearch
    End Function

    Public Sub SetInportSearch(ByVal Data As String)
        dispinfo.InportSearch = Data
    End Sub

#End Region

#Region "集計設定"

    Public Function GetSyuukeiLayout() As Integer
        Return dispinfo.SyuukeiLayout
    End Function

    ''' <summary>
    ''' Setters from here to the end of the region call SetDocumentSavedEx(True) after writing,
    ''' except SetRankSortIndex and SetReferenceName, which only store the value.
    ''' </summary>
    Public Sub SetSyuukeiLayout(ByVal Data As Integer)
        dispinfo.SyuukeiLayout = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetSyuukeiGyoSuu() As Integer
        Return dispinfo.SyuukeiGyoSuu
    End Function

    Public Sub SetSyuukeiGyoSuu(ByVal Data As Integer)
        dispinfo.SyuukeiGyoSuu = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetSyuukeiRetuSuu() As Integer
        Return dispinfo.SyuukeiRetuSuu
    End Function

    Public Sub SetSyuukeiRetuSuu(ByVal Data As Integer)
        dispinfo.SyuukeiRetuSuu = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetSyuukeiGyoCnt() As Integer
        Return dispinfo.SyuukeiGyoCnt
    End Function

    Public Function GetSyuukeiGSortCId1() As Integer
        Return dispinfo.GSortCId1
    End Function

    Public Sub SetSyuukeiGSortCId1(ByVal Data As Integer)
        dispinfo.GSortCId1 = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetSyuukeiRSortCId1() As Integer
        Return dispinfo.RSortCId1
    End Function

    Public Sub SetSyuukeiRSortCId1(ByVal Data As Integer)
        dispinfo.RSortCId1 = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetSyuukeiSSortCId1() As Integer
        Return dispinfo.SSortCId1
    End Function

    Public Sub SetSyuukeiSSortCId1(ByVal Data As Integer)
        dispinfo.SSortCId1 = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetSyuukeiSSortCId2() As Integer
        Return dispinfo.SSortCId2
    End Function

    Public Sub SetSyuukeiSSortCId2(ByVal Data As Integer)
        dispinfo.SSortCId2 = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetSyuukeiSSortCId3() As Integer
        Return dispinfo.SSortCId3
    End Function

    Public Sub SetSyuukeiSSortCId3(ByVal Data As Integer)
        dispinfo.SSortCId3 = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetSyuukeiSSortCId4() As Integer
        Return dispinfo.SSortCId4
    End Function

    Public Sub SetSyuukeiSSortCId4(ByVal Data As Integer)
        dispinfo.SSortCId4 = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetSyuukeiSSortCId5() As Integer
        Return dispinfo.SSortCId5
    End Function

    Public Sub SetSyuukeiSSortCId5(ByVal Data As Integer)
        dispinfo.SSortCId5 = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetSyuukeiSSortCId6() As Integer
        Return dispinfo.SSortCId6
    End Function

    Public Sub SetSyuukeiSSortCId6(ByVal Data As Integer)
        dispinfo.SSortCId6 = Data
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' The summary sort as "SSortCId1,SSortCId5,SSortCId6,SSortCId2,SSortCId3,SSortCId4", the
    ''' order SortTotalDialog reads and stores them in. Fields 0 to 2 are the three sort
    ''' directions and field 5 the summary item index.
    ''' </summary>
    Public Function GetTotalSyuukeiSortSet() As String
        ' With SSortCId1 to SSortCId6 set to 1, 3, 0, 5, 2 and 0, the result is "1,2,0,3,0,5"; the
        ' fields are not in suffix order, so read them by position.
        Return dispinfo.SSortCId1 & "," & dispinfo.SSortCId5 & "," & dispinfo.SSortCId6 & "," & _
               dispinfo.SSortCId2 & "," & dispinfo.SSortCId3 & "," & dispinfo.SSortCId4
    End Function

    Public Function GetTotalDisp() As Boolean
        Return dispinfo.TotalDisp
    End Function

    Public Sub SetTotalDisp(ByVal Data As Boolean)
        dispinfo.TotalDisp = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetTotalDispSet() As Boolean
        Return dispinfo.TotalDispSet
    End Function

    Public Sub SetTotalDispSet(ByVal Data As Boolean)
        dispinfo.TotalDispSet = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetTitleDisp() As Boolean
        Return dispinfo.TitleDisp
    End Function

    Public Sub SetTitleDisp(ByVal Data As Boolean)
        dispinfo.TitleDisp = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetKensakuDisp() As Boolean
        ' Backed by the Kensaku field; the Disp suffix appears only in the accessor names.
        Return dispinfo.Kensaku
    End Function

    Public Sub SetKensakuDisp(ByVal Data As Boolean)
        dispinfo.Kensaku = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetSyosuuKeta() As Integer
        Return dispinfo.SyosuuKeta
    End Function

    Public Sub SetSyosuuKeta(ByVal Data As Integer)
        dispinfo.SyosuuKeta = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetSyosuuType() As Integer
        Return dispinfo.SyosuuType
    End Function

    Public Sub SetSyosuuType(ByVal Data As Integer)
        dispinfo.SyosuuType = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetRunExcelMode() As Integer
        Return dispinfo.RunExcelMode
    End Function

    Public Sub SetRunExcelMode(ByVal Data As Integer)
        dispinfo.RunExcelMode = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetRunPermission() As Integer
        Return dispinfo.RunPermission
    End Function

    Public Sub SetRunPermission(ByVal Data As Integer)
        dispinfo.RunPermission = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetColSpaceDisp() As Integer
        Return dispinfo.ColSpaceDisp
    End Function

    Public Sub SetColSpaceDisp(ByVal Data As Integer)
        dispinfo.ColSpaceDisp = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetExtErrorAction() As Integer
        Return dispinfo.ExtErrorAction
    End Function

    Public Sub SetExtErrorAction(ByVal Data As Integer)
        dispinfo.ExtErrorAction = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetExtRightJoin() As Integer
        Return dispinfo.ExtRightJoin
    End Function

    Public Sub SetExtRightJoin(ByVal Data As Integer)
        dispinfo.ExtRightJoin = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetExtSearchInfoWith() As Integer
        Return dispinfo.ExtSearchInfoWith
    End Function

    Public Sub SetExtSearchInfoWith(ByVal Data As Integer)
        dispinfo.ExtSearchInfoWith = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetExtSearchInfoAllWith() As Integer
        Return dispinfo.ExtSearchInfoAllWith
    End Function

    Public Sub SetExtSearchInfoAllWith(ByVal Data As Integer)
        dispinfo.ExtSearchInfoAllWith = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetExtSearchSQL() As String
        Return dispinfo.ExtSearchSQL
    End Function

    Public Sub SetExtSearchSQL(ByVal Data As String)
        dispinfo.ExtSearchSQL = Data
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' "flag,cell" as WindowFrameDialog and SheetDisplay read it: flag "1" (FreezePanes True)
    ''' freezes at the default position, "0" at the cell, and "0" with no cell not at all.
    ''' </summary>
    Public Function GetFreezePanes() As String
        ' FreezePanesCell is appended in both branches, so True with "C5" gives "1,C5" and False
        ' with an empty cell gives "0,".
        If dispinfo.FreezePanes Then
            Return "1," & dispinfo.FreezePanesCell
        End If
        Return "0," & dispinfo.FreezePanesCell
    End Function

    Public Sub SetFreezePanes(ByVal Data As String)
        ' Split on commas: "0,B3" stores False and B3, "1" stores True with an empty cell, and
        ' fields after the second are ignored.
        Dim sp() As String = Split(Data, ",")
        ' Only the exact text "1" counts as True; "true" or " 1" store False.
        dispinfo.FreezePanes = sp(0).Equals("1")
        ' Cleared first so a value without a comma does not keep the previous cell; text from
        ' GetFreezePanes comes back unchanged through this setter.
        dispinfo.FreezePanesCell = ""
        If sp.Length > 1 Then
            dispinfo.FreezePanesCell = sp(1)
        End If
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetConditionDisp() As Boolean
        Return dispinfo.ConditionDisp
    End Function

    Public Sub SetConditionDisp(ByVal Data As Boolean)
        dispinfo.ConditionDisp = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetRunConditionDisp() As Boolean
        Return dispinfo.RunConditionDisp
    End Function

    Public Sub SetRunConditionDisp(ByVal Data As Boolean)
        dispinfo.RunConditionDisp = Data
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Colon-separated "column,row" entries set from the run result.
    ''' </summary>
    Public Function GetRankSortIndex() As String
        Return dispinfo.RankSortIndex
    End Function

    Public Sub SetRankSortIndex(ByVal Data As String)
        dispinfo.RankSortIndex = Data
    End Sub

    Public Function GetMacroName() As String
        Return dispinfo.MacroName
    End Function

    Public Sub SetMacroName(ByVal Data As String)
        dispinfo.MacroName = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetMacroRun() As Boolean
        Return dispinfo.MacroRun
    End Function

    Public Sub SetMacroRun(ByVal Data As Boolean)
        dispinfo.MacroRun = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetShiboriCtl() As Integer
        Return dispinfo.ShiboriCtl
    End Function

    Public Sub SetReferenceName(ByVal Data As String)
        dispinfo.ReferenceName = Data
    End Sub

#End Region

#Region "書式データ"

    ''' <summary>
    ''' Ends what SyoShikiStart1 began with the same arguments: reads the format of Cname back into
    ''' the FormSet slot, removes the two hidden rows and unfreezes the panes Start froze.
    ''' </summary>
    Public Sub SyoShikiEnd1(ByVal id As Integer, ByVal pos As Integer, ByVal Cname As String)
        Dim p1 As Integer
        Dim r As Integer
        Dim ary As String()

        ' Same slot mapping as SyoShikiStart1.
        If id = 1 Then
            ' Each of the three groups takes 64 slots after JigenTotal: with JigenTotal 10, id 2
            ' and pos 3 give slot 77.
            p1 = Me.dispinfo.JigenTotal + pos
        ElseIf id = 2 Then
            p1 = Me.dispinfo.JigenTotal + 64 + pos
        ElseIf id = 3 Then
            p1 = Me.dispinfo.JigenTotal + 64 + 64 + pos
        ElseIf id = 0 Then
            If pos < Me.dispinfo.DJigenSuu Then
                ' The first DJigenSuu positions use their item's own slot, the MaskItemIdList
                ' value less 1; later positions continue after the three groups, so JigenTotal 10,
                ' DJigenSuu 4 and pos 6 give 10 + 192 + 2 = 204.
                p1 = Me.dispinfo.MaskItemIdList(pos) - 1
            Else
                p1 = Me.dispinfo.JigenTotal + 64 * 3 + (pos - Me.dispinfo.DJigenSuu)
            End If
        Else
            ' Any other id is taken as the slot itself.
            p1 = id
        End If

        ' The With block below reads AppClass.ThisApplication.Selection, so this selection must
        ' come first for the format to be read from Cname.
        AppClass.ThisApplication.ActiveSheet.Range(Cname).Select()
        ' FormSet rows sit six after the slot, the same offset GetCellDataConvert adds in
        ' JigenTotal + Pos + 6; slot 77 reads into FormSet(83).
        r = p1 + 6
        ' Each group is read like SyoShikiStart2 wrote it; a value that cannot be read keeps the
        ' old setting of the rest of its group.
        With AppClass.ThisApplication.Selection
            Try
                dispinfo.FormSet(r).TNumberFormatLocal = .NumberFormatLocal
                dispinfo.FormSet(r).HHorizontalAlignment = .HorizontalAlignment
                dispinfo.FormSet(r).HVerticalAlignment = .VerticalAlignment
                dispinfo.FormSet(r).HWrapText = .WrapText
                dispinfo.FormSet(r).HOrientation = .Orientation
                dispinfo.FormSet(r).HAddIndent = .AddIndent
                dispinfo.FormSet(r).HIndentLevel = .IndentLevel
                dispinfo.FormSet(r).HShrinkToFit = .ShrinkToFit
                dispinfo.FormSet(r).HMergeCells = .MergeCells
            Catch ex As Exception
            End Try
            Try
                dispinfo.FormSet(r).Fname = .Font.Name
                dispinfo.FormSet(r).FFontStyle = .Font.FontStyle
                dispinfo.FormSet(r).Fsize = .Font.Size
                dispinfo.FormSet(r).FStrikethrough = .Font.Strikethrough
                dispinfo.FormSet(r).FSuperscript = .Font.Superscript
                dispinfo.FormSet(r).FSubscript = .Font.Subscript
                dispinfo.FormSet(r).FOutlineFont = .Font.OutlineFont
                dispinfo.FormSet(r).FShadow = .Font.Shadow
                dispinfo.FormSet(r).FUnderline = .Font.Underline
                dispinfo.FormSet(r).FColorIndex = .Font.ColorIndex
            Catch ex As Exception
            End Try
            Try
                ' Diagonal borders store only the line style, while the four edges also store
                ' weight and color index.
                dispinfo.FormSet(r).KDownLineStyle = .Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle
                dispinfo.FormSet(r).KUpLineStyle = .Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle
                dispinfo.FormSet(r).KTopLineStyle = .Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle
                dispinfo.FormSet(r).KTopWeight = .Borders(Excel.XlBordersIndex.xlEdgeTop).Weight
                dispinfo.FormSet(r).KTopColorIndex = .Borders(Excel.XlBordersIndex.xlEdgeTop).ColorIndex
                dispinfo.FormSet(r).KBottomLineStyle = .Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle
                dispinfo.FormSet(r).KBottomWeight = .Borders(Excel.XlBordersIndex.xlEdgeBottom).Weight
                dispinfo.FormSet(r).KBottomColorIndex = .Borders(Excel.XlBordersIndex.xlEdgeBottom).ColorIndex
                dispinfo.FormSet(r).KRightLineStyle = .Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle
                dispinfo.FormSet(r).KRightWeight = .Borders(Excel.XlBordersIndex.xlEdgeRight).Weight
                dispinfo.FormSet(r).KRightColorIndex = .Borders(Excel.XlBordersIndex.xlEdgeRight).ColorIndex
                dispinfo.FormSet(r).KLeftLineStyle = .Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle
                dispinfo.FormSet(r).KLeftWeight = .Borders(Excel.XlBordersIndex.xlEdgeLeft).Weight
                dispinfo.FormSet(r).KLeftColorIndex = .Borders(Excel.XlBordersIndex.xlEdgeLeft).ColorIndex
                ' Inside borders exist only when the range spans several columns or rows, tested
                ' on Cname's first and last cell as SyoShikiStart2 does.
                ary = Split(Cname, ":")
                If AppClass.ThisApplication.ActiveSheet.Range(ary(0)).Column <> AppClass.ThisApplication.ActiveSheet.Range(ary(UBound(ary))).Column Then
                    dispinfo.FormSet(r).KVerticalLineStyle = .Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle
                    dispinfo.FormSet(r).KVerticalWeight = .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight
                    dispinfo.FormSet(r).KVerticalColorIndex = .Borders(Excel.XlBordersIndex.xlInsideVertical).ColorIndex
                End If
                If AppClass.ThisApplication.ActiveSheet.Range(ary(0)).Row <> AppClass.ThisApplication.ActiveSheet.Range(ary(UBound(ary))).Row Then
                    dispinfo.FormSet(r).KHorizontalLineStyle = .Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle
                    dispinfo.FormSet(r).KHorizontalWeight = .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight
                    dispinfo.FormSet(r).KHorizontalColorIndex = .Borders(Excel.XlBordersIndex.xlInsideHorizontal).ColorIndex
                End If
            Catch ex As Exception
            End Try
            Try
                dispinfo.FormSet(r).PColorIndex = .Interior.ColorIndex
                dispinfo.FormSet(r).PPattern = .Interior.Pattern
                dispinfo.FormSet(r).PPatternColorIndex = .Interior.PatternColorIndex
            Catch ex As Exception
            End Try
        End With

        ' The rest matches ItemPatternEnd2: the two rows SyoShikiStart2 inserted are deleted.
        SCEventCtl = True
        ' SCEventCtl and RunSheetUpdate are set before the rows are deleted and cleared only after
        ' DoEvents, so the deletion and the messages it queues are handled while both are set.
        AppClass.cSub.RunSheetUpdate = 1
        AppClass.ThisApplication.ScreenUpdating = False
        AppClass.ThisApplication.ActiveSheet.Rows("1:1").Select()
        ' Deleting the selected row twice removes the top two rows: after the first call the
        ' former row 2 is the selected row 1.
        AppClass.ThisApplication.Selection.Delete(Shift:=Excel.XlInsertShiftDirection.xlShiftDown)
        AppClass.ThisApplication.Selection.Delete(Shift:=Excel.XlInsertShiftDirection.xlShiftDown)
        AppClass.ThisApplication.ActiveSheet.Range(GetStartkiten()).Select() '起点部まで移動
        ' DoEvents runs before ScreenUpdating is turned back on, so pending window messages are
        ' handled while redraw is still off.
        System.Windows.Forms.Application.DoEvents()
        AppClass.ThisApplication.ScreenUpdating = True
        AppClass.cSub.RunSheetUpdate = 0
        SCEventCtl = False
        ' freescell is cleared after unfreezing, so a later call leaves the panes alone until it
        ' is set again.
        If freescell Then
            AppClass.ThisApplication.ActiveWindow.FreezePanes = False
            freescell = False
        End If
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Starts what ItemPatternEnd1 ends with the same arguments, with the same slot mapping.
    ''' </summary>
    Public Sub ItemPatternStart1(ByVal id As Integer, ByVal pos As Integer, ByVal Cname As String)
        Dim kkpos As Integer

        If id = 1 Then 'タイトル
            kkpos = dispinfo.JigenTotal + pos
        ElseIf id = 2 Then 'データ
            kkpos = dispinfo.JigenTotal + 64 + pos
        ElseIf id = 3 Then '分析
            kkpos = dispinfo.JigenTotal + 64 + 64 + pos
        ElseIf id = 0 Then '主軸項目
            If pos < dispinfo.DJigenSuu Then
                kkpos = dispinfo.MaskItemIdList(pos) - 1
            Else
                ' 64 + 64 + 64 equals the 64 * 3 used in SyoShikiEnd1, so both methods map a
                ' position to the same slot.
                kkpos = dispinfo.JigenTotal + 64 + 64 + 64 + pos - dispinfo.DJigenSuu
            End If
        Else
            ' Any other id is passed on as the slot itself, as in SyoShikiEnd1.
            kkpos = id
        End If
        ' kkpos goes to ItemPatternStart2 as the bare slot, without the + 6 that SyoShikiEnd1 adds
        ' before indexing FormSet.
        ItemPatternStart2(0, Cname, kkpos)
    End Sub

#End Region

End Class
