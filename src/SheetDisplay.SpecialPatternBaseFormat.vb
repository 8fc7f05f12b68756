' Formats a block on the active Excel sheet as numbers, then borders it, top-aligns it and
' autofits its columns. It scans control data row 2 column by column until the -999 sentinel, and
' each nonzero entry marks a numeric column. Each marked column gets a thousands-separated format
' whose decimals come from document settings. When Id is 2 or 3 and the sort setting is zero, data
' starts three rows lower, and the bordered block starts one row above that. DisplayCancelPro is
' checked for each column so a cancel stops the work partway.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Excel

Partial Public Class SheetDisplay
	Implements IDisposable
	
#Region "Print"
	
	''' <summary>
	''' Only Id values 2 and 3 change the layout, and only when GetSortId(1, 2, 0) returns 0.
	''' </summary>
	Private Sub SpecialPatternBaseFormat(ByVal Id As Integer)
		Dim KoumokuIchi As Integer
		Dim KoumokuIchiCol As Integer
		
		Dim RangeTemp As Excel.Range
		Dim Startkiten As String
		' Cells offsets are 1-based, so column 1 is the start anchor's own column; control data is
		' read 0-based, hence KoumokuIchiCol - 1 below.
		KoumokuIchiCol = 1
		Do 
			If DisplayCancelPro Then Exit Sub
			KoumokuIchi = DocClass.GetControlData(2, KoumokuIchiCol - 1)
			
			' The loop has no other exit, so the control data row must end with -999.
			If KoumokuIchi = - 999 Then Exit Do
			' Zero skips the column; any other value only marks it, since it is replaced by the
			' row span next.
			If (KoumokuIchi > 0 Or KoumokuIchi < 0) Then
				' The span is GetDspGyoSuu - 2. For example, if GetDspGyoSuu returns 10,
				' KoumokuIchi is 8 and the range runs from Cells(2,c) to Cells(10,c), nine rows.
				KoumokuIchi = DocClass.GetDspGyoSuu - 2
				
				RangeTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(2, KoumokuIchiCol)
				
				' Address(False) makes the row relative and leaves the column absolute, for
				' example "$B2", which still resolves when passed back to Range.
				Startkiten = RangeTemp.Address(False)
				RangeTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(2 + KoumokuIchi, KoumokuIchiCol)
				If Id = 2 Or Id = 3 Then
					If DocClass.GetSortId(1, 2, 0) = 0 Then
						' Same span length, moved down to start at row 5.
						RangeTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(5, KoumokuIchiCol)
						Startkiten = RangeTemp.Address(False)
						RangeTemp = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(5 + KoumokuIchi, KoumokuIchiCol)
					End If
				End If
				
				Startkiten = Startkiten & ":"
				Startkiten = Startkiten & RangeTemp.Address(False)
				RangeTemp = Nothing
				CellFormatDummySet(Startkiten)
				' The format is written through Selection, so the range must be selected first.
				AppClass.ThisApplication.ActiveSheet.Range(Startkiten).Select()
				' "_ " pads each value on the right by the width of a space.
				If (DocClass.GetSyosuuDisp = False) Then
					AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0_ "
				Else
					' GetSyosuuKeta sets the decimal count from 1 to 6. Type 0 uses # so trailing
					' zeros are hidden, type 1 uses ? so decimals align with spaces, and any other
					' type uses 0 so zeros are always shown. A count outside 1–6 leaves the
					' selection's number format unchanged here.
					Select Case DocClass.GetSyosuuKeta
						Case 1
							If DocClass.GetSyosuuType = 0 Then
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.#_ "
							ElseIf DocClass.GetSyosuuType = 1 Then 
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.?_ "
							Else
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.0_ "
							End If
						Case 2
							If DocClass.GetSyosuuType = 0 Then
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.##_ "
							ElseIf DocClass.GetSyosuuType = 1 Then 
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.??_ "
							Else
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.00_ "
							End If
						Case 3
							If DocClass.GetSyosuuType = 0 Then
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.###_ "
							ElseIf DocClass.GetSyosuuType = 1 Then 
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.???_ "
							Else
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.000_ "
							End If
						Case 4
							If DocClass.GetSyosuuType = 0 Then
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.####_ "
							ElseIf DocClass.GetSyosuuType = 1 Then 
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.????_ "
							Else
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.0000_ "
							End If
						Case 5
							If DocClass.GetSyosuuType = 0 Then
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.#####_ "
							ElseIf DocClass.GetSyosuuType = 1 Then 
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.?????_ "
							Else
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.00000_ "
							End If
						Case 6
							If DocClass.GetSyosuuType = 0 Then
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.######_ "
							ElseIf DocClass.GetSyosuuType = 1 Then 
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.??????_ "
							Else
								AppClass.ThisApplication.Selection.NumberFormatLocal = "#,##0.000000_ "
							End If
					End Select
				End If
			End If
			KoumokuIchiCol = KoumokuIchiCol + 1
		Loop 
		' Runs once after all columns are formatted and before bordering.
		Call SpecialPatternItemCenter(Id)
		Startkiten = DocClass.GetStartkiten()
		' Same condition as in the loop; row 4 sits one row above the shifted data start, so the
		' border block includes it.
		If Id = 2 Or Id = 3 Then
			If DocClass.GetSortId(1, 2, 0) = 0 Then
				RangeTemp = AppClass.ThisApplication.ActiveSheet.Range(Startkiten).Cells(4, 1)
				Startkiten = RangeTemp.Address(False)
			End If
		End If
		Startkiten = Startkiten & ":"
		Startkiten = Startkiten & DocClass.GetEndkiten()
		AppClass.ThisApplication.ActiveSheet.Range(Startkiten).Select()
		
		' Diagonals are cleared first; then every outer edge and inner gridline is set to a thin,
		' continuous, automatic-colour line.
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
		AppClass.ThisApplication.Selection.VerticalAlignment = Excel.XlVAlign.xlVAlignTop
		
		' Autofit always uses the unshifted start, so it covers the rows above a shifted border
		' block as well.
		Startkiten = DocClass.GetStartkiten()
		Startkiten = Startkiten & ":"
		Startkiten = Startkiten & DocClass.GetEndkiten()
		AppClass.ThisApplication.ActiveSheet.Range(Startkiten).Select()
		AppClass.ThisApplication.Selection.Columns.AutoFit()
		
	End Sub
#End Region
	
End Class
