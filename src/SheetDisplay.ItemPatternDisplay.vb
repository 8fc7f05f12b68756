' Builds an Excel range reference from the start cell in Cdata and an end cell chosen by id, then
' passes it to DocClass.ItemPatternStart2. Some ids reuse the start cell as the end. The others
' offset from it by row or column counts read from DocClass.
Option Explicit On

Imports System.Web.Services
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop.Excel
Imports stdole

Partial Public Class SheetDisplay
    Implements IDisposable

    Private Sub ItemPatternDisplay(ByVal id As Integer, ByVal pos As Integer, ByVal Cdata As String)
        '項目パターンの表示
        '  id  1:清書範囲複数行用の表の開始位置
        '      2:清書範囲１行用の表の開始位置
        '      3:清書範囲複数行用の表の終了位置
        '      4:清書範囲１行用の表の終了位置
        '      5:清書範囲複数列用の表の開始位置
        '      6:清書範囲複数列用の表の終了位置
        '      7:清書範囲１列用の表の開始位置
        '      8:清書範囲１列用の表の終了位置
        Dim LC As Integer
        Dim StartAddress As String
        Dim ExcelWS As Microsoft.Office.Interop.Excel.Range
        Dim SelectRange As String
        ' For ids 1, 2 and 6 the end address is Cdata's own address without $ signs, so a single
        ' cell "B3" yields "B3:B3".
        If id = 1 Then 'Start
            ExcelWS = AppClass.ThisApplication.ActiveSheet.Range(Cdata)
            StartAddress = ExcelWS.Address(False, False)

        ElseIf id = 2 Then 'Start
            ExcelWS = AppClass.ThisApplication.ActiveSheet.Range(Cdata)
            StartAddress = ExcelWS.Address(False, False)

        ElseIf id = 3 Then 'End
            '行数計算（清書件数行の開始行）
            LC = DocClass.GetDspGyoSuu() - 1 - DocClass.GetJigenJituDispSuu(2)
            If (DocClass.GetJigenJituDispSuu(1) = 0) AndAlso (DocClass.GetSpaceRowDelete() = 0) Then
                LC = LC - 1
            End If
            ExcelWS = AppClass.ThisApplication.ActiveSheet.Range(Cdata)
            ' Cells is 1-based from Cdata's top-left, so 1 + LC moves LC rows down: "B3" with LC 7
            ' gives "B10".
            ExcelWS = ExcelWS.Cells(1 + LC, 1)
            StartAddress = ExcelWS.Address(False, False)

        ElseIf id = 4 Then 'End
            ' LC is used directly as the column index, so 1 keeps the start column.
            LC = DocClass.GetJigenJituDispSuu(5)
            ExcelWS = AppClass.ThisApplication.ActiveSheet.Range(Cdata)
            ExcelWS = ExcelWS.Cells(1, LC)
            StartAddress = ExcelWS.Address(False, False)

        ElseIf id = 5 Then
            ' For example, GetDspRetuSuu 8 and a first count of 3 give 8-3-1 = 4, so the end is
            ' four columns right. A zero first count subtracts one more.
            LC = DocClass.GetDspRetuSuu() - DocClass.GetJigenJituDispSuu(1)
            If (DocClass.GetJigenJituDispSuu(1) = 0) Then
                LC = LC - 1
            End If
            LC = LC - 1
            ExcelWS = AppClass.ThisApplication.ActiveSheet.Range(Cdata)
            ExcelWS = ExcelWS.Cells(1, 1 + LC)
            StartAddress = ExcelWS.Address(False, False)

        ElseIf id = 6 Then
            ExcelWS = AppClass.ThisApplication.ActiveSheet.Range(Cdata)
            StartAddress = ExcelWS.Address(False, False)

        ElseIf id = 7 Then
            ' Layout 1 takes the end column from the column total and the row from count 4. A zero
            ' first count counts as 1 here.
            If DocClass.GetSyuukeiLayout() = 1 Then
                'データセット行の始点列と終点列取得
                LC = DocClass.GetDspRetuSuu()
                Dim LC2 As Integer
                LC2 = DocClass.GetJigenJituDispSuu(1)
                If LC2 = 0 Then
                    LC2 = 1
                End If
                LC = LC - LC2
                LC2 = DocClass.GetJigenJituDispSuu(4)
                ExcelWS = AppClass.ThisApplication.ActiveSheet.Range(Cdata)
                ExcelWS = ExcelWS.Cells(LC2, LC)
                StartAddress = ExcelWS.Address(False, False)
            Else
                LC = DocClass.GetDspGyoSuu()
                Dim LC2 As Integer
                LC2 = DocClass.GetJigenJituDispSuu(2) + 1
                ' A positive GetSpaceRowDelete subtracts one fewer row, moving the end cell one
                ' row lower.
                If DocClass.GetSpaceRowDelete() > 0 Then
                    LC2 = LC2 - 1
                End If
                LC = LC - LC2
                LC2 = DocClass.GetJigenJituDispSuu(5)
                ExcelWS = AppClass.ThisApplication.ActiveSheet.Range(Cdata)
                ExcelWS = ExcelWS.Cells(LC, LC2)
                StartAddress = ExcelWS.Address(False, False)
            End If

        ElseIf id = 8 Then
            LC = DocClass.GetJigenJituDispSuu(1) - 1
            ExcelWS = AppClass.ThisApplication.ActiveSheet.Range(Cdata)
            ExcelWS = ExcelWS.Cells(1, 1 + LC)
            StartAddress = ExcelWS.Address(False, False)

        Else
            ' Any id outside 1 to 8 offsets down by the second count minus one.
            LC = DocClass.GetJigenJituDispSuu(2) - 1
            ExcelWS = AppClass.ThisApplication.ActiveSheet.Range(Cdata)
            ExcelWS = ExcelWS.Cells(1 + LC, 1)
            StartAddress = ExcelWS.Address(False, False)
        End If
        ExcelWS = Nothing
        '開始セル番地と終了セル番地の既定のつなげて文字列化
        SelectRange = Cdata & ":" & StartAddress
        DocClass.ItemPatternStart2(1, SelectRange, pos)
    End Sub

End Class
