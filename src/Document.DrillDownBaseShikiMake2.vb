' Builds a drill-down search condition from the axis labels that the active Excel sheet shows
' around the clicked cell, and returns it as a clause with numbered placeholders plus the keyword
' list that fills them. The vertical axis is read along the columns of Cname1 and the horizontal
' axis down the rows of Cname2. The sign of xx or yy picks between walking forward from the first
' item or backward from Index1/Index2. Dimensions on neither axis then contribute their background
' and detail conditions. Stored compressed conditions are placed in front, import search
' conditions are appended after, and the collapsed items' conditions are written into the shared
' dispinfo.FilterDetails.
Option Strict Off
Option Explicit On

Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.XML
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Partial Public Class Document
    Implements IDisposable

    '６次元集計行列

    Function DrillDownBaseShikiMake2(ByVal Index1 As Integer _
                                    , ByVal Cname1 As String _
                                    , ByVal Index2 As Integer _
                                    , ByVal Cname2 As String _
                                    , ByVal xx As Integer _
                                    , ByVal yy As Integer) As String

        ' Receives each split condition from SearchConditionConvertArry in the background and
        ' detail loops, where it is reassigned before use.
        Dim arrayClause As New ArrayList
        arrayClause.Clear()

        Dim oRng As Excel.Range

        Dim TestRng As String

        Dim rngC1(), rngC2() As String
        Dim condArray() As String

        ' Separates entries in the keyword list; paired with vbTab it also separates the parts of
        ' the strings this method splits and returns.
        Dim sysDelimit As String = AppClass.cSub.GetSystemCondDelmit()
        Dim mdiIndex As Integer
        Dim RngNameBuf As String
        Dim i, j, k, l, m As Integer
        Dim xAbs, yAbs As Integer
        Dim ret_cl As String
        Dim mycond As String
        ' Placeholder numbers for axis, background and compressed conditions count up from 65,
        ' while detail conditions use their own counter m starting at 1.
        Dim condPos As Integer = 65
        Dim FieldCnt As Integer = 0
        Dim ret_kw As String
        Dim wk_cl As String = ""
        Dim wk_kw As String
        ' wflag is never set to True in this method, so every block takes its Else branch,
        ' emitting "$[n]$" placeholders, and the keyword list is appended at the end.
        Dim wflag As Boolean = False
        Dim GOK As Boolean

        ret_cl = ""
        ret_kw = ""

        '縦軸の処理
        If Cname1.Length <> 0 Then

            ' A negative xx means the expanded layout. Its magnitude is the number of vertical
            ' items, and -99 stands for zero items.
            If xx < 0 Then      '展開
                xAbs = Math.Abs(xx)
                If xAbs = 99 Then
                    xAbs = 0
                End If
                mdiIndex = 0
                ' l runs over master items, including inactive ones, while mdiIndex counts only
                ' active items. For xx = -3 the bound is 3 + GetMdiMasterItemCount2(1, 2) - 1.
                For l = 0 To (xAbs + GetMdiMasterItemCount2(1, xAbs - 1) - 1)
                    '※集計マスタ
                    If GetMdiActionStatus(4, l, 1) = 1 Then
                        ' An item whose sort flag is non-zero adds no condition and does not
                        ' advance FieldCnt; only mdiIndex moves on.
                        If dispinfo.SortId1(mdiIndex) = 0 Then
                            '縮小項目のとき
                            If GetMdiActionStatus(1, l, 2) = 1 Then
                                ' Cells(1, 1 + FieldCnt) steps right from the top-left of Cname1
                                ' one label column at a time, and MergeArea makes a merged label
                                ' read as one block.
                                oRng = AppClass.ThisApplication.ActiveSheet.Range(Cname1).Cells(1, 1 + FieldCnt).MergeArea
                                ' The address is row-relative A1 style. Splitting on ":" keeps the
                                ' first cell of a merged block, and a single cell has no colon, so
                                ' element 0 is the whole address.
                                RngNameBuf = oRng.Address(False, , Excel.XlReferenceStyle.xlA1, , )
                                rngC1 = Split(RngNameBuf, ":")

                                RngNameBuf = "["
                                ' "0#" pads the dimension ID to two digits, so ID 7 gives "[07]="
                                ' followed by the converted cell value.
                                RngNameBuf = RngNameBuf & Format(dispinfo.GJigenId(mdiIndex), "0#")
                                RngNameBuf = RngNameBuf & "]="
                                RngNameBuf = RngNameBuf & GetCellDataConvert(1, oRng, mdiIndex, rngC1(0), "")
                                ' A collapsed item goes into dispinfo.FilterDetails instead of the
                                ' clause, and each later collapsed item overwrites the previous
                                ' one.
                                dispinfo.FilterDetails = SearchConditionConvert(RngNameBuf, dispinfo.GJigenId(mdiIndex))
                                FieldCnt = FieldCnt + 1
                            Else

                                oRng = AppClass.ThisApplication.ActiveSheet.Range(Cname1).Cells(1, 1 + FieldCnt).MergeArea

                                RngNameBuf = oRng.Address(False, , Excel.XlReferenceStyle.xlA1, , )
                                rngC1 = Split(RngNameBuf, ":")

                                RngNameBuf = "["
                                RngNameBuf = RngNameBuf & Format(dispinfo.GJigenId(mdiIndex), "0#")
                                RngNameBuf = RngNameBuf & "]="
                                ' Unlike the collapsed branch, this one passes the dimension's
                                ' column type to GetCellDataConvert.
                                RngNameBuf = RngNameBuf & GetCellDataConvert(1, oRng, mdiIndex, rngC1(0), GetJigenKata2(dispinfo.GJigenId(mdiIndex)))

                                oRng = Nothing
                                FieldCnt = FieldCnt + 1
                                GOK = True
                                ' For types other than CHAR and VARCHAR, an empty displayed text
                                ' in the label cell adds two double-quote characters, so the
                                ' condition still carries a value.
                                If Not GetJigenKata2(dispinfo.GJigenId(mdiIndex)).Equals("CHAR") _
                                        AndAlso Not GetJigenKata2(dispinfo.GJigenId(mdiIndex)).Equals("VARCHAR") Then
                                    If AppClass.ThisApplication.ActiveSheet.Range(rngC1(0)).Cells(1, 1).Text.Length = 0 Then
                                        RngNameBuf = RngNameBuf & Chr(34) & Chr(34)
                                    End If
                                End If
                                ' GOK was just set to True, so this block always runs here.
                                If GOK = True Then
                                    If wflag = True Then
                                        If ret_cl.Length <> 0 Then
                                            ret_cl = ret_cl & "&"
                                        End If
                                        ret_cl = ret_cl & SearchConditionConvert(RngNameBuf, dispinfo.GJigenId(mdiIndex))
                                    Else
                                        ' Example: the first item gives ret_cl "$[65]$" and ret_kw
                                        ' "$[65]$=<condition>". The next item gives
                                        ' "$[65]$&$[66]$", with sysDelimit placed before its
                                        ' keyword entry.
                                        If ret_cl.Length <> 0 Then
                                            ret_cl = ret_cl & "&"
                                            ret_kw = ret_kw & sysDelimit
                                        End If
                                        ret_cl = ret_cl & "$[" & condPos & "]$"
                                        ret_kw = ret_kw & "$[" & condPos & "]$=" & SearchConditionConvert(RngNameBuf, dispinfo.GJigenId(mdiIndex))
                                        condPos = condPos + 1
                                    End If
                                End If
                            End If
                        End If
                        mdiIndex = mdiIndex + 1
                    Else
                        FieldCnt = FieldCnt + 1
                    End If
                Next

            Else                '復元
                ' The restored layout starts at item Index1 of GJigenId and walks backward toward
                ' item 0.
                mdiIndex = Index1

                ' The loop runs from Index1 plus the master item count down to 0, in step with
                ' mdiIndex counting down.
                For l = (Index1 + GetMdiMasterItemCount(1)) To 0 Step -1
                    '※集計マスタ

                    If GetMdiActionStatus(4, l, 1) = 1 Then
                        If dispinfo.SortId1(mdiIndex) = 0 Then
                            '縮小項目のとき
                            If GetMdiActionStatus(1, l, 2) = 1 Then
                                ' Cells(1, 1 - FieldCnt) moves left from Cname1. FieldCnt 0 is the
                                ' cell itself, and 1 gives column index 0, which Excel treats as
                                ' the neighbour to the left.
                                oRng = AppClass.ThisApplication.ActiveSheet.Range(Cname1).Cells(1, 1 - FieldCnt).MergeArea

                                RngNameBuf = oRng.Address(False, , Excel.XlReferenceStyle.xlA1, , )
                                rngC1 = Split(RngNameBuf, ":")

                                RngNameBuf = "["
                                RngNameBuf = RngNameBuf & Format(dispinfo.GJigenId(mdiIndex), "0#")
                                RngNameBuf = RngNameBuf & "]="
                                RngNameBuf = RngNameBuf & GetCellDataConvert(1, oRng, mdiIndex, rngC1(0), "")
                                dispinfo.FilterDetails = SearchConditionConvert(RngNameBuf, dispinfo.GJigenId(mdiIndex))
                                FieldCnt = FieldCnt + 1

                            Else

                                oRng = AppClass.ThisApplication.ActiveSheet.Range(Cname1).Cells(1, 1 - FieldCnt).MergeArea

                                RngNameBuf = oRng.Address(False, , Excel.XlReferenceStyle.xlA1, , )

                                rngC1 = Split(RngNameBuf, ":")

                                RngNameBuf = "["
                                RngNameBuf = RngNameBuf & Format(dispinfo.GJigenId(mdiIndex), "0#")
                                RngNameBuf = RngNameBuf & "]="
                                RngNameBuf = RngNameBuf & GetCellDataConvert(1, oRng, mdiIndex, rngC1(0), GetJigenKata2(dispinfo.GJigenId(mdiIndex)))
                                oRng = Nothing
                                FieldCnt = FieldCnt + 1
                                GOK = True
                                If Not GetJigenKata2(dispinfo.GJigenId(mdiIndex)).Equals("CHAR") _
                                        AndAlso Not GetJigenKata2(dispinfo.GJigenId(mdiIndex)).Equals("VARCHAR") Then
                                    ' The same empty-text rule as the expanded branch:
                                    ' non-character types get two double-quote characters when the
                                    ' label cell shows nothing.
                                    If AppClass.ThisApplication.ActiveSheet.Range(rngC1(0)).Cells(1, 1).Text.Length = 0 Then
                                        RngNameBuf = RngNameBuf & Chr(34) & Chr(34)
                                    End If
                                End If
                                If GOK = True Then

                                    If wflag = True Then
                                        If ret_cl.Length <> 0 Then
                                            ret_cl = ret_cl & "&"
                                        End If
                                        ret_cl = ret_cl & SearchConditionConvert(RngNameBuf, dispinfo.GJigenId(mdiIndex))
                                    Else
                                        If ret_cl.Length <> 0 Then
                                            ret_cl = ret_cl & "&"
                                            ret_kw = ret_kw & sysDelimit
                                        End If
                                        ' The placeholder numbering continues from the vertical
                                        ' axis, so the horizontal and later conditions never reuse
                                        ' a number below condPos.
                                        ret_cl = ret_cl & "$[" & condPos & "]$"
                                        ret_kw = ret_kw & "$[" & condPos & "]$=" & SearchConditionConvert(RngNameBuf, dispinfo.GJigenId(mdiIndex))
                                        condPos = condPos + 1
                                    End If
                                End If
                            End If
                        End If
                        ' mdiIndex falls by one for each active item, matching the leftward walk.
                        mdiIndex = mdiIndex - 1
                    Else
                        ' An inactive master item still occupies a label column, so only the
                        ' column offset moves.
                        FieldCnt = FieldCnt + 1

                    End If
                Next

            End If

        End If

        '横軸の処理

        FieldCnt = 0
        ' FieldCnt was reset to 0 above because the horizontal axis counts its offsets from the
        ' top of Cname2.
        If Cname2.Length <> 0 Then
            ' This mirrors the vertical expanded case but steps down rows. It uses status codes 5
            ' and 2, RJigenId, and sort flags offset by 64.
            If yy < 0 Then      '展開

                yAbs = Math.Abs(yy)
                If yAbs = 99 Then
                    yAbs = 0
                End If
                mdiIndex = 0
                For l = 0 To (yAbs + GetMdiMasterItemCount2(2, yAbs - 1) - 1)
                    If GetMdiActionStatus(5, l, 1) = 1 Then
                        ' Horizontal sort flags are stored in SortId1 starting at index 64.
                        If dispinfo.SortId1((64 + mdiIndex)) = 0 Then
                            If GetMdiActionStatus(2, l, 2) = 1 Then
                                ' Cells(1 + FieldCnt, 1) moves down one label row per processed or
                                ' inactive item.
                                oRng = AppClass.ThisApplication.ActiveSheet.Range(Cname2).Cells(1 + FieldCnt, 1).MergeArea

                                RngNameBuf = oRng.Address(False, , Excel.XlReferenceStyle.xlA1, , )

                                rngC2 = Split(RngNameBuf, ":")

                                RngNameBuf = "["
                                RngNameBuf = RngNameBuf & Format(dispinfo.RJigenId(mdiIndex), "0#")
                                RngNameBuf = RngNameBuf & "]="
                                RngNameBuf = RngNameBuf & GetCellDataConvert(2, oRng, mdiIndex, rngC2(0), "")
                                ' As on the vertical axis, a collapsed horizontal item only
                                ' overwrites dispinfo.FilterDetails.
                                dispinfo.FilterDetails = SearchConditionConvert(RngNameBuf, dispinfo.RJigenId(mdiIndex))
                                FieldCnt = FieldCnt + 1
                            Else

                                oRng = AppClass.ThisApplication.ActiveSheet.Range(Cname2).Cells(1 + FieldCnt, 1).MergeArea

                                RngNameBuf = oRng.Address(False, , Excel.XlReferenceStyle.xlA1, , )

                                rngC2 = Split(RngNameBuf, ":")

                                RngNameBuf = "["
                                RngNameBuf = RngNameBuf & Format(dispinfo.RJigenId(mdiIndex), "0#")
                                RngNameBuf = RngNameBuf & "]="
                                RngNameBuf = RngNameBuf & GetCellDataConvert(2, oRng, mdiIndex, rngC2(0), GetJigenKata2(dispinfo.RJigenId(mdiIndex)))

                                oRng = Nothing
                                FieldCnt = FieldCnt + 1
                                GOK = True
                                If Not GetJigenKata2(dispinfo.RJigenId(mdiIndex)).Equals("CHAR") _
                                        AndAlso Not GetJigenKata2(dispinfo.RJigenId(mdiIndex)).Equals("VARCHAR") Then
                                    ' Checks the displayed text of the top-left label cell, not
                                    ' its value.
                                    If AppClass.ThisApplication.ActiveSheet.Range(rngC2(0)).Cells(1, 1).Text.Length = 0 Then
                                        RngNameBuf = RngNameBuf & Chr(34) & Chr(34)
                                    End If
                                End If
                                If GOK = True Then
                                    If wflag = True Then
                                        If ret_cl.Length <> 0 Then
                                            ret_cl = ret_cl & "&"
                                        End If
                                        ret_cl = ret_cl & SearchConditionConvert(RngNameBuf, dispinfo.RJigenId(mdiIndex))
                                    Else
                                        If ret_cl.Length <> 0 Then
                                            ret_cl = ret_cl & "&"
                                            ret_kw = ret_kw & sysDelimit
                                        End If
                                        ret_cl = ret_cl & "$[" & condPos & "]$"
                                        ' The keyword entry pairs this placeholder number with the
                                        ' converted "[NN]=value" condition.
                                        ret_kw = ret_kw & "$[" & condPos & "]$=" & SearchConditionConvert(RngNameBuf, dispinfo.RJigenId(mdiIndex))
                                        condPos = condPos + 1
                                    End If
                                End If
                            End If
                        End If
                        mdiIndex = mdiIndex + 1
                    Else
                        FieldCnt = FieldCnt + 1
                    End If
                Next

            Else                '復元

                ' The restored horizontal layout starts at item Index2 of RJigenId and walks
                ' upward.
                mdiIndex = Index2

                For l = (Index2 + GetMdiMasterItemCount(2)) To 0 Step -1
                    If GetMdiActionStatus(5, l, 1) = 1 Then
                        If dispinfo.SortId1((64 + mdiIndex)) = 0 Then
                            If GetMdiActionStatus(2, l, 2) = 1 Then
                                ' Cells(1 - FieldCnt, 1) moves upward from Cname2, one row per
                                ' item.
                                oRng = AppClass.ThisApplication.ActiveSheet.Range(Cname2).Cells(1 - FieldCnt, 1).MergeArea
                                RngNameBuf = oRng.Address(False, , Excel.XlReferenceStyle.xlA1, , )
                                rngC2 = Split(RngNameBuf, ":")

                                RngNameBuf = "["
                                RngNameBuf = RngNameBuf & Format(dispinfo.RJigenId(mdiIndex), "0#")
                                RngNameBuf = RngNameBuf & "]="
                                RngNameBuf = RngNameBuf & GetCellDataConvert(2, oRng, mdiIndex, rngC2(0), "")
                                dispinfo.FilterDetails = SearchConditionConvert(RngNameBuf, dispinfo.RJigenId(mdiIndex))
                                FieldCnt = FieldCnt + 1
                            Else

                                oRng = AppClass.ThisApplication.ActiveSheet.Range(Cname2).Cells(1 - FieldCnt, 1).MergeArea
                                RngNameBuf = oRng.Address(False, , Excel.XlReferenceStyle.xlA1, , )
                                rngC2 = Split(RngNameBuf, ":")

                                RngNameBuf = "["
                                RngNameBuf = RngNameBuf & Format(dispinfo.RJigenId(mdiIndex), "0#")
                                RngNameBuf = RngNameBuf & "]="
                                RngNameBuf = RngNameBuf & GetCellDataConvert(2, oRng, mdiIndex, rngC2(0), GetJigenKata2(dispinfo.RJigenId(mdiIndex)))

                                oRng = Nothing
                                FieldCnt = FieldCnt + 1
                                GOK = True
                                If Not GetJigenKata2(dispinfo.RJigenId(mdiIndex)).Equals("CHAR") _
                                        AndAlso Not GetJigenKata2(dispinfo.RJigenId(mdiIndex)).Equals("VARCHAR") Then
                                    If AppClass.ThisApplication.ActiveSheet.Range(rngC2(0)).Cells(1, 1).Text.Length = 0 Then
                                        RngNameBuf = RngNameBuf & Chr(34) & Chr(34)
                                    End If
                                End If
                                If GOK = True Then
                                    If wflag = True Then
                                        If ret_cl.Length <> 0 Then
                                            ret_cl = ret_cl & "&"
                                        End If
                                        ret_cl = ret_cl & SearchConditionConvert(RngNameBuf, dispinfo.RJigenId(mdiIndex))
                                    Else
                                        If ret_cl.Length <> 0 Then
                                            ret_cl = ret_cl & "&"
                                            ret_kw = ret_kw & sysDelimit
                                        End If
                                        ret_cl = ret_cl & "$[" & condPos & "]$"
                                        ' The condPos counter is shared with the vertical axis, so
                                        ' numbers keep rising across both axes.
                                        ret_kw = ret_kw & "$[" & condPos & "]$=" & SearchConditionConvert(RngNameBuf, dispinfo.RJigenId(mdiIndex))
                                        condPos = condPos + 1
                                    End If
                                End If
                            End If
                        End If
                        ' mdiIndex counts down alongside l so that RJigenId and SortId1 stay
                        ' aligned with the rows being read.
                        mdiIndex = mdiIndex - 1
                    Else
                        FieldCnt = FieldCnt + 1
                    End If
                Next


            End If
        End If

        '条件項目の処理
        ''背景条件の処理
        ''各次元ごとの独立条件の追加
        '① 集計組み合わせ軸
        m = 1
        ' Detail conditions build their own clause and keyword list, which are merged into the
        ' main result after the loop.
        wk_kw = ""
        ' The loop covers the ordinary dimensions plus the custom and pattern SQL function
        ' entries. FieldCnt is reused to hold each one's dimension ID.
        For i = 0 To dispinfo.DJigenSuu + GetSqlFunctionCustomCount() + GetSqlFunctionPatternCount() - 1


            '集計項目名からキー項目名の取得
            FieldCnt = GetJigenIdEx(i)
            If FieldCnt <> -1 Then
                '項目名から削除されている項目があればスキップする

                '項目名が縦軸または横軸に使われているかどうか

                GOK = False

                '縦軸と横軸だけで条件を指定すること
                If Cname1.Length <> 0 Then
                    '一旦展開された場合は
                    If xx < 0 Then
                        '縦軸と横軸を考慮して背景条件とするかチェックする
                        For j = 0 To xAbs - 1
                            ' Because GOK is tested at the top of each pass, a match found on the
                            ' vertical axis also makes the horizontal loop exit at once.
                            If GOK = True Then
                                Exit For
                            End If
                            ' In the expanded layout only the first xAbs vertical IDs are on the
                            ' sheet, so with xx = -99 (xAbs 0) no dimension is treated as being on
                            ' the vertical axis.
                            If FieldCnt = dispinfo.GJigenId(j) Then
                                GOK = True
                            End If
                        Next
                    Else
                        '一旦復元されている場合は復元の範囲内のものはすべてスキップする
                        For j = 0 To Index1
                            If GOK = True Then
                                Exit For
                            End If
                            ' The restored range is inclusive, IDs 0 through Index1.
                            If FieldCnt = dispinfo.GJigenId(j) Then
                                GOK = True
                            End If
                        Next
                    End If
                End If
                If Cname2.Length <> 0 Then
                    If yy < 0 Then
                        '縦軸と横軸を考慮して背景条件とするかチェックする
                        For j = 0 To yAbs - 1
                            If GOK = True Then
                                Exit For
                            End If
                            If FieldCnt = dispinfo.RJigenId(j) Then
                                GOK = True
                            End If
                        Next
                    Else
                        '一旦復元されている項目の内でスキップするものがあれば省略する
                        For j = 0 To Index2
                            If GOK = True Then
                                Exit For
                            End If
                            ' The horizontal check compares against RJigenId the same way, using
                            ' yAbs or Index2.
                            If FieldCnt = dispinfo.RJigenId(j) Then
                                GOK = True
                            End If
                        Next
                    End If
                End If
                ' Only dimensions shown on neither axis receive background or detail conditions,
                ' because the axis cells already restrict those dimensions.
                If GOK = False Then

                    '20080327条件式が有効かどうかのチェックを行う
                    '有効時は有効な条件式を有効でない場合は空の文字列を返す

                    TestRng = GetKSearchId2(FieldCnt)
                    ' The checked result replaces the raw background condition. An empty result
                    ' means nothing is added, and it is also compared against the detail condition
                    ' below.
                    TestRng = AppClass.cSub.DimensionConditionCheck(TestRng)

                    If TestRng.Length <> 0 Then
                        ' Background conditions are added only when ShiboriCtl is 0 or 2. Other
                        ' values leave them out of the result.
                        If dispinfo.ShiboriCtl = 0 Or dispinfo.ShiboriCtl = 2 Then
                            '絞込の初期設定が背景と指定された時のみ検索条件を追加する
                            If wflag = True Then
                                If ret_cl.Length <> 0 Then
                                    ret_cl = ret_cl & "&"
                                End If
                                ret_cl = ret_cl & "("
                                ret_cl = ret_cl & SearchConditionConvert(TestRng, FieldCnt)
                                ret_cl = ret_cl & ")"
                            Else
                                If ret_cl.Length <> 0 Then
                                    ret_cl = ret_cl & "&"
                                    ret_kw = ret_kw & sysDelimit
                                End If
                                ' Each element after the first starts with one joining character
                                ' that goes into the clause between placeholders. The rest of the
                                ' element becomes the keyword value.
                                arrayClause = SearchConditionConvertArry(TestRng, FieldCnt)
                                ret_cl = ret_cl & "("
                                For k = 0 To arrayClause.Count - 1
                                    If k = 0 Then
                                        ret_cl = ret_cl & "$[" & condPos & "]$"
                                        ret_kw = ret_kw + "$[" + CStr(condPos) + "]$=" + arrayClause(k)
                                    Else
                                        ' Example with condPos 70 and elements e0 and "?e1": the
                                        ' clause becomes "($[70]$?$[71]$)" and the keyword list
                                        ' gets "$[70]$=e0" and "$[71]$=e1".
                                        ret_cl = ret_cl & VBStrings.Left(arrayClause(k), 1)
                                        ret_cl = ret_cl & "$[" & condPos & "]$"
                                        ret_kw = ret_kw & sysDelimit
                                        ret_kw = ret_kw & "$[" & condPos & "]$=" & VBStrings.Mid(arrayClause(k), 2)
                                    End If
                                    condPos = condPos + 1
                                Next
                                ret_cl = ret_cl & ")"
                            End If
                        End If
                    End If

                    ' GetDSearchId2 is called again for each use rather than being stored.
                    If GetDSearchId2(FieldCnt).Length <> 0 Then
                        ' A detail condition equal to the validated background condition is
                        ' skipped when that background condition was added, so the same
                        ' restriction is not added twice. When the background check returned
                        ' empty, any non-empty detail condition passes.
                        If Not GetDSearchId2(FieldCnt).Equals(TestRng) _
                                OrElse Not (dispinfo.ShiboriCtl = 0 Or dispinfo.ShiboriCtl = 2) Then
                            '有効な詳細条件があれば追加する
                            If wflag = True Then
                                If wk_cl.Length <> 0 Then
                                    wk_cl = wk_cl & "&"
                                End If
                                wk_cl = wk_cl & "("
                                wk_cl = wk_cl & SearchConditionConvert(GetDSearchId2(FieldCnt), FieldCnt)
                                wk_cl = wk_cl & ")"
                            Else
                                If wk_cl.Length <> 0 Then
                                    wk_cl = wk_cl & "&"
                                    wk_kw = wk_kw & sysDelimit
                                End If
                                arrayClause = SearchConditionConvertArry(GetDSearchId2(FieldCnt), FieldCnt)
                                wk_cl = wk_cl & "("
                                For k = 0 To arrayClause.Count - 1
                                    If k = 0 Then
                                        ' Detail placeholders use m, which starts at 1 and is
                                        ' separate from condPos.
                                        wk_cl = wk_cl & "$[" & m & "]$"
                                        wk_kw = wk_kw + "$[" + CStr(m) + "]$=" + arrayClause(k)
                                    Else
                                        wk_cl = wk_cl & VBStrings.Left(arrayClause(k), 1)
                                        wk_cl = wk_cl & "$[" & m & "]$"
                                        wk_kw = wk_kw & sysDelimit
                                        wk_kw = wk_kw & "$[" & m & "]$=" & VBStrings.Mid(arrayClause(k), 2)
                                    End If
                                    m = m + 1
                                Next
                                wk_cl = wk_cl & ")"
                            End If
                        End If
                    End If
                End If
            End If

        Next

        'wk_clがあればそれをret_clに結合する
        If wk_cl.Length <> 0 Then
            ' When both parts exist they are grouped as "(axis and background)&(detail)", and
            ' their keyword lists are joined with one sysDelimit.
            If ret_cl.Length <> 0 Then
                ret_cl = "(" & ret_cl & ")&(" & wk_cl & ")"
                ret_kw = ret_kw & sysDelimit & wk_kw
            Else
                ret_cl = wk_cl
                ret_kw = wk_kw
            End If
        End If

        ''背景用軸圧縮済み項目からの条件を追加する部分
        ''組み合わせ軸圧縮済条件clause_condition

        mycond = ""
        ' The call returns three parts separated by vbTab & sysDelimit: a clause, its keyword list
        ' and the next free placeholder number. Fewer parts would make the indexing below throw.
        wk_cl = SearchCalConditionConvertLink(GetSearchConditionData(), condPos, 1)
        condArray = Split(wk_cl, vbTab & sysDelimit)

        wk_cl = condArray(0)
        mycond = condArray(1)
        ' condPos is replaced by the returned next free number.
        condPos = CType(condArray(2), Integer)

        If wk_cl.Length <> 0 Then
            If ret_cl.Length <> 0 Then
                ' Compressed conditions are placed in front, as "(compressed)&(rest)", and their
                ' keywords are likewise placed first.
                RngNameBuf = "(" & wk_cl & ")&"
                ret_cl = RngNameBuf & "(" & ret_cl & ")"
                ret_kw = mycond & sysDelimit & ret_kw
            Else
                ret_cl = wk_cl
                ret_kw = mycond
            End If
        End If

        ''GetSearchConditionにてcondPosはインクリメントされて戻ってくるのでインクリメントする事はない

        wk_cl = SearchCalConditionConvertLink(dispinfo.InportSearch, condPos, 0)
        ' Only the clause and keyword parts are read here, because no placeholders are numbered
        ' after this step.
        condArray = Split(wk_cl, vbTab & sysDelimit)
        wk_cl = condArray(0)
        mycond = condArray(1)
        If wk_cl.Length <> 0 Then
            '条件を追加する
            If ret_cl.Length <> 0 Then
                ' The import search clause goes after the existing clause, while its keywords are
                ' still placed before the existing keyword list.
                RngNameBuf = "&(" & wk_cl & ")"
                ret_cl = "(" & ret_cl & ")" & RngNameBuf
                ret_kw = mycond & sysDelimit & ret_kw
            Else
                ret_cl = wk_cl
                ret_kw = mycond
            End If
        End If

        ' Because wflag is False, the result always has the form "clause" & vbTab & sysDelimit &
        ' "keywords". This is the same separator the two link results above were split on.
        If wflag = False Then
            ret_cl = ret_cl & vbTab & sysDelimit & ret_kw
        End If

        ' An empty result clause still carries the separator and the keyword list after it.
        Return ret_cl
    End Function

End Class
