' Fills a worksheet range through Excel interop with a color and pattern chosen from a color-set
' number and a position within that set. A call with Id 0 first prepares the active sheet: it
' freezes panes when none are frozen, clears working cells and inserts two hidden rows at the top.
' The set number and position are then turned into a case value, which falls back to fixed gray
' styles when the set is empty. That case picks which pattern list on dispinfo supplies the
' interior color, pattern and pattern color.
Imports Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic
Partial Public Class Document
    Implements IDisposable
    ''' <summary>
    ''' Leaves the range named by Cname selected on the active sheet. Index is only used when the
    ''' set has no entries, as an argument to GetMdiActionStatus.
    ''' </summary>
    Public Sub DefultColorStart(ByVal Id As Integer, ByVal Cname As String, ByVal Sid As Integer, ByVal Pos As Integer, ByVal Index As Integer)
        ' Reset on every call, so freescell is True only when this call turned freeze panes on.
        freescell = False
        Dim tmppos As Integer
        Dim tmpsid As Integer
        '-------------------------------------------------
        'Sonderfarben
        'Table - mapping colorset and id of contractID-Identifier to SONDERFARBIDENTIFIER
        'Sonderfarbe Cell 0-> setze an erste stelle 
        'Start Macro
        'Aufruf Fall 0 -> start (initial)
        'Fall 1 -> läuft ohne start
        'append delete
        'visable
        If Id = 0 Then
            If AppClass.ThisApplication.ActiveWindow.FreezePanes = False Then
                ' Freeze panes splits at the active cell, so the second row of the SKiten range's
                ' first column must be selected before freezing.
                AppClass.ThisApplication.ActiveSheet.Range(dispinfo.SKiten).Cells(2, 1).Select()
                AppClass.ThisApplication.ActiveWindow.FreezePanes = True
                freescell = True
            End If
            'Prepare
            AppClass.ThisApplication.ScreenUpdating = False
            AppClass.cSub.WorkCellsClear()
            AppClass.ThisApplication.ActiveSheet.Rows("1:1").Select()
            ' With row 1 selected, each insert pushes the existing rows down and the selection
            ' stays on the new top row. Hiding it and inserting again leaves two hidden rows above
            ' the original content.
            AppClass.ThisApplication.Selection.Insert(Shift:=XlInsertShiftDirection.xlShiftDown)
            AppClass.ThisApplication.Selection.EntireRow.Hidden = True
            AppClass.ThisApplication.Selection.Insert(Shift:=XlInsertShiftDirection.xlShiftDown)
            AppClass.ThisApplication.Selection.EntireRow.Hidden = True
            System.Windows.Forms.Application.DoEvents()
            AppClass.ThisApplication.ScreenUpdating = True
        End If
        tmpsid = Sid
        ' A non-empty set wraps the position into range. With a count of 5, Pos 12 becomes 12 Mod
        ' 5 = 2, Pos 3 stays 3, and Pos 0 is used as is.
        If GetDefultColorCount(Sid) <> 0 Then
            tmppos = Pos
            If (Pos <> 0) Then
                If (Pos >= GetDefultColorCount(Sid)) Then
                    tmppos = Pos Mod GetDefultColorCount(Sid)
                End If
            End If
        Else
            ' An empty set with Sid 4 or less gets -1, or -3 when GetMdiActionStatus returns 0.
            ' Sid 2 or less queries status 4, and Sid 3 or 4 queries status 5.
            If (Sid <= 4) Then
                tmpsid = -1
                If Sid <= 2 Then
                    If GetMdiActionStatus(4, Index, 1) = 0 Then
                        tmpsid = -3
                    End If
                Else
                    If GetMdiActionStatus(5, Index, 1) = 0 Then
                        tmpsid = -3
                    End If
                End If
            Else
                ' An empty set with Sid above 4 gets -2.
                tmpsid = -2
            End If
        End If
        'mapping 1-7+
        'carrot sideeffect - 1+
        AppClass.ThisApplication.ActiveSheet.Range(Cname).Select()
        ' The cases write to Selection, which is the Cname range selected just above.
        Select Case tmpsid
            ' Cases 1 to 8 each read the entry at tmppos from their own pattern list on dispinfo.
            ' tmppos is already wrapped by that list's count.
            Case 1
                AppClass.ThisApplication.Selection.Interior.ColorIndex = dispinfo.RtiPatternInfo.PatternList(tmppos).DColorIndex
                AppClass.ThisApplication.Selection.Interior.Pattern = dispinfo.RtiPatternInfo.PatternList(tmppos).DPattern
                AppClass.ThisApplication.Selection.Interior.PatternColorIndex = dispinfo.RtiPatternInfo.PatternList(tmppos).DPatternColorIndex
            Case 2
                AppClass.ThisApplication.Selection.Interior.ColorIndex = dispinfo.RdtPatternInfo.PatternList(tmppos).DColorIndex
                AppClass.ThisApplication.Selection.Interior.Pattern = dispinfo.RdtPatternInfo.PatternList(tmppos).DPattern
                AppClass.ThisApplication.Selection.Interior.PatternColorIndex = dispinfo.RdtPatternInfo.PatternList(tmppos).DPatternColorIndex
            Case 3
                AppClass.ThisApplication.Selection.Interior.ColorIndex = dispinfo.CtiPatternInfo.PatternList(tmppos).DColorIndex
                AppClass.ThisApplication.Selection.Interior.Pattern = dispinfo.CtiPatternInfo.PatternList(tmppos).DPattern
                AppClass.ThisApplication.Selection.Interior.PatternColorIndex = dispinfo.CtiPatternInfo.PatternList(tmppos).DPatternColorIndex
            Case 4
                AppClass.ThisApplication.Selection.Interior.ColorIndex = dispinfo.CdtPatternInfo.PatternList(tmppos).DColorIndex
                AppClass.ThisApplication.Selection.Interior.Pattern = dispinfo.CdtPatternInfo.PatternList(tmppos).DPattern
                AppClass.ThisApplication.Selection.Interior.PatternColorIndex = dispinfo.CdtPatternInfo.PatternList(tmppos).DPatternColorIndex
            Case 5
                AppClass.ThisApplication.Selection.Interior.ColorIndex = dispinfo.StiPatternInfo.PatternList(tmppos).DColorIndex
                AppClass.ThisApplication.Selection.Interior.Pattern = dispinfo.StiPatternInfo.PatternList(tmppos).DPattern
                AppClass.ThisApplication.Selection.Interior.PatternColorIndex = dispinfo.StiPatternInfo.PatternList(tmppos).DPatternColorIndex
            Case 6
                AppClass.ThisApplication.Selection.Interior.ColorIndex = dispinfo.SdtPatternInfo.PatternList(tmppos).DColorIndex
                AppClass.ThisApplication.Selection.Interior.Pattern = dispinfo.SdtPatternInfo.PatternList(tmppos).DPattern
                AppClass.ThisApplication.Selection.Interior.PatternColorIndex = dispinfo.SdtPatternInfo.PatternList(tmppos).DPatternColorIndex
            Case 7
                AppClass.ThisApplication.Selection.Interior.ColorIndex = dispinfo.SubPatternInfo.PatternList(tmppos).DColorIndex
                AppClass.ThisApplication.Selection.Interior.Pattern = dispinfo.SubPatternInfo.PatternList(tmppos).DPattern
                AppClass.ThisApplication.Selection.Interior.PatternColorIndex = dispinfo.SubPatternInfo.PatternList(tmppos).DPatternColorIndex
            Case 8
                AppClass.ThisApplication.Selection.Interior.ColorIndex = dispinfo.TotPatternInfo.PatternList(tmppos).DColorIndex
                AppClass.ThisApplication.Selection.Interior.Pattern = dispinfo.TotPatternInfo.PatternList(tmppos).DPattern
                AppClass.ThisApplication.Selection.Interior.PatternColorIndex = dispinfo.TotPatternInfo.PatternList(tmppos).DPatternColorIndex
            ' The fixed styles use Excel palette indexes: -1 is index 15 solid, -2 is index 48
            ' solid, and -3 is index 15 with the gray 8 pattern.
            Case -1
                '('default noactiv MDI
                AppClass.ThisApplication.Selection.Interior.ColorIndex = 15
                AppClass.ThisApplication.Selection.Interior.Pattern = XlPattern.xlPatternSolid
                AppClass.ThisApplication.Selection.Interior.PatternColorIndex = XlPattern.xlPatternAutomatic
            Case -2
                'Fehlerfall -'default für keine Zuweisung
                AppClass.ThisApplication.Selection.Interior.ColorIndex = 48
                AppClass.ThisApplication.Selection.Interior.Pattern = XlPattern.xlPatternSolid
                AppClass.ThisApplication.Selection.Interior.PatternColorIndex = XlPattern.xlPatternAutomatic
            ' -3 differs from -1 only in its pattern, so both fallbacks share one fill color.
            Case -3
                AppClass.ThisApplication.Selection.Interior.ColorIndex = 15
                AppClass.ThisApplication.Selection.Interior.Pattern = XlPattern.xlPatternGray8
                AppClass.ThisApplication.Selection.Interior.PatternColorIndex = XlPattern.xlPatternAutomatic
            ' Any other value, such as a non-empty set whose Sid is outside 1 to 8, leaves the
            ' range's formatting unchanged.
            Case Else
        End Select
    End Sub
End Class
