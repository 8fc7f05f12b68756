' Builds a filter condition from the header cells beside one data row or column of the active
' Excel sheet, then passes it to UpdateFilterData. With Id 1 it reads the row-side dimensions
' (GJigenId, SortId1 from index 0, anchored at dispinfo.JKiten) and steps across columns; with any
' other Id it reads the column-side dimensions (RJigenId, SortId1 from index 64, anchored at
' dispinfo.SKiten) and steps down rows. A negative yy walks forward from the first header cell
' over abs(yy) dimensions; otherwise the walk runs backwards from the last header cell over every
' dimension. Each dimension whose SortId1 entry is 0 either overwrites dispinfo.FilterDetails with
' a "[NN]=value" condition or adds a converted "NN*-/@*value" piece to WorkString, and the joined
' WorkString is what UpdateFilterData receives.
Imports System.Reflection
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class Document

    ''' <summary>
    ''' y is the picked row (Id 1) or column (other Id) relative to the header anchor; a yy below
    ''' zero selects the forward walk and carries a dimension count, with -99 treated as a count of
    ''' 0.
    ''' </summary>
    Public Sub RankingChangeShikiMake(ByVal Id As Integer, ByVal y As Integer, ByVal yy As Integer)
        Dim adr1 As String
        Dim adr2 As String = ""
        Dim addr1 As String = ""
        Dim FilterConditionName2 As String
        Dim aRange2 As Excel.Range
        Dim arrayAddr() As String
        Dim Gyo As Integer
        Dim AuthResult As Boolean
        Dim IWork1 As Integer
        Dim WorkString As String = ""
        Dim Char1 As Integer
        Dim Char2 As Integer
        Dim Char3 As Integer
        Dim DispListIndex As Integer
        Dim DispListIndex2 As Integer
        Dim Retu As Integer
        Dim DspInd As Integer

        If Id = 1 Then
            '現在の状況を取得
            If GetJigenJituDispSuu(1) <> 0 Then
                Gyo = y

                ' On the forward walk, Gyo and its display-list index move one step at a time,
                ' upwards when GSortCId1 is 0 and downwards otherwise, until GetControlData
                ' returns a positive value; the loop has no other exit.
                If yy < 0 Then
                    DispListIndex = Gyo
                    AppClass.cSub.GetDispListIndexId(1, DispListIndex, dispinfo.SKiten)
                    While True
                        If GetControlData(1, DispListIndex) > 0 Then Exit While
                        If dispinfo.GSortCId1 = 0 Then
                            Gyo = Gyo - 1
                            DispListIndex = DispListIndex - 1
                        Else
                            Gyo = Gyo + 1
                            DispListIndex = DispListIndex + 1
                        End If
                    End While
                End If

                Call GetDispListIndex(2, Gyo, Retu)

                ' The anchor is Gyo rows below JKiten, and for the forward walk it sits
                ' (GetJigenJituDispSuu(1) - 1) further columns to the left so the walk can step
                ' rightwards; e.g. GetJigenJituDispSuu(5) = 1 and GetJigenJituDispSuu(1) = 3 give
                ' column offset -2 (three columns left of JKiten) forward and 0 (one column left)
                ' backward, and three steps from either anchor cover the same three columns.
                If yy < 0 Then
                    aRange2 = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 + Gyo, 1 - GetJigenJituDispSuu(5) - (GetJigenJituDispSuu(1) - 1))
                Else
                    aRange2 = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 + Gyo, 1 - GetJigenJituDispSuu(5))
                End If
                ' ReferenceStyle 1 gives an A1-style address with a relative row; only this string
                ' is kept, and later steps re-resolve cells from it on the active sheet.
                addr1 = aRange2.Address(False, Missing.Value, 1, Missing.Value, Missing.Value)

                aRange2 = Nothing
            End If

            ' addr1 stays empty when no row dimensions are shown; nothing is collected then, but
            ' UpdateFilterData still runs at the end with an empty WorkString.
            If addr1.Length <> 0 Then
                If yy < 0 Then
                    ' Char2 is the number of dimensions to visit, e.g. yy = -3 gives 3, while -99
                    ' gives 0, so the loop bound then rests only on GetMdiMasterItemCount2(1, -1).
                    Char2 = Math.Abs(yy)
                    If Char2 = 99 Then
                        Char2 = 0
                    End If
                    Char1 = 0
                    ' DspInd runs over display positions, Char2 plus whatever
                    ' GetMdiMasterItemCount2 returns; e.g. Char2 = 3 with a count of 2 visits
                    ' positions 0 to 4.
                    For DspInd = 0 To Char2 + GetMdiMasterItemCount2(1, Char2 - 1) - 1
                        ' Two counters move independently: Char1 indexes the dimension arrays and
                        ' advances only where GetMdiActionStatus(4, …) is 1, while IWork1 is the
                        ' cell offset from the anchor, advancing at every other position and after
                        ' each dimension that is read. A dimension whose SortId1 entry is non-zero
                        ' advances Char1 but leaves IWork1 unchanged.
                        If GetMdiActionStatus(4, DspInd, 1) = 1 Then
                            '前後関係の確認
                            If dispinfo.SortId1(Char1) = 0 Then
                                'シキメ設定の取得
                                If GetMdiActionStatus(1, DspInd, 2) = 1 Then
                                    ' MergeArea widens the cell to its merged block, so a merged
                                    ' header is read once, through the block's first cell in
                                    ' arrayAddr(0).
                                    aRange2 = AppClass.ThisApplication.ActiveSheet.Range(addr1).Cells(1, 1 + IWork1).MergeArea
                                    adr1 = aRange2.Address(False, Missing.Value, 1, Missing.Value, Missing.Value)
                                    arrayAddr = Split(adr1, ":")
                                    adr1 = "["
                                    ' Format with "0#" pads the dimension id to at least two
                                    ' digits, e.g. 5 becomes "05" and 12 stays "12".
                                    adr1 = adr1 & Format(dispinfo.GJigenId(Char1), "0#")
                                    adr1 = adr1 & "]="
                                    adr1 = adr1 & GetCellDataConvert(1, aRange2, Char1, arrayAddr(0), "")
                                    ' This form replaces FilterDetails rather than accumulating,
                                    ' so when several dimensions take this path only the last one
                                    ' visited remains.
                                    dispinfo.FilterDetails = SearchConditionConvert(adr1, dispinfo.GJigenId(Char1))
                                    IWork1 = IWork1 + 1
                                Else
                                    '数値項目を処理
                                    'アドレスを求める
                                    aRange2 = AppClass.ThisApplication.ActiveSheet.Range(addr1).Cells(1, 1 + IWork1).MergeArea
                                    adr1 = aRange2.Address(False, Missing.Value, 1, Missing.Value, Missing.Value)
                                    arrayAddr = Split(adr1, ":")
                                    adr1 = Format(dispinfo.GJigenId(Char1), "0#")
                                    adr1 = adr1 & "*-/@*"
                                    ' These dimensions produce "NN*-/@*" followed by the cell data
                                    ' converted with the dimension type returned by GetJigenKata2.
                                    adr1 = adr1 & GetCellDataConvert(1, aRange2, Char1, arrayAddr(0), GetJigenKata2(dispinfo.GJigenId(Char1)))
                                    aRange2 = Nothing
                                    IWork1 = IWork1 + 1
                                    '空白判定
                                    AuthResult = True
                                    ' For any type other than CHAR or VARCHAR, an empty first cell
                                    ' gets two double-quote characters appended, so the piece ends
                                    ' in an explicit empty value instead of nothing after the
                                    ' separator.
                                    If GetJigenKata2(dispinfo.GJigenId(Char1)).Equals("CHAR") = False AndAlso GetJigenKata2(dispinfo.GJigenId(Char1)).Equals("VARCHAR") = False Then
                                        If AppClass.ThisApplication.ActiveSheet.Range(arrayAddr(0)).Cells(1, 1).Text.Length = 0 Then
                                            adr1 = adr1 & """"""
                                        End If
                                    End If

                                    If AuthResult Then
                                        If WorkString.Length <> 0 Then WorkString = WorkString & "*@-*/-*"
                                        WorkString = WorkString & SearchConditionConvert(adr1, dispinfo.GJigenId(Char1))
                                    End If
                                End If
                            End If
                            Char1 = Char1 + 1
                        Else
                            IWork1 = IWork1 + 1
                        End If
                    Next DspInd
                Else
                    '-----------------------------------------------------------------
                    'アドレスの逆順
                    Char1 = dispinfo.GJigenSuu - 1
                    ' Backward walk: DspInd starts at GJigenSuu - 1 + GetMdiMasterItemCount(1) and
                    ' Char1 at the last dimension, e.g. 3 dimensions and a count of 2 give
                    ' positions 4 down to 0 with Char1 starting at 2; cells are taken at 1 -
                    ' IWork1, moving left from the anchor.
                    For DspInd = dispinfo.GJigenSuu - 1 + GetMdiMasterItemCount(1) To 0 Step -1
                        If GetMdiActionStatus(4, DspInd, 1) = 1 Then
                            '前後関係の確認
                            If dispinfo.SortId1(Char1) = 0 Then
                                'シキメ設定の取得
                                If GetMdiActionStatus(1, DspInd, 2) = 1 Then
                                    aRange2 = AppClass.ThisApplication.ActiveSheet.Range(addr1).Cells(1, 1 - IWork1).MergeArea
                                    adr1 = aRange2.Address(False, Missing.Value, 1, Missing.Value, Missing.Value)

                                    arrayAddr = Split(adr1, ":")
                                    adr1 = "["
                                    adr1 = adr1 & Format(dispinfo.GJigenId(Char1), "0#")
                                    adr1 = adr1 & "]="

                                    adr1 = adr1 & GetCellDataConvert(1, aRange2, Char1, arrayAddr(0), "")
                                    dispinfo.FilterDetails = SearchConditionConvert(adr1, dispinfo.GJigenId(Char1))
                                    IWork1 = IWork1 + 1
                                Else
                                    '数値項目を処理
                                    'アドレスを求める
                                    aRange2 = AppClass.ThisApplication.ActiveSheet.Range(addr1).Cells(1, 1 - IWork1).MergeArea
                                    adr1 = aRange2.Address(False, Missing.Value, 1, Missing.Value, Missing.Value)

                                    arrayAddr = Split(adr1, ":")
                                    adr1 = Format(dispinfo.GJigenId(Char1), "0#")
                                    adr1 = adr1 & "*-/@*"
                                    adr1 = adr1 & GetCellDataConvert(1, aRange2, Char1, arrayAddr(0), GetJigenKata2(dispinfo.GJigenId(Char1)))
                                    aRange2 = Nothing
                                    IWork1 = IWork1 + 1
                                    '空白判定
                                    AuthResult = True

                                    If GetJigenKata2(dispinfo.GJigenId(Char1)).Equals("CHAR") = False AndAlso GetJigenKata2(dispinfo.GJigenId(Char1)).Equals("VARCHAR") = False Then
                                        If AppClass.ThisApplication.ActiveSheet.Range(arrayAddr(0)).Cells(1, 1).Text.Length = 0 Then
                                            adr1 = adr1 & """"""
                                        End If
                                    End If
                                    If AuthResult Then
                                        If WorkString.Length <> 0 Then WorkString = WorkString & "*@-*/-*"
                                        WorkString = WorkString & SearchConditionConvert(adr1, dispinfo.GJigenId(Char1))
                                    End If
                                End If
                            End If
                            ' Char1 counts down in step with the descending DspInd, so it must
                            ' start at GJigenSuu - 1 to stay aligned with GJigenId and SortId1.
                            Char1 = Char1 - 1
                        Else
                            IWork1 = IWork1 + 1
                        End If
                    Next DspInd
                End If
            End If
        Else
            '現在の状況を取得
            If GetJigenJituDispSuu(2) <> 0 Then
                ' Column side: Retu is the picked column, and a GetJigenJituDispSuu(2) of 0 leaves
                ' adr2 empty so no piece is collected.
                Retu = y

                ' The forward walk shifts the column left while RSortCId1 is 0, or right
                ' otherwise, until GetControlData(2, …) is positive, and anchors on the first row
                ' at SKiten.
                If yy < 0 Then
                    If yy < 0 Then
                        DispListIndex2 = Retu
                        AppClass.cSub.GetDispListIndexId(2, DispListIndex2, dispinfo.SKiten)
                        While True
                            If GetControlData(2, DispListIndex2) > 0 Then Exit While
                            If dispinfo.RSortCId1 = 0 Then
                                Retu = Retu - 1
                                DispListIndex2 = DispListIndex2 - 1
                            Else
                                Retu = Retu + 1
                                DispListIndex2 = DispListIndex2 + 1
                            End If
                        End While
                    End If
                    aRange2 = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.SKiten).Cells(1, Retu)
                Else
                    ' The backward anchor is row GetJigenJituDispSuu(2) counted from SKiten, e.g.
                    ' 2 gives row 2, and the upward walk then reads rows 2 and 1.
                    aRange2 = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.SKiten).Cells(GetJigenJituDispSuu(2), Retu)
                End If
                adr2 = aRange2.Address(False, Missing.Value, 1, Missing.Value, Missing.Value)
                aRange2 = Nothing
            End If

            FilterConditionName2 = AppClass.cSub.GetSystemCondDelmit()
            IWork1 = 0
            IWork1 = 0

            ' The same two walks run here down rows instead of across columns, using
            ' GetMdiActionStatus codes 5 and 2 in place of 4 and 1, RJigenId in place of GJigenId,
            ' and sort flags at SortId1(64 + Char1).
            If adr2.Length <> 0 Then
                If yy < 0 Then
                    Char3 = Math.Abs(yy)
                    If Char3 = 99 Then
                        Char3 = 0
                    End If
                    Char1 = 0
                    For DspInd = 0 To Char3 + GetMdiMasterItemCount2(2, Char3 - 1) - 1
                        If GetMdiActionStatus(5, DspInd, 1) = 1 Then
                            '前後関係の確認
                            If dispinfo.SortId1(64 + Char1) = 0 Then
                                'シキメ設定の取得
                                If GetMdiActionStatus(2, DspInd, 2) = 1 Then
                                    ' Cells(1 + IWork1, 1) steps one row down per offset from
                                    ' adr2, where the row-side code stepped one column right.
                                    aRange2 = AppClass.ThisApplication.ActiveSheet.Range(adr2).Cells(1 + IWork1, 1).MergeArea
                                    adr1 = aRange2.Address(False, Missing.Value, 1, Missing.Value, Missing.Value)

                                    arrayAddr = Split(adr1, ":")
                                    adr1 = "["
                                    adr1 = adr1 & Format(dispinfo.RJigenId(Char1), "0#")
                                    adr1 = adr1 & "]="
                                    adr1 = adr1 & GetCellDataConvert(2, aRange2, Char1, arrayAddr(0), "")
                                    dispinfo.FilterDetails = SearchConditionConvert(adr1, dispinfo.RJigenId(Char1))
                                    IWork1 = IWork1 + 1
                                Else
                                    '数値項目を処理
                                    'アドレスを求める
                                    aRange2 = AppClass.ThisApplication.ActiveSheet.Range(adr2).Cells(1 + IWork1, 1).MergeArea
                                    adr1 = aRange2.Address(False, Missing.Value, 1, Missing.Value, Missing.Value)

                                    arrayAddr = Split(adr1, ":")
                                    adr1 = Format(dispinfo.RJigenId(Char1), "0#")
                                    adr1 = adr1 & "*-/@*"
                                    adr1 = adr1 & GetCellDataConvert(2, aRange2, Char1, arrayAddr(0), GetJigenKata2(dispinfo.RJigenId(Char1)))
                                    aRange2 = Nothing
                                    IWork1 = IWork1 + 1

                                    AuthResult = True
                                    If GetJigenKata2(dispinfo.RJigenId(Char1)).Equals("CHAR") = False AndAlso GetJigenKata2(dispinfo.RJigenId(Char1)).Equals("VARCHAR") = False Then
                                        If AppClass.ThisApplication.ActiveSheet.Range(arrayAddr(0)).Cells(1, 1).Text.Length = 0 Then
                                            adr1 = adr1 & """"""
                                        End If
                                    End If

                                    If AuthResult Then
                                        If WorkString.Length <> 0 Then WorkString = WorkString & "*@-*/-*"
                                        WorkString = WorkString & SearchConditionConvert(adr1, dispinfo.RJigenId(Char1))
                                    End If
                                End If
                            End If
                            Char1 = Char1 + 1
                        Else
                            IWork1 = IWork1 + 1
                        End If
                    Next DspInd
                Else
                    Char1 = dispinfo.RJigenSuu - 1
                    ' Backward over the column dimensions, e.g. RJigenSuu = 2 and
                    ' GetMdiMasterItemCount(2) = 1 give positions 2 down to 0, with Char1 starting
                    ' at 1.
                    For DspInd = dispinfo.RJigenSuu - 1 + GetMdiMasterItemCount(2) To 0 Step -1
                        If GetMdiActionStatus(5, DspInd, 1) = 1 Then
                            '前後関係の確認
                            If dispinfo.SortId1(64 + Char1) = 0 Then
                                'シキメ設定の取得
                                If GetMdiActionStatus(2, DspInd, 2) = 1 Then
                                    ' Cells(1 - IWork1, 1) steps upwards from the bottom anchor,
                                    ' one row per offset.
                                    aRange2 = AppClass.ThisApplication.ActiveSheet.Range(adr2).Cells(1 - IWork1, 1).MergeArea
                                    adr1 = aRange2.Address(False, Missing.Value, 1, Missing.Value, Missing.Value)

                                    arrayAddr = Split(adr1, ":")
                                    adr1 = "["
                                    adr1 = adr1 & Format(dispinfo.RJigenId(Char1), "0#")
                                    adr1 = adr1 & "]="
                                    adr1 = adr1 & GetCellDataConvert(2, aRange2, Char1, arrayAddr(0), "")
                                    dispinfo.FilterDetails = SearchConditionConvert(adr1, dispinfo.RJigenId(Char1))
                                    IWork1 = IWork1 + 1
                                Else
                                    '数値項目を処理
                                    'アドレスを求める
                                    aRange2 = AppClass.ThisApplication.ActiveSheet.Range(adr2).Cells(1 - IWork1, 1).MergeArea
                                    adr1 = aRange2.Address(False, Missing.Value, 1, Missing.Value, Missing.Value)

                                    arrayAddr = Split(adr1, ":")
                                    adr1 = Format(dispinfo.RJigenId(Char1), "0#")
                                    adr1 = adr1 & "*-/@*"
                                    adr1 = adr1 & GetCellDataConvert(2, aRange2, Char1, arrayAddr(0), GetJigenKata2(dispinfo.RJigenId(Char1)))
                                    aRange2 = Nothing
                                    IWork1 = IWork1 + 1

                                    AuthResult = True
                                    '文字の確認
                                    If GetJigenKata2(dispinfo.RJigenId(Char1)).Equals("CHAR") = False AndAlso GetJigenKata2(dispinfo.RJigenId(Char1)).Equals("VARCHAR") = False Then
                                        If AppClass.ThisApplication.ActiveSheet.Range(arrayAddr(0)).Cells(1, 1).Text.Length = 0 Then
                                            adr1 = adr1 & """"""
                                        End If
                                    End If

                                    If AuthResult Then
                                        If WorkString.Length <> 0 Then WorkString = WorkString & "*@-*/-*"
                                        WorkString = WorkString & SearchConditionConvert(adr1, dispinfo.RJigenId(Char1))
                                    End If
                                End If
                            End If
                            Char1 = Char1 - 1
                        Else
                            IWork1 = IWork1 + 1
                        End If
                    Next DspInd
                End If
            End If
        End If

        ' The second argument to UpdateFilterData is 1 when Id is 2 and 2 for every other Id,
        ' including 1; the call is made even when WorkString is empty.
        Char1 = 2
        If Id = 2 Then
            Char1 = 1
        End If
        Call UpdateFilterData("", Char1, 7, WorkString)
    End Sub

End Class
