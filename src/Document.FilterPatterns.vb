' Reads and rewrites the display settings kept in dispinfo. Most of these settings are serialized
' strings that are split on marker sequences, edited as arrays and joined back. Filter patterns
' reach their filter data through the "row,col" ids in pattern field 3, so the data updates first
' find the pattern and then the FilterData records whose field 1 holds that id. The item, row and
' column ranking lists share one format and can be read, replaced, moved between lists or purged
' by pattern id. Most setters end in SetDocumentSavedEx(True), which sets the saved flag only when
' AppClass.cSub.OperationControlGroup(1) is False.
Imports System
Imports System.Collections
#If Office_Version <= 10 Then
Imports office = Microsoft.Office.Interop.Office
#End If
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic
Partial Public Class Document
    Implements IDisposable

    ''' <summary>
    ''' Document keeps one workbook's saved display settings in dispinfo, and its setters mark the
    ''' workbook as changed through SetDocumentSavedEx.
    ''' </summary>
    ''' <summary>
    ''' FilterPattern and FilterData hold records joined by "*@/-*", and element 0 is the record
    ''' count. Each record is tab-separated. The pattern fields read here are 0 id, 1 title, 3
    ''' "row,col" FilterData ids, 5 titles, 7 comments and 8 selection flag ("1"). FilterData
    ''' records keep their id in field 1.
    ''' </summary>

    'フィルタパターン選択インデックス取得
    Public Function GetSelectFilterPatternIndex() As Integer

        Dim ary() As String
        Dim wary() As String
        Dim wd As Integer


        ' Returns the 1-based position of the first record whose field 8 is "1", which is also its
        ' index in the split array, or -1 when there is no data, the count is zero or nothing is
        ' selected; for example, header "3" with only the second record selected gives 2.
        GetSelectFilterPatternIndex = -1

        'パターンデータ有り？
        If dispinfo.FilterPattern.Length = 0 Then Exit Function

        'レコード分割(データ(FilterPattern)をレコード単位で分割)
        ary = Split(dispinfo.FilterPattern, "*@/-*")

        'レコードデータ有り？
        If CInt(ary(0)) = 0 Then Exit Function

        'パターンデータの数分繰り返し
        For wd = 1 To ary(0)

            'タブ単位 データ分割
            wary = Split(ary(wd), vbTab)

            '選択されている物ならインデックスをセットする
            If wary(8) = "1" Then
                GetSelectFilterPatternIndex = wd
                Exit For
            End If

        Next   'データパターン分繰り返し

    End Function
    ''' <summary>
    ''' Writes Data into field Index of one pattern record: the record whose id in field 0 equals
    ''' PatternId, or the first selected record when PatternId is empty. The loop exits right after
    ''' the write, so only that record changes. When no record matches, nothing is written and the
    ''' saved flag is left alone.
    ''' </summary>
    Public Sub UpdateFilterPattern(ByVal PatternId As String, ByVal Index As Integer, ByVal Data As String)

        Dim ary As String()
        Dim wary As String()
        Dim wd As Integer
        Dim wd2 As Integer
        Dim wstr As String()
        Dim wstr2 As String()
        Dim wstr3 As String()
        Dim DataFlg As Boolean
        Dim SetFlg As Boolean = False


        'パターンデータ有り？
        If dispinfo.FilterPattern.Length = 0 Then Exit Sub

        'レコード分割(データ(FilterPattern)をレコード単位で分割)
        ary = Split(dispinfo.FilterPattern, "*@/-*")

        'レコードデータ有り？
        If CInt(ary(0)) = 0 Then Exit Sub

        'データパターンの数分繰り返し
        For wd = 1 To ary(0)

            'タブ区切り配列作成
            wary = Split(ary(wd), vbTab)


            'パターンＩＤ有り
            If PatternId.Length <> 0 Then

                'パターンＩＤ一致？
                If PatternId.Equals(wary(0)) = True Then SetFlg = True

            Else   '選択

                'パターン選択中？
                If wary(8).Equals("1") = True Then SetFlg = True

            End If

            '書き込み位置一致 
            If SetFlg = True Then

                Select Case Index
                    Case 5, 7   'タイトル(5)、コメント(7)
                        'タイトルかつDataあり
                        If Data.Length <> 0 Then
                            'データ分割
                            wstr = Split(Data, "*@-*/-*")

                            wstr2 = Split(wary(Index), "*-/@*")
                            DataFlg = False
                            For wd2 = 0 To UBound(wstr2)
                                wstr3 = Split(wstr2(wd2), "*@-*/-*")
                                If wstr3(0).Equals(wstr(0)) = True Then
                                    wstr3(1) = wstr(1)
                                    DataFlg = True
                                    wstr2(wd2) = Join(wstr3, "*@-*/-*")
                                    wary(Index) = Join(wstr2, "*-/@*")
                                    Exit For
                                End If
                            Next
                            If DataFlg = False Then
                                wary(Index) = wary(Index) & "*-/@*" & Data
                            End If
                        Else
                            ' An empty Data clears the whole list field, not a single entry.
                            wary(Index) = Data
                        End If
                    Case Else
                        ' Any other field is replaced outright; for example, Index 1 sets the
                        ' title and Index 8 the selection flag.
                        wary(Index) = Data
                End Select
                ary(wd) = Join(wary, vbTab)
                Exit For

            End If

        Next

        'セットフラグが有りならば保存
        If SetFlg = True Then
            ' The pattern string is written back and marked changed only when a record matched.
            dispinfo.FilterPattern = Join(ary, "*@/-*")
            Call SetDocumentSavedEx(True)
        End If

    End Sub
    ''' <summary>
    ''' Changes field Index of the FilterData records linked to a pattern. The pattern is found as
    ''' in UpdateFilterPattern, by PatternId or else the first selected one. Its field 3 "row,col"
    ''' gives the link id: the column part when Id is 2, the row part for any other Id. Every
    ''' FilterData record whose field 1 equals that id is rewritten.
    ''' </summary>
    Public Sub UpdateFilterData(ByVal PatternId As String, ByVal Id As Integer, ByVal Index As Integer, ByVal Data As String)

        Dim SetFlg As Boolean = False
        Dim wd As Integer
        Dim wd2 As Integer
        Dim wary As String()
        Dim ary As String()
        Dim wary2 As String()

        Dim DataFlg As Boolean
        Dim wstr2 As String = ""
        Dim wstr3 As String()
        Dim wstr4 As String()

        'パターンデータ有り？
        If dispinfo.FilterPattern.Length = 0 Then Exit Sub

        'データパターン分割
        ary = Split(dispinfo.FilterPattern, "*@/-*")
        'データがパターンなし
        If CInt(ary(0)) = 0 Then Exit Sub

        'データパターンの数分繰り返し
        For wd = 1 To ary(0)

            'タブ区切り配列作成
            wary = Split(ary(wd), vbTab)

            'パターンＩＤ有り
            If PatternId.Length <> 0 Then

                'パターンＩＤ一致するまで繰り返し
                If PatternId.Equals(wary(0)) = False Then Continue For

                wary2 = Split(wary(3), ",")
                wstr2 = wary2(0)
                ' Example: field 3 "P4_1,P4_2" gives "P4_1" for Id 1 and "P4_2" for Id 2.
                If Id = 2 Then wstr2 = wary2(1)

                SetFlg = True
                Exit For

            Else   '選択

                '選択中なら
                If wary(8).Equals("1") = True Then

                    wary2 = Split(wary(3), ",")
                    wstr2 = wary2(0)
                    If Id = 2 Then wstr2 = wary2(1)

                    SetFlg = True
                    Exit For

                End If

            End If

        Next


        '選択データあり及び指定されたパターンＩＤのパターンが行列に指定されていれば
        If SetFlg = True AndAlso dispinfo.FilterData.Length <> 0 Then

            'レコード分割
            ary = Split(dispinfo.FilterData, "*@/-*")

            'レコードデータ有り？
            If CInt(ary(0)) = 0 Then Exit Sub

            'レコードデータの数分繰り返し
            For wd = 1 To ary(0)

                'タブ区切り配列作成
                wary = Split(ary(wd), vbTab)

                '行列番号が一致していれば
                If wary(1).Equals(wstr2) = True Then

                    Select Case Index
                        Case 8   'フィルタ
                            If Data.Length <> 0 Then
                                If wary(Index).Length <> 0 Then
                                    wary2 = Split(Data, "*-/@*")
                                    wstr3 = Split(wary(Index), "*@-*/-*")
                                    DataFlg = False
                                    For wd2 = 0 To UBound(wstr3)
                                        wstr4 = Split(wstr3(wd2), "*-/@*")
                                        If wstr4(0).Equals(wary2(0)) = True Then
                                            wstr4(1) = wary2(1)
                                            DataFlg = True
                                            wstr3(wd2) = Join(wstr4, "*-/@*")
                                            wary(Index) = Join(wstr3, "*@-*/-*")
                                            Exit For
                                        End If
                                    Next
                                    If DataFlg = False Then
                                        wary(Index) = wary(Index) & "*@-*/-*" & Data
                                    End If
                                Else
                                    wary(Index) = Data
                                End If
                            Else
                                wary(Index) = Data
                            End If
                        Case Else
                            wary(Index) = Data
                    End Select

                    ' There is no Exit For, so every record carrying the link id is updated.
                    ' FilterData is rejoined, and the saved flag set, after each change.
                    ary(wd) = Join(wary, vbTab)
                    dispinfo.FilterData = Join(ary, "*@/-*")
                    Call SetDocumentSavedEx(True)

                End If

            Next

        End If

    End Sub
    ''' <summary>
    ''' Swaps two pattern records. Index1 and Index2 are 0-based and shifted past the count in
    ''' element 0, so the count never moves; for example, (0, 2) swaps the first and third records.
    ''' The saved flag is not changed here.
    ''' </summary>
    Public Sub ChengeFilterPattern(ByVal Index1 As Integer, ByVal Index2 As Integer)

        Dim ary As String()
        Dim wstr As String

        'パターンデータ有り？
        If dispinfo.FilterPattern.Length = 0 Then Exit Sub

        'レコード分割(データ(FilterPattern)をレコード単位で分割)
        ary = Split(dispinfo.FilterPattern, "*@/-*")

        'レコードデータ有り？
        If CInt(ary(0)) = 0 Then Exit Sub

        '入れ替え
        wstr = ary(Index1 + 1)
        ary(Index1 + 1) = ary(Index2 + 1)
        ary(Index2 + 1) = wstr

        '保存
        dispinfo.FilterPattern = Join(ary, "*@/-*")

    End Sub
    ''' <summary>
    ''' Returns 1 when a pattern other than PatternId already has Title in field 1, else 0, using an
    ''' exact case-sensitive String.Equals. Passing a pattern's own id excludes that pattern, so
    ''' keeping its current title is not a clash.
    ''' </summary>
    Public Function FilterPatternTitleCheck(ByVal Id As Integer, ByVal PatternId As String, ByVal Title As String) As Integer

        Dim ary As String()
        Dim wary As String()
        Dim wd As Integer

        FilterPatternTitleCheck = 0

        'パターンデータ有り？
        If dispinfo.FilterPattern.Length = 0 Then Exit Function

        'レコード分割(データ(FilterPattern)をレコード単位で分割)
        ary = Split(dispinfo.FilterPattern, "*@/-*")

        'レコードデータ有り？
        If CInt(ary(0)) = 0 Then Exit Function

        'データパターンの数分繰り返し
        For wd = 1 To ary(0)

            'タブ区切り配列作成
            wary = Split(ary(wd), vbTab)

            'タイトルが一致する物があれば
            If PatternId.Equals(wary(0)) = False Then
                If Title.Equals(wary(1)) = True Then
                    FilterPatternTitleCheck = 1
                    Exit For
                End If
            End If

        Next


        ' Only Id 1 shows the warning box, built from the MSG_280 text with the title in brackets;
        ' other Ids just get the result.
        If FilterPatternTitleCheck = 1 AndAlso Id = 1 Then
            MsgBox(AppClass.cSub.GetDrsumString("MSG_280") & " [" & Title & "]", MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
        End If

    End Function
    ''' <summary>
    ''' Finds the patterns whose linked filter data uses filter pattern PId. For each pattern it
    ''' follows the row and column ids in field 3 into FilterData, then scans field 6 of each linked
    ''' record for entries with key "data" and value PId. The owning pattern ids are joined with
    ''' "*@/-*", once per matching entry, so an id can repeat. With Id 2 those entries are also
    ''' removed and FilterData is rewritten. A count of 0 in FilterPattern runs no loop and returns
    ''' "".
    ''' </summary>
    Public Function FilterInPatternCheck(ByVal Id As Integer, ByVal PId As String) As String

        Dim ary As String()
        Dim wary As String()
        Dim wary2 As String()
        Dim ary2 As String()
        Dim wary3 As String()
        Dim wary4 As String()
        Dim wary5 As String()
        Dim wd As Integer
        Dim wd2 As Integer
        Dim wd3 As Integer
        Dim wd4 As Integer
        Dim wstr As String
        FilterInPatternCheck = ""

        'パターンデータ有り？
        If dispinfo.FilterPattern.Length = 0 Then Exit Function

        'レコード分割(データ(FilterPattern)をレコード単位で分割)
        ary = Split(dispinfo.FilterPattern, "*@/-*")

        'データパターンの数分繰り返し
        For wd = 1 To ary(0)

            'タブ区切り配列作成
            wary = Split(ary(wd), vbTab)

            '行列分割
            wary2 = Split(wary(3), ",")

            '行列のフィルターパターンＩＤと指定されたＩＤのチェックを行う
            For wd2 = 0 To 1
                ' An empty row or column part has no linked data and is skipped. FilterData is
                ' split again for each part, so removals made for the row part are seen when the
                ' column part is checked.
                If wary2(wd2).Length <> 0 Then

                    'レコード分割(データ(FilterData)をレコード単位で分割)
                    ary2 = Split(dispinfo.FilterData, "*@/-*")

                    '行列設定のＩＤと一致する物があれば
                    For wd3 = 1 To ary2(0)

                        'タブ区切り配列作成
                        wary3 = Split(ary2(wd3), vbTab)
                        If wary2(wd2).Equals(wary3(1)) = True Then

                            '設定されているデータ項目のフィルターパターンＩＤチェック
                            wary4 = Split(wary3(6), "*@-*/-*")
                            For wd4 = 0 To UBound(wary4)

                                wary5 = Split(wary4(wd4), "*-/@*")
                                'パターンＩＤ一致
                                If wary5(0).Equals("data") = True AndAlso wary5(1).Equals(PId) = True Then
                                    If FilterInPatternCheck.Length <> 0 Then FilterInPatternCheck &= "*@/-*"
                                    FilterInPatternCheck &= wary(0)

                                    ' Id 2 blanks the matched entry here, and the blanks are
                                    ' dropped when field 6 is rebuilt below, so no stray separator
                                    ' remains.
                                    If Id = 2 Then
                                        wary4(wd4) = ""
                                        Call SetDocumentSavedEx(True)
                                    End If

                                End If

                            Next

                            If Id = 2 Then
                                wstr = ""
                                For wd4 = 0 To UBound(wary4)
                                    If wary4(wd4).Length <> 0 Then
                                        If wstr.Length <> 0 Then wstr &= "*@-*/-*"
                                        wstr &= wary4(wd4)
                                    End If
                                Next
                                wary3(6) = wstr
                            End If
                        End If

                        If Id = 2 Then
                            wstr = Join(wary3, vbTab)
                            ary2(wd3) = wstr
                        End If

                    Next

                    If Id = 2 Then
                        dispinfo.FilterData = Join(ary2, "*@/-*")
                    End If

                End If
            Next

        Next

    End Function
    ''' <summary>
    ''' Removes the FilterData records linked to one pattern. Data is the "row,col" text from
    ''' pattern field 3, and every record whose field 1 equals either part is dropped. The remaining
    ''' records are rejoined and the count in element 0 is lowered by the number removed. Example:
    ''' header "4" with the P4_1 and P4_2 records removed leaves header "2".
    ''' </summary>
    Private Sub DeleteFiliterData(ByVal Data As String)

        Dim wd As Integer
        Dim wstr As String
        Dim wstr2 As String
        Dim wa() As String
        Dim wary As String()
        Dim del As Integer

        wa = Split(Data, ",")

        wstr = wa(0)
        wstr2 = wa(1)

        If dispinfo.FilterData.Length = 0 Then Exit Sub
        del = 0

        wa = Split(dispinfo.FilterData, "*@/-*")
        If CInt(wa(0)) = 0 Then Exit Sub

        For wd = 1 To wa(0)

            'フィルターパターンに行列を持っているフィルターデータを消す
            wary = Split(wa(wd), vbTab)
            If wstr.Equals(wary(1)) = True Then
                wa(wd) = ""
                del = del + 1
            End If

            If wstr2.Equals(wary(1)) = True Then
                wa(wd) = ""
                del = del + 1
            End If

        Next

        Dim datadel As String
        datadel = ""

        For wd = 1 To wa(0)
            If wa(wd).Length <> 0 Then
                If datadel.Length <> 0 Then datadel = datadel & "*@/-*"
                datadel = datadel & wa(wd)
            End If
        Next

        wa(0) = CStr(CInt(wa(0)) - del)
        dispinfo.FilterData = wa(0)
        ' When no record remains, FilterData holds only the count, such as "0", with no trailing
        ' separator.
        If datadel.Length <> 0 Then dispinfo.FilterData = dispinfo.FilterData & "*@/-*" & datadel

    End Sub
    ''' <summary>
    ''' Appends up to two complete tab-separated records, taken from Data(1) for the row and Data(2)
    ''' for the column; an empty element adds nothing. The count rises by one per record added. The
    ''' existing records are copied back first, so the new ones follow them. Example: count "2" with
    ''' both elements set gives header "4" with the two records at the end.
    ''' </summary>
    Private Sub AddFiliterData(ByVal Data As ArrayList)

        Dim SetFlg As Boolean = False
        Dim wd As Integer
        Dim oldwd As String
        Dim wstr As String = ""
        Dim wstr2 As String = ""
        Dim sary As String()

        'レコード分割
        sary = Split(dispinfo.FilterData, "*@/-*")

        ' The old count bounds the copy loop, because sary(0) is raised below.
        oldwd = CInt(sary(0))

        wstr = CStr(Data(1))
        If wstr.Length <> 0 Then
            sary(0) = CInt(sary(0)) + 1
            SetFlg = True
        End If
        wstr2 = CStr(Data(2))
        If wstr2.Length <> 0 Then
            sary(0) = CInt(sary(0)) + 1
            SetFlg = True
        End If

        'フラグが立っていれば
        If SetFlg = True Then
            dispinfo.FilterData = ""
            For wd = 0 To oldwd
                If dispinfo.FilterData.Length <> 0 Then dispinfo.FilterData = dispinfo.FilterData & "*@/-*"
                dispinfo.FilterData = dispinfo.FilterData & sary(wd)
            Next

            '選択していれば追加する
            If wstr.Length <> 0 Then dispinfo.FilterData = dispinfo.FilterData & "*@/-*" & wstr
            If wstr2.Length <> 0 Then dispinfo.FilterData = dispinfo.FilterData & "*@/-*" & wstr2
        End If

    End Sub
    ''' <summary>
    ''' Returns pattern record Data with field 3 rebuilt as the link ids: the record id from field 0
    ''' plus "_1" for the row and "_2" for the column. A side whose Sdata element is empty gets an
    ''' empty part. Example: id "P4" with only Sdata(2) set gives ",P4_2". These ids are the values
    ''' compared with FilterData field 1 elsewhere in this class.
    ''' </summary>
    Private Function MakeLinkFiliterData(ByVal Data As String, ByVal Sdata As ArrayList) As String

        Dim ary As String
        Dim wstr As String = ""
        Dim sary As String()

        MakeLinkFiliterData = ""

        'レコード分割
        sary = Split(Data, vbTab)

        ary = ""

        wstr = CStr(Sdata(1))
        If wstr.Length <> 0 Then
            ary = sary(0) & "_1"
        End If
        ' The comma is always added, so the column id stays in part 1 even when the row part is
        ' empty.
        ary = ary & ","
        wstr = CStr(Sdata(2))
        If wstr.Length <> 0 Then
            ary = ary & sary(0) & "_2"
        End If

        sary(3) = ary

        wstr = Join(sary, vbTab)

        MakeLinkFiliterData = wstr

    End Function
    Public Function GetDispSortDispNo() As Integer
        Return dispinfo.SortDispNo
    End Function
    Public Sub SetDispSortDispNo(ByVal no As Integer)
        dispinfo.SortDispNo = no
        Call SetDocumentSavedEx(True)
    End Sub
    Public Function GetAllRun() As Integer
        Return dispinfo.AllRun
    End Function
    Public Sub SetAllRun(ByVal id As Integer)
        dispinfo.AllRun = id
        Call SetDocumentSavedEx(True)
    End Sub
    Public Function GetAutoRun() As Integer
        Return dispinfo.AutoRun
    End Function
    Public Sub SetAutoRun(ByVal id As Integer)
        dispinfo.AutoRun = id
        Call SetDocumentSavedEx(True)
    End Sub
    Public Function GetOfficeLocalId() As Integer
        Return dispinfo.OfficeLcalId
    End Function
    Public Sub SetOfficeLocalId(ByVal id As Integer)
        dispinfo.OfficeLcalId = id
        Call SetDocumentSavedEx(True)
    End Sub
    Public Function GetOSLocalId() As Integer
        Return dispinfo.OSLcalId
    End Function
    Public Sub SetOSLocalId(ByVal id As Integer)
        dispinfo.OSLcalId = id
        Call SetDocumentSavedEx(True)
    End Sub
    Public Function GetDocumentSaved() As Boolean
        Return dispinfo.Saved
    End Function
    Public Sub SetDocumentSaved(ByVal Data As Boolean)
        Call SetDocumentSavedEx(Data)
    End Sub
    ''' <summary>
    ''' Stores the saved flag used by the setters here. False is always stored. True is stored only
    ''' when AppClass.cSub.OperationControlGroup(1) returns False; otherwise the flag keeps its
    ''' prior value.
    ''' </summary>
    Private Sub SetDocumentSavedEx(ByVal Data As Boolean)
        If Data = True Then
            '保存が閉じるなら
            If AppClass.cSub.OperationControlGroup(1) = False Then
                dispinfo.Saved = Data
            End If
        Else
            dispinfo.Saved = Data
        End If
    End Sub
    Public Function GetMultiSaved() As Boolean
        Return dispinfo.MultiSaved
    End Function
    Public Sub SetMultiSaved(ByVal Data As Boolean)
        dispinfo.MultiSaved = Data
    End Sub
    Public Function GetSpaceRowDelete() As Integer
        Return dispinfo.SpaceRowDelete
    End Function
    ''' <summary>
    ''' A value of 1 is kept only when GetJigenJituDispSuu(2) is not 0; otherwise 0 is stored. Other
    ''' values are stored as given, and the saved flag is not changed here.
    ''' </summary>
    Public Sub SetSpaceRowDelete(ByVal Data As Integer)
        dispinfo.SpaceRowDelete = Data
        If Data = 1 AndAlso Me.GetJigenJituDispSuu(2) = 0 Then
            dispinfo.SpaceRowDelete = 0
        End If
    End Sub
    Public Function GetCondSettingMaskEx() As String
        Return dispinfo.CondSettingMaskEx
    End Function
    Public Sub SetCondSettingMaskEx(ByVal Data As String)
        dispinfo.CondSettingMaskEx = Data
        Call SetDocumentSavedEx(True)
    End Sub
    ''' <summary>
    ''' Id selects the list: 0 item, 1 row, 2 column; any other Id returns "". Entries split on
    ''' "*-/@*", and each is "ItemId*@/-*value", so the separators play the reverse roles of those
    ''' in the filter records. The value of the last entry for ItemId is returned, or "" if there is
    ''' none. Example: "3*@/-*A*-/@*5*@/-*B" with ItemId 5 gives "B".
    ''' </summary>
    Public Function GetDisplayRankingData(ByVal Id As Integer, ByVal ItemId As Integer) As String

        Dim wstr As String = ""
        Dim ary() As String
        Dim wary() As String
        Dim wd As Integer

        Select Case Id
            Case 0
                wstr = dispinfo.DisplayRankingItem
            Case 1
                wstr = dispinfo.DisplayRankingRow
            Case 2
                wstr = dispinfo.DisplayRankingCol
        End Select

        If wstr.Length <> 0 Then

            ary = Split(wstr, "*-/@*")
            wstr = ""
            For wd = 0 To UBound(ary)
                If ary(wd).Length <> 0 Then
                    wary = Split(ary(wd), "*@/-*")
                    ' The length check skips an entry that holds an id with no value part.
                    If CInt(wary(0)) = ItemId AndAlso wary.Length > 1 Then
                        wstr = wary(1)
                    End If
                End If
            Next

        End If

        GetDisplayRankingData = wstr

    End Function
    ''' <summary>
    ''' Sets ItemId's value in the list chosen by Id (0 item, 1 row, 2 column). A matching entry
    ''' gets Data, or is removed when Data is empty. Blanks are dropped when the list is rejoined,
    ''' and the entry is appended after the kept ones when ItemId was absent. Example: "3*@/-*A"
    ''' with ItemId 5 and Data "B" becomes "3*@/-*A*-/@*5*@/-*B".
    ''' </summary>
    Public Sub SetDisplayRankingData(ByVal Id As Integer, ByVal ItemId As Integer, ByVal Data As String)

        Dim wstr As String = ""
        Dim wd As Integer
        Dim ary() As String
        Dim ary2() As String

        Dim SetFlg As Boolean

        Select Case Id
            Case 0
                wstr = dispinfo.DisplayRankingItem
            Case 1
                wstr = dispinfo.DisplayRankingRow
            Case 2
                wstr = dispinfo.DisplayRankingCol
        End Select

        ary = Split(wstr, "*-/@*")

        SetFlg = False
        For wd = 0 To UBound(ary)
            If ary(wd).Length <> 0 Then
                ary2 = Split(ary(wd), "*@/-*")
                If CInt(ary2(0)) = ItemId Then
                    If Data.Length = 0 Then
                        ary(wd) = ""
                    Else
                        ary(wd) = ItemId & "*@/-*" & Data
                    End If
                    SetFlg = True
                End If
            End If
        Next

        wstr = ""
        For wd = 0 To UBound(ary)
            If ary(wd).Length <> 0 Then
                If wstr.Length <> 0 Then wstr = wstr & "*-/@*"
                wstr = wstr & ary(wd)
            End If
        Next

        If SetFlg = False Then
            If wstr.Length <> 0 Then wstr = wstr & "*-/@*"
            wstr = wstr & ItemId & "*@/-*" & Data
        End If

        Select Case Id
            Case 0
                dispinfo.DisplayRankingItem = wstr
            Case 1
                dispinfo.DisplayRankingRow = wstr
            Case 2
                dispinfo.DisplayRankingCol = wstr
        End Select

        Call SetDocumentSavedEx(True)

    End Sub
    ''' <summary>
    ''' Moves or copies ItemId's ranking value between lists, with Id 3 treated as the item list 0.
    ''' From the item list the value is copied, and only when it is non-empty; the source keeps it.
    ''' From the row or column list the value is written to the target and cleared in the source.
    ''' Example: FromId 1 and ToId 3 moves the row value into the item list, while FromId 3 and ToId
    ''' 0 does nothing.
    ''' </summary>
    Public Sub UpdateDisplayRankingData(ByVal FromId As Integer, ByVal ToId As Integer, ByVal ItemId As Integer)

        If FromId = ToId Then Exit Sub

        Dim fid As Integer = FromId
        Dim tid As Integer = ToId
        Dim wstr As String

        If FromId = 3 Then fid = 0
        If ToId = 3 Then tid = 0
        If fid = tid Then Exit Sub
        Select Case fid
            Case 0
                wstr = Me.GetDisplayRankingData(fid, ItemId)
                If wstr.Length <> 0 Then SetDisplayRankingData(tid, ItemId, wstr)
            Case 1, 2
                wstr = Me.GetDisplayRankingData(fid, ItemId)
                SetDisplayRankingData(tid, ItemId, wstr)
                SetDisplayRankingData(fid, ItemId, "")
        End Select

    End Sub
    ''' <summary>
    ''' Finds the items whose ranking value equals PId in the item, row and column lists, in that
    ''' order, and returns their GetJigen2 results joined by "*@/-*". wary3 gathers the reported ids
    ''' as ",id,", so the row and column lists skip items already reported. With Id 2, every
    ''' matching entry is removed from its list, reported or not, and the list is rejoined without
    ''' blanks.
    ''' </summary>
    Public Function DisplayRankingDataInPatternCheck(ByVal Id As Integer, ByVal PId As String) As String

        Dim ary() As String
        Dim wary() As String
        Dim wary2 As String
        Dim wary3 As String
        Dim wd As Integer
        Dim SetFlg As Boolean
        DisplayRankingDataInPatternCheck = ""
        ' The leading comma lets each lookup search for ",id,", so id 1 does not match inside 12.
        wary3 = ","

        If dispinfo.DisplayRankingItem.Length <> 0 Then
            SetFlg = False
            ary = Split(dispinfo.DisplayRankingItem, "*-/@*")
            For wd = 0 To UBound(ary)
                If ary(wd).Length <> 0 Then
                    wary = Split(ary(wd), "*@/-*")
                    If wary(1).Equals(PId) Then
                        If DisplayRankingDataInPatternCheck.Length <> 0 Then DisplayRankingDataInPatternCheck &= "*@/-*"
                        DisplayRankingDataInPatternCheck &= GetJigen2(CInt(wary(0)))
                        wary3 = wary3 & wary(0) & ","
                        If Id = 2 Then
                            ary(wd) = ""
                            SetFlg = True
                        End If
                    End If
                End If
            Next
            If SetFlg = True Then
                wary2 = ""
                For wd = 0 To UBound(ary)
                    If ary(wd).Length <> 0 Then
                        If wary2.Length <> 0 Then wary2 &= "*-/@*"
                        wary2 &= ary(wd)
                    End If
                Next
                dispinfo.DisplayRankingItem = wary2
                Call SetDocumentSavedEx(True)
            End If
        End If

        If dispinfo.DisplayRankingRow.Length <> 0 Then
            SetFlg = False
            ary = Split(dispinfo.DisplayRankingRow, "*-/@*")
            For wd = 0 To UBound(ary)
                If ary(wd).Length <> 0 Then
                    wary = Split(ary(wd), "*@/-*")
                    If wary(1).Equals(PId) Then
                        If InStr(wary3, "," & wary(0) & ",") = 0 Then
                            If DisplayRankingDataInPatternCheck.Length <> 0 Then DisplayRankingDataInPatternCheck &= "*@/-*"
                            DisplayRankingDataInPatternCheck &= GetJigen2(CInt(wary(0)))
                            wary3 = wary3 & wary(0) & ","
                        End If
                        If Id = 2 Then
                            ary(wd) = ""
                            SetFlg = True
                        End If
                    End If
                End If
            Next
            If SetFlg = True Then
                wary2 = ""
                For wd = 0 To UBound(ary)
                    If ary(wd).Length <> 0 Then
                        If wary2.Length <> 0 Then wary2 &= "*-/@*"
                        wary2 &= ary(wd)
                    End If
                Next
                dispinfo.DisplayRankingRow = wary2
                Call SetDocumentSavedEx(True)
            End If
        End If

        If dispinfo.DisplayRankingCol.Length <> 0 Then
            SetFlg = False
            ary = Split(dispinfo.DisplayRankingCol, "*-/@*")
            For wd = 0 To UBound(ary)
                If ary(wd).Length <> 0 Then
                    wary = Split(ary(wd), "*@/-*")
                    If wary(1).Equals(PId) Then
                        If InStr(wary3, "," & wary(0) & ",") = 0 Then
                            If DisplayRankingDataInPatternCheck.Length <> 0 Then DisplayRankingDataInPatternCheck &= "*@/-*"
                            DisplayRankingDataInPatternCheck &= GetJigen2(CInt(wary(0)))
                            wary3 = wary3 & wary(0) & ","
                        End If
                        If Id = 2 Then
                            ary(wd) = ""
                            SetFlg = True
                        End If
                    End If
                End If
            Next
            If SetFlg = True Then
                wary2 = ""
                For wd = 0 To UBound(ary)
                    If ary(wd).Length <> 0 Then
                        If wary2.Length <> 0 Then wary2 &= "*-/@*"
                        wary2 &= ary(wd)
                    End If
                Next
                dispinfo.DisplayRankingCol = wary2
                Call SetDocumentSavedEx(True)
            End If
        End If

    End Function
    Public Function GetSumSearchCal() As String
        Return dispinfo.SumSearchCal
    End Function
    Public Sub SetSumSearchCal(ByVal Data As String)
        dispinfo.SumSearchCal = Data
        Call SetDocumentSavedEx(True)
    End Sub
    Public Function GetSumConditionDisp() As Boolean
        Return dispinfo.SumConditionDisp
    End Function
    Public Sub SetSumConditionDisp(ByVal Data As Boolean)
        dispinfo.SumConditionDisp = Data
        Call SetDocumentSavedEx(True)
    End Sub
    Public Function GetSumCondSettingEx() As String
        Return dispinfo.SumCondSettingEx
    End Function
    Public Sub SetSumCondSettingEx(ByVal Data As String)
        dispinfo.SumCondSettingEx = Data
        Call SetDocumentSavedEx(True)
    End Sub
    Public Function GetSumConditionComment() As String
        Return dispinfo.SumConditionComment
    End Function
    Public Sub SetSumConditionComment(ByVal Data As String)
        dispinfo.SumConditionComment = Data
        Call SetDocumentSavedEx(True)
    End Sub
    Public Function GetSumCondSettingMaskEx() As String
        Return dispinfo.SumCondSettingMaskEx
    End Function
    Public Sub SetSumCondSettingMaskEx(ByVal Data As String)
        dispinfo.SumCondSettingMaskEx = Data
        Call SetDocumentSavedEx(True)
    End Sub
    ''' <summary>
    ''' Moves size entries by repeating a delete followed by an insert. FPos stays fixed on every
    ''' pass, while the insert position starts at TPos and grows by one, so the inserts land at
    ''' consecutive positions; a size of 0 or less does nothing. Example: size 3 with TPos 2 inserts
    ''' at 2, 3 and 4.
    ''' </summary>
    Public Sub JigenMove(ByVal FId As Integer, ByVal FPos As Integer, ByVal TId As Integer, ByVal TPos As Integer, ByVal size As Integer)

        Dim i As Integer
        Dim mv_sz As Integer
        Dim t_pos As Integer

        mv_sz = size
        t_pos = TPos
        For i = 0 To mv_sz - 1
            Me.DspDeleteJigen(FId, FPos)
            Me.DspInsertJigen(TId, t_pos)
            t_pos = t_pos + 1
        Next

    End Sub
End Class
