' Builds the drill-down search condition for the selected cell of an edit sheet or a list/graph
' sheet. DrillDownBaseShikiMake first walks the header items backward from the given index and
' turns each qualifying header cell into a "[NN]=value" condition. It then adds conditions for
' mirrored dimensions that are not among the walked headers, then the calculated search condition,
' then the imported search. Each condition enters the expression as a placeholder such as
' "$[65]$", and its text is kept in an alias list separated by the system delimiter. The returned
' string is the expression, then a tab plus the delimiter, then that alias list.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class Document
    Implements IDisposable

    ''' <summary>
    ''' パラメータシート向け検索条件設定(ドリルダウン向け)
    ''' </summary>
    ''' <param name="id">Mode.HENSYU / Mode.ICHIRAN</param>
    ''' <param name="index">X/Y item index</param>
    ''' <param name="Cname">Cell Name string</param>
    ''' <returns>Condition string</returns>
    ''' <remarks></remarks>
    Public Function DrillDownBaseShikiMake(ByVal id As Integer, _
                                            ByVal index As Integer, _
                                            ByVal Cname As String) As String

        ' Reused as the output of SearchConditionConvertArry for each mirrored dimension; each
        ' call replaces its contents.
        Dim searchConA As New ArrayList
        searchConA.Clear()

        Dim strCon As String
        Dim MemberFlg As Boolean

        Dim range1 As Excel.Range
        Dim strArry1() As String
        Dim strArry2() As String
        Dim i1 As Integer
        Dim i2 As Integer
        Dim i3 As Integer
        Dim i4 As Integer
        Dim JigenH1 As Integer
        Dim CellData As String
        Dim hit_start As Boolean
        Dim systemCond As String

        ' Placeholder counter for the main expression. It starts at 65 so these numbers stay apart
        ' from the detail placeholders, which start at 1 through DfstartNo2. It is later handed on
        ' to the calculated-condition step.
        Dim DfstartNo As Integer
        Dim DfstartNo2 As Integer
        Dim strConDetails As String
        Dim strConAlias As String
        Dim strConAliasDetails As String

        Dim strConAlias2 As String
        Dim strConAliasDetails2 As String

        'Systemデリメタ取得
        systemCond = AppClass.cSub.GetSystemCondDelmit()

        ' JigenH1 counts how far the walk has moved from the selected cell: columns to the left on
        ' the edit sheet, rows upward on the list/graph sheet.
        JigenH1 = 0
        strCon = ""
        strConDetails = ""
        strConAlias = ""
        DfstartNo = 65

        hit_start = False

        '--------------------------------------------
        '軸部分
        If (id = Mode.HENSYU) Then
            '編集シート

            'ヘッダー・表頭データの探索開始
            i1 = index
            ' i3 starts past index by the master item count and counts down to 0 over every header
            ' slot. i1 steps down only on slots whose status marks them as data items, so it
            ' tracks the dimension position among data items alone.
            i3 = index + GetMdiMasterItemCount2(id, index)
            While (i3 >= 0)

                'データ表示部なので、次の次元０なら対象、そうでなければ次へ
                If GetMdiActionStatus(4, i3, 1) = CStat.Syutoku_ZUP Then

                    '名寄せ名称が０なら対象
                    If dispinfo.SortId1(i1) = 0 Then

                        'Actionが照会状態
                        If GetMdiActionStatus(id, i3, Action.Syokai) = 1 Then

                            'Select Cellアドレス名称取得
                            range1 = AppClass.ThisApplication.ActiveSheet.Range(Cname).Cells(1, 1 - JigenH1).MergeArea
                            ' Cells is relative to Cname: with JigenH1 = 0 it is Cname itself, and
                            ' with JigenH1 = 2 it is Cells(1, -1), two columns left. Address with
                            ' row-relative A1 style gives something like "$B3:$D3" for a merged
                            ' area, and the split keeps "$B3", the top-left cell.
                            CellData = range1.Address(False, , Excel.XlReferenceStyle.xlA1)

                            strArry1 = Split(CellData, ":") 'start only

                            'パターンX登録
                            CellData = "[" & Format(dispinfo.GJigenId(i1), "0#") & "]="
                            ' The key is the dimension id padded by "0#", so id 5 gives "[05]=";
                            ' the cell's converted value follows it.
                            CellData = CellData & GetCellDataConvert(id, range1, i1, strArry1(0), "")

                            ' In the inquiry state the cell is not added to the expression. Its
                            ' converted condition is stored in dispinfo.FilterDetails instead, and
                            ' a later qualifying item in the walk overwrites it.
                            dispinfo.FilterDetails = SearchConditionConvert(CellData, dispinfo.GJigenId(i1)) 'ADD 2012/5/12
                            JigenH1 = JigenH1 + 1

                        Else
                            'Select Cellアドレス名称取得
                            range1 = AppClass.ThisApplication.ActiveSheet.Range(Cname).Cells(1, 1 - JigenH1).MergeArea
                            CellData = range1.Address(False, , Excel.XlReferenceStyle.xlA1)

                            strArry1 = Split(CellData, ":") 'start only

                            'パターンX登録
                            CellData = "[" & Format(dispinfo.GJigenId(i1), "0#") & "]="
                            ' Unlike the inquiry branch, the dimension's type from GetJigenKata2
                            ' is passed so the value is converted for that type.
                            CellData = CellData & GetCellDataConvert(id, range1, i1, strArry1(0), _
                                                GetJigenKata2(dispinfo.GJigenId(i1)))
                            range1 = Nothing

                            JigenH1 = JigenH1 + 1

                            '-----------------　文字半倍幅空文字問題対応
                            MemberFlg = True
                            ' For types other than CHAR and VARCHAR, a blank top-left cell gets
                            ' two double-quote characters appended. The condition then reads
                            ' [NN]="" and names an empty value instead of ending at the equals
                            ' sign.
                            If GetJigenKata2(dispinfo.GJigenId(i1)).Equals("CHAR") = False AndAlso _
                               GetJigenKata2(dispinfo.GJigenId(i1)).Equals("VARCHAR") = False Then

                                If AppClass.ThisApplication.ActiveSheet.Range(strArry1(0)).Cells(1, 1).Text.Length = 0 Then
                                    CellData = CellData & """"""
                                End If

                            End If

                            ' MemberFlg is set True just above, so every cell reaching this point
                            ' is added.
                            If MemberFlg = True Then

                                If (hit_start = True) Then

                                    If strCon.Length <> 0 Then strCon = strCon & "&"
                                    strCon = strCon & SearchConditionConvert(CellData, dispinfo.GJigenId(i1))

                                Else
                                    If strCon.Length <> 0 Then
                                        strCon = strCon & "&"
                                        strConAlias = strConAlias & systemCond
                                    End If
                                    ' Placeholder path: the expression gets "$[n]$" and the alias
                                    ' list gets "$[n]$=condition". A delimiter goes before the
                                    ' alias only when the expression already held something. After
                                    ' two items, the expression is "$[65]$&$[66]$" and the aliases
                                    ' are "$[65]$=…", delimiter, "$[66]$=…".
                                    strCon = strCon & "$[" & DfstartNo & "]$"
                                    strConAlias = strConAlias & "$[" & DfstartNo & "]$=" & _
                                                    SearchConditionConvert(CellData, dispinfo.GJigenId(i1))
                                    DfstartNo = DfstartNo + 1

                                End If

                            End If

                        End If

                    End If
                    ' Only data slots move i1; a non-data slot still advances JigenH1, so the cell
                    ' offset skips over it.
                    i1 = i1 - 1

                Else
                    'データでないなら飛ばす
                    JigenH1 = JigenH1 + 1
                End If

                i3 = i3 - 1
            End While

        Else
            '一覧/グラフシート

            'ヘッダー・表頭データの探索開始
            i1 = index
            ' List/graph sheet follows the same walk as the edit sheet, with four differences.
            ' Data status is read from column 5, and the grouping check reads SortId1 at offset
            ' 64. Dimension ids come from RJigenId, and the walk moves up rows through Cells(1 -
            ' JigenH1, 1).
            i3 = index + GetMdiMasterItemCount2(id, index)
            While (i3 >= 0)

                'データ表示部なので、次の次元０なら対象、そうでなければ次へ
                If GetMdiActionStatus(5, i3, 1) = CStat.Syutoku_ZUP Then

                    '名寄せ名称が０なら対象
                    If dispinfo.SortId1(64 + i1) = 0 Then

                        'Actionが照会状態
                        If GetMdiActionStatus(id, i3, Action.Syokai) = 1 Then

                            'Select Cellアドレス名称取得
                            range1 = AppClass.ThisApplication.ActiveSheet.Range(Cname).Cells(1 - JigenH1, 1).MergeArea
                            ' With JigenH1 = 1 this is Cells(0, 1), the row just above Cname; the
                            ' split again keeps the merged area's top-left address.
                            CellData = range1.Address(False, , Excel.XlReferenceStyle.xlA1)

                            strArry1 = Split(CellData, ":")

                            'パターンY登録
                            CellData = "[" & Format(dispinfo.RJigenId(i1), "0#") & "]="
                            CellData = CellData & GetCellDataConvert(id, range1, i1, strArry1(0), "")

                            dispinfo.FilterDetails = SearchConditionConvert(CellData, dispinfo.RJigenId(i1)) 'ADD 2012/5/12
                            JigenH1 = JigenH1 + 1

                        Else
                            'Select Cellアドレス名称取得
                            range1 = AppClass.ThisApplication.ActiveSheet.Range(Cname).Cells(1 - JigenH1, 1).MergeArea
                            CellData = range1.Address(False, , Excel.XlReferenceStyle.xlA1)

                            strArry1 = Split(CellData, ":")

                            'パターンY登録
                            CellData = "[" & Format(dispinfo.RJigenId(i1), "0#") & "]="
                            CellData = CellData & GetCellDataConvert(id, range1, i1, strArry1(0), _
                                                    GetJigenKata2(dispinfo.RJigenId(i1)))
                            range1 = Nothing

                            JigenH1 = JigenH1 + 1

                            '-----------------　文字半倍幅空文字問題対応
                            MemberFlg = True

                            If GetJigenKata2(dispinfo.RJigenId(i1)).Equals("CHAR") = False AndAlso _
                               GetJigenKata2(dispinfo.RJigenId(i1)).Equals("VARCHAR") = False Then

                                ' Same empty-value marking as on the edit sheet, applied to the
                                ' row dimension's type.
                                If AppClass.ThisApplication.ActiveSheet.Range(strArry1(0)).Cells(1, 1).Text.Length = 0 Then
                                    CellData = CellData & """"""
                                End If

                            End If

                            '-------------------------------------

                            If MemberFlg = True Then
                                If hit_start = True Then
                                    If strCon.Length <> 0 Then strCon = strCon & "&"
                                    strCon = strCon & SearchConditionConvert(CellData, dispinfo.RJigenId(i1))
                                Else
                                    If strCon.Length <> 0 Then
                                        strCon = strCon & "&"
                                        strConAlias = strConAlias & systemCond
                                    End If
                                    ' Numbering continues from the same counter as the edit-sheet
                                    ' path, starting at 65.
                                    strCon = strCon & "$[" & DfstartNo & "]$"
                                    strConAlias = strConAlias & "$[" & DfstartNo & "]$=" & _
                                                    SearchConditionConvert(CellData, dispinfo.RJigenId(i1))
                                    DfstartNo = DfstartNo + 1
                                End If
                            End If

                        End If

                    End If
                    i1 = i1 - 1

                Else
                    'データでないなら飛ばす
                    JigenH1 = JigenH1 + 1
                End If

                i3 = i3 - 1
            End While
        End If
        '--------------------------------------------

        '-----------------------------------------------------------------
        'パターンM(行-行次元間のパターンM)を検索条件に登録(Not dimention to Dimention)
        'すなわち、非同期設定(detail:Mirror)された次元を取り出して、検索条件に登録。
        'もし存在する非同期がNot Null(入力されている)なら、検索条件へ登録する。
        '-----------------------------------------------------------------

        DfstartNo2 = 1
        ' Detail numbering restarts at 1, and its aliases collect here until they are merged after
        ' the loop.
        strConAliasDetails2 = ""

        ' Mirror step: scans every dimension slot, including custom and pattern SQL function
        ' slots. GetJigenIdEx returns -1 for slots without a dimension id, and those are skipped.
        For i1 = 0 To dispinfo.DJigenSuu + GetSqlFunctionCustomCount() + GetSqlFunctionPatternCount() - 1
            i4 = GetJigenIdEx(i1)
            If i4 <> -1 Then
                MemberFlg = False
                ' Linear search of header ids 0 through index for the current mode. A match means
                ' the dimension is already constrained by the axis cells, so no mirror condition
                ' is added for it.
                For i2 = 0 To index
                    If MemberFlg = True Then Exit For
                    If id = Mode.HENSYU Then
                        If i4 = dispinfo.GJigenId(i2) Then
                            MemberFlg = True
                        End If
                    Else
                        If i4 = dispinfo.RJigenId(i2) Then
                            MemberFlg = True
                        End If
                    End If
                Next i2

                '名寄せ次元に属していない非同期次元のみ
                If MemberFlg = False Then

                    strConAliasDetails = GetKSearchId2(i4)
                    strConAliasDetails = AppClass.cSub.DimensionConditionCheck(strConAliasDetails)

                    ' The key search condition is added only when it is non-empty after
                    ' DimensionConditionCheck and ShiboriCtl is 0 or 2.
                    If strConAliasDetails.Length <> 0 AndAlso (dispinfo.ShiboriCtl = 0 Or dispinfo.ShiboriCtl = 2) Then

                        If hit_start = True Then
                            If strCon.Length <> 0 Then strCon = strCon & "&"
                            strCon = strCon & "(" & SearchConditionConvert(strConAliasDetails, i4) & ")"
                        Else
                            If strCon.Length <> 0 Then
                                strCon = strCon & "&"
                                strConAlias = strConAlias & systemCond
                            End If

                            ' The condition comes back split into parts. The first part is used
                            ' whole; each later part gives its first character to the expression
                            ' as the joining symbol and the rest to the alias. For example, parts
                            ' "a" and "xb" with DfstartNo 67 give "($[67]$x$[68]$)" and the
                            ' aliases "$[67]$=a", delimiter, "$[68]$=b".
                            searchConA = SearchConditionConvertArry(strConAliasDetails, i4)
                            strCon = strCon & "("

                            For i2 = 0 To searchConA.Count - 1
                                If i2 = 0 Then
                                    strCon = strCon & "$[" & DfstartNo & "]$"
                                    strConAlias = (strConAlias & "$[" & DfstartNo & "]$=") + searchConA(i2)
                                Else
                                    strCon = strCon & VBStrings.Left(searchConA(i2), 1)     '次元記号を取り出す
                                    strCon = strCon & "$[" & DfstartNo & "]$"
                                    strConAlias = strConAlias & systemCond
                                    strConAlias = strConAlias & "$[" & DfstartNo & "]$=" & VBStrings.Mid(searchConA(i2), 2)  '設定表記を取り出す

                                End If
                                ' Each part takes its own number, so DfstartNo grows by the part
                                ' count.
                                DfstartNo = DfstartNo + 1
                            Next i2
                            strCon = strCon & ")"
                        End If

                    End If

                    ' The detail condition goes to a separate expression numbered from DfstartNo2.
                    ' It is skipped only when it equals the key condition just added with
                    ' ShiboriCtl at 0 or 2, which would repeat that condition.
                    If GetDSearchId2(i4).Length <> 0 Then

                        If GetDSearchId2(i4).Equals(strConAliasDetails) = False OrElse _
                           (dispinfo.ShiboriCtl <> 0 AndAlso dispinfo.ShiboriCtl <> 2) Then
                            If hit_start = True Then
                                If strConDetails.Length <> 0 Then strConDetails = strConDetails & "&"
                                strConDetails = strConDetails & "(" & SearchConditionConvert(GetDSearchId2(i4), i4) & ")"
                            Else
                                If strConDetails.Length <> 0 Then
                                    strConDetails = strConDetails & "&"
                                    strConAliasDetails2 = strConAliasDetails2 & systemCond
                                End If

                                searchConA = SearchConditionConvertArry(GetDSearchId2(i4), i4)
                                strConDetails = strConDetails & "("

                                For i2 = 0 To searchConA.Count - 1
                                    If i2 = 0 Then
                                        strConDetails = strConDetails & "$[" & DfstartNo2 & "]$"
                                        strConAliasDetails2 = (strConAliasDetails2 & "$[" & DfstartNo2 & "]$=") + searchConA(i2)
                                    Else
                                        '2011/11/11
                                        strConDetails = strConDetails & VBStrings.Left(searchConA(i2), 1)     '次元記号を取り出す
                                        strConDetails = strConDetails & "$[" & DfstartNo2 & "]$"
                                        strConAliasDetails2 = strConAliasDetails2 & systemCond
                                        strConAliasDetails2 = strConAliasDetails2 & "$[" & DfstartNo2 & "]$=" & VBStrings.Mid(searchConA(i2), 2)  '設定表記を取り出す

                                    End If
                                    ' Detail numbering advances per part, independently of
                                    ' DfstartNo.
                                    DfstartNo2 = DfstartNo2 + 1
                                Next i2
                                strConDetails = strConDetails & ")"
                            End If
                        End If

                    End If

                End If
            End If
        Next i1

        '混在の場合
        If strConDetails.Length <> 0 Then
            ' When both expressions exist they are wrapped as "(main)&(details)", and the detail
            ' aliases follow the main ones after a delimiter.
            If strCon.Length <> 0 Then
                strCon = "(" & strCon & ")" & "&" & "(" & strConDetails & ")"
                strConAlias = strConAlias & systemCond & strConAliasDetails2
            Else
                strCon = strConDetails
                strConAlias = strConAliasDetails2
            End If
        End If
        '--------------------------------------------------

        strConAlias2 = ""
        ' SearchCalConditionConvertLink returns the condition, the aliases and the next
        ' placeholder number in one string, separated by a tab plus the delimiter. The split below
        ' needs all three parts. The calculated placeholders continue from DfstartNo.
        strConDetails = SearchCalConditionConvertLink(GetSearchConditionData(), DfstartNo, 1)

        strArry2 = Split(strConDetails, vbTab & systemCond)

        strConDetails = strArry2(0)
        strConAlias2 = strArry2(1)
        ' The next free number is read back so the import step below continues the numbering
        ' without reuse.
        DfstartNo = CInt(strArry2(2))

        If strConDetails.Length <> 0 Then
            If strCon.Length <> 0 Then
                ' The calculated condition goes in front, giving "(calc)&(main)", and its aliases
                ' are placed in front as well.
                CellData = "(" & strConDetails & ")" & "&"
                strCon = CellData & "(" & strCon & ")"
                strConAlias = strConAlias2 & systemCond & strConAlias
            Else
                strCon = strConDetails
                strConAlias = strConAlias2
            End If
        End If

        ' The imported search uses the same packed format with the last argument 0, and only its
        ' condition and aliases are read. Its condition is appended at the end, "(main)&(import)",
        ' while its aliases are put in front.
        strConDetails = SearchCalConditionConvertLink(dispinfo.InportSearch, DfstartNo, 0)
        strArry2 = Split(strConDetails, vbTab & systemCond)

        strConDetails = strArry2(0)
        strConAlias2 = strArry2(1)

        If strConDetails.Length <> 0 Then
            If strCon.Length <> 0 Then
                CellData = "&" & "(" & strConDetails & ")"
                strCon = "(" & strCon & ")" & CellData
                strConAlias = strConAlias2 & systemCond & strConAlias
            Else
                strCon = strConDetails
                strConAlias = strConAlias2
            End If
        End If

        ''-----------------------------------------------------------------


        If hit_start = False Then strCon = strCon & vbTab & systemCond & strConAlias

        ' The aliases ride after the same tab-plus-delimiter separator that
        ' SearchCalConditionConvertLink uses between its parts.
        DrillDownBaseShikiMake = strCon
    End Function

End Class
