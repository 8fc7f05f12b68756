' Classifies a cell address on the active sheet by which part of a laid-out table it falls in,
' measured from the anchor cell named by dispinfo.JKiten. Candidate cells are rebuilt from the
' dimension counts, sort ids, layout mode and the space-row setting read through the Get helpers,
' and their addresses are compared with the given one. The checks run in a fixed order and the
' first match wins, so a cell that fits several regions gets the earliest code. The result code
' and the index set through ByRef together say what the cell is.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Core
Imports NativeAPI
Partial Public Class Document
    Implements IDisposable

    ''' <summary>
    ''' Returns 0 when nothing matches, in which case index is left untouched. Otherwise it returns
    ''' 1 or 2 for a header cell of the GJigenSuu or RJigenSuu dimensions, with index set to that
    ''' dimension. It returns 3 for a summary cell, with index set to its item. It returns 4, 5 or 6
    ''' for the position-based regions, with index set to SyuukeiGyoSuu - 1.
    ''' </summary>
    Public Function CellNoToJigenCheck(ByVal Cname As String, ByRef index As Integer) As Integer
        Dim flg As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim rng As Microsoft.Office.Interop.Excel.Range
        Dim rng2 As Microsoft.Office.Interop.Excel.Range
        Dim name As String
        flg = 0
        ' With no GJigenSuu dimensions, only the single cell built in the Else branch is tested.
        If (dispinfo.GJigenSuu <> 0) Then
            j = 0
            i = 0
            ' Walks the dimensions from last to first. i counts entries whose action status is 1.
            ' j counts the columns stepped left from the anchor, and only grows for cells that are
            ' not matched.
            For k = 0 To GetJigenSuu(1) - 1
                If GetMdiActionStatus(4, GetJigenSuu(1) - 1 - k, 1) = 1 Then
                    If GetSortId(1, 1, dispinfo.GJigenSuu - 1 - i) = 0 Then
                        If GetSyuukeiLayout() = 1 Then
                            ' Cells is relative to the anchor: Cells(1,1) is the anchor itself and
                            ' Cells(1,0) is one column left. So j=2 gives the cell two columns
                            ' left of the anchor.
                            rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1, 1 - j)
                        Else
                            ' In the other layout the candidate also shifts left by
                            ' GetJigenJituDispSuu(5) columns. When space rows are deleted it moves
                            ' up one row, because Cells(0,1) is the row above.
                            rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1, 1 - j - GetJigenJituDispSuu(5))
                            If GetSpaceRowDelete() > 0 Then
                                rng = rng.Cells(0, 1)
                            End If
                        End If
                        ' Address is built with relative row and A1 style. The test is exact
                        ' string equality, so Cname must be in the same textual form for a match.
                        name = rng.Address(False, , 1)
                        rng = Nothing
                        If name.Equals(Cname) Then
                            flg = 1
                            index = dispinfo.GJigenSuu - 1 - i
                            Exit For
                        End If
                        j = j + 1
                    End If
                    i = i + 1
                Else
                    j = j + 1
                End If
            Next
        Else
            If GetSyuukeiLayout() = 1 Then
                rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1, 1)
            Else
                ' For example, GetJigenJituDispSuu(5)=3 gives Cells(1,-1), which is two columns
                ' left of the anchor.
                rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1, 1 - (GetJigenJituDispSuu(5) - 1))
                If GetSpaceRowDelete() > 0 Then
                    If GetSyuukeiLayout() = 0 Then
                            rng = rng.Cells(0, 1)
                    End If
                End If
            End If
            name = rng.Address(False, , 1)
            rng = Nothing
            If name.Equals(Cname) Then
                flg = 1
                index = 0
            End If
        End If
        If (flg = 0) Then
            ' Row dimensions are only tried when no column header matched.
            If (dispinfo.RJigenSuu <> 0) Then
                j = 0
                i = 0
                ' Same counting as the column loop, but j now moves the candidate up by rows
                ' rather than left by columns.
                For k = 0 To GetJigenSuu(2) - 1
                    If GetMdiActionStatus(5, GetJigenSuu(2) - 1 - k, 1) = 1 Then
                        If GetSortId(2, 1, dispinfo.RJigenSuu - 1 - i) = 0 Then
                            If GetSyuukeiLayout() = 1 Then
                                ' In layout 1 the row headers start GetJigenJituDispSuu(4) rows
                                ' above the anchor row, then step up one row per j.
                                rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 - j - GetJigenJituDispSuu(4), 1)
                            Else
                                If GetSpaceRowDelete() = 0 Then
                                    rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 - j - 1, 1 - (GetJigenJituDispSuu(5) - 1))
                                Else
                                    rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 - j - 1, 1)
                                End If
                            End If
                            name = rng.Address(False, , 1)
                            rng = Nothing
                            If name.Equals(Cname) Then
                                flg = 2
                                index = dispinfo.RJigenSuu - 1 - i
                                Exit For
                            End If
                            j = j + 1
                        End If
                        i = i + 1
                    Else
                        j = j + 1
                    End If
                Next
            Else
                If GetSyuukeiLayout() = 1 Then
                    ' With no row dimensions, the single candidate is the cell directly above the
                    ' anchor, shifted left in the other layout.
                    rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(0, 1)
                Else
                    rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(0, 1 - (GetJigenJituDispSuu(5) - 1))
                End If
                name = rng.Address(False, , 1)
                rng = Nothing
                If name.Equals(Cname) Then
                    flg = 2
                    index = 0
                End If
            End If
        End If
        If (flg = 0) Then
            ' j is only used by layout 1, where it lifts each summary cell by
            ' GetJigenJituDispSuu(4) - 1 rows.
            j = GetJigenJituDispSuu(4) - 1
            For i = 0 To dispinfo.SyuukeiSuu - 1
                ' Items whose SortId2 entry at offset 128 equals 1 are skipped and can never
                ' produce code 3.
                If dispinfo.SortId2(128 + i) <> 1 Then
                    If GetSyuukeiLayout() = 1 Then
                        ' SyuukeiDX gives the row offset and SyuukeiDY the column offset of item i
                        ' from the cell one column right of the anchor.
                        rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 - j + dispinfo.SyuukeiDX(i), 2 + dispinfo.SyuukeiDY(i))
                    Else
                        rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 + dispinfo.SyuukeiDX(i) + 1, 2 + dispinfo.SyuukeiDY(i) - GetJigenJituDispSuu(5))
                        If GetSpaceRowDelete() > 0 Then
                            If GetSyuukeiLayout() = 0 Then
                                rng = rng.Cells(0, 1)
                            End If
                        End If
                    End If
                    name = rng.Address(False, , 1)
                    rng = Nothing
                    If name.Equals(Cname) Then
                        flg = 3
                        index = i
                        Exit For
                    End If
                End If
            Next
            If flg = 0 Then
                ' Only the top-left cell of Cname is used, so a multi-cell address is judged by
                ' its first cell.
                rng2 = AppClass.ThisApplication.ActiveSheet.Range(Cname).Cells(1, 1)
                If GetSyuukeiLayout() = 1 Then
                    rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(2, 2)
                Else
                    rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(2 + GetJigenJituDispSuu(4), 2 - GetJigenJituDispSuu(5))
                    If GetSpaceRowDelete() > 0 Then
                        If GetSyuukeiLayout() = 0 Then
                            rng = rng.Cells(0, 1)
                        End If
                    End If
                End If
                ' Code 4 covers any cell in the reference column at or below the reference cell.
                ' In layout 1 the reference is Cells(2,2), one row down and one column right of
                ' the anchor.
                If ((rng2.Column = rng.Column) And (rng2.Row >= rng.Row)) Then
                    flg = 4
                    index = dispinfo.SyuukeiGyoSuu - 1
                End If
                rng = Nothing
                If flg = 0 Then
                    If GetSyuukeiLayout() = 1 Then
                        rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1, 2 + GetJigenJituDispSuu(5))
                    Else
                        rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(2, 2)
                        If GetSpaceRowDelete() > 0 Then
                            If GetSyuukeiLayout() = 0 Then
                                rng = rng.Cells(0, 1)
                            End If
                        End If
                    End If
                    ' Code 5 covers any cell in the reference row at or to the right of the
                    ' reference cell.
                    If ((rng2.Row = rng.Row) And (rng2.Column >= rng.Column)) Then
                        flg = 5
                        index = dispinfo.SyuukeiGyoSuu - 1
                    End If
                    rng = Nothing
                End If
                rng2 = Nothing
                If flg = 0 Then
                    ' Code 6 compares against the anchor itself. In layout 1 it matches columns at
                    ' or left of the anchor; in the other layout it matches rows at or above the
                    ' anchor.
                    rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1, 1)
                    rng2 = AppClass.ThisApplication.ActiveSheet.Range(Cname).Cells(1, 1)
                    If GetSyuukeiLayout() = 1 Then
                        If rng2.Column <= rng.Column Then
                            flg = 6
                            index = dispinfo.SyuukeiGyoSuu - 1
                        End If
                    Else
                        If rng2.Row <= rng.Row Then
                            flg = 6
                            index = dispinfo.SyuukeiGyoSuu - 1
                        End If
                    End If
                    rng = Nothing
                    rng2 = Nothing
                End If
            End If
        End If
        ' The code returned is the first match in the fixed order 1 to 6, or 0.
        CellNoToJigenCheck = flg
    End Function

End Class
