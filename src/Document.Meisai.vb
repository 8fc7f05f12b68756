' Builds the search expression for drilling through from a summary cell to its detail rows, and
' looks up summary items by name. DrillThroughSyuukeiMake turns display coordinates into
' row-relative Excel addresses for each axis that has displayed dimensions. It passes those
' addresses to DrillDownBaseShikiMake2 and stores the result in MeiSearch. The Meisai accessors
' read and write the detail settings held on the Document. SyuukeiNameSearch checks a sheet row or
' column against the dimension header area before matching names against dispinfo.Syuukei.
Imports System
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop.Excel

Imports System.Windows.Forms.Clipboard
Imports System.Windows.Forms.MessageBoxButtons
Imports System.Windows.Forms.MessageBoxIcon
Imports System.Windows.Forms.DialogResult

Partial Public Class Document
    Implements IDisposable

#Region "●フィールド"
    'アドインクラス


    'ドキュメント関連　xlbファイル構造関連

    'クエリー表示（明細読込関連）

#End Region
#Region "●表示制御関連"
    '表示制御ドリルスルー
    Public Sub DrillThroughSyuukeiMake(ByVal x As Integer, ByVal y As Integer, ByVal xx As Integer, ByVal yy As Integer)
        Dim Xa As String
        Dim Ya As String
        Dim Range1 As Microsoft.Office.Interop.Excel.Range

        Dim Xd1 As Integer
        Dim Xd2 As Integer
        Dim Yd1 As Integer
        Dim Yd2 As Integer

        ' Reset first so an earlier search never survives. An axis with no displayed dimensions
        ' leaves its address empty.
        MeiSearch = ""
        Xa = ""
        Ya = ""

        If GetJigenJituDispSuu(Gjiku) <> 0 Then
            Xd1 = x
            Yd1 = y
            '開始位置を取得
            If xx < 0 Then
                ' A negative xx means the start of a group is wanted. Xd2 is the mapped list index
                ' and Xd1 the display offset, and both move together.
                Xd2 = Xd1
                AppClass.cSub.GetDispListIndexId(Gjiku, Xd2, dispinfo.SKiten)
                ' The loop walks until GetControlData reports a positive value. It moves back when
                ' GSortCId1 is 0 and forward otherwise, so sort direction decides which neighbour
                ' holds the start.
                Do
                    If GetControlData(Gjiku, Xd2) > 0 Then
                        Exit Do
                    Else
                        If dispinfo.GSortCId1 = 0 Then
                            Xd1 = Xd1 - 1
                            Xd2 = Xd2 - 1
                        Else
                            Xd1 = Xd1 + 1
                            Xd2 = Xd2 + 1
                        End If
                    End If
                Loop
            End If

            ' Converts the display offsets before the sheet cell is picked.
            GetDispListIndex(Tjiku, Xd1, Yd1)
            ' Cells(1, 1) is the JKiten cell itself, so a column argument of 1 - (n - 1) reaches
            ' left across the header block. With three displayed dimensions it is -1, two columns
            ' left of JKiten.
            If GetSyuukeiLayout() = 1 Then
                '縦表示
                If xx < 0 Then
                    '2007/08/18 検索範囲指定修正
                    Range1 = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 + Xd1, 1 - (GetJigenJituDispSuu(Gjiku) - 1))

                    'スクロールchangeに対応：項目(注意フィルタ設定がある場合は全ての項目とする
                    If dispinfo.FilterDetails.Length <> 0 Then
                        'フィルタ設定がある場合全項目
                        xx = 0 - (dispinfo.GJigenSuu - 1)
                    End If
                Else
                    Range1 = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 + Xd1, 1 + (1 - 1))
                End If
            Else
                '横表示
                If xx < 0 Then
                    ' The horizontal layout adds an extra shift left by the count for dimension 5
                    ' on top of the header block width.
                    Range1 = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 + Xd1, 1 - GetJigenJituDispSuu(5) - (GetJigenJituDispSuu(Gjiku) - 1))

                    'スクロールchangeに対応：項目(注意フィルタ設定がある場合は全ての項目とする
                    If dispinfo.FilterDetails.Length <> 0 Then
                        'フィルタ設定がある場合全項目
                        xx = 0 - (dispinfo.GJigenSuu - 1)
                    End If
                Else
                    Range1 = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 + Xd1, 1 - GetJigenJituDispSuu(5))
                End If
            End If
            ' Address(False) keeps the row relative and the column absolute. The expression built
            ' from it can then be applied row by row.
            Xa = Range1.Address(False)
            Range1 = Nothing
        End If

        If GetJigenJituDispSuu(Tjiku) <> 0 Then
            Yd1 = y

            '開始位置を取得
            If yy < 0 Then
                ' Same start search as the Gjiku branch, driven by RSortCId1 and stepping through
                ' Tjiku.
                If yy < 0 Then
                    Yd2 = Yd1
                    AppClass.cSub.GetDispListIndexId(Tjiku, Yd2, dispinfo.SKiten)
                    Do
                        If GetControlData(Tjiku, Yd2) > 0 Then
                            Exit Do
                        Else
                            If dispinfo.RSortCId1 = 0 Then
                                Yd1 = Yd1 - 1
                                Yd2 = Yd2 - 1
                            Else
                                Yd1 = Yd1 + 1
                                Yd2 = Yd2 + 1
                            End If
                        End If
                    Loop
                End If

                ' Mapping is done only after the walk, so the walk works on raw display offsets.
                AppClass.cSub.GetDispListIndexId(Tjiku, Yd1, dispinfo.SKiten)
                ' Row 1 of the SKiten block is the top dimension row. The else branch uses row n,
                ' the bottom one, for a single item.
                Range1 = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.SKiten).Cells(1, 1 + Yd1)

                'スクロールchangeに対応：項目(注意フィルタ設定がある場合は全ての項目とする
                If dispinfo.FilterDetails.Length <> 0 Then
                    'フィルタ設定がある場合全項目
                    yy = 0 - (dispinfo.RJigenSuu - 1)
                End If
            Else
                AppClass.cSub.GetDispListIndexId(Tjiku, Yd1, dispinfo.SKiten)
                Range1 = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.SKiten).Cells(GetJigenJituDispSuu(Tjiku), 1 + Yd1)
            End If
            ' The Ya address stays empty when Tjiku shows nothing, just as Xa does for Gjiku.
            Ya = Range1.Address(False)
            Range1 = Nothing
        End If

        ' The dimension counts are passed minus one. Together with xx and yy, which a filter may
        ' have widened to all items, they bound how many header cells the expression covers.
        MeiSearch = DrillDownBaseShikiMake2((dispinfo.GJigenSuu - 1), Xa, (dispinfo.RJigenSuu - 1), Ya, xx, yy)

    End Sub

#End Region
#Region "●情報ゲット"

#Region "DRILLTHROUGH Class"

    '明細データ
    Public Function GetMeisaiType() As Integer
        ' These accessors just expose the detail settings stored on the Document. MeiSearch is
        ' also overwritten by DrillThroughSyuukeiMake.
        GetMeisaiType = MeiType
    End Function

    Public Sub SetMeisaiType(ByVal Id As Integer)
        MeiType = Id
    End Sub

    Public Function GetMeisaiSearch() As String
        GetMeisaiSearch = MeiSearch
    End Function

    Public Sub SetMeisaiSearch(ByVal Data As String)
        MeiSearch = Data
    End Sub

    Public Function GetMeisaiColumnList() As String
        GetMeisaiColumnList = MeiColumnList
    End Function

    Public Sub SetMeisaiColumnList(ByVal Data As String)
        MeiColumnList = Data
    End Sub

    Public Function GetMeisaiColumnJCnt() As Integer
        GetMeisaiColumnJCnt = MeiColumnJCnt
    End Function

    Public Sub SetMeisaiColumnJCnt(ByVal Suu As Integer)
        MeiColumnJCnt = Suu
    End Sub

    Public Function GetMeisaiColumnTCnt() As Integer
        GetMeisaiColumnTCnt = MeiColumnTCnt
    End Function

    Public Sub SetMeisaiColumnTCnt(ByVal Suu As Integer)
        MeiColumnTCnt = Suu
    End Sub

    Public Function GetMeisaiColumnName() As String
        GetMeisaiColumnName = MeiColumnName
    End Function

    Public Sub SetMeisaiColumnName(ByVal Name As String)
        MeiColumnName = Name
    End Sub

    Public Function GetMeisaiFilePath() As String
        GetMeisaiFilePath = MeiFilePath
    End Function

    Public Sub SetMeisaiFilePath(ByVal Path As String)
        MeiFilePath = Path
    End Sub

    Public Function GetMeisaiSheetName() As String
        GetMeisaiSheetName = MeiSheetName
    End Function

    Public Sub SetMeisaiSheetName(ByVal Name As String)
        MeiSheetName = Name
    End Sub

    'ドリルフロムデータ
    Public Function GetMeisaiSortInfo() As String
        GetMeisaiSortInfo = MeiSortInfo
    End Function

    Public Sub SetMeisaiSortInfo(ByVal Data As String)
        MeiSortInfo = Data
    End Sub

#End Region

    '軸情報
    '集計名から該当インデックスを探す
    Public Function SyuukeiNameSearch(ByVal name As String, ByVal no As Integer, ByRef index As Integer) As Integer
        ' Returns 3 on a match and 0 otherwise. index is assigned only on a match.
        Dim ix As Integer
        Dim ySpcell As Integer

        Dim tbuf() As String
        Dim ti As Integer
        Dim kati As Integer
        Dim ku As Integer
        Dim Range1 As Microsoft.Office.Interop.Excel.Range

        ix = 0
        ySpcell = 0
        ' The vertical layout compares no with rows and the horizontal one with columns. Both walk
        ' back from the Jigenkiten cell.
        If GetSyuukeiLayout() = 1 Then
            Range1 = AppClass.ThisApplication.ActiveSheet.Range(GetJigenkiten())
            ySpcell = Range1.Row
            ' For a Jigenkiten in row 10 with three displayed dimensions, rows 10, 9 and 8 count
            ' as hits.
            For kati = 0 To (GetJigenJituDispSuu(4) - 1)
                If no = ySpcell Then
                    ix = 1
                    Exit For
                End If
                ySpcell = ySpcell - 1
            Next
        Else
            Range1 = AppClass.ThisApplication.ActiveSheet.Range(GetJigenkiten())
            ySpcell = Range1.Column
            For kati = 0 To (GetJigenJituDispSuu(5) - 1)
                If no = ySpcell Then
                    ix = 1
                    Exit For
                End If
                ySpcell = ySpcell - 1
            Next
        End If

        ' The name search runs only when the coordinate lies inside the header area.
        If ix = 1 Then '座標がヒットした
            ix = 0
            For ku = 0 To (dispinfo.SyuukeiSuu - 1)
                ' Entries flagged 1 at offset 128 + ku are skipped.
                If dispinfo.SortId2(128 + ku) <> 1 Then
                    ' Entries may be tab-separated. When there are two or more fields the second
                    ' is compared, otherwise the whole entry is.
                    tbuf = Split(dispinfo.Syuukei(ku), ControlChars.Tab)
                    ti = 0
                    If tbuf.Length > 1 Then
                        ti = 1
                    End If
                    ' String.Equals is an ordinal, case-sensitive comparison. Only the first match
                    ' is kept.
                    If tbuf(ti).Equals(name) = True Then  '一致
                        ix = 3
                        index = ku
                        Exit For
                    End If
                End If
            Next
        End If
        Range1 = Nothing
        Return (ix)
    End Function
#End Region

End Class
