' Computes the cell that closes a range anchored at the Cdata cell. It picks that cell's offset by
' id and by the row, column and dimension counts DocClass reports, then passes the range to
' DocClass.SyoShikiStart2. Offsets are zero-based and given to Cells as 1 + offset, so an offset
' of 0 is the anchor cell itself. Only ids 3 and 10 also build the second range, minusAddress;
' every other id passes it empty.
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms

Partial Public Class SheetDisplay
    Implements IDisposable


    '字段軸時の表示
    Private Sub ListJigenSyoshikiDisplay(ByVal id As Integer, ByVal pos As Integer, ByVal Cdata As String, ByVal Para As Integer, ByVal disp As Integer, ByVal dec As Integer)
        '列数
        Dim Col As Integer
        '行数
        Dim Row As Integer
        Dim strAddress As String
        Dim rng As Excel.Range
        Dim minusAddress As String = ""

        'id=行＋空白列挿入 = 0,列＋空白列挿入 = 1,次元方向下＋空白列挿入 = 2,次元方向右＋空白列挿入 = 3,名称（F15）＝ 4,NULL = 5,列番号文字列 = 6,行番号文字列 = 7,行 = 8,列 = 9,行＋空白列挿入（次元はすべて）= 10,列＋空白列挿入（次元はすべて）= 11

        '終了記号(行・列共用)
        If id = 1 Or id = 11 Then
            ' In layout 1 the row offset also steps back over the dimension 4 rows beyond the
            ' first; in other layouts the space-row rules move it by one instead.
            If DocClass.GetSyuukeiLayout = 1 Then
                Row = DocClass.GetDspGyoSuu - 1 - DocClass.GetJigenJituDispSuu(2) - (DocClass.GetJigenJituDispSuu(4) - 1)
            Else
                Row = DocClass.GetDspGyoSuu - 1 - DocClass.GetJigenJituDispSuu(2)
                ' Example: 10 display rows, dimension 2 count 2, dimension 1 count 0 and no
                ' space-row deletion give 10 - 1 - 2 - 1 = 6, so from anchor B3 the end cell is
                ' Cells(7, 1), which is B9.
                If DocClass.GetJigenJituDispSuu(1) = 0 AndAlso DocClass.GetSpaceRowDelete = 0 Then Row -= 1
                If id = 1 AndAlso DocClass.GetSpaceRowDelete > 0 Then Row += 1
            End If
            ' Address(False) makes the row relative and leaves the column absolute, giving text
            ' such as $B9.
            rng = AppClass.ThisApplication.ActiveSheet.Range(Cdata).Cells(1 + Row, 1)
            strAddress = rng.Address(False)

            'id=0ならば（セルの中）

        ElseIf id = 2 Then
            ' In layout 0 both adjustments come to the same result: the offset is the column count
            ' minus the dimension 1 count minus 1. For example, 8 columns and a count of 2 give 5,
            ' which is Cells(1, 6). Space-row deletion then removes the dimension 5 columns beyond
            ' the first.
            Col = DocClass.GetDspRetuSuu - DocClass.GetJigenJituDispSuu(1)
            If DocClass.GetSyuukeiLayout = 0 Then
                If DocClass.GetJigenJituDispSuu(1) <> 0 Then Col = DocClass.GetDspRetuSuu - DocClass.GetJigenJituDispSuu(1) - 1
                If DocClass.GetSpaceRowDelete > 0 Then Col -= (DocClass.GetJigenJituDispSuu(5) - 1)
            End If
            If DocClass.GetJigenJituDispSuu(1) = 0 Then Col -= 1
            rng = AppClass.ThisApplication.ActiveSheet.Range(Cdata).Cells(1, 1 + Col)
            strAddress = rng.Address(False)

            '項目軸の終了記号と列軸の終了記号[次元ごと(複数行開始記号も含む）]が共通だった場合
        ElseIf id = 3 Or id = 10 Then
            Col = DocClass.GetDspRetuSuu - 1 - dec
            If id = 3 Then
                '列次元などがなかった場合
                rng = AppClass.ThisApplication.ActiveSheet.Range(Cdata).Cells(1, 1 + Col)
            Else
                ' For id 10 the end cell also moves down over the dimension 4 rows beyond the
                ' first.
                rng = AppClass.ThisApplication.ActiveSheet.Range(Cdata).Cells(1 + (DocClass.GetJigenJituDispSuu(4) - 1), 1 + Col)
            End If
            strAddress = rng.Address(False)

            '項目開始記号の一番上の記号の１行上のセルアドレスを取得
            rng = Nothing
            ' The second range starts just right of the dimension 1 columns, or one column right
            ' of the anchor when there are none.
            Row = DocClass.GetJigenJituDispSuu(1)
            If Row = 0 Then Row += 1
            rng = AppClass.ThisApplication.ActiveSheet.Range(Cdata).Cells(1, 1 + Row)

            minusAddress = rng.Address(False)
            ' With no dimension 1 columns, the main range also starts from that cell instead of
            ' the anchor.
            If DocClass.GetJigenJituDispSuu(1) = 0 Then
                Cdata = minusAddress
            End If

            minusAddress &= ":" & strAddress

            '行方向終了記号
        ElseIf id = 4 Then
            ' The last dec display rows are left outside the range.
            Row = DocClass.GetDspGyoSuu - 1 - dec
            rng = AppClass.ThisApplication.ActiveSheet.Range(Cdata).Cells(1 + Row, 1)
            strAddress = rng.Address(False)

            '１列目の行次元開始記号
        ElseIf id = 5 Then
            Col = DocClass.GetDspRetuSuu - DocClass.GetJigenJituDispSuu(1)
            If DocClass.GetJigenJituDispSuu(1) = 0 AndAlso DocClass.GetSyuukeiLayout = 1 Then Col -= 1
            Col -= 1
            rng = AppClass.ThisApplication.ActiveSheet.Range(Cdata).Cells(1, 1 + Col)
            strAddress = rng.Address(False)

            '項目軸の開始記号直上にあるセルアドレスを取得、セル書式設定
        ElseIf id = 6 Then
            ' The range is the single anchor cell.
            strAddress = Cdata
            rng = AppClass.ThisApplication.ActiveSheet.Range(strAddress)
            '計算式開始記号取得
        ElseIf id = 7 Then
            ' The end is the address DocClass holds as GetEndkiten, not an offset from the anchor.
            strAddress = DocClass.GetEndkiten
            rng = AppClass.ThisApplication.ActiveSheet.Range(Cdata)

            '計算式開始記号直上にあるセルアドレスを取得、セル書式設定
        ElseIf id = 8 Then
            If DocClass.GetSyuukeiLayout = 1 Then
                Row = DocClass.GetDspGyoSuu - 1 - DocClass.GetJigenJituDispSuu(2) - (DocClass.GetJigenJituDispSuu(4) - 1)
            Else
                If DocClass.GetSpaceRowDelete = 0 Then
                    Row = DocClass.GetDspGyoSuu - 1 - DocClass.GetJigenJituDispSuu(2)
                Else
                    Row = DocClass.GetDspGyoSuu - 1 - DocClass.GetJigenJituDispSuu(2) + 1
                End If
            End If
            ' The column is the last dimension 1 column.
            Col = DocClass.GetJigenJituDispSuu(1) - 1
            rng = AppClass.ThisApplication.ActiveSheet.Range(Cdata).Cells(1 + Row, 1 + Col)
            strAddress = rng.Address(False)

        Else
            ' This branch handles ids 0 and 9 and any unmatched id. The column is worked out as
            ' for id 2, and the row is the last dimension 2 row.
            Col = DocClass.GetDspRetuSuu - DocClass.GetJigenJituDispSuu(1)
            If DocClass.GetSyuukeiLayout = 0 Then
                If DocClass.GetJigenJituDispSuu(1) <> 0 Then Col = DocClass.GetDspRetuSuu - DocClass.GetJigenJituDispSuu(1) - 1
                If DocClass.GetSpaceRowDelete > 0 Then Col -= (DocClass.GetJigenJituDispSuu(5) - 1)
            End If
            If DocClass.GetJigenJituDispSuu(1) = 0 Then Col -= 1
            Row = DocClass.GetJigenJituDispSuu(2) - 1
            rng = AppClass.ThisApplication.ActiveSheet.Range(Cdata).Cells(1 + Row, 1 + Col)
            strAddress = rng.Address(False)
        End If
        ' Releases the interop cell reference once its address has been taken.
        rng = Nothing

        ' Joins the two addresses, for example "B3:$D7".
        strAddress = Cdata & ":" & strAddress

        ' The dummy cell format is applied only when pos has display type False and disp is
        ' nonzero; SyoShikiStart2 runs in every case.
        If DocClass.GetSyoshikiDisplayType(pos) = False AndAlso disp <> 0 Then CellFormatDummySet(strAddress)
        DocClass.SyoShikiStart2(Para, strAddress, pos, minusAddress, disp)

    End Sub
End Class
