' Builds, parses and rewrites the delimiter-separated search condition strings that a Document
' keeps in dispinfo. Two list builders turn per-dimension conditions into records. One makes FIELD
' rows shaped like search-panel rows from the key-search conditions. The other makes display lines
' from drill-down conditions that differ from the key search. SetSearchDataList walks such a row
' list and assembles one encoded expression with level numbers and joiners, then uses its Id
' argument to store it in dispinfo, run a preview, compare it with the imported condition or
' return display text. SearchNotRangeConvert rewrites negated range terms in the stored SearchCal
' into two one-sided comparisons joined by OR.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Partial Public Class Document
    Implements IDisposable

    '#１７３項↓
    '#１７３項↑

    Public Function GetShiborikomeSearchDataList() As ArrayList
        ' Returns an empty list unless ShiboriCtl is 0 or 2. Otherwise each dimension with a
        ' non-empty key-search condition yields one 13-field FIELD record, and the finished list
        ' is then given a level-1 root.
        Dim i As Integer

        Dim DataList As New ArrayList


        Dim deliText, buffer As String
        Dim trimeter As String

        ' The same system delimiter separates the conditions inside one key-search string and the
        ' fields of the records built here, which lets SetSearchDataList split these records with
        ' the delimiter it reads from the same call.
        deliText = AppClass.cSub.GetSystemCondDelmit

        DataList.Clear()

        If dispinfo.ShiboriCtl = 0 Or dispinfo.ShiboriCtl = 2 Then
            ' The index range covers the ordinary dimensions plus the custom and pattern
            ' SQL-function entries. GetJigenIdEx maps each index to a dimension id, and a result
            ' of -1 is skipped.
            For i = 0 To dispinfo.DJigenSuu + GetSqlFunctionCustomCount() + GetSqlFunctionPatternCount() - 1 '#１２４項
                Dim JigenId As Integer = GetJigenIdEx(i)    '#１２４項Ｅ

                If JigenId <> -1 Then
                    Dim KCnt As Integer
                    Dim Buffer2 As String
                    Dim Buffer3 As String
                    Dim cond() As String

                    If GetKSearchId2(JigenId).Length <> 0 Then  '###1262 Add

                        ' The dimension number and the operator are read from the first condition
                        ' only and then applied to all values of this dimension.
                        cond = Split(GetKSearchId2(JigenId), deliText)
                        Dim str1 As Integer = InStr(cond(0), "[")
                        Dim str2 As Integer = InStr(cond(0), "]")
                        ' The dimension number is the text between the first "[" and the first
                        ' "]". For a first condition starting "[03]=", str1 is 1 and str2 is 4, so
                        ' Mid(cond(0), 2, 2) gives "03". CInt later turns that into 3 for the type
                        ' lookup.
                        Dim Jigen As String = VB.Mid(cond(0), str1 + 1, str2 - str1 - 1)
                        Dim Enyzan As String
                        ' Code 9 is chosen when "=" directly follows "]", and anything else, such
                        ' as "]!=", gives 10. SetSearchDataList joins the values of a code-9
                        ' record with "|" and those of a code-10 record with "&".
                        If VB.Mid(cond(0), str2 + 1, 1).Equals("=") Then
                            Enyzan = "9"
                        Else
                            Enyzan = "10"
                        End If
                        buffer = ""
                        For KCnt = 0 To UBound(cond)
                            'キー名称の再設定
                            If buffer.Length <> 0 Then buffer = buffer & ","

                            ' The text from the position returned by ChangeDimensionCondition3
                            ' onward is taken as this condition's value, and that value is what
                            ' goes into the comma list.
                            str1 = AppClass.cSub.ChangeDimensionCondition3(cond(KCnt))
                            trimeter = VB.Mid(cond(KCnt), str1)

                            ' For CHAR and VARCHAR dimensions the first and last characters are
                            ' cut off unless the value is the null marker. A quoted "A" becomes A,
                            ' so the list is stored unquoted, and SetSearchDataList adds the
                            ' quotes back for these types.
                            If GetJigenKata2(CInt(Jigen)).Equals("CHAR") Or GetJigenKata2(CInt(Jigen)).Equals("VARCHAR") Then
                                '文字、メモの時は最初のコーテーションマークを外す
                                If trimeter.Equals("/@*null*-/") = False Then trimeter = VB.Mid(trimeter, 2, trimeter.Length - 2)
                            End If
                            ' The sqlnull marker is removed before joining. Values are joined with
                            ' commas, the separator SetSearchDataList splits the value field on
                            ' for operators 9 and 10.
                            trimeter = Replace(trimeter, "/@*sqlnull*-/", "", 1, -1, vbTextCompare)
                            buffer = buffer & trimeter
                        Next

                        Buffer2 = "FIELD" & deliText _
                                & "2" & deliText _
                                & Jigen & deliText _
                                & Enyzan & deliText _
                                & buffer & deliText _
                                & deliText _
                                & deliText _
                                & "0" & deliText _
                                & "1"
                        ' Fields as SetSearchDataList reads them: kind, level 2, dimension,
                        ' operator, values, empty range end, empty connector, selected "0", key
                        ' flag "1", empty comment, "0", "0", "". The key flag makes
                        ' SetSearchDataList drop the rebuilt term from the expression, and for Id
                        ' 31 or 32 store it back per dimension. Selected "0" keeps the row out of
                        ' CondSetting.
                        Buffer3 = "FIELD" & deliText _
                                & "2" & deliText _
                                & Jigen & deliText _
                                & Enyzan & deliText _
                                & buffer & deliText _
                                & deliText _
                                & deliText _
                                & "0" & deliText _
                                & "1" & deliText _
                                & "" & deliText _
                                & "0" & deliText _
                                & "0" & deliText _
                                & ""
                        DataList.Add(Buffer3)
                    End If  '###1262 Add
                End If  '#１２４項
            Next
            ' With several records, an AND header at level 1 is put first so the level-2 FIELD
            ' records sit inside it. A lone record gets no header; instead its second field is
            ' rewritten to "1" in place.
            If DataList.Count <> 0 Then
                If DataList.Count > 1 Then
                    buffer = "AND" & deliText _
                            & "1" & deliText _
                            & deliText _
                            & deliText _
                            & deliText _
                            & deliText _
                            & deliText _
                            & "0" & deliText _
                            & "0" & deliText _
                            & "" & deliText _
                            & "0" & deliText _
                            & "0" & deliText _
                            & ""
                    DataList.Insert(0, buffer)
                Else
                    Dim d() As String
                    d = Split(DataList.Item(0), deliText)
                    d(1) = "1"
                    DataList.Item(0) = Join(d, deliText)
                End If
            End If
        End If
        ' The list is empty when ShiboriCtl is neither 0 nor 2, or when no dimension has a
        ' key-search condition.
        Return DataList
    End Function
    '#1309相関 ADD 　ここから
    Public Function GetDrillDownSearchDataList() As ArrayList
        ' Builds one display line per dimension whose drill-down condition is set and differs from
        ' its checked key-search condition. A line holds a label, the quoted comma-separated
        ' values, the delimiter and the dimension type name.
        Dim i As Integer

        Dim deliText, buffer As String
        Dim trimeter As String
        Dim SearchList As New ArrayList

        deliText = AppClass.cSub.GetSystemCondDelmit

        SearchList.Clear()

        For i = 0 To dispinfo.DJigenSuu + GetSqlFunctionCustomCount() + GetSqlFunctionPatternCount() - 1 '#１２４項
            Dim JigenId As Integer = GetJigenIdEx(i)    '#１２４項Ｅ
            If JigenId <> -1 Then
                If GetDSearchId2(JigenId).Length <> 0 Then  '###1262 Add
                    Dim KCnt As Integer
                    Dim DispBuffer As String
                    Dim Buffer3 As String
                    Dim cond() As String

                    Buffer3 = GetKSearchId2(JigenId)
                    ' The key-search condition is normalised by DimensionConditionCheck before the
                    ' comparison, so a drill-down condition equal to the normalised form produces
                    ' no line.
                    Buffer3 = AppClass.cSub.DimensionConditionCheck(Buffer3)
                    If GetDSearchId2(JigenId).Equals(Buffer3) = False Then
                        cond = Split(GetDSearchId2(JigenId), deliText)
                        ' Format(JigenId, "0#") pads to two digits, so 3 gives "[03]=". The "!="
                        ' form is tested separately because "[03]=" is not a substring of
                        ' "[03]!=". Each match builds the label from GetJigen2's dimension name
                        ' and the message string for that operator.
                        KCnt = InStr(cond(0), "[" & Format(JigenId, "0#") & "]=")
                        If KCnt <> 0 Then
                            Buffer3 = "[" & GetJigen2(JigenId) & "] " & AppClass.cSub.GetDrsumString("DISPMSG_010") & " "
                        End If
                        KCnt = InStr(cond(0), "[" & Format(JigenId, "0#") & "]!=")
                        If KCnt <> 0 Then
                            Buffer3 = "[" & GetJigen2(JigenId) & "] " & AppClass.cSub.GetDrsumString("DISPMSG_011") & " "
                        End If
                        buffer = ""
                        For KCnt = 0 To UBound(cond)
                            If buffer.Length <> 0 Then buffer = buffer & ","

                            Dim str1 As Integer = AppClass.cSub.ChangeDimensionCondition3(cond(KCnt))
                            trimeter = VB.Mid(cond(KCnt), str1)
                            If GetJigenKata2(JigenId).Equals("CHAR") Or GetJigenKata2(JigenId).Equals("VARCHAR") Then
                                '文字、メモの時は最初のコーテーションマークを外す
                                If trimeter.Equals("/@*null*-/") = False Then trimeter = VB.Mid(trimeter, 2, trimeter.Length - 2)
                            End If
                            ' The null marker becomes the NullDispReplace text and the sqlnull
                            ' marker disappears. Every other value is then wrapped in double
                            ' quotes, so a CHAR value stored as quoted A is unquoted and requoted
                            ' once, while a null shows as the bare replacement text.
                            trimeter = Replace(trimeter, "/@*null*-/", dispinfo.NullDispReplace, 1, -1, vbTextCompare)
                            trimeter = Replace(trimeter, "/@*sqlnull*-/", "", 1, -1, vbTextCompare)
                            If trimeter.Equals(dispinfo.NullDispReplace) = False Then
                                trimeter = """" & trimeter & """"
                            End If

                            buffer = buffer & trimeter
                        Next
                        DispBuffer = Buffer3 & buffer
                        ' The dimension type name is appended as the last delimiter-separated
                        ' field of the line.
                        DispBuffer = DispBuffer & deliText & GetJigenKata2(JigenId)
                        SearchList.Add(DispBuffer)
                    End If
                End If  '###1262 Add
            End If
        Next
        Return SearchList
    End Function
    '#1309相関 ADD 　　ここまで
    '新検索処理
    Public Function SetSearchDataList(ByVal Id As Integer, ByVal data As ArrayList) As String   '#1314相関
        ' The Id argument selects what happens after parsing. 1 stores a new search, 21 stores the
        ' sum search, 31 and 32 refill the K-search or P-search values, and 5 runs a preview. 10
        ' and 11 compare with the imported condition, 22 builds the sum display text, and other
        ' values return combined display text.
        Dim i, gcnt, gcnt2, gcnt3, gcnt4, SearchNo, ExtSearch As Integer
        Dim buffer2, buffer3 As String
        Dim deliText, buffer, SearchHead, buffer4, buffer5 As String
        Dim CondBuffer, MaskBuffer, CommentBuffer, strBufferPrev, strInport As String
        Dim cond() As String
        Dim NullCheck As Boolean

        SearchHead = AppClass.cSub.GetSystemCondDelmit
        ' deliText is SearchHead with ":" inserted after its second character. A range term is
        ' written as the lower bound, deliText, ":" and the upper bound, and SearchNotRangeConvert
        ' looks for exactly that marker.
        deliText = VB.Left(SearchHead, 2) & ":"
        deliText = deliText & VB.Mid(SearchHead, 3)
        CondBuffer = ""
        buffer3 = ""
        buffer4 = ""
        buffer5 = ""
        MaskBuffer = ""
        CommentBuffer = ""
        Dim andcnt As Integer
        Dim strBufferAND As String = ""
        strBufferPrev = ""
        Dim FieldFlag As Boolean = False

        ' A new search copies the current Version into ReadVersion.
        If Id = 1 Then '=1の場合は新規検索
            dispinfo.ReadVersion = dispinfo.Version
        End If

        ' Id 31 empties all KSearchId entries and SqlKSearchId before the rows are read, so the
        ' K-search values left afterwards come from the key rows of this list; Id 32 does the same
        ' for the P-search values.
        If Id = 31 Then '絞り込み検索の場合にキー検索の結果をクリアする　＃１２４項
            For gcnt = 0 To dispinfo.JigenTotal - 1
                dispinfo.KSearchId(gcnt) = ""
            Next
            dispinfo.SqlKSearchId = ""
        End If
        If Id = 32 Then
            For gcnt = 0 To dispinfo.JigenTotal - 1
                dispinfo.PSearchId(gcnt) = ""
            Next
            dispinfo.SqlPSearchId = ""
        End If

        Try
            ExtSearch = 0
            andcnt = 0
            NullCheck = False

            ' First pass, run only when the list starts with an AND header. ExtSearch becomes 1
            ' when the first level-2 row with key flag "1" is the second level-2 row and a level-3
            ' row without the key flag came before it. For rows AND(1), AND(2), FIELD(3, flag 0),
            ' FIELD(2, flag 1), andcnt reaches 2 on the last row with NullCheck set, so ExtSearch
            ' is 1. ExtSearch is later subtracted from the level numbers written into the
            ' expression.
            If data.Count <> 0 Then '検索部データカウントゼロ以外
                cond = Split(data.Item(0), SearchHead)
                If cond(0).Equals("AND") Then
                    For gcnt = 0 To data.Count - 1
                        cond = Split(data.Item(gcnt), SearchHead)
                        If cond(1).Equals("3") And cond(8).Equals("1") = False Then '#１２４項 Add
                            NullCheck = True
                        End If
                        If cond(1).Equals("2") Then
                            andcnt += 1
                            If cond(8).Equals("1") = True Then
                                If andcnt <> 2 Or NullCheck = False Then
                                    Exit For
                                Else
                                    ExtSearch = 1
                                    Exit For
                                End If
                            End If

                        End If

                    Next

                End If
            End If

            ' NullCheck and SearchNo are reset for the second pass. There, NullCheck marks a group
            ' header that repeats an earlier header's level, and SearchNo counts headers since the
            ' last FIELD row.
            buffer2 = ""
            NullCheck = False
            SearchNo = 0

            If data.Count <> 0 Then '検索部データカウントゼロ以外

                gcnt3 = 0
                gcnt2 = 0
                For gcnt = 0 To data.Count - 1
                    cond = Split(data.Item(gcnt), SearchHead)
                    If cond(0).Equals("FIELD") Then
                        ' A selected FIELD row (field 7 "1") adds its 1-based position in the
                        ' whole list to CondBuffer and its 1-based position among FIELD rows to
                        ' buffer3. For rows AND, FIELD, FIELD with both selected, that gives "2,3"
                        ' and "1,2". Fields 10 and 11 fill buffer4/buffer5 and MaskBuffer the same
                        ' way, but only when the row is long enough to have them.
                        If cond(7).Equals("1") Then    '#1281相関 UPD　項目選択チェックボックスにチェックが入っていない（チェックを外した）場合は何もしない
                            If CondBuffer.Length <> 0 Then CondBuffer = CondBuffer & ","
                            CondBuffer = CondBuffer & CStr(gcnt + 1) '項目のインデックスをバッファに追加 1,2,3....
                            If buffer3.Length <> 0 Then buffer3 = buffer3 & ","
                            buffer3 = buffer3 & CStr(gcnt2 + 1) '表示順のインデックスをバッファに追加 1,2,3....
                        End If
                        If cond.Length > 10 Then
                            If cond(10).Equals("1") Then
                                If buffer4.Length <> 0 Then buffer4 = buffer4 & ","
                                buffer4 = buffer4 & CStr(gcnt + 1)
                                If buffer5.Length <> 0 Then buffer5 = buffer5 & ","
                                buffer5 = buffer5 & CStr(gcnt2 + 1)
                            End If
                        End If
                        If cond.Length > 11 Then
                            If cond(11).Equals("1") Then
                                If MaskBuffer.Length <> 0 Then MaskBuffer = MaskBuffer & ","
                                MaskBuffer = MaskBuffer & CStr(gcnt2 + 1)
                            End If
                        End If
                        gcnt2 = gcnt2 + 1
                    End If
                    buffer = ""

                    Select Case cond(0)
                        Case "SEARCH" '検索式ヘッダー
                        Case "AND"
                            'AND
                            '２つあるかチェックする
                            Dim all As Integer
                            ' If an earlier AND or OR header has the same level as this one,
                            ' NullCheck is set. The next FIELD term then gets one "*" in front per
                            ' header counted in SearchNo.
                            For all = 0 To data.Count - 1
                                If all >= gcnt Then Exit For

                                Dim Name() As String
                                Name = Split(data.Item(all), SearchHead)
                                If Name(0).Equals("AND") Or Name(0).Equals("OR") Then
                                    If cond(1).Equals(Name(1)) Then
                                        NullCheck = True
                                        Exit For
                                    End If

                                End If

                            Next

                            ' When a FIELD row was the last term-producing row, this header's own
                            ' connector (field 6) becomes the pending strBufferAND joiner. That
                            ' joiner is placed before the next term.
                            SearchNo += 1
                            If FieldFlag = True Then
                                FieldFlag = False
                                If cond(6).Equals("AND") Then
                                    strBufferAND = "&"
                                Else
                                    strBufferAND = "|"
                                End If
                            End If

                        Case "OR"
                            'OR
                            '２つあるかチェックする
                            Dim all As Integer
                            ' An OR header is handled exactly like an AND header here; the joiner
                            ' comes from field 6, not from the header kind.
                            For all = 0 To data.Count - 1
                                If all >= gcnt Then Exit For

                                Dim Name() As String
                                Name = Split(data.Item(all), SearchHead)
                                If Name(0).Equals("AND") Or Name(0).Equals("OR") Then
                                    If cond(1).Equals(Name(1)) Then
                                        NullCheck = True
                                        Exit For
                                    End If
                                End If
                            Next

                            SearchNo += 1
                            If FieldFlag = True Then
                                FieldFlag = False
                                If cond(6).Equals("AND") Then
                                    strBufferAND = "&"
                                Else
                                    strBufferAND = "|"
                                End If
                            End If
                        Case "FIELD"
                            'FIELD
                            CommentBuffer = CommentBuffer & cond(9) & SearchHead
                            ' Operators 9 and 10 carry a comma-separated value list, which is
                            ' expanded into one term per non-empty value.
                            If cond(3).Equals("9") Or cond(3).Equals("10") Then
                                'ネスト後方一致
                                buffer = ""
                                If cond(4).Length <> 0 Then
                                    Dim dim2() As String
                                    dim2 = Split(cond(4), ",")
                                    For gcnt4 = 0 To UBound(dim2)
                                        If dim2(gcnt4).Length <> 0 Then
                                            ' Between two values a "*" is written (except for key
                                            ' rows), then SearchHead and "|" for operator 9 or "&"
                                            ' for operator 10. Values A and B with operator 9
                                            ' become the A term, "*", SearchHead, "|" and then the
                                            ' B term.
                                            If buffer.Length <> 0 Then
                                                If cond(8).Equals("1") = False Then '#１２４項 Add
                                                    buffer = buffer & "*"
                                                End If

                                                If cond(3).Equals("9") Then
                                                    buffer = buffer & SearchHead & "|"
                                                Else
                                                    buffer = buffer & SearchHead & "&"
                                                End If
                                            End If
                                            If cond(8).Equals("1") = False Then '#１２４項 Add
                                                If data.Count = 1 Then
                                                    ' A non-key term starts with its level number. That
                                                    ' is the row's level minus 1 when the list has one
                                                    ' row, or minus 2 otherwise, and ExtSearch is
                                                    ' subtracted in both cases. Level 3 in a multi-row
                                                    ' list with ExtSearch 0 gives "1".
                                                    buffer = buffer & CStr(CInt(cond(1)) - 1 - ExtSearch)
                                                Else
                                                    buffer = buffer & CStr(CInt(cond(1)) - 2 - ExtSearch)
                                                End If
                                            End If

                                            buffer = buffer & "[" & Format(CInt(cond(2)), "0#") & "]"
                                            buffer = buffer & AppClass.cSub.EnzansiConvert(1, cond(3))

                                            '###1184 Replace
                                            If dispinfo.NullDispReplace.Length <> 0 Then
                                                ' A value containing the NullDispReplace text gets
                                                ' the sqlnull marker in front. For CHAR and VARCHAR
                                                ' dimensions, values are quoted unless they are
                                                ' already an empty quoted pair or the null marker.
                                                If InStr(dim2(gcnt4), dispinfo.NullDispReplace) <> 0 Then dim2(gcnt4) = "/@*sqlnull*-/" & dim2(gcnt4)
                                            End If
                                            '###1184 End
                                            If GetJigenKata2(CInt(cond(2))).Equals("CHAR") Or GetJigenKata2(CInt(cond(2))).Equals("VARCHAR") Then
                                                '文字、メモの時は最初のコーテーションマークを付ける
                                                If dim2(gcnt4).Equals("""""") = False And dim2(gcnt4).Equals("/@*null*-/") = False Then dim2(gcnt4) = """" & dim2(gcnt4) & """"
                                            End If
                                            buffer = buffer & dim2(gcnt4)
                                        End If

                                    Next
                                Else
                                    ' With an empty value list, a single term is written without a
                                    ' level prefix.
                                    buffer = buffer & "[" & Format(CInt(cond(2)), "0#") & "]"
                                    buffer = buffer & AppClass.cSub.EnzansiConvert(1, cond(3))

                                    If dispinfo.NullDispReplace.Length <> 0 Then
                                        If InStr(cond(4), dispinfo.NullDispReplace) <> 0 Then cond(4) = "/@*sqlnull*-/" & cond(4)
                                    End If
                                    If GetJigenKata2(CInt(cond(2))).Equals("CHAR") Or GetJigenKata2(CInt(cond(2))).Equals("VARCHAR") Then
                                        '文字、メモの時は最初のコーテーションマークを付ける
                                        If cond(4).Equals("""""") = False And cond(4).Equals("/@*null*-/") = False Then cond(4) = """" & cond(4) & """"
                                    End If
                                    buffer = buffer & cond(4)
                                End If
                                ' A key row (field 8 "1") writes the built condition into the
                                ' dimension's K-search for Id 31 or P-search for Id 32. It then
                                ' clears the buffer, so the row adds nothing to the expression.
                                ' Other non-empty terms end with "@".
                                If cond(8).Equals("1") Then
                                    If Id = 31 Then
                                        SetKSearchId2(CInt(cond(2)), buffer)
                                    End If
                                    If Id = 32 Then
                                        SetPSearchId2(CInt(cond(2)), buffer)
                                    End If
                                    buffer = ""
                                ElseIf buffer.Length <> 0 Then
                                    buffer = buffer & "@"
                                End If
                            Else
                                'その他
                                buffer = "[" & Format(CInt(cond(2)), "0#") & "]"
                                ' Any other operator gives one term: "[NN]", the converted
                                ' operator and the value, with the same null-marker and quoting
                                ' rules as above.
                                buffer = buffer & AppClass.cSub.EnzansiConvert(1, cond(3))

                                '###473
                                '###1184 Replace
                                If dispinfo.NullDispReplace.Length <> 0 Then
                                    If InStr(cond(4), dispinfo.NullDispReplace) <> 0 Then cond(4) = "/@*sqlnull*-/" & cond(4)
                                End If
                                '###1184 End
                                If GetJigenKata2(CInt(cond(2))).Equals("CHAR") Or GetJigenKata2(CInt(cond(2))).Equals("VARCHAR") Then
                                    '文字、メモの時は最初のコーテーションマークを付ける
                                    If cond(4).Equals("""""") = False And cond(4).Equals("/@*null*-/") = False Then cond(4) = """" & cond(4) & """"
                                End If
                                buffer = buffer & cond(4)
                                ' For range operators 7 and 8, deliText, ":" and the upper bound
                                ' follow the lower bound. The upper bound gets the sqlnull marker
                                ' only when it contains the replacement text without being equal
                                ' to it.
                                If cond(3).Equals("7") Or cond(3).Equals("8") Then
                                    '範囲

                                    '###473
                                    '###1184 Replace
                                    If dispinfo.NullDispReplace.Length <> 0 Then
                                        If cond(5).Equals(dispinfo.NullDispReplace) = False And InStr(cond(5), dispinfo.NullDispReplace) <> 0 Then cond(5) = "/@*sqlnull*-/" & cond(5)
                                    End If
                                    '###1184 End
                                    If GetJigenKata2(CInt(cond(2))).Equals("CHAR") Or GetJigenKata2(CInt(cond(2))).Equals("VARCHAR") Then
                                        '文字、メモの時は最初のコーテーションマークを付ける
                                        If cond(5).Equals("""""") = False And cond(5).Equals("/@*null*-/") = False Then cond(5) = """" & cond(5) & """"
                                    End If
                                    buffer = buffer & deliText & ":" & cond(5)
                                End If
                                If data.Count = 1 Then
                                    ' The level number goes in front of the whole term, computed
                                    ' as in the list case: minus 1 for a one-row list, otherwise
                                    ' minus 2, less ExtSearch.
                                    buffer = CStr(CInt(cond(1)) - 1 - ExtSearch) & buffer
                                Else
                                    buffer = CStr(CInt(cond(1)) - 2 - ExtSearch) & buffer
                                End If
                            End If
                            ' The "*" prefixes, one per header since the previous FIELD row, are
                            ' applied only when a repeated-level header set NullCheck. Clearing
                            ' SearchNo and setting FieldFlag lets the next header record a fresh
                            ' joiner.
                            If NullCheck = True Then
                                For i = 0 To SearchNo - 1
                                    buffer = "*" & buffer
                                Next
                                NullCheck = False
                            End If
                            SearchNo = 0
                            FieldFlag = True
                    End Select

                    'Cond(6)[この行のつなぎ条件]を格納する場所を逆転させる
                    If cond(6).Equals("AND") Then
                        ' Field 6 is mapped to the expression joiners: "AND" becomes "&", and any
                        ' other text, including empty, becomes "|".
                        cond(6) = "&"
                    Else
                        cond(6) = "|"
                    End If


                    If buffer.Length <> 0 Then
                        ' For a non-empty term after the first, the joiner is chosen in order. If
                        ' the previous row's level is at least this row's, the row's own connector
                        ' is used. Otherwise a pending strBufferAND is used once, and failing that
                        ' the previous row's connector. strBufferPrev and gcnt3 are updated for
                        ' headers too, so "previous" means the row just before.
                        If buffer2.Length <> 0 Then
                            '２行目以降

                            '①この行のAND/OR数が前行と同じ場合（＝カッコの中）

                            If (gcnt3 >= CInt(cond(1))) Then
                                buffer2 = buffer2 & SearchHead & cond(6)

                            ElseIf (Not strBufferAND.Length = 0) Then
                                '②この行のカッコ最初の行だった場合
                                buffer2 = buffer2 & SearchHead & strBufferAND
                                strBufferAND = ""
                            Else
                                '③カッコ終わりで次の行の場合
                                buffer2 = buffer2 & SearchHead & strBufferPrev

                            End If
                        End If
                        buffer2 = buffer2 & buffer
                    End If
                    strBufferPrev = cond(6)
                    gcnt3 = CInt(cond(1))

                Next

            End If

        Catch er As Exception
            ' Any exception during parsing empties all results. A short row raising an index error
            ' or a non-numeric field passed to CInt are examples. The Id-specific step then stores
            ' or returns empty text instead of a partial expression.
            buffer2 = ""
            CondBuffer = ""
            buffer3 = ""
            buffer4 = ""
            buffer5 = ""
            MaskBuffer = ""
            CommentBuffer = ""
        End Try

        Select Case Id
            Case 1
                ' A new search stores the expression, selection lists, mask list and comments in
                ' dispinfo, sets ShiboriCtl back to 0 and calls SetDocumentSavedEx(True).
                dispinfo.SearchCal = buffer2

                dispinfo.CondSetting = CondBuffer
                dispinfo.CondSettingEx = buffer3
                dispinfo.ConditionDispItem = ""
                dispinfo.ExtCondSetting = buffer4
                dispinfo.ExtCondSettingEx = buffer5
                dispinfo.CondSettingMaskEx = MaskBuffer
                dispinfo.ShiboriCtl = 0
                dispinfo.ConditionComment = CommentBuffer
                SetDocumentSavedEx(True)
            Case 21
                ' The sum search keeps only its expression, the FIELD-order selection list, the
                ' mask list and the comments; CondBuffer, buffer4 and buffer5 are not stored for
                ' it.
                dispinfo.SumSearchCal = buffer2

                dispinfo.SumCondSettingEx = buffer3
                dispinfo.SumCondSettingMaskEx = MaskBuffer
                dispinfo.SumConditionComment = CommentBuffer
                SetDocumentSavedEx(True)
            Case 31
                ' Nothing more is stored for Id 31, because its results already went into the
                ' per-dimension K-search values while parsing.
                SetDocumentSavedEx(True)                                      '#１２４項

            Case 5
                ' The preview runs only when RunCheck(2) is positive. PreviewRun and
                ' PreviewRunCond hold this expression while the SheetDisplay display runs and are
                ' reset afterwards.
                If RunCheck(2) > 0 Then        '##1299 Chg

                    AppClass.cSub.PreviewRun = 1
                    AppClass.cSub.PreviewRunCond = buffer2
                    Dim wk As New SheetDisplay(AppClass, Me, 1)
                    wk.RsMdiDisplay()
                    wk.Dispose()
                    AppClass.cSub.PreviewRun = 0
                    AppClass.cSub.PreviewRunCond = ""

                End If                                                  '##1299 Chg

            Case 10, 11
                ' Ids 10 and 11 compare the new expression with InportCond. On a mismatch, Id 10
                ' shows a message, and for both Ids the result is emptied and the read version,
                ' key searches and condition settings are reset. On a match, the expression is
                ' converted to display text with the mask list.
                If Not buffer2.Equals(InportCond) Then
                    '条件が読み込んだ条件と異なる時

                    If Id = 10 Then
                        MsgBox(AppClass.cSub.GetDrsumString("MSG_195"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
                    End If
                    buffer2 = ""

                    If dispinfo.InportSearch.Length = 0 Then
                        dispinfo.InportSearch = InportCond
                    End If
                    dispinfo.ReadVersion = dispinfo.Version
                    For gcnt = 0 To dispinfo.JigenTotal - 1
                        dispinfo.KSearchId(gcnt) = ""
                    Next
                    dispinfo.SearchCal = ""
                    dispinfo.CondSetting = ""
                    dispinfo.CondSettingEx = ""
                    dispinfo.ConditionDispItem = ""
                Else
                    '※２　これもdispinfo.CondSettingMaskを作成するためしかない
                    buffer2 = AppClass.cSub.SearchCalDisplayConvert(buffer2, Me, 1, MaskBuffer)
                End If
            Case 22
                ' Id 22 resets the mask state, converts the expression to display text and keeps
                ' it in SumCondtionDispData.
                AppClass.cSub.SearchCalDisplayConvertMaskInit()
                buffer2 = AppClass.cSub.SearchCalDisplayConvert(buffer2, Me, 1, MaskBuffer)

                SumCondtionDispData = buffer2
            Case 32
                ' Id 32 returns GetKensakuShiki's text instead of the parsed expression; parsing
                ' only served to refill the P-search values.
                buffer2 = AppClass.cSub.GetKensakuShiki(0, 1, Me)
            Case Else
                '#１４６項
                If Id <> 6 Then
                    ' SumCondtionDispData is cleared here for all Ids in this branch except 6, so
                    ' only Id 6 can get the sum condition appended at the end.
                    AppClass.cSub.SearchCalDisplayConvertMaskInit()
                    SumCondtionDispData = ""
                End If
                '次の行は、dispinfo.CondSettingMaskを作成するためしかない
                '※２これを残すことでdispinfo.CondSettingMaskを作成している
                buffer2 = AppClass.cSub.SearchCalDisplayConvert(buffer2, Me, 1, MaskBuffer)

                '#1265相関 挿入前の状態を取得
                strInport = AppClass.cSub.SearchCalDisplayConvert(dispinfo.InportSearch, Me, 0, "")

                '#1314相関 UPD 　条件関連の配置を変更　ここから

                '検索部を対象とした検索時の条件文冗長を防ぐ
                buffer = ""
                ' Ids 3 and 4 add the text from GetKensakuShiki, with 0 or 1 as the first
                ' argument.
                If Id = 3 Then
                    buffer = AppClass.cSub.GetKensakuShiki(0, 1, Me)
                End If

                If Id = 4 Then
                    buffer = AppClass.cSub.GetKensakuShiki(1, 1, Me)
                End If

                Dim buf As String
                ' Present parts are combined with AND. Each is parenthesised when another part is
                ' present, and the imported condition goes after a blank line. An expression X
                ' with K-search text Y and no import gives "(X)  AND  (Y)", while a single part is
                ' returned bare.
                If buffer2.Length <> 0 Then
                    If buffer.Length <> 0 Then
                        If strInport.Length <> 0 Then
                            buf = "(" & buffer2 + ")  " + "AND  (" + buffer + ")" + System.Environment.NewLine + System.Environment.NewLine + "AND  (" + strInport + ")"
                        Else
                            buf = "(" & buffer2 + ")  " + "AND  (" + buffer + ")"
                        End If
                    Else
                        If strInport.Length <> 0 Then
                            buf = "(" & buffer2 + ")" + System.Environment.NewLine + System.Environment.NewLine + "AND  (" + strInport + ")"
                        Else
                            buf = buffer2
                        End If
                    End If
                Else
                    If buffer.Length <> 0 Then
                        If strInport.Length <> 0 Then
                            buf = "(" & buffer + ")" + System.Environment.NewLine + System.Environment.NewLine + "AND  (" + strInport + ")"
                        Else
                            buf = buffer
                        End If
                    Else
                        buf = strInport
                    End If
                End If

                ' When sum text is present, the whole result is wrapped again as "(" text ") AND
                ' (" sum ")", or the sum text is used alone if nothing else exists.
                If SumCondtionDispData.Length <> 0 Then
                    If buf.Length <> 0 Then
                        buf = "(" + buf + ") AND (" + SumCondtionDispData + ")"
                    Else
                        buf = SumCondtionDispData
                    End If
                End If
                buffer2 = buf

                '#1314相関　UPD 　条件関連の配置を変更　ここまで

        End Select

        Return buffer2

    End Function

    ''' <summary>
    ''' クロス２００３集計用出力条件変換処理 
    ''' </summary>
    ''' <remarks>20140519 AutoX問題一覧No.5</remarks>
    Public Function SearchNotRangeConvert() As String

        ' Reads dispinfo.SearchCal and returns a rewritten string without storing it back; an
        ' empty SearchCal is returned unchanged.
        Dim szSearchCal As String = dispinfo.SearchCal
        Dim split() As String
        Dim szDelimiter As String
        Dim szDelimiter2 As String

        ' Under Option Strict Off the length is used as a Boolean, so any non-zero length enters
        ' the block.
        If szSearchCal.Length Then

            szDelimiter = AppClass.cSub.GetSystemCondDelmit '検索部区切り文字を取得
            szDelimiter2 = Microsoft.VisualBasic.Left(szDelimiter, 2) & ":"
            szDelimiter2 &= Microsoft.VisualBasic.Mid(szDelimiter, 3)

            split = Microsoft.VisualBasic.Split(szSearchCal, szDelimiter)

            Dim syoki As Integer = 0
            Dim length As Integer = Microsoft.VisualBasic.UBound(split)
            Dim idx As Integer
            Dim idx2 As Integer

            For idx = syoki To length

                ' A term containing szDelimiter2 followed by ":" is a range term in the form
                ' SetSearchDataList writes.
                If VB.InStr(split(idx), szDelimiter2 & ":") Then '範囲条件

                    Dim idx3 As Integer
                    idx3 = VB.InStr(split(idx), """")

                    ' The "!=" counts only before the first double quote, or before the last
                    ' character when there is no quote, so a "!=" inside a quoted value is
                    ' ignored.
                    If idx3 = 0 Then idx3 = split(idx).Length

                    idx2 = VB.InStr(split(idx), "!=")

                    ' A negated range becomes two one-sided terms joined by OR. The first "!="
                    ' after "[" turns into "<" on the lower bound. Then come SearchHead, "|", the
                    ' copied level character and "[NN]", and ">" with the upper bound. For
                    ' 1[03]!="a" with upper bound "z", the result is 1[03]<"a", SearchHead, | and
                    ' 1[03]>"z".
                    If idx2 > 0 And idx2 < idx3 Then '～以外の場合

                        Dim split2() As String
                        Dim idx4 As Integer
                        Dim strSub As String

                        split2 = Microsoft.VisualBasic.Split(split(idx), szDelimiter2 & ":")
                        idx4 = VB.InStr(split2(0), "[")
                        ' szSearchCal serves as scratch here; the final Join rebuilds the result
                        ' only from the split array, so the original value is not needed any more.
                        szSearchCal = Microsoft.VisualBasic.Mid(split2(0), idx4)
                        szSearchCal = Replace(szSearchCal, "!=", "<", 1, 1, CompareMethod.Text)
                        szSearchCal = Microsoft.VisualBasic.Left(split2(0), idx4 - 1) & szSearchCal

                        idx2 = VB.InStr(split2(0), "]")
                        ' Mid starts one character before "[" and runs through "]", copying the
                        ' single level character plus "[NN]". For "1[03]!=..." idx4 is 2 and idx2
                        ' is 5, which gives "1[03]".
                        strSub = VB.Mid(split2(0), idx4 - 1, idx2 - idx4 + 2)
                        szSearchCal &= (szDelimiter & "|") & strSub

                        szSearchCal &= ">" & split2(1)
                        split(idx) = szSearchCal

                    End If

                End If

            Next idx


            ' Elements are rejoined with the original delimiter. A rewritten element already
            ' contains its own SearchHead and "|", so it now stands for two terms.
            szSearchCal = Microsoft.VisualBasic.Join(split, szDelimiter)

        End If

        Return szSearchCal

    End Function

End Class
