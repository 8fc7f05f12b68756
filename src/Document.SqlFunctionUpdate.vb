' Reconciles saved SQL function records, search conditions and drill-down state after dimension
' items have been removed or renumbered, comparing the working settings in wdispinfo against the
' current ones in dispinfo. Record lists use "*@/-*" between records, with the record count first
' and tab-separated fields after it, and items are referenced inside a field as "[id]".
' GetMdbItemIndex is the central lookup: it maps a working item id to a position in the current
' layout, or returns -1 when the item is gone. The callers then either rewrite the reference to
' the new id or drop the record or condition. Search values for ids below 2000 live in plain
' arrays, and all others live in the Sql?SearchId strings of "id*-/@*value" entries.
Option Strict Off
Option Explicit On

Imports Datalizer.CommonTypeDef
Imports Datalizer.SqlTypeDef
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class Document
    Implements IDisposable

#Region "Sql抽出条件のもつアイテムが削除された場合における整合処理"

    ''' <summary>
    ''' Returns the record list with each "[id]" in field 2 renumbered, and with records whose items
    ''' no longer resolve removed. An empty input returns "", while a list that ends up with no
    ''' records returns "0".
    ''' </summary>
    Private Function UpdateSqlFunction(ByVal Data As String) As String
        Dim Info() As String
        Dim Info2() As String
        Dim sstr As String
        Dim Id As Integer
        Dim iid As Integer
        Dim cnt As Integer
        Dim sid As Integer

        UpdateSqlFunction = ""
        If Data.Length = 0 Then
            Exit Function
        End If
        ' Info(0) is the record count and Info(1..count) are the records, so a count larger than
        ' the number of records fails on the index.
        Info = VB.Split(Data, "*@/-*", , CompareMethod.Binary)
        For Id = 1 To CInt(Info(0))
            If Info(Id).Length <> 0 Then
                Info2 = VB.Split(Info(Id), vbTab, , CompareMethod.Binary)
                sstr = Info2(2)
                ' Scans the field from right to left: it cuts at the last "]" and reads the number
                ' after the preceding "[". For "[3]+[12]" this reads 12 first, leaves "[3]+[1"
                ' wait-free as "[3]+[12" truncated, then reads 3.
                Do
                    cnt = InStrRev(sstr, "]")
                    If cnt = 0 Then
                        Exit Do
                    End If
                    sstr = VB.Left(sstr, cnt - 1)
                    cnt = InStrRev(sstr, "[")
                    sid = CInt(VB.Mid(sstr, cnt + 1))
                    iid = GetMdbItemIndex(sid)
                    If iid <> -1 Then
                        cnt = GetJigenIdEx2(iid)
                        If sid <> cnt Then
                            ' Only the first textual occurrence of "[sid]" is replaced, and only
                            ' when the current id differs from the saved one.
                            Info2(2) = Replace(Info2(2), "[" & CStr(sid) & "]", _
                            "[" & CStr(cnt) & "]", 1, 1, CompareMethod.Text)
                        End If
                        Info(Id) = Join(Info2, vbTab)
                    Else
                        Info(Id) = ""
                        Exit Do
                    End If
                Loop
            End If
        Next
        ' Rebuilds the list from the surviving records and recounts them. For example,
        ' "3*@/-*A*@/-*B*@/-*C" with B dropped becomes "2*@/-*A*@/-*C".
        sstr = ""
        cnt = 0
        For Id = 1 To CInt(Info(0))
            If Info(Id).Length <> 0 Then
                If sstr.Length <> 0 Then
                    sstr = sstr & "*@/-*"
                End If
                sstr = sstr & Info(Id)
                cnt = cnt + 1
            End If
        Next
        If sstr.Length = 0 Then
            UpdateSqlFunction = "0"
        Else
            UpdateSqlFunction = CStr(cnt) & "*@/-*" & sstr
        End If
    End Function

    ''' <summary>
    ''' Prunes dispinfo.SqlFunctionCustom in place, dropping any record whose field 2 references a
    ''' custom item id that GetSqlFunctionCustomItemName can no longer name. The outer loop rescans
    ''' the rewritten string and stops only on a pass that removes nothing.
    ''' </summary>
    Private Sub UpdateSqlFunctionList()
        Dim Info() As String
        Dim Info2() As String
        Dim sstr As String
        Dim Id As Integer
        Dim iid As Integer
        Dim cnt As Integer
        Dim delcnt As Boolean

        Do
            delcnt = False
            Info = VB.Split(dispinfo.SqlFunctionCustom, "*@/-*", , CompareMethod.Binary)
            For Id = 1 To CInt(Info(0))
                If Info(Id).Length <> 0 Then
                    Info2 = VB.Split(Info(Id), vbTab, , CompareMethod.Binary)
                    sstr = Info2(2)
                    Do
                        cnt = InStrRev(sstr, "]")
                        If cnt = 0 Then
                            Exit Do
                        End If
                        sstr = VB.Left(sstr, cnt - 1)
                        cnt = InStrRev(sstr, "[")
                        iid = CInt(VB.Mid(sstr, cnt + 1))
                        ' Only ids accepted by IsCustomAllItemId are checked, and other references
                        ' are left untouched.
                        If AppClass.cSub.IsCustomAllItemId(iid) Then
                            If GetSqlFunctionCustomItemName(iid).Length = 0 Then
                                Info(Id) = ""
                                delcnt = True
                                Exit Do
                            End If
                        End If
                    Loop
                End If
            Next
            ' A pass with no deletions leaves the stored string unchanged and ends the loop.
            If Not delcnt Then
                Exit Do
            End If
            sstr = ""
            cnt = 0
            For Id = 1 To CInt(Info(0))
                If Info(Id).Length <> 0 Then
                    If sstr.Length <> 0 Then
                        sstr = sstr & "*@/-*"
                    End If
                    sstr = sstr & Info(Id)
                    cnt = cnt + 1
                End If
            Next
            ' An empty result is stored as "0", which keeps the leading count readable for the
            ' next pass and for later splits.
            If sstr.Length = 0 Then
                dispinfo.SqlFunctionCustom = "0"
            Else
                dispinfo.SqlFunctionCustom = CStr(cnt) & "*@/-*" & sstr
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Id 1 addresses the G side in JigenCtl slots 0 to 63, and Id 2 addresses the R side at offset
    ''' 64. Setting a slot to 0 also clears both the D and W search values of that dimension's item
    ''' id.
    ''' </summary>
    Private Sub UpdateSetJigenCtl(ByVal Id As Integer, ByVal Pos As Integer, ByVal Data As Integer)
        If Id = 1 Then
            wdispinfo.JigenCtl(Pos) = Data
            If Data = 0 Then
                Call SetwDSearchId(wdispinfo.GJigenId(Pos), "")
                Call SetwWSearchId(wdispinfo.GJigenId(Pos), "")
            End If
        ElseIf Id = 2 Then
            wdispinfo.JigenCtl(64 + Pos) = Data
            If Data = 0 Then
                Call SetwDSearchId(wdispinfo.RJigenId(Pos), "")
                Call SetwWSearchId(wdispinfo.RJigenId(Pos), "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ids below 2000 index DSearchId directly, 1-based, so CId 5 writes element 4. Larger ids go
    ''' into SqlDSearchId (kind 2).
    ''' </summary>
    Private Sub SetwDSearchId(ByVal CId As Integer, ByVal data As String)
        If CId < 2000 Then
            wdispinfo.DSearchId(CId - 1) = data
        Else
            Call SetwSqlSearchId(2, CId, data)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same split as SetwWSearchId: the array below 2000, otherwise the SqlWSearchId
    ''' string (kind 3), which returns "" when there is no entry.
    ''' </summary>
    Private Function GetwWSearchId(ByVal CId As Integer) As String
        If CId < 2000 Then
            GetwWSearchId = wdispinfo.WSearchId(CId - 1)
        Else
            GetwWSearchId = GetwSqlSearchId(3, CId)
        End If
    End Function

    Private Sub SetwWSearchId(ByVal CId As Integer, ByVal data As String)
        If CId < 2000 Then
            wdispinfo.WSearchId(CId - 1) = data
        Else
            Call SetwSqlSearchId(3, CId, data)
        End If
    End Sub

    ''' <summary>
    ''' Kinds 1 to 4 select the K, D, W and P strings, and any other kind returns "". Entries are
    ''' separated by "*@/-*" plus a tab. For "2001*-/@*x*@/-*&lt;tab&gt;2005*-/@*y" with ItemId
    ''' 2005, the result is "y", taken from the first matching entry.
    ''' </summary>
    Private Function GetwSqlSearchId(ByVal Id As Integer, ByVal ItemId As Integer) As String
        Dim Info() As String
        Dim Info2() As String
        Dim sstr As String
        Dim i As Integer

        GetwSqlSearchId = ""
        sstr = ""
        Select Case Id
            Case 1
                sstr = wdispinfo.SqlKSearchId
            Case 2
                sstr = wdispinfo.SqlDSearchId
            Case 3
                sstr = wdispinfo.SqlWSearchId
            Case 4
                sstr = wdispinfo.SqlPSearchId
        End Select
        If sstr.Length = 0 Then
            Exit Function
        End If
        Info = VB.Split(sstr, "*@/-*" & vbTab, , CompareMethod.Binary)
        sstr = ""
        For i = 0 To UBound(Info)
            If Info(i).Length <> 0 Then
                Info2 = VB.Split(Info(i), "*-/@*", , CompareMethod.Binary)
                If ItemId = CInt(Info2(0)) Then
                    sstr = Info2(1)
                    Exit For
                End If
            End If
        Next
        GetwSqlSearchId = sstr
    End Function

    ''' <summary>
    ''' Behaves the same as SetwWSearchId.
    ''' </summary>
    Private Sub SetwWSearchId2(ByVal CId As Integer, ByVal data As String)
        If CId < 2000 Then
            wdispinfo.WSearchId(CId - 1) = data
        Else
            Call SetwSqlSearchId(3, CId, data)
        End If
    End Sub

    ''' <summary>
    ''' Upserts one entry in the selected Sql?SearchId string. An existing entry is replaced, or
    ''' removed when Data is empty, and the string is rebuilt. An unknown item is appended only when
    ''' Data is non-empty.
    ''' </summary>
    Private Sub SetwSqlSearchId(ByVal Id As Integer, ByVal ItemId As Integer, ByVal Data As String)
        Dim Info() As String
        Dim Info2() As String
        Dim sstr As String
        Dim i As Integer
        Dim flg As Boolean

        flg = False
        sstr = ""
        Select Case Id
            Case 1
                sstr = wdispinfo.SqlKSearchId
            Case 2
                sstr = wdispinfo.SqlDSearchId
            Case 3
                sstr = wdispinfo.SqlWSearchId
            Case 4
                sstr = wdispinfo.SqlPSearchId
        End Select
        ' flg records whether ItemId already had an entry; only the first matching entry is
        ' touched.
        If sstr.Length <> 0 Then
            Info = VB.Split(sstr, "*@/-*" & vbTab, , CompareMethod.Binary)
            For i = 0 To UBound(Info)
                If Info(i).Length <> 0 Then
                    Info2 = VB.Split(Info(i), "*-/@*", , CompareMethod.Binary)
                    If ItemId = CInt(Info2(0)) Then
                        If Data.Length = 0 Then
                            Info(i) = ""
                        Else
                            Info2(1) = Data
                            Info(i) = Join(Info2, "*-/@*")
                        End If
                        flg = True
                        Exit For
                    End If
                End If
            Next
            ' The rebuild skips blanked entries, so removing the only entry stores an empty
            ' string.
            If flg Then
                sstr = ""
                For i = 0 To UBound(Info)
                    If Info(i).Length <> 0 Then
                        If sstr.Length <> 0 Then
                            sstr = sstr & "*@/-*" & vbTab
                        End If
                        sstr = sstr & Info(i)
                    End If
                Next
            End If
        End If
        ' When the item was found, the rebuilt string is written back here and the append path
        ' below is skipped.
        If flg Then
            Select Case Id
                Case 1
                    wdispinfo.SqlKSearchId = sstr
                Case 2
                    wdispinfo.SqlDSearchId = sstr
                Case 3
                    wdispinfo.SqlWSearchId = sstr
                Case 4
                    wdispinfo.SqlPSearchId = sstr
            End Select
            Exit Sub
        End If
        ' Clearing an item that has no entry changes nothing.
        If Data.Length = 0 Then
            Exit Sub
        End If
        Select Case Id
            Case 1
                If wdispinfo.SqlKSearchId.Length <> 0 Then
                    ' The first entry is stored without a leading delimiter, which matches the
                    ' format the split above expects.
                    wdispinfo.SqlKSearchId = wdispinfo.SqlKSearchId & "*@/-*" & vbTab & CStr(ItemId) & "*-/@*" & Data
                Else
                    wdispinfo.SqlKSearchId = CStr(ItemId) & "*-/@*" & Data
                End If
            Case 2
                If wdispinfo.SqlDSearchId.Length <> 0 Then
                    wdispinfo.SqlDSearchId = wdispinfo.SqlDSearchId & "*@/-*" & vbTab & CStr(ItemId) & "*-/@*" & Data
                Else
                    wdispinfo.SqlDSearchId = CStr(ItemId) & "*-/@*" & Data
                End If
            Case 3
                If wdispinfo.SqlWSearchId.Length <> 0 Then
                    wdispinfo.SqlWSearchId = wdispinfo.SqlWSearchId & "*@/-*" & vbTab & CStr(ItemId) & "*-/@*" & Data
                Else
                    wdispinfo.SqlWSearchId = CStr(ItemId) & "*-/@*" & Data
                End If
            Case 4
                If wdispinfo.SqlPSearchId.Length <> 0 Then
                    wdispinfo.SqlPSearchId = wdispinfo.SqlPSearchId & "*@/-*" & vbTab & CStr(ItemId) & "*-/@*" & Data
                Else
                    wdispinfo.SqlPSearchId = CStr(ItemId) & "*-/@*" & Data
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Maps a working item id to its position in the current layout, or -1. Ids of 0 or less always
    ''' give -1. Ids below 1000 are matched as dimensions by name, master and type. Larger ids are
    ''' placed after all dimension, post and post-calculation entries.
    ''' </summary>
    Private Function GetMdbItemIndex(ByVal Id As Integer) As Integer
        Dim i As Integer
        Dim uflg As Boolean
        Dim uid As Integer
        Dim jpos As Integer
        Dim sstr As String
        Dim sstr2 As String
        Dim sstr3 As String

        If Id <= 0 Then
            GetMdbItemIndex = -1
            Exit Function
        End If
        sstr = ""
        ' Starts from the working copy's name (via DJigenId), master (JigenRel) and type
        ' (JigenKata) for this id.
        If Id < 1000 Then
            For i = 0 To wdispinfo.DJigenSuu - 1
                If wdispinfo.DJigenId(i) = Id Then
                    sstr = wdispinfo.DJigen(i)
                    Exit For
                End If
            Next
            sstr2 = wdispinfo.JigenRel(Id - 1)
            sstr3 = wdispinfo.JigenKata(Id - 1)
            uflg = False
            ' When the item appears in fitems' update list and its name equals the uitems entry,
            ' uitems supplies the name, master and type to match. When the name differs, uflg
            ' makes the search match on uitems' item id instead.
            For i = 0 To fitems.FormatUpCount - 1
                If Id = fitems.FormatUpdate(i).itemid Then
                    If fitems.FormatUpdate(i).ItemName.Equals(uitems.FormatUpdate(i).ItemName) Then
                        sstr = uitems.FormatUpdate(i).ItemName
                        sstr2 = uitems.FormatUpdate(i).MasterName
                        sstr3 = uitems.FormatUpdate(i).ItemKata
                    Else
                        uid = uitems.FormatUpdate(i).itemid
                        uflg = True
                    End If
                    Exit For
                End If
            Next
            jpos = -1
            For i = 0 To dispinfo.DJigenSuu - 1
                ' Entries whose DJigenId is -1 are skipped.
                If dispinfo.DJigenId(i) <> -1 Then
                    If uflg = False Then
                        ' Name and master must match exactly. The type may match exactly, or
                        ' within the families CHAR/VARCHAR, INTEGER/INT and DOUBLE/REAL/NUMERIC,
                        ' and each of these ends the search.
                        If sstr.Equals(dispinfo.DJigen(i)) Then
                            If sstr2.Equals(dispinfo.JigenRel(dispinfo.DJigenId(i) - 1)) Then
                                If sstr3.Equals(dispinfo.JigenKata(dispinfo.DJigenId(i) - 1)) Then
                                    jpos = i
                                    Exit For
                                End If
                                If sstr3.Equals("CHAR") Or sstr3.Equals("VARCHAR") Then
                                    If dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("CHAR") Or _
                                    dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("VARCHAR") Then
                                        jpos = i
                                        Exit For
                                    End If
                                End If
                                If sstr3.Equals("INTEGER") Or sstr3.Equals("INT") Then
                                    If dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("INTEGER") Or _
                                    dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("INT") Then
                                        jpos = i
                                        Exit For
                                    End If
                                End If
                                If sstr3.Equals("DOUBLE") Or sstr3.Equals("REAL") Or _
                                sstr3.Equals("NUMERIC") Then
                                    If dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("DOUBLE") Or _
                                    dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("REAL") Or _
                                    dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("NUMERIC") Then
                                        jpos = i
                                        Exit For
                                    End If
                                End If
                                ' A NUMERIC item matching an INTEGER column records the position
                                ' without exiting, so a later full match still wins. Without one,
                                ' the last such column is kept.
                                If sstr3.Equals("NUMERIC") Then
                                    If dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("INTEGER") Then
                                        jpos = i
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If uid = dispinfo.DJigenId(i) Then
                            jpos = i
                            Exit For
                        End If
                    End If
                End If
            Next
        Else
            jpos = -1
            uid = GetSqlFunctionCustomIndex(Id)
            If uid <> -1 Then
                ' Custom functions follow the dimensions, post items and post-calculation
                ' patterns. For example, with 10 dimensions, 2 post items, 3 patterns and custom
                ' index 1, the position is 16.
                jpos = dispinfo.DJigenSuu + dispinfo.PostInfo.ListCount + _
                GetPostCalPatterInfoCount() + uid
            Else
                uid = GetSqlFunctionPatternIndex(Id)
                If uid <> -1 Then
                    ' Pattern functions follow the custom functions. For example, pattern index 0
                    ' with 4 custom functions and the same counts gives 19.
                    jpos = dispinfo.DJigenSuu + dispinfo.PostInfo.ListCount + _
                    GetPostCalPatterInfoCount() + GetSqlFunctionCustomCount() + uid
                End If
            End If
        End If
        GetMdbItemIndex = jpos
    End Function

    ''' <summary>
    ''' Id 1 clears every active G-side control through UpdateSetJigenCtl, which also clears their
    ''' search values, and then resets GDrillCtl. Otherwise the R-side slots at offset 64 are
    ''' cleared and RDrillCtl is reset.
    ''' </summary>
    Private Sub UpdateDrillDownAllReset(ByVal Id As Integer)
        Dim i As Integer

        If Id = 1 Then
            For i = 0 To wdispinfo.GJigenSuu - 1
                If wdispinfo.JigenCtl(i) <> 0 Then
                    Call UpdateSetJigenCtl(Id, i, 0)
                End If
            Next
            wdispinfo.GDrillCtl = 0
        Else
            For i = 0 To wdispinfo.RJigenSuu - 1
                If wdispinfo.JigenCtl(64 + i) <> 0 Then
                    Call UpdateSetJigenCtl(Id, i, 0)
                End If
            Next
            wdispinfo.RDrillCtl = 0
        End If
    End Sub

    ''' <summary>
    ''' Rewrites a dimension's search conditions from working item wid to current item Id. It
    ''' renumbers "[wid]" to "[Id]", and when the column type changed it removes or adds double
    ''' quotes around the value. Empty input returns "".
    ''' </summary>
    Private Function ItemKataSearchIdChenge(ByVal Id As Integer, ByVal wid As Integer, ByVal d As String) As String
        Dim i As Integer
        Dim sstr As String
        Dim [cstr] As String
        Dim rstr As String
        Dim J As Integer

        ItemKataSearchIdChenge = ""
        sstr = AppClass.cSub.GetSystemCondDelmit
        If d.Length <> 0 Then
            Dim Info() As String = VB.Split(d, sstr, , CompareMethod.Binary)
            For i = 0 To UBound(Info)
                If Id <> wid Then
                    ' Conditions starting with ":" carry no bracketed id, so only the others are
                    ' renumbered. Format "0#" pads to two digits, for example "[03]" to "[07]".
                    If VB.Left(Info(i), 1) <> ":" Then
                        rstr = "[" + Format(wid, "0#") + "]"
                        [cstr] = "[" + Format(Id, "0#") + "]"
                        Info(i) = VB.Replace(Info(i), rstr, [cstr], 1, 1, CompareMethod.Text)
                    End If
                End If
                If dispinfo.JigenKata(Id - 1).Equals(wdispinfo.JigenKata(wid - 1)) = False Then
                    'データ型が異なる場合
                    If wdispinfo.JigenKata(wid - 1).Equals("CHAR") Or _
                    wdispinfo.JigenKata(wid - 1).Equals("VARCHAR") Then
                        ' When the old type was a string type, every double quote is stripped
                        ' first so that the value can be re-quoted or left bare.
                        Info(i) = VB.Replace(Info(i), """", "", 1, -1, CompareMethod.Text)
                    End If
                    If dispinfo.JigenKata(Id - 1).Equals("CHAR") Or _
                    dispinfo.JigenKata(Id - 1).Equals("VARCHAR") Then
                        J = InStr(Info(i), AppClass.cSub.GetSystemCondMaskSt)
                        ' For the ":" form, everything after the colon is quoted, and the mask
                        ' suffix is kept outside the quotes. For example, ":abc" becomes ":"
                        ' followed by "abc" in quotes.
                        If VB.Left(Info(i), 1) = ":" Then
                            If J Then
                                rstr = VB.Left(Info(i), Info(i).Length - AppClass.cSub.GetSystemCondMaskSt.Length)
                                Info(i) = ":" & """" & VB.Mid(rstr, 2) & """" & AppClass.cSub.GetSystemCondMaskSt
                            Else
                                Info(i) = ":" & """" & VB.Mid(Info(i), 2) & """"
                            End If
                        Else
                            If J Then
                                ' Otherwise ChangeDimensionCondition3 gives the position where the
                                ' value starts. The text before it stays unquoted and the rest is
                                ' quoted, again leaving the mask suffix outside.
                                J = AppClass.cSub.ChangeDimensionCondition3(Info(i))
                                rstr = VB.Left(Info(i), Info(i).Length - AppClass.cSub.GetSystemCondMaskSt.Length)
                                [cstr] = VB.Mid(rstr, 1, J - 1)
                                rstr = VB.Mid(rstr, J)
                                Info(i) = [cstr] & """" & rstr & """" & AppClass.cSub.GetSystemCondMaskSt
                            Else
                                J = AppClass.cSub.ChangeDimensionCondition3(Info(i))
                                [cstr] = VB.Mid(Info(i), 1, J - 1)
                                rstr = VB.Mid(Info(i), J)
                                Info(i) = [cstr] & """" & rstr & """"
                            End If
                        End If
                    End If
                End If
            Next
            ItemKataSearchIdChenge = Join(Info, sstr)
        End If
    End Function

    ''' <summary>
    ''' Renumbers and re-types the item references in a calculation's condition list and removes
    ''' conditions whose items no longer exist. For Id 1 or 3, it also tells the setting and comment
    ''' lists about each removal.
    ''' </summary>
    Private Function SearchCalKataIdChenge(ByVal Id As Integer, ByVal Data As String) As String
        Dim i As Integer
        Dim sstr As String
        Dim rstr As String
        Dim [cstr] As String
        Dim sid As Integer
        Dim hid As Integer
        Dim uid As Integer
        Dim J As Integer
        Dim ssid As String
        Dim cnt As Integer
        Dim Info() As String

        Info = VB.Split(Data, AppClass.cSub.GetSystemCondDelmit(), , CompareMethod.Binary)
        ssid = VB.Left(AppClass.cSub.GetSystemCondDelmit(), 2) & ":"
        ssid = ssid & VB.Mid(AppClass.cSub.GetSystemCondDelmit(), 3)
        cnt = 0
        For i = 0 To UBound(Info)
            uid = InStr(Info(i), "[")
            If uid Then
                ' The id is read between the first "[" and the first "]", and only ids accepted by
                ' IsNomalItemId are processed.
                sid = CInt(VB.Mid(Info(i), uid + 1, InStr(Info(i), "]") - (uid + 1)))
                If AppClass.cSub.IsNomalItemId(sid) Then
                    uid = GetMdbItemIndex(sid)
                    If uid <> -1 Then
                        hid = GetJigenIdEx2(uid)
                        If sid <> hid Then
                            rstr = "[" + Format(sid, "0#") + "]"
                            [cstr] = "[" + Format(hid, "0#") + "]"
                            Info(i) = VB.Replace(Info(i), rstr, [cstr], 1, 1, CompareMethod.Text)
                        End If
                        ' The type comparison uses the current type of the new id against the
                        ' working type of the old id. The quote handling mirrors
                        ' ItemKataSearchIdChenge, but splits at the position from
                        ' ChangeDimensionCondition3Ex.
                        If GetJigenKata2(hid).Equals(GetWJigenKata2(sid)) = False Then
                            'データ型が異なる場合
                            If GetWJigenKata2(sid).Equals("CHAR") Or _
                            GetWJigenKata2(sid).Equals("VARCHAR") Then
                                Info(i) = VB.Replace(Info(i), """", "", 1, -1, CompareMethod.Text)
                            End If
                            If GetJigenKata2(hid).Equals("CHAR") Or _
                            GetJigenKata2(hid).Equals("VARCHAR") Then
                                J = InStr(Info(i), AppClass.cSub.GetSystemCondMaskSt)
                                If J Then
                                    uid = AppClass.cSub.ChangeDimensionCondition3Ex(Info(i))
                                    rstr = VB.Left(Info(i), Info(i).Length - AppClass.cSub.GetSystemCondMaskSt.Length)
                                    [cstr] = VB.Mid(rstr, 1, uid - 1)
                                    rstr = VB.Mid(rstr, uid)
                                    Info(i) = [cstr] & """" & rstr & """" & AppClass.cSub.GetSystemCondMaskSt
                                Else
                                    uid = AppClass.cSub.ChangeDimensionCondition3Ex(Info(i))
                                    [cstr] = VB.Mid(Info(i), 1, uid - 1)
                                    rstr = VB.Mid(Info(i), uid)
                                    Info(i) = [cstr] & """" & rstr & """"
                                End If
                                Info(i) = VB.Replace(Info(i), ssid & ":", """" & ssid & ":""", 1, -1, CompareMethod.Text)
                            End If
                        End If
                    Else
                        ' cnt counts the conditions already removed, so SearchCalSettingUpdate
                        ' receives the 1-based position in the shrinking list. For example,
                        ' removing conditions 0 and 2 passes 1 and then 2. SearchCalCommentUpdate
                        ' receives the original index i.
                        Info(i) = ""
                        If Id = 1 Or Id = 3 Then
                            Call SearchCalSettingUpdate(Id, i + 1 - cnt)
                            Call SearchCalCommentUpdate(Id, i)
                            cnt = cnt + 1
                        End If
                    End If
                End If
            End If
        Next
        sstr = ""
        For i = 0 To UBound(Info)
            If Info(i).Length <> 0 Then
                If sstr.Length <> 0 Then
                    sstr = sstr & AppClass.cSub.GetSystemCondDelmit
                End If
                sstr = sstr & Info(i)
            End If
        Next
        ' When the first surviving condition starts with a "&" or "|" connector, that single
        ' character is removed.
        If VB.Left(sstr, 1) = "&" Or VB.Left(sstr, 1) = "|" Then
            sstr = VB.Mid(sstr, 2)
        End If
        SearchCalKataIdChenge = sstr
    End Function

    ''' <summary>
    ''' Returns the working type name of an item. Ids below 1000 read JigenKata. Ids from 2001 to
    ''' 2999 are looked up first in the custom list and then in the pattern list, by field 0, with
    ''' field 3 converted through SqlItemKataToString. Every other id gives "REAL", and an id that
    ''' is not found gives "".
    ''' </summary>
    Private Function GetWJigenKata2(ByVal cid As Integer) As String
        Dim i As Integer
        Dim Info() As String = Nothing
        Dim info2() As String = Nothing

        GetWJigenKata2 = ""
        If cid < 1000 Then
            GetWJigenKata2 = wdispinfo.JigenKata(cid - 1)
        ElseIf cid > 2000 And cid < 3000 Then
            info2 = VB.Split(wdispinfo.SqlFunctionCustom, AppClass.cSub.GetSystemCondDelmit(), , CompareMethod.Binary)
            ' These lists are split on GetSystemCondDelmit, and info2(0) is read as the record
            ' count.
            For i = 0 To CInt(info2(0)) - 1
                Info = VB.Split(info2(i + 1), vbTab, , CompareMethod.Binary)
                If cid = CInt(Info(0)) Then
                    GetWJigenKata2 = AppClass.cSub.SqlItemKataToString(CInt(Info(3)))
                    Exit For
                End If
            Next
            If GetWJigenKata2.Length <> 0 Then
                Exit Function
            End If
            info2 = VB.Split(wdispinfo.SqlFunctionPattern, AppClass.cSub.GetSystemCondDelmit(), , CompareMethod.Binary)
            For i = 0 To CInt(info2(0)) - 1
                Info = VB.Split(info2(i + 1), vbTab, , CompareMethod.Binary)
                If cid = CInt(Info(0)) Then
                    GetWJigenKata2 = AppClass.cSub.SqlItemKataToString(CInt(Info(3)))
                    Exit For
                End If
            Next
        Else
            GetWJigenKata2 = "REAL"
        End If
    End Function

#End Region

End Class
