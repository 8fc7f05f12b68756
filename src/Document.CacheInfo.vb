Option Explicit On 


Partial Public Class Document
    Implements IDisposable

    ''' <summary>
    ''' Returns where ItemId is still referenced, or 0 if nowhere. The categories are checked in a
    ''' fixed order and only the first match counts, so an item that is both a column dimension and
    ''' in a custom formula returns 2, not 4. Codes are 1 row dimension, 2 column dimension, 3
    ''' aggregate, 4 custom function, 5 condition pattern, 6 custom search, 7 post-aggregate search,
    ''' 8 key SQL search, 9 default SQL search and 10 post-aggregate calculation. When Id is 1, a
    ''' non-zero result also shows a warning.
    ''' </summary>
    Public Function CheckSqlFunctionItem(ByVal ItemId As Integer, ByVal Id As Integer) As Integer
        Dim i, j As Integer
        Dim vSplit_items() As String
        Dim vSplit_myterm() As String
        Dim rtn As Integer = 0
        Dim len1, len2 As Integer
        Dim sstr(), itemstr1 As String

        '表側次元
        If dispinfo.GJigenSuu <> 0 Then
            ' The GJigenSuu count bounds the scan of GJigenId; a zero count skips it.
            For i = 0 To dispinfo.GJigenSuu - 1
                If ItemId = dispinfo.GJigenId(i) Then
                    rtn = 1
                    Exit For
                End If
            Next
        End If

        '表頭次元
        If rtn = 0 Then
            If dispinfo.RJigenSuu <> 0 Then
                For i = 0 To dispinfo.RJigenSuu - 1
                    If ItemId = dispinfo.RJigenId(i) Then
                        rtn = 2
                        Exit For
                    End If
                Next
            End If
        End If

        '集計
        If rtn = 0 Then
            If dispinfo.SyuukeiSuu <> 0 Then
                For i = 0 To dispinfo.SyuukeiSuu - 1
                    If ItemId = dispinfo.SyuukeiId(i) Then
                        rtn = 3
                        Exit For
                    End If
                Next
            End If
        End If

        ' 集計対象数値
        If rtn = 0 Then
            ' SqlFunctionCustom starts with a record count. The third tab field of each record
            ' holds bracketed item ids. Because the test includes the brackets, ItemId 5 matches
            ' "[5]" but not "[15]".
            If dispinfo.SqlFunctionCustom.Length <> 0 Then
                vSplit_items = Split(dispinfo.SqlFunctionCustom, "*@/-*")
                For i = 0 To CInt(vSplit_items(0)) - 1
                    vSplit_myterm = Split(vSplit_items(i + 1), vbTab)
                    If InStr(vSplit_myterm(2), "[" & ItemId & "]") <> 0 Then
                        rtn = 4
                        Exit For
                    End If
                Next
            End If
        End If

        '条件式 = 判定
        If rtn = 0 Then
            If dispinfo.SqlFunctionPattern.Length <> 0 Then
                vSplit_items = Split(dispinfo.SqlFunctionPattern, "*@/-*")
                For i = 0 To CInt(vSplit_items(0)) - 1
                    vSplit_myterm = Split(vSplit_items(i + 1), vbTab)
                    vSplit_myterm = Split(vSplit_myterm(5), "*@-*/-*")
                    For j = 0 To UBound(vSplit_myterm)
                        If vSplit_myterm(j).Length <> 0 Then
                            sstr = Split(vSplit_myterm(j), "*-/@*")
                            ' Only terms whose kind flag is 0 (an item, per the existing note) are
                            ' compared against ItemId.
                            If CInt(sstr(1)) = 0 Then       '0=項目
                                If CInt(sstr(2)) = ItemId Then
                                    rtn = 5
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    ' The inner Exit For only leaves the term loop, so the record loop needs its
                    ' own check.
                    If rtn = 5 Then Exit For
                Next
            End If
        End If

        '独自定義検索
        If rtn = 0 Then
            If dispinfo.SearchCal.Length <> 0 Then
                ' SearchCal has no count prefix, so every non-empty segment is examined. A segment
                ' is cut from its first "[" onward, rewritten by ChangeDimensionConditionEx, and
                ' the first token of the result is compared with ItemId.
                vSplit_items = Split(dispinfo.SearchCal, "*@/-*")
                For i = 0 To UBound(vSplit_items)
                    If vSplit_items(i).Length <> 0 Then
                        itemstr1 = vSplit_items(i)
                        itemstr1 = Mid(vSplit_items(i), InStr(vSplit_items(i), "["))
                        itemstr1 = AppClass.cSub.ChangeDimensionConditionEx(itemstr1, Me)
                        vSplit_myterm = Split(itemstr1, "*@/-*")
                        If CInt(vSplit_myterm(0)) = ItemId Then
                            rtn = 6
                            Exit For
                        End If
                    End If
                Next
            End If
        End If

        '集計後検索
        If rtn = 0 Then
            If dispinfo.SumSearchCal.Length <> 0 Then
                ' Same scan as the custom search above, applied to SumSearchCal and reporting 7.
                vSplit_items = Split(dispinfo.SumSearchCal, "*@/-*")
                For i = 0 To UBound(vSplit_items)
                    If vSplit_items(i).Length <> 0 Then
                        itemstr1 = vSplit_items(i)
                        itemstr1 = Mid(vSplit_items(i), InStr(vSplit_items(i), "["))
                        itemstr1 = AppClass.cSub.ChangeDimensionConditionEx(itemstr1, Me)
                        vSplit_myterm = Split(itemstr1, "*@/-*")
                        If CInt(vSplit_myterm(0)) = ItemId Then
                            rtn = 7
                            Exit For
                        End If
                    End If
                Next
            End If
        End If

        'sql可変検索(キー)
        If rtn = 0 Then
            If dispinfo.SqlKSearchId.Length <> 0 Then
                ' Key SQL search entries have no count prefix. They are separated by "*@/-*"
                ' followed by a tab, and each entry is "itemId*-/@*value", so only the leading id
                ' is compared.
                vSplit_items = Split(dispinfo.SqlKSearchId, "*@/-*" & vbTab)
                For i = 0 To UBound(vSplit_items)
                    If vSplit_items(i).Length <> 0 Then
                        vSplit_myterm = Split(vSplit_items(i), "*-/@*")
                        If CInt(vSplit_myterm(0)) = ItemId Then
                            rtn = 8
                            Exit For
                        End If
                    End If
                Next
            End If
        End If

        'sql可変検索(デフォルト)
        If rtn = 0 Then
            If dispinfo.SqlDSearchId.Length <> 0 Then
                ' Same entry layout as the key search, read from the default search string and
                ' reporting 9.
                vSplit_items = Split(dispinfo.SqlDSearchId, "*@/-*" & vbTab)
                For i = 0 To UBound(vSplit_items)
                    If vSplit_items(i).Length <> 0 Then
                        vSplit_myterm = Split(vSplit_items(i), "*-/@*")
                        If CInt(vSplit_myterm(0)) = ItemId Then
                            rtn = 9
                            Exit For
                        End If
                    End If
                Next
            End If
        End If

        '後集計計算
        If rtn = 0 Then
            If dispinfo.ExtPostInfo.Length <> 0 Then
                Dim istr() As String
                ' ExtPostInfo starts with a record count. The third tab field of each record is an
                ' expression scanned character by character for "[id*-/@*...]" tokens.
                vSplit_items = Split(dispinfo.ExtPostInfo, "*@/-*")
                If CInt(vSplit_items(0)) <> 0 Then
                    For i = 1 To CInt(vSplit_items(0))
                        istr = Split(vSplit_items(i), vbTab)
                        If istr(2).Length <> 0 Then
                            For j = 0 To istr(2).Length - 1
                                itemstr1 = istr(2).Substring(j, 1)
                                If itemstr1.Equals("[") Then
                                    ' A "[" with no later "]" makes IndexOf return -1, and that
                                    ' character is then ignored.
                                    len1 = istr(2).IndexOf("]", j)
                                    len2 = len1 - j + 1
                                    If len1 > 0 Then
                                        itemstr1 = istr(2).Substring(j, len2)
                                        ' Strips the brackets before splitting. For example,
                                        ' "[7*-/@*x]" at j=0 gives len1=8 and len2=9, the inner
                                        ' text "7*-/@*x", and the id 7.
                                        itemstr1 = Mid(itemstr1, 2, itemstr1.Length - 2)
                                        sstr = Split(itemstr1, "*-/@*")
                                        If ItemId = CInt(sstr(0)) Then
                                            rtn = 10
                                            Exit For
                                        End If
                                        ' Moves j to the "]", so the loop's increment resumes
                                        ' after the token and characters inside it are not
                                        ' rescanned.
                                        j = len1
                                    End If
                                End If
                            Next
                            ' Leaves the record loop once the inner scan has found the item.
                            If rtn = 10 Then Exit For
                        End If
                    Next
                End If
            End If
        End If

        If rtn <> 0 Then
            ' Any Id other than 1 returns the code silently. Codes are grouped onto messages: 1–3
            ' use MSG_266, 4–5 MSG_267, 6–9 MSG_268 and 10 MSG_269, each titled MSG_000 with the
            ' code shown in brackets.
            If Id = 1 Then
                Select Case rtn
                    Case 1, 2, 3
                        MsgBox(AppClass.cSub.GetDrsumString("MSG_266") & " [" & rtn & "]", MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                    Case 4, 5
                        MsgBox(AppClass.cSub.GetDrsumString("MSG_267") & " [" & rtn & "]", MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                    Case 6, 7, 8, 9
                        MsgBox(AppClass.cSub.GetDrsumString("MSG_268") & " [" & rtn & "]", MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                    Case 10
                        MsgBox(AppClass.cSub.GetDrsumString("MSG_269") & " [" & rtn & "]", MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                End Select
            End If
        End If

        Return rtn
    End Function

    Public Function GetMdiSortPositionData() As String
        Return dispinfo.MdiSortPositionData
    End Function

    Public Sub SetMdiSortPositionData(ByVal Data As String)
        dispinfo.MdiSortPositionData = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetTotalDispData() As String
        Return dispinfo.TotalDispData
    End Function

    Public Sub SetTotalDispData(ByVal Data As String)
        dispinfo.TotalDispData = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetGrundTotalDispData() As String
        Return dispinfo.GrundTotalDispData
    End Function

    Public Sub SetGrundTotalDispData(ByVal Data As String)
        dispinfo.GrundTotalDispData = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetFormatFileDescription() As String
        Return dispinfo.FormatFileDescription
    End Function

    Public Sub SetFormatFileDescription(ByVal Data As String)
        dispinfo.FormatFileDescription = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetCsvEncodeType() As Integer
        Return dispinfo.CsvEncodeType
    End Function

    ''' <summary>
    ''' Unlike the neighbouring setters, this one does not call SetDocumentSavedEx.
    ''' </summary>
    Public Sub SetCsvEncodeType(ByVal Data As Integer)
        dispinfo.CsvEncodeType = Data
    End Sub

    Public Function GetFormatFileWriter() As String
        Return dispinfo.FormatFileWriter
    End Function

    Public Sub SetFormatFileWriter(ByVal Data As String)
        dispinfo.FormatFileWriter = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetNullDispReplace() As String
        Return dispinfo.NullDispReplace
    End Function

    Public Sub SetNullDispReplace(ByVal Data As String)
        dispinfo.NullDispReplace = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetCalcDirection() As Integer
        Return dispinfo.CalcDirection
    End Function

    Public Sub SetCalcDirection(ByVal Data As Integer)
        dispinfo.CalcDirection = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetCacheInfo() As String
        Return dispinfo.CacheInfo
    End Function

    Public Sub SetCacheInfo(ByVal Data As String)
        dispinfo.CacheInfo = Data
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Reads the value of KeyData from one cache record. A non-empty Data (server, database and
    ''' table joined by tabs) picks the record whose first three fields match. An empty Data picks
    ''' the record at zero-based Index. The fourth tab field of a record is the key/value list. For
    ''' example, with CacheInfo "1*@/-*S&lt;tab&gt;D&lt;tab&gt;T&lt;tab&gt;cache.mode*-/@*2", Index
    ''' 0 and key "cache.mode", the result is "2". A zero count, no matching record or a missing key
    ''' returns "".
    ''' </summary>
    Public Function GetCacheInfoParameter(ByVal Index As Integer, ByVal Data As String, ByVal KeyData As String) As String
        Dim idx As Integer
        Dim idx2 As Integer

        Dim vsp As String()
        Dim vsp2 As String()

        Dim vsp3 As String()
        Dim vsp4 As String()

        Dim rt As String = ""

        ' CacheInfo must start with a numeric count for CInt to work; "0" means no records.
        vsp4 = Split(dispinfo.CacheInfo, "*@/-*")

        If CInt(vsp4(0)) <> 0 Then
            If Data.Length <> 0 Then
                vsp3 = Split(Data, vbTab)
                For idx = 1 To CInt(vsp4(0))
                    vsp = Split(vsp4(idx), vbTab)
                    If (vsp3(0).Equals(vsp(0)) And vsp3(1).Equals(vsp(1)) And vsp3(2).Equals(vsp(2))) Then
                        Exit For
                    End If
                Next
                ' When no record matched, the For loop leaves idx at count+1.
                If idx > CInt(vsp4(0)) Then Return rt
            Else
                idx = Index + 1
            End If

            vsp = Split(vsp4(idx), vbTab)
            If vsp(3).Length <> 0 Then
                vsp2 = Split(vsp(3), "*@-*/-*")
                For idx2 = 0 To UBound(vsp2)
                    vsp3 = Split(vsp2(idx2), "*-/@*")
                    If (vsp3(0).Equals(KeyData)) Then
                        rt = vsp3(1)
                        Exit For
                    End If
                Next

            End If

        End If

        Return rt
    End Function

    ''' <summary>
    ''' Inserts or replaces a whole cache record, keyed by its first three tab fields. Replacing
    ''' keeps the count. Appending raises the count, so "1*@/-*A" plus a new record B becomes
    ''' "2*@/-*A*@/-*B".
    ''' </summary>
    Public Sub AddCacheInfo(ByVal Data As String)
        Dim idx As Integer
        Dim vsp As String()
        Dim vsp2 As String()
        Dim vd2 As String()
        Dim upflg As Boolean = False

        vsp = Split(dispinfo.CacheInfo, "*@/-*")
        vsp2 = Split(Data, vbTab)

        If CInt(vsp(0)) <> 0 Then
            For idx = 1 To CInt(vsp(0))
                vd2 = Split(vsp(idx), vbTab)
                If (vsp2(0).Equals(vd2(0)) And vsp2(1).Equals(vd2(1)) And vsp2(2).Equals(vd2(2))) Then
                    vsp(idx) = Data
                    upflg = True
                    Exit For
                End If
            Next
            If upflg Then
                dispinfo.CacheInfo = Join(vsp, "*@/-*")
            Else
                ' The incremented Integer is converted back to String when stored in the array.
                vsp(0) = CInt(vsp(0)) + 1
                dispinfo.CacheInfo = Join(vsp, "*@/-*")
                dispinfo.CacheInfo = dispinfo.CacheInfo & "*@/-*" & Data
            End If
        Else
            ' A zero count rebuilds CacheInfo from scratch, dropping any text after the count.
            dispinfo.CacheInfo = "1*@/-*" & Data
        End If

        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Removes one cache record, chosen either by matching the server/database/table fields of Data
    ''' or by zero-based Index. The string is then rebuilt with the count lowered by one and only
    ''' the non-empty records. For example, "2*@/-*A*@/-*B" with Index 0 becomes "1*@/-*B".
    ''' </summary>
    Public Sub DeleteCacheInfo(ByVal Index As Integer, ByVal Data As String)
        Dim idx As Integer
        Dim vsp As String()
        Dim vsp2 As String()
        Dim vsp3 As String()
        Dim tmp As String

        vsp3 = Split(dispinfo.CacheInfo, "*@/-*")

        If CInt(vsp3(0)) <> 0 Then
            If Data.Length <> 0 Then
                vsp = Split(Data, vbTab)
                For idx = 1 To CInt(vsp3(0))
                    vsp2 = Split(vsp3(idx), vbTab)
                    If (vsp(0).Equals(vsp2(0)) And vsp(1).Equals(vsp2(1)) And vsp(2).Equals(vsp2(2))) Then
                        vsp3(idx) = ""
                        Exit For
                    End If
                Next
                ' No matching record leaves CacheInfo and the document state untouched.
                If idx > CInt(vsp3(0)) Then Exit Sub
            Else
                vsp3(Index + 1) = ""
            End If

            ' tmp holds the new count as text; each surviving record is then appended after a
            ' separator.
            tmp = CInt(vsp3(0)) - 1
            For idx = 1 To CInt(vsp3(0))
                If vsp3(idx).Length <> 0 Then
                    tmp = tmp & "*@/-*"
                    tmp = tmp & vsp3(idx)
                End If
            Next

            dispinfo.CacheInfo = tmp
            SetDocumentSavedEx(True)

        End If

    End Sub

    Public Sub UpdateCacheInfo(ByVal Index As Integer, ByVal Data As String, ByVal KeyData As String, ByVal UpData As String)
        Dim idy As Integer
        Dim idx As Integer

        Dim vsp As String()
        Dim vsp2 As String()

        Dim sp As String()
        Dim sp2 As String()

        Dim upflg As Boolean

        ' tmp keeps "0" unless a record was updated, so calling this with a zero count resets
        ' CacheInfo to "0" and stores nothing.
        Dim tmp As String = "0"

        sp2 = Split(dispinfo.CacheInfo, "*@/-*")
        If CInt(sp2(0)) <> 0 Then
            If Data.Length <> 0 Then
                sp = Split(Data, vbTab)
                For idy = 1 To CInt(sp2(0))
                    vsp = Split(sp2(idy), vbTab)
                    If (sp(0).Equals(vsp(0)) And sp(1).Equals(vsp(1)) And sp(2).Equals(vsp(2))) Then
                        Exit For
                    End If
                Next
                ' An unmatched Data exits before CacheInfo is written or SetDocumentSavedEx is
                ' called.
                If idy > CInt(sp2(0)) Then Exit Sub
            Else
                idy = Index + 1
            End If

            vsp = Split(sp2(idy), vbTab)
            If vsp(3).Length <> 0 Then
                sp = Split(vsp(3), "*@-*/-*")
                upflg = False
                For idx = 0 To UBound(sp)
                    vsp2 = Split(sp(idx), "*-/@*")
                    If (vsp2(0).Equals(KeyData)) Then
                        vsp2(1) = UpData
                        sp(idx) = Join(vsp2, "*-/@*")
                        vsp(3) = Join(sp, "*@-*/-*")
                        upflg = True
                        Exit For
                    End If
                Next
                If Not upflg Then
                    vsp(3) = vsp(3) & "*@-*/-*" & KeyData & "*-/@*" & UpData
                End If
            Else
                vsp(3) = KeyData & "*-/@*" & UpData
            End If

            sp2(idy) = Join(vsp, vbTab)
            tmp = Join(sp2, "*@/-*")

        End If

        dispinfo.CacheInfo = tmp

        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Creates the first cache record only while CacheInfo is exactly "0". The record holds server,
    ''' database and table followed by the cache.mode, cache.limit and dbDate pairs. The client-wide
    ''' settings and TableUpTime supply the values. Going through AddCacheInfo's zero-count path
    ''' makes it record index 0, which is the record the mode/limit wrappers read and write.
    ''' </summary>
    Public Sub AddCacheInfoNewMake()
        Dim data As String
        Dim tmp As String()
        If dispinfo.CacheInfo.Equals("0") Then
            tmp = {dispinfo.ServerName, vbTab, dispinfo.DBName, vbTab, dispinfo.TableName, vbTab}
            data = String.Concat(tmp)
            data = data & "cache.mode" & "*-/@*" & cClientSettings.Instance.DocCacheMode
            data = data & "*@-*/-*" & "cache.limit" & "*-/@*" & cClientSettings.Instance.DocCacheLimit
            data = data & "*@-*/-*" & "dbDate" & "*-/@*" & dispinfo.TableUpTime '文書保存

            Call AddCacheInfo(data)
        End If
    End Sub

    Public Function GetCacheInfoMode() As Integer
        Dim md As Integer

        Try
            ' A missing key or empty cache returns "", CInt then throws, and the mode falls back
            ' to 0.
            md = CInt(GetCacheInfoParameter(0, "", "cache.mode"))
        Catch ex As Exception
            md = 0
        End Try

        Return md
    End Function

    Public Sub SetCacheInfoMode(ByVal Data As Integer)
        ' Always targets the first record; the Integer is converted to String for UpdateCacheInfo.
        Call UpdateCacheInfo(0, "", "cache.mode", Data)
    End Sub

    Public Function GetCacheInfoLimit() As String
        Dim lm As String

        ' Returns "" when there is no cache record or no cache.limit key.
        lm = GetCacheInfoParameter(0, "", "cache.limit")

        Return lm
    End Function

    Public Sub SetCacheInfoLimit(ByVal Data As String)
        Call UpdateCacheInfo(0, "", "cache.limit", Data)
    End Sub

    ''' <summary>
    ''' Builds the mask item lists from the DJigen entries whose id is not -1, in two passes. The
    ''' first pass counts them and the second copies name and id. For example, DJigenId {3,-1,5}
    ''' gives MaskItemSuu 2, with entries 0 and 2 copied. ReDim uses ItemCount as the upper bound,
    ''' so each array gets one trailing slot beyond MaskItemSuu.
    ''' </summary>
    Public Sub MaskItemListMake()
        Dim ItemCount As Integer = 0
        Dim Count As Integer

        For Count = 0 To dispinfo.DJigenSuu - 1
            If dispinfo.DJigenId(Count) <> -1 Then
                ItemCount = ItemCount + 1
            End If
        Next Count

        dispinfo.MaskItemSuu = ItemCount
        ReDim dispinfo.MaskItemNameList(ItemCount)
        ReDim dispinfo.MaskItemIdList(ItemCount)
        ItemCount = 0

        For Count = 0 To dispinfo.DJigenSuu - 1
            If dispinfo.DJigenId(Count) <> -1 Then
                dispinfo.MaskItemNameList(ItemCount) = dispinfo.DJigen(Count)
                dispinfo.MaskItemIdList(ItemCount) = dispinfo.DJigenId(Count)
                ItemCount = ItemCount + 1
            End If
        Next Count

    End Sub

    ''' <summary>
    ''' Id selects the key (1), default (2), W (3) or P (4) search string; any other Id gives "".
    ''' Entries are "itemId*-/@*value" with no count prefix, separated by "*@/-*" plus a tab. The
    ''' value of the first entry matching ItemId is returned, or "" if there is none.
    ''' </summary>
    Public Function GetSqlSearchId(ByVal Id As Integer, ByVal ItemId As Integer) As String
        Dim pi As Integer
        Dim sp As String
        Dim vsp As String()
        Dim vsp2 As String()

        sp = ""

        Select Case Id
            Case 1
                sp = dispinfo.SqlKSearchId
            Case 2
                sp = dispinfo.SqlDSearchId
            Case 3
                sp = dispinfo.SqlWSearchId
            Case 4
                sp = dispinfo.SqlPSearchId
        End Select

        If sp.Length <> 0 Then
            vsp = Split(sp, "*@/-*" & vbTab)
            sp = ""
            For pi = 0 To UBound(vsp)
                If vsp(pi).Length <> 0 Then
                    vsp2 = Split(vsp(pi), "*-/@*")
                    If ItemId = CInt(vsp2(0)) Then
                        sp = vsp2(1)
                        Exit For
                    End If
                End If
            Next
        End If

        Return sp
    End Function

    ''' <summary>
    ''' Updates the entry for ItemId in the search string selected by Id, using the same layout as
    ''' GetSqlSearchId. An empty Data removes the entry, and any other Data replaces its value. When
    ''' no entry matches, a non-empty Data is appended, with no separator if the string was empty.
    ''' Nothing here calls SetDocumentSavedEx. For example, setting 5="b" on "3*-/@*a" gives
    ''' "3*-/@*a*@/-*&lt;tab&gt;5*-/@*b", and then setting 3="" leaves "5*-/@*b".
    ''' </summary>
    Public Sub SetSqlSearchId(ByVal Id As Integer, ByVal ItemId As Integer, ByVal Data As String)
        Dim pi As Integer
        Dim upflg As Boolean = False
        Dim sp As String = ""
        Dim vsp As String()
        Dim vsp2 As String()

        Select Case Id
            Case 1
                sp = dispinfo.SqlKSearchId
            Case 2
                sp = dispinfo.SqlDSearchId
            Case 3
                sp = dispinfo.SqlWSearchId
            Case 4
                sp = dispinfo.SqlPSearchId
        End Select

        If sp.Length <> 0 Then
            vsp = Split(sp, "*@/-*" & vbTab)
            For pi = 0 To UBound(vsp)
                If vsp(pi).Length <> 0 Then
                    vsp2 = Split(vsp(pi), "*-/@*")
                    If ItemId = CInt(vsp2(0)) Then
                        If Data.Length = 0 Then
                            vsp(pi) = ""
                        Else
                            vsp2(1) = Data
                            vsp(pi) = Join(vsp2, "*-/@*")
                        End If
                        upflg = True
                        Exit For
                    End If
                End If
            Next
        End If

        ' Rebuilding skips blanked entries, which is how a removed entry disappears without
        ' leaving an empty separator.
        If upflg Then
            sp = ""
            For pi = 0 To UBound(vsp)
                If vsp(pi).Length <> 0 Then
                    If sp.Length <> 0 Then
                        sp = sp & "*@/-*" & vbTab
                    End If
                    sp = sp & vsp(pi)
                End If
            Next
        End If
        If upflg Then
            Select Case Id
                Case 1
                    dispinfo.SqlKSearchId = sp
                Case 2
                    dispinfo.SqlDSearchId = sp
                Case 3
                    dispinfo.SqlWSearchId = sp
                Case 4
                    dispinfo.SqlPSearchId = sp
            End Select
        Else
            ' No match with an empty Data changes nothing.
            If Data.Length <> 0 Then
                Select Case Id
                    Case 1
                        If dispinfo.SqlKSearchId.Length <> 0 Then
                            dispinfo.SqlKSearchId = dispinfo.SqlKSearchId & "*@/-*" & vbTab & ItemId & "*-/@*" & Data
                        Else
                            dispinfo.SqlKSearchId = ItemId & "*-/@*" & Data
                        End If
                    Case 2
                        If dispinfo.SqlDSearchId.Length <> 0 Then
                            dispinfo.SqlDSearchId = dispinfo.SqlDSearchId & "*@/-*" & vbTab & ItemId & "*-/@*" & Data
                        Else
                            dispinfo.SqlDSearchId = ItemId & "*-/@*" & Data
                        End If
                    Case 3
                        If dispinfo.SqlWSearchId.Length <> 0 Then
                            dispinfo.SqlWSearchId = dispinfo.SqlWSearchId & "*@/-*" & vbTab & ItemId & "*-/@*" & Data
                        Else
                            dispinfo.SqlWSearchId = ItemId & "*-/@*" & Data
                        End If
                    Case 4
                        If dispinfo.SqlPSearchId.Length <> 0 Then
                            dispinfo.SqlPSearchId = dispinfo.SqlPSearchId & "*@/-*" & vbTab & ItemId & "*-/@*" & Data
                        Else
                            dispinfo.SqlPSearchId = ItemId & "*-/@*" & Data
                        End If
                End Select
            End If
        End If

    End Sub

    Public Function GetPostCalPatterInfo() As String
        Return dispinfo.PostCalPatterInfo
    End Function

    ''' <summary>
    ''' The leading token of PostCalPatterInfo is the record count; an empty string counts as 0.
    ''' </summary>
    Public Function GetPostCalPatterInfoCount() As Integer
        Dim Cnt As Integer = 0
        Dim vsp() As String

        If dispinfo.PostCalPatterInfo.Length <> 0 Then
            vsp = Split(dispinfo.PostCalPatterInfo, "*@/-*")
            Cnt = CInt(vsp(0))
        End If

        Return Cnt
    End Function

    ''' <summary>
    ''' Each record is tab-separated with the item id first and the name second. The name of the
    ''' first record with a matching id is returned, or "" if there is none.
    ''' </summary>
    Public Function GetPostCalPatterInfoItemName(ByVal ItemId As Integer) As String
        Dim Cnt As Integer
        Dim vsp() As String
        Dim vsp2() As String
        Dim Rtn As String = ""

        If dispinfo.PostCalPatterInfo.Length <> 0 Then
            vsp2 = Split(dispinfo.PostCalPatterInfo, "*@/-*")
            If CInt(vsp2(0)) <> 0 Then
                For Cnt = 1 To CInt(vsp2(0))
                    vsp = Split(vsp2(Cnt), vbTab)
                    If ItemId = CInt(vsp(0)) Then
                        Rtn = vsp(1)
                        Exit For
                    End If
                Next
            End If
        End If

        Return Rtn
    End Function

End Class
