' Clears the region of the active Excel sheet that display output occupies, then deletes drawing
' shapes that touch the cleared cells. A clear mode from 0 to 4 is picked from AppClass.cSub
' flags, DocClass settings and the class's rsSheetRow and rsSheetColumn counts. Mode 3 wipes every
' cell. The other modes clear a three-cell strip on the row above the DocClass.GetStartkiten
' anchor, plus a block from the anchor to a bottom-right corner taken from cSub row and column
' maxima and capped by a mode-specific limit. The shape pass runs last because it parses the range
' addresses built during clearing. All clearing goes through Select and Selection, so the sheet
' being cleared must be the active one.
Option Strict Off
Option Explicit On


Imports Microsoft
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices

Partial Public Class SheetDisplay
    Implements IDisposable

    ''' <summary>
    ''' Takes no arguments and returns nothing. Its only effects are on ThisApplication.ActiveSheet,
    ''' and it reads rsSheetRow and rsSheetColumn, which are class members rather than locals.
    ''' </summary>
    Private Sub DispSheetCellsClear()
        ' SheetRowMax and SheetColumnMax are assigned only on the path that selects mode 4, and
        ' only case 4 reads them.
        Dim SheetRowMax As Integer
        Dim SheetColumnMax As Integer
        Dim ShapeWork As Shape
        Dim ShapeWorkColum1 As Integer
        Dim ShapeWorkRow1 As Integer
        Dim ShapeWorkColum2 As Integer
        Dim ShapeWorkRow2 As Integer
        Dim cnt As Integer
        Dim txt() As String
        Dim sDelFlag As Boolean
        Dim sAddr As String
        Dim sDelAddr As String
        Dim sDispAddr As String

        ' Both addresses start empty. Only modes 0, 1, 4 and the partial branch of mode 2 fill
        ' them, and the shape pass splits them only under those same modes.
        sDelAddr = ""
        sDispAddr = ""

        Dim RangeClearTypeValue As Integer

        ' Precedence is the first cSub flag (mode 3), then MultiRunMode 3 or 4 (mode 2), then the
        ' document's own clear type.
        If AppClass.cSub.IsDatalizerExpress Then
            RangeClearTypeValue = 3
        ElseIf AppClass.cSub.MultiRunMode = 3 Or AppClass.cSub.MultiRunMode = 4 Then
            RangeClearTypeValue = 2
        Else
            ' A value outside 0 to 4 matches no Case below, so nothing is cleared and no shape is
            ' deleted.
            RangeClearTypeValue = DocClass.GetSheetClearType
            If RangeClearTypeValue = 1 Then
                ' With no recorded sheet rows, mode 1 falls back to mode 0, which bounds the block
                ' by the display counts instead.
                If rsSheetRow = 0 Then
                    RangeClearTypeValue = 0
                ElseIf rsSheetRow < DocClass.GetDspRsGyoSuu Or _
                    rsSheetColumn < DocClass.GetDspRsRetuSuu Then

                    ' These take the larger of each sheet count and display count. For example,
                    ' rsSheetRow 30 with GyoSuu 50 and rsSheetColumn 10 with RetuSuu 8 gives
                    ' SheetRowMax 50 and SheetColumnMax 10, then mode 4. When both sheet counts
                    ' already reach the display counts, mode 1 stays.
                    SheetRowMax = rsSheetRow
                    If rsSheetRow < DocClass.GetDspRsGyoSuu Then
                        SheetRowMax = DocClass.GetDspRsGyoSuu
                    End If

                    SheetColumnMax = rsSheetColumn
                    If rsSheetColumn < DocClass.GetDspRsRetuSuu Then
                        SheetColumnMax = DocClass.GetDspRsRetuSuu
                    End If

                    RangeClearTypeValue = 4
                End If
            End If
        End If

        Select Case RangeClearTypeValue
            Case 0
                ' The row bound starts at RowCountMax + 2 and goes to GetDispListIndexId with
                ' selector 1 and the anchor; whatever value the variable holds afterwards is then
                ' capped.
                ShapeWorkRow2 = AppClass.cSub.RowCountMax + 2
                AppClass.cSub.GetDispListIndexId(1, ShapeWorkRow2, DocClass.GetStartkiten)

                ' This keeps the smaller of the two. For example, RowCountMax 20 gives 22; if the
                ' call leaves it unchanged and GyoSuu is 15, the bound becomes 14.
                If DocClass.GetDspRsGyoSuu - 1 <= ShapeWorkRow2 Then
                    ShapeWorkRow2 = DocClass.GetDspRsGyoSuu - 1
                End If

                ' Columns use ColumnCountMax + 1 and selector 2 rather than the row path's + 2 and
                ' selector 1.
                ShapeWorkColum2 = AppClass.cSub.ColumnCountMax + 1
                AppClass.cSub.GetDispListIndexId(2, ShapeWorkColum2, DocClass.GetStartkiten)

                If ShapeWorkColum2 >= DocClass.GetDspRsRetuSuu - 1 Then
                    ShapeWorkColum2 = DocClass.GetDspRsRetuSuu - 1
                End If

                ' Cells(0, n) is relative to the anchor, so row 0 is the row just above it, and
                ' columns 1 to 3 span three cells. With anchor B5 this gives "$B4:$D4", because
                ' RowAbsolute:=False keeps only the column absolute.
                sDispAddr = ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(0, 1).Address(RowAbsolute:=False)
                sDispAddr = sDispAddr & ":"
                sDispAddr = sDispAddr + ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(0, 3).Address(RowAbsolute:=False)
                ' Cells are unmerged before Clear, and hidden rows are shown again so the next
                ' display starts visible.
                ThisApplication.ActiveSheet.Range(sDispAddr).Select()
                ThisApplication.Selection.MergeCells = False
                ThisApplication.Selection.Clear()
                ThisApplication.Selection.Entirerow.Hidden = False


                ' The bottom-right cell counts from the anchor as cell (1,1). With anchor B5, row
                ' bound 14 and column bound 4, Cells(14, 4) is E18, so the block becomes
                ' "B5:$E18".
                sAddr = ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(ShapeWorkRow2, ShapeWorkColum2).Address(RowAbsolute:=False)
                sDelAddr = DocClass.GetStartkiten
                sDelAddr = sDelAddr & ":"
                sDelAddr = sDelAddr & sAddr

                ThisApplication.ActiveSheet.Range(sDelAddr).Select()
                ThisApplication.Selection.MergeCells = False
                ThisApplication.Selection.Clear()
                ThisApplication.Selection.Entirerow.Hidden = False
            Case 1
                ShapeWorkRow2 = AppClass.cSub.RowCountMax + 2
                AppClass.cSub.GetDispListIndexId(1, ShapeWorkRow2, DocClass.GetStartkiten)

                ' Mode 1 runs only when rsSheetRow is nonzero and neither sheet count is below its
                ' display count, so the caps here come from the recorded sheet size minus one.
                If rsSheetRow - 1 <= ShapeWorkRow2 Then
                    ShapeWorkRow2 = rsSheetRow - 1
                End If

                ShapeWorkColum2 = AppClass.cSub.ColumnCountMax + 1
                AppClass.cSub.GetDispListIndexId(2, ShapeWorkColum2, DocClass.GetStartkiten)

                If ShapeWorkColum2 >= rsSheetColumn - 1 Then
                    ShapeWorkColum2 = rsSheetColumn - 1
                End If

                sDispAddr = ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(0, 1).Address(RowAbsolute:=False)
                sDispAddr = sDispAddr & ":"
                sDispAddr = sDispAddr + ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(0, 3).Address(RowAbsolute:=False)
                ThisApplication.ActiveSheet.Range(sDispAddr).Select()
                ThisApplication.Selection.MergeCells = False
                ThisApplication.Selection.Clear()
                ThisApplication.Selection.Entirerow.Hidden = False


                sAddr = ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(ShapeWorkRow2, ShapeWorkColum2).Address(RowAbsolute:=False)
                sDelAddr = DocClass.GetStartkiten
                sDelAddr = sDelAddr & ":"
                sDelAddr = sDelAddr & sAddr

                ThisApplication.ActiveSheet.Range(sDelAddr).Select()
                ThisApplication.Selection.MergeCells = False
                ThisApplication.Selection.Clear()
                ThisApplication.Selection.Entirerow.Hidden = False

            Case 2
                ' When the document size equals cSub's maxima, the whole sheet is wiped. Switching
                ' the mode to 3 also makes the shape pass delete every shape.
                If DocClass.GetSizeLow = AppClass.cSub.RowCountMax And
                    DocClass.GetSizeColumn = AppClass.cSub.ColumnCountMax Then
                    RangeClearTypeValue = 3
                    ThisApplication.ActiveSheet.Cells.Clear()
                    ThisApplication.ActiveSheet.Cells.Entirerow.Hidden = False
                Else
                    ShapeWorkRow2 = AppClass.cSub.RowCountMax + 2
                    AppClass.cSub.GetDispListIndexId(1, ShapeWorkRow2, DocClass.GetStartkiten)

                    ' Unlike the other modes, these caps use the document size without subtracting
                    ' one.
                    If DocClass.GetSizeLow <= ShapeWorkRow2 Then
                        ShapeWorkRow2 = DocClass.GetSizeLow
                    End If

                    ShapeWorkColum2 = AppClass.cSub.ColumnCountMax + 1
                    AppClass.cSub.GetDispListIndexId(2, ShapeWorkColum2, DocClass.GetStartkiten)

                    If ShapeWorkColum2 >= DocClass.GetSizeColumn Then
                        ShapeWorkColum2 = DocClass.GetSizeColumn
                    End If

                    sDispAddr = ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(0, 1).Address(RowAbsolute:=False)
                    sDispAddr = sDispAddr & ":"
                    sDispAddr = sDispAddr + ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(0, 3).Address(RowAbsolute:=False)
                    ThisApplication.ActiveSheet.Range(sDispAddr).Select()
                    ThisApplication.Selection.MergeCells = False
                    ThisApplication.Selection.Clear()
                    ThisApplication.Selection.Entirerow.Hidden = False


                    sAddr = ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(ShapeWorkRow2, ShapeWorkColum2).Address(RowAbsolute:=False)
                    sDelAddr = DocClass.GetStartkiten
                    sDelAddr = sDelAddr & ":"
                    sDelAddr = sDelAddr & sAddr

                    ThisApplication.ActiveSheet.Range(sDelAddr).Select()
                    ThisApplication.Selection.MergeCells = False
                    ThisApplication.Selection.Clear()
                    ThisApplication.Selection.Entirerow.Hidden = False
                End If
            Case 3
                ' Clears contents and formats of every cell and unhides all rows. No address is
                ' built in this mode.
                ThisApplication.ActiveSheet.Cells.Clear()
                ThisApplication.ActiveSheet.Cells.Entirerow.Hidden = False
            Case 4
                ShapeWorkRow2 = AppClass.cSub.RowCountMax + 2
                AppClass.cSub.GetDispListIndexId(1, ShapeWorkRow2, DocClass.GetStartkiten)

                ' The caps here are the larger of the sheet and display counts, minus one, as
                ' worked out above.
                If SheetRowMax - 1 <= ShapeWorkRow2 Then
                    ShapeWorkRow2 = SheetRowMax - 1
                End If

                ShapeWorkColum2 = AppClass.cSub.ColumnCountMax + 1
                AppClass.cSub.GetDispListIndexId(2, ShapeWorkColum2, DocClass.GetStartkiten)

                If ShapeWorkColum2 >= SheetColumnMax - 1 Then
                    ShapeWorkColum2 = SheetColumnMax - 1
                End If

                sDispAddr = ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(0, 1).Address(RowAbsolute:=False)
                sDispAddr = sDispAddr & ":"
                sDispAddr = sDispAddr + ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(0, 3).Address(RowAbsolute:=False)
                ThisApplication.ActiveSheet.Range(sDispAddr).Select()
                ThisApplication.Selection.MergeCells = False
                ThisApplication.Selection.Clear()
                ThisApplication.Selection.Entirerow.Hidden = False


                sAddr = ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten).Cells(ShapeWorkRow2, ShapeWorkColum2).Address(RowAbsolute:=False)
                sDelAddr = DocClass.GetStartkiten
                sDelAddr = sDelAddr & ":"
                sDelAddr = sDelAddr & sAddr

                ThisApplication.ActiveSheet.Range(sDelAddr).Select()
                ThisApplication.Selection.MergeCells = False
                ThisApplication.Selection.Clear()
                ThisApplication.Selection.Entirerow.Hidden = False
        End Select

        ' Shapes are tested against the addresses left in sDelAddr and sDispAddr, so this must
        ' come after the clearing step.
        If ThisApplication.ActiveSheet.Shapes.count <> 0 Then
            Try
                ' The loop counts down so that deleting shape cnt does not shift the indexes of
                ' shapes not yet visited.
                For cnt = ThisApplication.ActiveSheet.Shapes.count To 1 Step -1
                    ShapeWork = ThisApplication.ActiveSheet.Shapes(cnt)

                    Select Case RangeClearTypeValue
                        Case 0, 1, 2, 4

                            sDelFlag = False

                            ' The corners are read back from the address strings as absolute sheet
                            ' row and column numbers. This overwrites ShapeWorkRow2 and
                            ' ShapeWorkColum2, which held anchor-relative bounds until now.
                            txt = Split(sDelAddr, ":")
                            ShapeWorkRow1 = ThisApplication.ActiveSheet.Range(txt(0)).Row
                            ShapeWorkColum1 = ThisApplication.ActiveSheet.Range(txt(0)).Column

                            ShapeWorkRow2 = ThisApplication.ActiveSheet.Range(txt(1)).Row
                            ShapeWorkColum2 = ThisApplication.ActiveSheet.Range(txt(1)).Column
                            ' A shape is marked if the block's top-left corner falls inside its
                            ' cell span, if the block's bottom-right corner does, or if the
                            ' shape's top-left cell lies inside the block. For example, with block
                            ' B5:E18 a shape from C10 to F20 has its top-left at row 10, column 3,
                            ' inside rows 5 to 18 and columns 2 to 5, so it is deleted.
                            If ShapeWorkRow1 >= ShapeWork.TopLeftCell.Row And
                                ShapeWorkColum1 >= ShapeWork.TopLeftCell.Column And
                                ShapeWorkRow1 <= ShapeWork.BottomRightCell.Row And
                                ShapeWorkColum1 <= ShapeWork.BottomRightCell.Column Then
                                sDelFlag = True
                            End If

                            If ShapeWorkRow2 >= ShapeWork.TopLeftCell.Row And
                                ShapeWorkColum2 >= ShapeWork.TopLeftCell.Column And
                                ShapeWorkRow2 <= ShapeWork.BottomRightCell.Row And
                                ShapeWorkColum2 <= ShapeWork.BottomRightCell.Column Then
                                sDelFlag = True
                            End If

                            If ShapeWorkRow1 <= ShapeWork.TopLeftCell.Row And
                                ShapeWorkColum1 <= ShapeWork.TopLeftCell.Column And
                                (ShapeWorkRow2 >= ShapeWork.TopLeftCell.Row And
                                ShapeWorkColum2 >= ShapeWork.TopLeftCell.Column) Then

                                sDelFlag = True
                            End If

                            If sDelFlag Then
                                ShapeWork.Delete()
                            End If

                            ' Skips the header-strip test so that a shape already deleted is not
                            ' read again.
                            If sDelFlag Then
                                Continue For
                            End If

                            ' Applies the same three tests to the header strip above the anchor.
                            txt = Split(sDispAddr, ":")
                            ShapeWorkRow1 = ThisApplication.ActiveSheet.Range(txt(0)).Row
                            ShapeWorkColum1 = ThisApplication.ActiveSheet.Range(txt(0)).Column

                            ShapeWorkRow2 = ThisApplication.ActiveSheet.Range(txt(1)).Row
                            ShapeWorkColum2 = ThisApplication.ActiveSheet.Range(txt(1)).Column
                            If ShapeWorkRow1 >= ShapeWork.TopLeftCell.Row And
                                ShapeWorkColum1 >= ShapeWork.TopLeftCell.Column And
                                ShapeWorkRow1 <= ShapeWork.BottomRightCell.Row And
                                ShapeWorkColum1 <= ShapeWork.BottomRightCell.Column Then

                                sDelFlag = True
                            End If

                            If ShapeWorkRow2 >= ShapeWork.TopLeftCell.Row And
                                ShapeWorkColum2 >= ShapeWork.TopLeftCell.Column And
                                ShapeWorkRow2 <= ShapeWork.BottomRightCell.Row And
                                ShapeWorkColum2 <= ShapeWork.BottomRightCell.Column Then

                                sDelFlag = True
                            End If

                            If ShapeWorkRow1 <= ShapeWork.TopLeftCell.Row And
                                ShapeWorkColum1 <= ShapeWork.TopLeftCell.Column And
                                (ShapeWorkRow2 >= ShapeWork.TopLeftCell.Row And
                                ShapeWorkColum2 >= ShapeWork.TopLeftCell.Column) Then

                                sDelFlag = True
                            End If

                            If sDelFlag Then
                                ShapeWork.Delete()
                            End If

                        Case 3
                            ' In whole-sheet mode every shape is deleted without any position
                            ' test.
                            ShapeWork.Delete()
                    End Select
                Next
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
