' Builds the narrowing-condition text passed to SQL and parses condition strings into record
' lists, sharing all state through dispinfo. GetSearchConditionData starts from SearchCal. For
' ShiboriCtl 2 or 3 with a ReadVersion sorting before "3.3f", it renumbers entry levels. It then
' appends each dimension column's condition with a level digit and calls SetCondSettingExMake,
' which rewrites CondSettingEx as the positions of segments whose bracketed number is listed in
' ConditionDispItem. GetSearchDataListSub splits a condition string, reads each entry's operator,
' stars and level, emits AND/OR group markers and FIELD records, then sets their flag columns from
' dispinfo lists. Its Id 1 branch reads CondSettingEx, so those flags follow the last
' GetSearchConditionData call.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Partial Class Document
    Implements IDisposable

#Region " 変数の定義 "

#End Region

    'SQLに渡す条件データの作成
    Public Function GetSearchConditionData() As String
        Dim wk2Call As String
        Dim wkArray() As String
        Dim i, n, h As Integer

        '検索条件セット
        GetSearchConditionData = dispinfo.SearchCal
        ' A ShiboriCtl of 0 returns SearchCal unchanged; the final SetCondSettingExMake call then
        ' also exits at once, because it checks ShiboriCtl too.
        If dispinfo.ShiboriCtl <> 0 Then

            ' LimitDelmit is the system condition delimiter; it both splits the stored conditions
            ' and rejoins the rebuilt entries, so the output keeps the input's separator.
            Dim LimitDelmit As String = AppClass.cSub.GetSystemCondDelmit
            Dim DelmitNew As String = VB.Left(LimitDelmit, 2) & ":" & VB.Mid(LimitDelmit, 3)

            '絞込み条件有りの場合
            '絞込み・簡単検索の連結
            If ((dispinfo.ShiboriCtl = 2) Or (dispinfo.ShiboriCtl = 3)) AndAlso (dispinfo.ReadVersion.CompareTo("3.3f") < 0) Then
                '直前のデータで絞込み後に条件を修正された場合の処理
                GetSearchConditionData = ""

                ' Reached only for ShiboriCtl 2 or 3 when ReadVersion sorts before "3.3f" under
                ' String.CompareTo's culture-sensitive ordering; the result is rebuilt from empty,
                ' and an empty SearchCal leaves it empty.
                If dispinfo.SearchCal.Length <> 0 Then

                    wkArray = Split(dispinfo.SearchCal, LimitDelmit)

                    ' beforeConditionType is the previous entry's level digit, groupYear the
                    ' previous operator entry's operator character, and beforeYear an entry held
                    ' back to be written a second time later; together they renumber siblings
                    ' whose operator changes.
                    Dim beforeConditionType As Integer = 0
                    Dim groupYear As String = ""
                    Dim beforeYear As String = ""

                    ' Example with entries "0[a]", "&1[b]", "|1[c]": "0[a]" sets level 0; "&1[b]"
                    ' rises to level 1, is written unchanged and held; "|1[c]" keeps level 1 but
                    ' switches operator, so it becomes "|2[c]" and the hold is cleared, giving
                    ' "0[a]", "&1[b]", "|2[c]" joined by the delimiter.
                    For i = 0 To UBound(wkArray)
                        If wkArray(i).Length <> 0 Then
                            ' Empty entries are skipped without a delimiter, so repeated
                            ' delimiters in SearchCal collapse into one.
                            If GetSearchConditionData.Length <> 0 Then
                                GetSearchConditionData &= LimitDelmit
                            End If

                            ' An operator entry starts with "&" or "|", then optional stars, then
                            ' a level digit and the rest; groupYear is seeded by the first
                            ' operator entry and afterwards updated only by unstarred operator
                            ' entries.
                            If VB.Mid(wkArray(i), 1, 1).Equals("&") Or VB.Mid(wkArray(i), 1, 1).Equals("|") Then
                                If groupYear.Length = 0 Then
                                    groupYear = VB.Mid(wkArray(i), 1, 1)
                                End If
                                ' Starred entries keep their text; with one star the level digit
                                ' is at position 3, with more stars it follows the last star.
                                If ((VB.Mid(wkArray(i), 2, 1).Equals("*"))) Then
                                    Dim keyCnt As Integer = 1
                                    Do While VB.Mid(wkArray(i), 2 + keyCnt, 1).Equals("*")
                                        keyCnt += 1
                                    Loop

                                    ' With one star, an unchanged level writes the entry back as
                                    ' it was and drops any held entry; a changed level first
                                    ' flushes the held entry, then writes this entry and holds it.
                                    If keyCnt = 1 Then
                                        If (beforeConditionType = CInt(VB.Mid(wkArray(i), 3, 1))) Then
                                            beforeYear = ""
                                            GetSearchConditionData &= (VB.Mid(wkArray(i), 1, 2)) & beforeConditionType & (VB.Mid(wkArray(i), 4))
                                        Else
                                            If beforeYear.Length <> 0 Then
                                                GetSearchConditionData &= beforeYear & LimitDelmit
                                            End If
                                            GetSearchConditionData &= (VB.Mid(wkArray(i), 1, 2)) & (VB.Mid(wkArray(i), 3, 1)) & (VB.Mid(wkArray(i), 4))
                                            beforeYear = (VB.Mid(wkArray(i), 1, 2)) & (VB.Mid(wkArray(i), 3, 1)) & (VB.Mid(wkArray(i), 4))
                                        End If
                                        beforeConditionType = CInt(VB.Mid(wkArray(i), 3, 1))
                                    Else
                                        ' Two or more stars pass the entry through unchanged,
                                        ' clear the hold, and take the new level from the digit
                                        ' after the stars.
                                        beforeYear = ""
                                        GetSearchConditionData &= wkArray(i)
                                        beforeConditionType = CInt(VB.Mid(wkArray(i), 2 + keyCnt, 1))
                                    End If
                                Else
                                    ' An unstarred operator entry at the previous level keeps that
                                    ' level when its operator matches groupYear; otherwise its
                                    ' level digit is raised by one, and the hold toggles between
                                    ' this rewritten text and empty.
                                    If (beforeConditionType = CInt(VB.Mid(wkArray(i), 2, 1))) Then
                                        If groupYear.Equals(VB.Mid(wkArray(i), 1, 1)) Then
                                            beforeYear = ""
                                            GetSearchConditionData &= VB.Mid(wkArray(i), 1, 1) & beforeConditionType & (VB.Mid(wkArray(i), 3))
                                        Else
                                            ' The raised level is added as a number before
                                            ' concatenation, so level 1 is written as "2"; only
                                            ' the single character at position 2 is read as the
                                            ' level in this rebuild.
                                            GetSearchConditionData &= VB.Mid(wkArray(i), 1, 1) & (beforeConditionType + 1) & (VB.Mid(wkArray(i), 3))

                                            If beforeYear.Length = 0 Then
                                                beforeYear = VB.Mid(wkArray(i), 1, 1) & (beforeConditionType + 1) & (VB.Mid(wkArray(i), 3))
                                            Else
                                                beforeYear = ""
                                            End If
                                        End If
                                    Else
                                        ' A level change flushes any held entry first; if the
                                        ' level went up, this entry then becomes the held entry.
                                        If beforeYear.Length <> 0 Then
                                            GetSearchConditionData &= beforeYear & LimitDelmit
                                        End If
                                        GetSearchConditionData &= (VB.Mid(wkArray(i), 1, 1)) & (VB.Mid(wkArray(i), 2, 1)) & (VB.Mid(wkArray(i), 3))

                                        If beforeConditionType < CInt(VB.Mid(wkArray(i), 2, 1)) Then
                                            beforeYear = ((VB.Mid(wkArray(i), 1, 1)) & (VB.Mid(wkArray(i), 2, 1)) & (VB.Mid(wkArray(i), 3)))
                                        End If
                                    End If
                                    beforeConditionType = CInt(VB.Mid(wkArray(i), 2, 1))
                                    groupYear = VB.Mid(wkArray(i), 1, 1)
                                End If
                            Else
                                ' Entries without an operator are copied as they are; their first
                                ' character must be a digit, since CInt reads it as the new level.
                                GetSearchConditionData &= wkArray(i)
                                beforeConditionType = CInt(VB.Mid(wkArray(i), 1, 1))
                            End If
                        End If
                    Next

                    ' An entry still held at the end is appended once more after a delimiter.
                    If beforeYear.Length <> 0 Then
                        GetSearchConditionData &= LimitDelmit & beforeYear
                    End If
                End If
            End If

            '集計行のディメンジョン絞込み条件の接続
            Dim cou As Integer = 0
            Dim GroupStr As Integer = 0
            h = 0
            n = 0
            ' This first pass only decides whether two or more dimension columns carry a
            ' condition: cou becomes 1 at the second one found and the loop stops; with zero or
            ' one it stays 0.
            For i = 0 To dispinfo.DJigenSuu - 1
                ' DJigenId values are 1-based indexes into KSearchId, and -1 marks a slot without
                ' a dimension column.
                If dispinfo.DJigenId(i) <> -1 Then
                    ''ディメンジョン列
                    If AppClass.cSub.DimensionConditionCheck(dispinfo.KSearchId(dispinfo.DJigenId(i) - 1)).Length <> 0 Then
                        n += 1
                        If n > 1 Then
                            cou += 1
                            Exit For
                        End If
                    End If
                End If
            Next i

            Dim work As String
            ' GroupStr keeps the first pass's answer as the level for multi-part dimension
            ' conditions; cou is reset for each column and holds the level digit actually written.
            GroupStr = cou
            For i = 0 To dispinfo.DJigenSuu - 1
                If dispinfo.DJigenId(i) <> -1 Then
                    ''ディメンジョン列
                    work = AppClass.cSub.DimensionConditionCheck(dispinfo.KSearchId(dispinfo.DJigenId(i) - 1))
                    If work.Length <> 0 Then
                        ' Each column's condition text is split on the same delimiter, and work is
                        ' reused to hold the first operator character seen among its parts.
                        cou = 0
                        wkArray = Split(work, LimitDelmit)
                        work = ""
                        ' When earlier conditions exist, the block is joined with an AND operator;
                        ' a multi-part block also gets a star so that it opens a group, and that
                        ' star raises GroupStr to at least 1.
                        If GetSearchConditionData.Length <> 0 Then
                            GetSearchConditionData &= LimitDelmit & "&"
                            If UBound(wkArray) > 0 Then
                                GetSearchConditionData &= "*"

                                If GroupStr = 0 Then
                                    GroupStr = 1
                                End If

                            End If
                        End If

                        ' Only multi-part blocks are written at level GroupStr; a single-part
                        ' block is written at level 0.
                        If UBound(wkArray) > 0 Then    '複数条件
                            cou = GroupStr
                        End If
                        wk2Call = ""
                        ' Example: one dimension column with parts "[p]" and "|[q]" after earlier
                        ' conditions gives GroupStr 1 and appends delimiter, "&*1[p]", delimiter,
                        ' "|1[q]".
                        For n = 0 To UBound(wkArray)
                            If wkArray(n).Length <> 0 Then
                                If n > 0 Then
                                    GetSearchConditionData &= LimitDelmit
                                End If

                                ' Parts with an operator get the level digit inserted after the
                                ' operator; parts without one get it in front, giving the
                                ' operator-level-body shape that GetSearchDataListSub parses.
                                If VB.Mid(wkArray(n), 1, 1).Equals("&") Or VB.Mid(wkArray(n), 1, 1).Equals("|") Then
                                    If work.Length = 0 Then
                                        work = VB.Mid(wkArray(n), 1, 1)
                                    End If
                                    If work.Equals(VB.Mid(wkArray(n), 1, 1)) Then
                                        If wk2Call.Length <> 0 Then
                                            GetSearchConditionData &= wk2Call & LimitDelmit
                                            wk2Call = ""
                                        End If
                                        GetSearchConditionData &= (VB.Mid(wkArray(n), 1, 1)) & cou & (VB.Mid(wkArray(n), 2))
                                    Else
                                        GetSearchConditionData &= (VB.Mid(wkArray(n), 1, 1)) & cou & (VB.Mid(wkArray(n), 2))
                                        If wk2Call.Length <> 0 Then
                                            wk2Call = ""
                                        End If
                                    End If
                                Else
                                    GetSearchConditionData &= cou & wkArray(n)
                                End If
                            End If
                        Next
                        If wk2Call.Length <> 0 Then
                            GetSearchConditionData &= LimitDelmit & wk2Call
                        End If
                    End If
                End If
            Next
        End If

        '属性集計行の絞込み条件設定
        SetCondSettingExMake(GetSearchConditionData)

    End Function

    REM //*************************************************************************
    REM // Function Name : SetCondSettingExMake
    REM // Description   : 元データから集計行の絞込み有り条件の項目位置を設定
    REM //*************************************************************************
    Private Sub SetCondSettingExMake(ByVal Data As String)
        Dim intForH As Integer
        Dim intForW As Integer
        Dim cnt As Integer
        Dim cdata() As String
        Dim wkData() As String

        ' Returns without touching CondSettingEx when Data is empty, no narrowing is active or
        ' there are no display items, so an earlier CondSettingEx is kept in those cases.
        If Data.Length = 0 Then Exit Sub
        If dispinfo.ShiboriCtl = 0 Then Exit Sub
        If dispinfo.ConditionDispItem.Length = 0 Then Exit Sub

        ' Otherwise CondSettingEx is rebuilt from empty as a comma list of 1-based segment
        ' positions.
        dispinfo.CondSettingEx = ""

        wkData = Split(dispinfo.ConditionDispItem, ",")

        ' Data is split on the literal "*@/-*"; each segment must contain "[" followed later by
        ' "]" with an integer between them, or Mid or CInt fails.
        cdata = Split(Data, "*@/-*")
        ' The outer loop runs over display items, so positions follow ConditionDispItem order, and
        ' an item matching several segments adds each of them; items "5,2" with segments "0[2]..."
        ' and "&1[5]..." give "2,1".
        For intForH = 0 To UBound(wkData)
            For intForW = 0 To UBound(cdata)
                Dim n As Integer
                Dim work As String
                n = InStr(cdata(intForW), "[")
                work = Mid(cdata(intForW), n + 1, InStr(cdata(intForW), "]") - n - 1)

                If CInt(work) = CInt(wkData(intForH)) Then
                    ' Option Strict Off lets the Integer Length act as a condition; any nonzero
                    ' length counts as True.
                    If dispinfo.CondSettingEx.Length Then
                        dispinfo.CondSettingEx = dispinfo.CondSettingEx & ","
                    End If
                    dispinfo.CondSettingEx = dispinfo.CondSettingEx & (intForW + 1)
                End If
            Next intForW
        Next intForH

    End Sub

    ''' <summary>
    ''' Sum rows use Id 2, which selects SumConditionComment and the SumCondSettingEx and
    ''' SumCondSettingMaskEx flag lists inside GetSearchDataListSub.
    ''' </summary>
    Public Function GetSumSearchDataList() As ArrayList

        Return GetSearchDataListSub(2, dispinfo.SumSearchCal)

    End Function

    ''' <summary>
    ''' Returns an ArrayList of SysDelmit-joined records: "AND"/"OR" group markers with a level in
    ''' field 1, and "FIELD" records with level Wnumber+2, four fields from
    ''' ChangeDimensionConditionEx in fields 2 to 5, a comment in field 9, and 0/1 flags in fields
    ''' 7, 10 and 11. An empty cdata gives an empty list.
    ''' </summary>
    Private Function GetSearchDataListSub(ByVal Id As Integer, ByVal cdata As String) As ArrayList


        Dim StopSign As Boolean
        Dim ANDSign As Boolean
        Dim cnt As Integer
        Dim ORCheck As Boolean
        Dim DeleteCount As Integer
        Dim FirstNumber As Integer
        Dim GroupCheck As Integer

        Dim wkArray() As String
        Dim CalData As String
        Dim sqlData As ArrayList
        Dim ClMcnt As Integer
        Dim ClWK As Integer

        ' SysDelmit splits the input and the comment string, and joins the fields of every output
        ' record.
        Dim SysDelmit As String = AppClass.cSub.GetSystemCondDelmit

        Dim DelmitNew As String = VB.Left(SysDelmit, 2) & ":" & VB.Mid(SysDelmit, 3)

        Dim DeleteTable As Integer
        Dim ANDOR As String = ""
        Dim ANDOR1 As String = ""
        Dim i As Integer

        Dim wk As String
        Dim Wnumber As Integer
        Dim Fnumbercheck As Boolean
        Dim FProcessCHECK As Boolean
        Dim ConditionArray() As String
        Dim ItemArray() As String
        Dim kari2stack As String

        Dim Cnt1 As Integer

        sqlData = New ArrayList
        sqlData.Clear()

        If cdata.Length Then
            StopSign = False
            ANDSign = False
            FProcessCHECK = False

            kari2stack = ""
            ' DeleteCount holds the previous entry's level; starting at -1 makes the first entry
            ' count as going deeper.
            DeleteCount = -1

            ConditionArray = Split(cdata, SysDelmit)

            ' Comments are consumed one per FIELD record through ClWK; without a comment string,
            ' an array of blanks one longer than the entry count is used, otherwise the comment
            ' string needs at least as many parts as FIELD records.
            If Id = 1 Then
                If dispinfo.ConditionComment.Length = 0 Then
                    ReDim wkArray(ConditionArray.Length)
                    For ClMcnt = 0 To UBound(wkArray)
                        wkArray(ClMcnt) = ""
                    Next
                Else
                    wkArray = Split(dispinfo.ConditionComment, SysDelmit)
                End If
            Else
                If dispinfo.SumConditionComment.Length = 0 Then
                    ReDim wkArray(ConditionArray.Length)
                    For ClMcnt = 0 To UBound(wkArray)
                        wkArray(ClMcnt) = ""
                    Next
                Else
                    wkArray = Split(dispinfo.SumConditionComment, SysDelmit)
                End If
            End If


            ClWK = 0

            ' Each entry is an optional operator ("&" for AND, "|" for OR), optional stars, and a
            ' level that is one digit when "[" follows it and two digits otherwise, then the body;
            ' a trailing "*" or "@" chains it with the entries after it.
            For ClMcnt = 0 To UBound(ConditionArray)

                cnt = 0
                If ConditionArray(ClMcnt).Length Then

                    If Mid(ConditionArray(ClMcnt), 1, 1).Equals("&") Or Mid(ConditionArray(ClMcnt), 1, 1).Equals("|") Then
                        If Mid(ConditionArray(ClMcnt), 1, 1).Equals("&") Then
                            ANDOR1 = "AND"
                        Else
                            ANDOR1 = "OR"
                        End If
                        ' FProcessCHECK, armed when the previous entry went deeper, makes this
                        ' operator entry first insert a marker before the last record, at the
                        ' previous level plus one, unless a "*" chain is open.
                        If FProcessCHECK = True AndAlso StopSign = False Then
                            FProcessCHECK = False
                            wk = ANDOR1 & SysDelmit _
                                & CStr(Wnumber + 1) & SysDelmit _
                                & SysDelmit & _
                                SysDelmit & _
                                SysDelmit & _
                                SysDelmit & _
                                SysDelmit & "0" & SysDelmit & "0" & SysDelmit & "" & SysDelmit & "0" & SysDelmit & "0" & SysDelmit & ""
                            sqlData.Insert(sqlData.Count - 1, wk)
                        End If

                        ' Stars count the extra group levels this entry opens; "&**3[...]" gives
                        ' cnt 2, Wnumber 3 and a body starting at "[".
                        If VB.Mid(ConditionArray(ClMcnt), 2, 1).Equals("*") Then
                            cnt = 1

                            Do While VB.Mid(ConditionArray(ClMcnt), 2 + cnt, 1).Equals("*")
                                cnt += 1
                            Loop
                            If VB.Mid(ConditionArray(ClMcnt), 2 + cnt + 1, 1).Equals("[") Then
                                Wnumber = CInt(VB.Mid(ConditionArray(ClMcnt), 2 + cnt, 1))
                                CalData = (VB.Mid(ConditionArray(ClMcnt), 3 + cnt))
                            Else
                                Wnumber = CInt(VB.Mid(ConditionArray(ClMcnt), 2 + cnt, 2))
                                CalData = (VB.Mid(ConditionArray(ClMcnt), 4 + cnt))
                            End If
                            FProcessCHECK = True

                            DeleteTable = 0

                            ' With two or more stars, markers for levels Wnumber down to
                            ' Wnumber-cnt+1 are added, each inserted before the ones just added,
                            ' so cnt 2 and Wnumber 3 leave levels 2 then 3; a step reaching level
                            ' 0 sets ANDOR instead of adding a marker.
                            For Cnt1 = 1 To cnt

                                If (Wnumber - Cnt1) = 0 Then
                                    ANDOR = ANDOR1
                                Else
                                    If cnt > 1 Then
                                        wk = ANDOR1 & SysDelmit _
                                        & CStr(Wnumber - Cnt1 + 1) & SysDelmit & SysDelmit & SysDelmit & SysDelmit & SysDelmit & SysDelmit _
                                        & "0" & SysDelmit & "0" & SysDelmit & ""

                                        If DeleteTable = 0 Then
                                            sqlData.Add(wk)
                                            DeleteTable += 1
                                        Else
                                            sqlData.Insert(sqlData.Count - DeleteTable, wk)
                                            DeleteTable += 1
                                        End If

                                    End If

                                End If

                            Next Cnt1
                        Else
                            ' Unstarred operator entries read the level from position 2 and leave
                            ' cnt at 0.
                            If (VB.Mid(ConditionArray(ClMcnt), 3, 1).Equals("[")) Then
                                Wnumber = CInt(VB.Mid(ConditionArray(ClMcnt), 2, 1))
                                CalData = (VB.Mid(ConditionArray(ClMcnt), 3))
                            Else
                                Wnumber = CInt(VB.Mid(ConditionArray(ClMcnt), 2, 2))
                                CalData = (VB.Mid(ConditionArray(ClMcnt), 4))
                            End If
                        End If

                    Else
                        ' An entry without an operator takes its level from its first one or two
                        ' characters; when the first entry has a level above 0, it sets
                        ' FirstNumber and turns on ANDSign, which adds outer markers for shallower
                        ' entries later.
                        If VB.Mid(ConditionArray(ClMcnt), 2, 1).Equals("[") Then
                            Wnumber = CInt(VB.Mid(ConditionArray(ClMcnt), 1, 1))
                            CalData = (VB.Mid(ConditionArray(ClMcnt), 2))
                        Else
                            Wnumber = CInt(VB.Mid(ConditionArray(ClMcnt), 1, 2))
                            CalData = (VB.Mid(ConditionArray(ClMcnt), 3))
                        End If


                        If ClMcnt = 0 And Wnumber <> 0 Then
                            FirstNumber = Wnumber
                            ANDSign = True
                        End If
                    End If
                    If ANDSign Then

                        ' While ANDSign is on, a shallower entry needs a marker at level Wnumber+1
                        ' at the front, unless the first record is already one or a leading marker
                        ' before the first FIELD has that level; reaching level 0 ends this.
                        If Wnumber < FirstNumber Then    '複数Itemの針の数は前の針より小さい
                            Fnumbercheck = False

                            ItemArray = Split(sqlData.Item(0), SysDelmit)

                            If ItemArray(0).Equals("FIELD") Then
                                Fnumbercheck = True
                            Else    '第一針は1ではない
                                If Not ItemArray(1).Equals(CStr(Wnumber + 1)) Then
                                    Fnumbercheck = True
                                End If
                            End If

                            If Fnumbercheck = True Then
                                wk = ANDOR1 & SysDelmit _
                                & CStr(Wnumber + 1) & SysDelmit _
                                & SysDelmit & _
                                SysDelmit & _
                                SysDelmit & _
                                SysDelmit & _
                                SysDelmit & "0" & SysDelmit & "0" & SysDelmit & "" & SysDelmit & "0" & SysDelmit & "0" & SysDelmit & ""

                                ORCheck = False

                                For ORCnt = 0 To sqlData.Count - 1
                                    ItemArray = Split(sqlData.Item(ORCnt), SysDelmit)
                                    If ItemArray(0).Equals("FIELD") Then
                                        Exit For
                                    End If
                                    If ItemArray(1).Equals(CStr(Wnumber + 1)) Then
                                        ORCheck = True
                                        Exit For
                                    End If
                                Next
                                If ORCheck = False Then
                                    sqlData.Insert(0, wk)
                                End If

                            End If

                            If Wnumber = 0 Then
                                ANDSign = False
                            End If
                        End If
                    End If

                    ' The trailing chain mark is removed from the body only; the raw entry keeps
                    ' it for the chain check further down.
                    If Right(CalData, 1).Equals("*") Or Right(CalData, 1).Equals("@") Then
                        CalData = Left(CalData, CalData.Length - 1)
                    End If

                    ' A deeper level only arms FProcessCHECK; the same or a shallower level makes
                    ' sure a marker exists at level Wnumber+1-cnt.
                    If Wnumber > DeleteCount Then    '複数の改行で新しい針は前の針より大きい場合
                        FProcessCHECK = True
                    Else
                        GroupCheck = 0

                        ' The scan compares field 1 of every record, FIELD records included; at
                        ' the first record above the target level it inserts a marker, unless a
                        ' marker at the target level was passed earlier.
                        For DataCount = 0 To sqlData.Count - 1

                            ItemArray = Split(sqlData.Item(DataCount), SysDelmit)

                            If CInt(ItemArray(1)) = Wnumber + 1 - cnt Then    '新しい針はsqlDataの中で, 既にあるけど、グループを区別記号がなし
                                If ItemArray(0).Equals("AND") Or ItemArray(0).Equals("OR") Then
                                    GroupCheck = 1
                                End If
                            End If

                            If CInt(ItemArray(1)) > Wnumber + 1 - cnt Then    '新しい針はsqlDataの中で, 無いけど、前にグループ記号が無い場合
                                If GroupCheck Then
                                    Exit For
                                End If
                                wk = ANDOR1 & SysDelmit _
                                & CStr(Wnumber + 1 - cnt) & SysDelmit _
                                & SysDelmit & _
                                SysDelmit & _
                                SysDelmit & _
                                SysDelmit & _
                                SysDelmit & "0" & SysDelmit & "0" & SysDelmit & "" & SysDelmit & "0" & SysDelmit & "0" & SysDelmit & ""

                                sqlData.Insert(DataCount, wk)
                                Exit For

                            End If
                        Next

                        ' Outside a "*" chain, the last marker at the target level takes ANDOR1,
                        ' the operator of the latest operator entry (or "" before any), so a later
                        ' "|" can turn an earlier AND group into OR.
                        If Wnumber <= DeleteCount Then
                            If StopSign = False Then
                                'sqlDataの中で、前にグループ記号が違う場合
                                For DataCount = sqlData.Count - 1 To 0 Step -1
                                    ItemArray = Split(sqlData.Item(DataCount), SysDelmit)

                                    If (ItemArray(0).Equals("AND") Or ItemArray(0).Equals("OR")) _
                                    AndAlso (CInt(ItemArray(1))) = (Wnumber + 1 - cnt) Then
                                        If ItemArray(0).Equals(ANDOR1) Then
                                            Exit For
                                        Else
                                            ItemArray(0) = ANDOR1
                                            sqlData(DataCount) = Join(ItemArray, SysDelmit)
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If

                    ' ChangeDimensionConditionEx must return at least four SysDelmit fields; the
                    ' placeholder "/@*sqlnull*-/" is removed, ignoring case, from the third and
                    ' fourth.
                    CalData = AppClass.cSub.ChangeDimensionConditionEx(CalData, Me)
                    ItemArray = Split(CalData, SysDelmit)

                    ItemArray(2) = Replace(ItemArray(2), "/@*sqlnull*-/", "", 1, -1, CompareMethod.Text)
                    ItemArray(3) = Replace(ItemArray(3), "/@*sqlnull*-/", "", 1, -1, CompareMethod.Text)

                    ' GetConditionRowCount looks at the whole input, so when it holds one complete
                    ' row, FIELD records are written one level shallower, and DeleteCount keeps
                    ' the lowered value.
                    If GetConditionRowCount(cdata) = 1 Then
                        Wnumber = Wnumber - 1
                    End If
                    '-----------------------------------------------------------------------------------------------------------
                    If Right(ConditionArray(ClMcnt), 1).Equals("*") Or Right(ConditionArray(ClMcnt), 1).Equals("@") Then
                        StopSign = True
                        If kari2stack.Length Then
                            kari2stack &= ","
                        End If
                        kari2stack &= ItemArray(2)
                        If Right(ConditionArray(ClMcnt), 1).Equals("@") Then
                            StopSign = False
                            If ItemArray(1).Equals("1") Then
                                ItemArray(1) = "9"
                            Else
                                ItemArray(1) = "10"
                            End If


                            wk = "FIELD" & SysDelmit _
                                    & CStr(Wnumber + 2) & SysDelmit _
                                    & (ItemArray(0)) & SysDelmit _
                                    & ItemArray(1) & SysDelmit _
                                    & kari2stack & SysDelmit _
                                    & ItemArray(3) & SysDelmit _
                                    & SysDelmit _
                                    & "0" & SysDelmit _
                                    & "0" & SysDelmit _
                                    & wkArray(ClWK) & SysDelmit _
                                    & "0" & SysDelmit _
                                    & "0" & SysDelmit _
                                    & ""
                            sqlData.Add(wk)

                            kari2stack = ""
                            ClWK += 1
                        End If
                    Else
                        ' A plain entry becomes one FIELD record with its own four fields and
                        ' clears any pending chain list.
                        wk = "FIELD" & SysDelmit _
                                    & CStr(Wnumber + 2) & SysDelmit _
                                    & (ItemArray(0)) & SysDelmit _
                                    & (ItemArray(1)) & SysDelmit _
                                    & (ItemArray(2)) & SysDelmit _
                                    & (ItemArray(3)) & SysDelmit _
                                    & SysDelmit _
                                    & "0" & SysDelmit _
                                    & "0" & SysDelmit _
                                    & wkArray(ClWK) & SysDelmit _
                                    & "0" & SysDelmit _
                                    & "0" & SysDelmit _
                                    & ""
                        sqlData.Add(wk)

                        kari2stack = ""

                        ClWK += 1
                    End If

                    ' The level kept here is compared with the next entry's level to detect going
                    ' deeper or shallower.
                    DeleteCount = Wnumber

                End If
            Next
        End If

        ' If ANDSign survived because no entry reached level 0, the list must start with a level 1
        ' marker; otherwise one is inserted using ANDOR, which is "" unless a starred entry's
        ' stars reached level 0.
        If ANDSign Then

            ANDSign = False
            ItemArray = Split(sqlData.Item(0), SysDelmit)

            If Not ItemArray(0).Equals("AND") And Not ItemArray(0).Equals("OR") Then
                ANDSign = True
            End If
            If Not ItemArray(1).Equals("1") Then
                ANDSign = True
            End If

            If ANDSign Then
                wk = ANDOR & SysDelmit _
                & "1" & SysDelmit _
                & SysDelmit & _
                SysDelmit & _
                SysDelmit & _
                SysDelmit & _
                SysDelmit & "0" & SysDelmit & "0" & SysDelmit & "" & SysDelmit & "0" & SysDelmit & "0" & SysDelmit & ""

                sqlData.Insert(0, wk)
            End If
        End If

        ' Flags go only on FIELD records, and the comma-wrapped lists force whole-number matches:
        ' "1,3" marks the first and third FIELD records, while the 13th is not matched because
        ' ",13," is absent.
        If Id = 1 Then
            '検索結果設定
            If dispinfo.CondSettingEx.Length Then
                ' CondSettingEx takes precedence and counts FIELD ordinals; only when it is empty
                ' does ConditionDispItem mark FIELD records whose field 2, read with CInt, is
                ' listed.
                wk = "," & dispinfo.CondSettingEx & ","
                cnt = 0
                For i = 0 To sqlData.Count - 1
                    ConditionArray = Split(sqlData.Item(i), SysDelmit)
                    If ConditionArray(0).Equals("FIELD") Then
                        If InStr(wk, "," & (cnt + 1) & ",") <> 0 Then
                            ConditionArray(7) = "1"
                            sqlData(i) = Join(ConditionArray, SysDelmit)
                        End If
                        cnt += 1
                    End If
                Next
            ElseIf dispinfo.ConditionDispItem.Length Then
                wk = "," & dispinfo.ConditionDispItem & ","
                For i = 0 To sqlData.Count - 1
                    ConditionArray = Split(sqlData.Item(i), SysDelmit)
                    If ConditionArray(0).Equals("FIELD") Then
                        Dim col As Integer
                        col = CInt(ConditionArray(2))
                        If InStr(wk, "," & (col) & ",") <> 0 Then
                            ConditionArray(7) = "1"
                            sqlData(i) = Join(ConditionArray, SysDelmit)
                        End If
                    End If
                Next
            End If

            '拡張検索結果
            If dispinfo.ExtCondSettingEx.Length Then
                ' Field 10 takes the extended-result flag, counted by FIELD ordinal like
                ' CondSettingEx.
                wk = "," & dispinfo.ExtCondSettingEx & ","
                cnt = 0
                For i = 0 To sqlData.Count - 1
                    ConditionArray = Split(sqlData.Item(i), SysDelmit)
                    If ConditionArray(0).Equals("FIELD") Then
                        If InStr(wk, "," & (cnt + 1) & ",") <> 0 Then
                            ConditionArray(10) = "1"
                            sqlData(i) = Join(ConditionArray, SysDelmit)
                        End If
                        cnt += 1
                    End If
                Next
            End If


            '検索結果設定マスキングON/OFF
            If dispinfo.CondSettingMaskEx.Length Then
                ' Field 11 takes the masking on/off flag by FIELD ordinal.
                wk = "," & dispinfo.CondSettingMaskEx & ","
                cnt = 0
                For i = 0 To sqlData.Count - 1
                    ConditionArray = Split(sqlData.Item(i), SysDelmit)
                    If ConditionArray(0).Equals("FIELD") Then
                        If InStr(wk, "," & (cnt + 1) & ",") <> 0 Then
                            ConditionArray(11) = "1"
                            sqlData(i) = Join(ConditionArray, SysDelmit)
                        End If
                        cnt += 1
                    End If
                Next
            End If

        Else    '合計行

            '検索結果設定
            If dispinfo.SumCondSettingEx.Length Then
                ' Sum rows use only their own result and masking lists; there is no
                ' ConditionDispItem fallback and no extended flag on this path.
                wk = "," & dispinfo.SumCondSettingEx & ","
                cnt = 0
                For i = 0 To sqlData.Count - 1
                    ConditionArray = Split(sqlData.Item(i), SysDelmit)
                    If ConditionArray(0).Equals("FIELD") Then
                        If InStr(wk, "," & (cnt + 1) & ",") <> 0 Then
                            ConditionArray(7) = "1"
                            sqlData(i) = Join(ConditionArray, SysDelmit)
                        End If
                        cnt += 1
                    End If
                Next
            End If

            '検索結果設定マスキングON/OFF
            If dispinfo.SumCondSettingMaskEx.Length Then
                wk = "," & dispinfo.SumCondSettingMaskEx & ","
                cnt = 0
                For i = 0 To sqlData.Count - 1
                    ConditionArray = Split(sqlData.Item(i), SysDelmit)
                    If ConditionArray(0).Equals("FIELD") Then
                        If InStr(wk, "," & (cnt + 1) & ",") <> 0 Then
                            ConditionArray(11) = "1"
                            sqlData(i) = Join(ConditionArray, SysDelmit)
                        End If
                        cnt += 1
                    End If
                Next
            End If

        End If

        Return sqlData

    End Function

    '絞込み条件の行数の取得（Ver4.1.A60）
    Private Function GetConditionRowCount(ByVal cdata As String) As Integer
        Dim ckData() As String
        Dim i As Integer
        ' Splitting on the same system delimiter as GetSearchDataListSub keeps this count aligned
        ' with that method's entries.
        Dim DelmitNew As String = AppClass.cSub.GetSystemCondDelmit

        ' Counts nonempty entries that do not end in "*", so a "*" chain closed by "@" counts
        ' once: "0[a]*", "0[b]@", "&1[c]" give 2.
        GetConditionRowCount = 0
        ckData = Split(cdata, DelmitNew)
        For i = 0 To UBound(ckData)
            If ckData(i).Length Then
                If Not Right(ckData(i), 1).Equals("*") Then
                    GetConditionRowCount = GetConditionRowCount + 1
                End If
            End If
        Next
    End Function

End Class
