' Fits column widths and draws a thin grid over parts of the active sheet. Both routines join
' anchor addresses from DocClass into a "start:end" address, select that range on
' AppClass.ThisApplication's active sheet, then act on Selection. The select step must come first
' because every later call reads Selection, and it leaves the user's selection moved. The DocClass
' getters must return usable addresses before either routine runs.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Web
Imports Microsoft.Office.Interop.Excel

Partial Public Class SheetDisplay
    Implements IDisposable
#Region " members "
#End Region

#Region " methods "
    ''' <summary>
    ''' 列幅の自動調整機能
    ''' </summary>
    Private Sub ColumnsAutoFit()
        'Excelオブジェクトの取得
        Dim excelRange1 As Excel.Range
        Dim index As Integer
        Dim SNum As Integer
        Dim kitengroup As String

        ' Base edit mode fits the whole Startkiten:Endkiten block. Otherwise only layout id 4 is
        ' handled, and any other id leaves widths unchanged.
        If DocClass.GetBaseEdit() = True Then
            kitengroup = DocClass.GetStartkiten
            kitengroup += ":"
            kitengroup += DocClass.GetEndkiten
            AppClass.ThisApplication.ActiveSheet.Range(kitengroup).Select()

            AppClass.ThisApplication.Selection.Columns.AutoFit()
        ElseIf DocClass.GetSyoShikiKetaId() = 4 Then
            excelRange1 = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(1, 1)
            SNum = excelRange1.Row
            ' Cells(2,2) is one row down and one column right of the Jigenkiten anchor.
            excelRange1 = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetJigenkiten).Cells(2, 2)
            If DocClass.GetSyuukeiLayout() = 0 Then
                ' Cells(1, 1 - n) steps n columns left on the same row, so a start at D6 with n =
                ' 2 lands on B6.
                excelRange1 = excelRange1.Cells(1, 1 - DocClass.GetJigenJituDispSuu(5))
            End If
            index = excelRange1.Row
            ' This is the row gap to the Startkiten row. Cells(1 - index, 1) then keeps the column
            ' and moves up to that row, so B6 with Startkiten on row 3 gives index 3 and B3.
            index = index - SNum

            If DocClass.GetSyuukeiLayout() = 0 Then
                excelRange1 = excelRange1.Cells(1 - index, 1)
            Else
                excelRange1 = excelRange1.Cells(1 - index, 1)
            End If
            ' The start corner is turned into address text so it can be joined with Endkiten.
            kitengroup = excelRange1.Address(False)
            excelRange1 = Nothing
            kitengroup += ":"
            kitengroup += DocClass.GetEndkiten
            AppClass.ThisApplication.ActiveSheet.Range(kitengroup).Select()

            AppClass.ThisApplication.Selection.Columns.AutoFit()
        End If
    End Sub


    ''' <summary>
    ''' syuukeiListKeisen表示
    ''' </summary>
    Private Sub SyuukeiListKeisenDisplay(ByVal id As Integer)

        'Excelオブジェクトの取得
        Dim excelRange1 As Excel.Range
        Dim KitenGroup As String
        Dim range As String


        If (id = 1) Then
            range = DocClass.GetJigenkiten()
            ' Id 1 starts one row down and one column right of Jigenkiten.
            excelRange1 = AppClass.ThisApplication.ActiveSheet.Range(range).Cells(2, 2)
            range = excelRange1.Address(False)
            range += ":"
            range += DocClass.GetEndkiten
        Else
            range = DocClass.GetJigenkiten()
            ' Other ids stay on the Jigenkiten row and step n - 1 columns left, so Jigenkiten at
            ' C5 with n = 2 starts at B5.
            excelRange1 = AppClass.ThisApplication.ActiveSheet.Range(range).Cells(1, 1 - (DocClass.GetJigenJituDispSuu(5) - 1))
            range = excelRange1.Address(False)
            range += ":"
            range += DocClass.GetEndkiten
        End If

        excelRange1 = Nothing

        KitenGroup = range
        AppClass.ThisApplication.ActiveSheet.Range(KitenGroup).Select()
        ' Diagonals are cleared so only the grid lines set below show.
        AppClass.ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.XlLineStyle.xlLineStyleNone
        AppClass.ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.XlLineStyle.xlLineStyleNone
        With AppClass.ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End With
        With AppClass.ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End With

        With AppClass.ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End With

        With AppClass.ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End With

        ' The inside lines together with the four edges give every cell in the range a thin,
        ' automatic-colour border.
        With AppClass.ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End With

        With AppClass.ThisApplication.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End With
    End Sub
#End Region
End Class
