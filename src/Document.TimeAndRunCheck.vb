' Helpers of the Document class that keep the dispinfo settings consistent, time runs, check
' whether a run may start, and read sheet cells as text. When a condition is removed,
' SearchCalSettingUpdate renumbers the comma-separated setting lists and SearchCalCommentUpdate
' drops the matching comment. StartTime and EndTime are shared fields. SetTimeStart must run
' before GetMiddleTimeData, and SetTimeEnd must also run before GetTimeData. RunBMask is set
' through SetRunBMask and blocks RunCheck while True. Option Strict Off lets the late-bound
' ActiveSheet calls compile and lets RunCheck treat an Integer result as a Boolean.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.VisualStudio.Tools.Applications.Runtime
Imports System.Runtime.InteropServices
Imports System.Collections
Imports System.Media

Partial Public Class Document
    Implements IDisposable



    '*****************
    '*  検索結果再計算時。設定又はコメントの更新
    Private Sub SearchCalSettingUpdate(ByVal Id As Integer, _
                                    ByVal No As Integer)

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim v() As String
        Dim addinfo As String

        ' Id 1 updates three condition lists and any other Id updates the two Sum lists. Each list
        ' holds numbers separated by commas. The entry equal to No is blanked and the entries
        ' above it are lowered by one. For example, "3,5,7" with No=5 becomes "3,,6" and then
        ' "3,6". CInt throws on any entry that is not numeric.
        If Id = 1 Then
            If dispinfo.CondSettingEx.Length <> 0 Then
                v = Split(dispinfo.CondSettingEx, ",")
                For i = 0 To UBound(v)
                    If CInt(v(i)) = No Then
                        v(i) = ""
                    ElseIf CInt(v(i)) > No Then
                        ' Once the first entry above No is found, every later entry is decremented
                        ' without being compared. Exit For then ends the outer scan, so the
                        ' renumbering is a correct shift only when the list is in ascending order.
                        For j = i To UBound(v)
                            k = CInt(v(j))
                            k = k - 1
                            v(j) = CStr(k)
                        Next
                        Exit For
                    End If
                Next

                ' The list is rebuilt without the blanked entries so no doubled commas remain. If
                ' every entry was removed, the property ends up as an empty string.
                addinfo = ""
                For i = 0 To UBound(v)
                    If v(i).Length <> 0 Then
                        If addinfo.Length <> 0 Then
                            addinfo &= ","
                        End If
                        addinfo &= v(i)
                    End If
                Next
                dispinfo.CondSettingEx = addinfo
            End If
            If dispinfo.ExtCondSettingEx.Length <> 0 Then
                v = Split(dispinfo.ExtCondSettingEx, ",")
                For i = 0 To UBound(v)
                    If CInt(v(i)) = No Then
                        v(i) = ""
                    ElseIf CInt(v(i)) > No Then
                        For j = i To UBound(v)
                            k = CInt(v(j))
                            k = k - 1
                            v(j) = CStr(k)
                        Next
                        Exit For
                    End If
                Next

                addinfo = ""
                For i = 0 To UBound(v)
                    If v(i).Length <> 0 Then
                        If addinfo.Length <> 0 Then
                            addinfo &= ","
                        End If
                        addinfo &= v(i)
                    End If
                Next
                dispinfo.ExtCondSettingEx = addinfo
            End If
            If dispinfo.CondSettingMaskEx.Length <> 0 Then
                v = Split(dispinfo.CondSettingMaskEx, ",")
                For i = 0 To UBound(v)
                    If CInt(v(i)) = No Then
                        v(i) = ""
                    ElseIf CInt(v(i)) > No Then
                        For j = i To UBound(v)
                            k = CInt(v(j))
                            k = k - 1
                            v(j) = CStr(k)
                        Next
                        Exit For
                    End If
                Next
                addinfo = ""
                For i = 0 To UBound(v)
                    If v(i).Length <> 0 Then
                        If addinfo.Length <> 0 Then
                            addinfo &= ","
                        End If
                        addinfo &= v(i)
                    End If
                Next
                dispinfo.CondSettingMaskEx = addinfo
            End If
        Else
            If dispinfo.SumCondSettingEx.Length <> 0 Then
                v = Split(dispinfo.SumCondSettingEx, ",")
                For i = 0 To UBound(v)
                    If CInt(v(i)) = No Then
                        v(i) = ""
                    ElseIf CInt(v(i)) > No Then
                        For j = i To UBound(v)
                            k = CInt(v(j))
                            k = k - 1
                            v(j) = CStr(k)
                        Next
                        Exit For
                    End If
                Next
                addinfo = ""
                For i = 0 To UBound(v)
                    If v(i).Length <> 0 Then
                        If addinfo.Length <> 0 Then
                            addinfo &= ","
                        End If
                        addinfo &= v(i)
                    End If
                Next
                dispinfo.SumCondSettingEx = addinfo
            End If
            If dispinfo.SumCondSettingMaskEx.Length <> 0 Then
                v = Split(dispinfo.SumCondSettingMaskEx, ",")
                For i = 0 To UBound(v)
                    If CInt(v(i)) = No Then
                        v(i) = ""
                    ElseIf CInt(v(i)) > No Then
                        For j = i To UBound(v)
                            k = CInt(v(j))
                            k = k - 1
                            v(j) = CStr(k)
                        Next
                        Exit For
                    End If
                Next

                addinfo = ""
                For i = 0 To UBound(v)
                    If v(i).Length <> 0 Then
                        If addinfo.Length <> 0 Then
                            addinfo &= ","
                        End If
                        addinfo &= v(i)
                    End If
                Next
                dispinfo.SumCondSettingMaskEx = addinfo

            End If

        End If

    End Sub

    Private Sub SearchCalCommentUpdate(ByVal Id As Integer, _
                                      ByVal No As Integer)

        Dim i As Integer
        Dim v() As String
        Dim addinfo As String

        ' Comments are segments joined by "*@/-*". Here No is a zero-based position, not a stored
        ' value. The removed segment is tagged with "*-/@*" and skipped during the rebuild. For
        ' example, "a*@/-*b*@/-*c" with No=1 becomes "a*@/-*c". If No is past the last segment,
        ' nothing changes.
        If Id = 1 Then
            If dispinfo.ConditionComment.Length <> 0 Then
                v = Split(dispinfo.ConditionComment, "*@/-*")
                For i = 0 To UBound(v)
                    If i = No Then
                        v(i) = "*-/@*"
                    End If
                Next
                addinfo = ""
                For i = 0 To UBound(v)
                    If Not v(i).Equals("*-/@*") Then
                        If addinfo.Length <> 0 Then
                            addinfo &= "*@/-*"
                        End If
                        addinfo &= v(i)
                    End If
                Next
                dispinfo.ConditionComment = addinfo
            End If
        Else
            If dispinfo.SumConditionComment.Length <> 0 Then
                v = Split(dispinfo.SumConditionComment, "*@/-*")
                For i = 0 To UBound(v)
                    If i = No Then
                        v(i) = "*-/@*"
                    End If
                Next
                addinfo = ""
                For i = 0 To UBound(v)
                    If Not v(i).Equals("*-/@*") Then
                        If addinfo.Length <> 0 Then
                            addinfo &= "*@/-*"
                        End If
                        addinfo &= v(i)
                    End If
                Next
                dispinfo.SumConditionComment = addinfo
            End If
        End If

    End Sub


    '*****************
    '*  日付型当確認
    Private Function JigenDateKataCheck() As Boolean
        Dim i As Integer
        Dim flg As Boolean

        flg = False
        ' Only the first DJigenSuu slots of DJigenId are scanned, and slots holding -1 are
        ' skipped. The function returns True at the first kind equal to "DATE".
        For i = 0 To dispinfo.DJigenSuu - 1
            If dispinfo.DJigenId(i) <> -1 Then

                ' DJigenId values are 1-based, so one is subtracted to index JigenKata.
                If dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("DATE") Then
                    flg = True
                    Exit For
                End If
            End If
        Next
        JigenDateKataCheck = flg
    End Function

    '*****************
    '*  ランキング設定時の確認処理
    '*
    Private Function DisplayRankingDataCheck(ByVal Data As String) As String
        Dim i As Integer

        Dim v1() As String
        Dim v2() As String

        Dim jid1 As Integer
        Dim id As Integer
        Dim jid2 As Integer

        Dim addinfo As String

        addinfo = ""

        ' Records are separated by "*-/@*" and fields within a record by "*@/-*". The first field
        ' of each record must be an integer id. The result is the same string with stale ids
        ' updated and unmatched records dropped.
        If Data.Length <> 0 Then
            v1 = Split(Data, "*-/@*")
            For i = 0 To UBound(v1)
                v2 = Split(v1(i), "*@/-*")
                jid1 = CInt(v2(0))

                ' A -1 from GetMdbItemIndex blanks the record so the rebuild below drops it.
                ' Otherwise the id from GetJigenIdEx2 replaces the first field, but only when it
                ' differs. For example, with Data "4*@/-*x*-/@*9*@/-*y" and no match for 9, the
                ' result is "4*@/-*x", with the 4 replaced if GetJigenIdEx2 returns another id.
                id = GetMdbItemIndex(jid1)

                If id <> -1 Then
                    jid2 = GetJigenIdEx2(id)
                    If jid1 <> jid2 Then
                        v2(0) = CStr(jid2)
                        v1(i) = Join(v2, "*@/-*")
                    End If
                Else
                    v1(i) = ""
                End If
            Next

            ' The rebuild joins the records left non-empty with "*-/@*". An empty Data returns an
            ' empty string without calling either lookup.
            addinfo = ""
            For i = 0 To UBound(v1)
                If v1(i).Length <> 0 Then
                    If addinfo.Length <> 0 Then
                        addinfo &= "*-/@*"
                    End If
                    addinfo &= v1(i)
                End If
            Next
        End If

        DisplayRankingDataCheck = addinfo
    End Function


    '******************
    '*  経過時間入力処理（開始用）
    Public Sub SetTimeStart()
        ' StartTime is read by both GetMiddleTimeData and GetTimeData, so it must be set before
        ' either is called.
        StartTime = Now
    End Sub

    '******************
    '*  経過時間入力処理（終了用）
    Public Sub SetTimeEnd()
        EndTime = Now
    End Sub

    '******************
    '*  経過時間取得処理
    Public Function GetMiddleTimeData(ByVal Id As Integer) As String
        Dim tmpTime As TimeSpan
        Dim returnString As String

        ' Now is used instead of EndTime, so this reports progress while a run is still going.
        ' TimeSpan.ToString gives "hh:mm:ss.fffffff" under a day, so keeping eight characters
        ' yields "00:01:05" for 65.12 seconds. From one day up, the "d." prefix shifts the cut.
        ' Either Id gives the same text.
        tmpTime = Now.Subtract(StartTime)
        If Id = 1 Then
            returnString = tmpTime.ToString
            returnString = VBStrings.Left(returnString, 8)
        Else
            returnString = tmpTime.ToString
            returnString = VBStrings.Left(returnString, 8)
        End If
        GetMiddleTimeData = returnString
    End Function

    '******************
    '*  経過時間取得処理
    Public Function GetTimeData(ByVal Id As Integer) As String
        Dim tmpTime As TimeSpan
        Dim returnString As String

        ' SetTimeEnd must have been called after SetTimeStart. Id 1 gives total seconds with three
        ' decimals, for example "65.123" for 65.1234 seconds. Other Ids give the first eight
        ' characters of the TimeSpan text.
        tmpTime = EndTime.Subtract(StartTime)
        If Id = 1 Then
            returnString = Format(tmpTime.TotalSeconds, "###0.000")
        Else
            returnString = tmpTime.ToString
            returnString = VBStrings.Left(returnString, 8)
        End If
        GetTimeData = returnString
    End Function

    '****************
    '* 表示位置の左上位置を0とした表示位置を取得
    Public Sub GetDispListIndex(ByVal id As Integer, ByRef x As Integer, ByRef y As Integer)
        Dim zx As Integer
        Dim zy As Integer
        Dim rn As Excel.Range

        ' The anchor cell is SKiten for id 1 and JKiten for id 2. For other ids, the layout
        ' decides whether the anchor is JKiten itself or a cell to its left.
        If id = 1 Then
            rn = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.SKiten)
        ElseIf id = 2 Then
            rn = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten)
        Else
            If GetSyuukeiLayout() = 1 Then  'UPPER
                rn = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten)
            Else
                If GetJigenJituDispSuu(1) = 0 Then   'LOWER
                    rn = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1, 1)
                Else  'LEFT
                    ' Cells(1, 1 - n) is n columns to the left of the JKiten cell. For example,
                    ' n=2 gives Cells(1, -1), two columns left of the anchor.
                    rn = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1, 1 - GetJigenJituDispSuu(5))
                End If
            End If
        End If


        ' x is treated as a row and y as a column, both made relative to the anchor. With an
        ' anchor at C5, x=7 and y=4 become 2 and 1. Setting rn to Nothing drops the reference to
        ' the Excel range.
        zx = rn.Row
        zy = rn.Column
        rn = Nothing

        x = x - zx
        y = y - zy
    End Sub

    '****************
    '*  Ｂマスクの基本実行可/不可状態の確認
    Public Function GetRunBMask() As Boolean
        GetRunBMask = RunBMask
    End Function

    '***************
    '*  Ｂマスク実行環境設定処理（基本環境）
    Public Sub SetRunBMask(ByVal Run As Boolean)
        ' While RunBMask is True, RunCheck returns -8 before any other check.
        RunBMask = Run
    End Sub

    '****************
    '*  実行条件の確認
    '*
    '*  id=0 -> データ無し
    '*  id=1 -> クロス集計にて実行
    '*  id=2 -> 一覧表示にて実行
    '*  id=-4 -> 集計軸がセットされていない
    Public Function RunCheck(ByVal Id As Integer) As Integer
        Dim Status As Integer
        Dim chkMsg As String

        ' Each later check runs only while Status is still 0, so the first failure found decides
        ' the code and message. Status -5 and -7, which the header does not list, come from the
        ' missing-axis check for the list display and the over-32 check.
        Status = 0
        chkMsg = ""

        '実行不可（Ｂマスク実行中)
        If RunBMask = True Then
            chkMsg = AppClass.cSub.GetDrsumString("MSG_148")
            Status = -8  'MSG_148'
        End If

        If Status = 0 Then
            ' A list display has GJigenSuu set, with RJigenSuu and SyuukeiSuu both zero.
            ' GetJigenJituDispSuu(1) is used as a Boolean, so any non-zero count gives 2.
            If dispinfo.GJigenSuu <> 0 And dispinfo.RJigenSuu = 0 And dispinfo.SyuukeiSuu = 0 Then
                If GetJigenJituDispSuu(1) Then
                    Status = 2
                Else
                    ' MSG_063"永続軸が設定されていません。"
                    chkMsg = AppClass.cSub.GetDrsumString("MSG_063")
                    Status = -5    'MSG_063'
                End If
            End If
        End If

        '集計定義がセットされていない場合のチェック

        If Status = 0 Then
            ' If the list case above did not match, a SyuukeiSuu of zero means GJigenSuu and
            ' RJigenSuu are also zero, which gives -2. A non-zero SyuukeiSuu with no GJigenSuu or
            ' RJigenSuu gives -1.
            If (dispinfo.GJigenSuu <> 0 Or dispinfo.RJigenSuu <> 0) And dispinfo.SyuukeiSuu <> 0 Then
                '元定義、基軸定義ともにいずれかがセットされているかを確認
                If GetJigenJituDispSuu(1) = 0 And GetJigenJituDispSuu(2) = 0 Then
                    chkMsg = AppClass.cSub.GetDrsumString("MSG_061")
                    Status = -3     'MSG_061'
                Else
                    If GetJigenJituDispSuu(3) <> 0 Then
                        Status = 1
                    Else
                        ' MSG_062"集計軸が設定されていません。"
                        chkMsg = AppClass.cSub.GetDrsumString("MSG_062")
                        Status = -4    'MSG_062'
                    End If
                End If
                '元定義、基軸定義ともに定義されていない場合
            ElseIf dispinfo.SyuukeiSuu = 0 Then
                chkMsg = AppClass.cSub.GetDrsumString("MSG_060")
                Status = -2   'MSG_060
            Else
                chkMsg = AppClass.cSub.GetDrsumString("MSG_059")
                Status = -1        'MSG_059'
            End If

            If Status > 0 Then

            End If
        End If

        If Status = 1 Then
            ' A cross tabulation that passed is still rejected with -7 when GetJigenJituDispSuu(3)
            ' is above 32.
            If GetJigenJituDispSuu(3) > 32 Then

                chkMsg = AppClass.cSub.GetDrsumString("MSG_098")
                Status = -7
            End If
        End If

        If Status < 0 Then
            ' Id 0 returns the code without a message box. Id 2 adds dispinfo.TeiFileName in
            ' brackets to the title.
            If Id <> 0 Then

                Dim kid As String
                kid = AppClass.cSub.GetDrsumString("MSG_000")
                If Id = 2 Then
                    kid = AppClass.cSub.GetDrsumString("MSG_000") & "  [" & dispinfo.TeiFileName & "]"
                End If

                MsgBox(chkMsg, MsgBoxStyle.Exclamation, kid)
            End If
        End If

        RunCheck = Status
    End Function

    ' セルセット時の型（日付・時間・日時）処理
    Public Function GetCellDataConvert(ByVal Id As Integer, _
                                       ByVal rn As Excel.Range, _
                                       ByVal Pos As Integer, _
                                       ByVal cname As String, _
                                       ByVal kata As String) As String

        Dim rt As String
        Dim Syosiki As String
        Dim RangeAddress As String
        Dim RangeWidth As Double
        Dim jk As String

        rt = ""
        Syosiki = ""
        RangeAddress = ""
        ' The format chosen below follows jk, which comes from GetJigenId(Id, Pos). The quoting at
        ' the end follows the kata parameter instead.
        jk = GetJigenKata2(GetJigenId(Id, Pos))

        ' When BaseEdit is False, the saved format is kept in Syosiki and the cell gets a
        ' temporary date, time or text format for reading. Both are put back after the read.
        If dispinfo.BaseEdit = False Then
            If Id = 1 Then
                If dispinfo.JSyoshikiAll = True Then
                    Syosiki = dispinfo.FormSet(5).TNumberFormatLocal

                Else
                    ' Column formats start at an offset of JigenTotal + 6, and the non-1 Id range
                    ' starts 64 slots later. For example, JigenTotal=10 and Pos=2 give index 18
                    ' for Id 1 and 82 for other Ids.
                    Syosiki = dispinfo.FormSet(dispinfo.JigenTotal + Pos + 6).TNumberFormatLocal
                End If
            Else
                If dispinfo.CSyoshikiAll = True Then
                    Syosiki = dispinfo.FormSet(1).TNumberFormatLocal

                Else
                    Syosiki = dispinfo.FormSet(dispinfo.JigenTotal + 64 + Pos + 6).TNumberFormatLocal
                End If
            End If

            RangeAddress = rn.Address(False)
            RangeWidth = AppClass.ThisApplication.ActiveSheet.Range(cname).ColumnWidth


            If jk.Equals("DATE") Then
                rn.NumberFormatLocal = "yyyy/mm/dd"
            ElseIf jk.Equals("TIME") Then
                rn.NumberFormatLocal = "hh:mm:ss"
            ElseIf jk.Equals("TIMESTAMP") Then
                rn.NumberFormatLocal = "yyyy/mm/dd hh:mm:ss"
            Else
                rn.NumberFormatLocal = "@"
            End If


            ' AutoFit is applied, and the saved width restored, only when the address has no ":",
            ' that is, when rn is a single cell.
            If VBStrings.InStr(RangeAddress, ":") = 0 Then
                rn.Columns.AutoFit()
            End If

        End If

        ' The text is read from the first cell of cname while the temporary format is still
        ' applied.
        rt = AppClass.ThisApplication.ActiveSheet.Range(cname).Cells(1, 1).Text


        If dispinfo.BaseEdit = False Then
            rn.NumberFormatLocal = Syosiki
            If VBStrings.InStr(RangeAddress, ":") = 0 Then
                rn.ColumnWidth = RangeWidth
            End If
        End If


        ' Text equal to NullDispReplace becomes the "/@*null*-/" marker. Text that only contains
        ' it gets "/@*sqlnull*-/" in front. The CHAR and VARCHAR quoting is applied only when the
        ' text is not the null marker.
        If rt.Equals(dispinfo.NullDispReplace) Then
            rt = "/@*null*-/"

        Else
            If dispinfo.NullDispReplace.Length <> 0 AndAlso VBStrings.InStr(rt, dispinfo.NullDispReplace) <> 0 Then
                rt = "/@*sqlnull*-/" & rt
            End If
            If kata.Equals("CHAR") Or kata.Equals("VARCHAR") Then
                rt = """" & rt & """"
            End If
        End If

        GetCellDataConvert = rt

    End Function


    ''' <summary>
    '''  検索結果リスト作成処理
    ''' </summary>
    ''' <returns>object配列にて検索結果を保持したリストを返す</returns>
    ''' <remarks></remarks>
    Public Function GetSearchDataList() As ArrayList

        Dim SearchCondition As String

        ' The condition is stored in InPortCond before the list is built, so it reflects the
        ' latest search even if GetSearchDataListSub fails.
        SearchCondition = GetSearchConditionData()
        InPortCond = SearchCondition
        GetSearchDataList = GetSearchDataListSub(1, SearchCondition)

    End Function



End Class
