' Formats the active Excel sheet for a display that is driven by DocClass control data. Both
' routines walk a grid anchored at DocClass.GetStartkiten(). GetControlData(1, i) gives a code for
' each row, GetControlData(2, i) gives a code for each column, and -999 ends either list.
' SpecialPatternItemCenter centres and unmerges the cells of rows coded 0.
' SpecialPatternDefultPattern passes column ranges, and then the single cells of rows coded 0, to
' DocClass.DefultColorStart. Every loop polls DisplayCancelPro and returns at once when it reports
' a cancel.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class SheetDisplay
    Implements System.IDisposable

    ''' <summary>
    ''' 'ٰn'
    ''' </summary>
    ''' <param name="Id"></param>
    ''' <remarks></remarks>
    Private Sub SpecialPatternItemCenter(ByVal Id As Integer)
        Dim Kten As Integer
        Dim MinStartKiten As Integer = 1
        Dim EndKiten As Integer

        ' The first row is 1, or 4 when Id is 2 or 3 and GetSortId(1, 2, 0) returns 0.
        If Id = 2 Or Id = 3 Then
            If DocClass.GetSortId(1, 2, 0) = 0 Then
                MinStartKiten = 4
            End If
        End If

        ' EndKiten equals the start row, so for any Id other than 3 only that single row is
        ' handled. Id 3 skips the end test and runs until the row codes return -999.
        EndKiten = MinStartKiten

        Dim WorkCanpas As Excel.Range

        Dim gd As Integer = MinStartKiten
        While True
            '·²Ü
            If Id = 3 Then
            ElseIf gd > EndKiten Then
                Exit While
            End If

            If DisplayCancelPro() Then
                Exit Sub
            End If

            '  ÒÜ0
            Kten = DocClass.GetControlData(1, gd - 1)
            If Kten = -999 Then
                Exit While
            End If

            If Kten = 0 Then
                Dim idcount As Integer = 1
                While True
                    '·²Ü
                    If DisplayCancelPro() Then
                        Exit Sub
                    End If

                    ' Let elId
                    Kten = DocClass.GetControlData(2, idcount - 1)
                    If Kten = -999 Then
                        Exit While
                    End If

                    ' Cells(gd, idcount) is relative to the start cell, so with a start of B2, gd
                    ' 4 and idcount 3 the target is D5.
                    WorkCanpas = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(gd, idcount)

                    WorkCanpas.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                    WorkCanpas.VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
                    WorkCanpas.WrapText = False
                    WorkCanpas.Orientation = 0
                    WorkCanpas.AddIndent = False
                    WorkCanpas.ShrinkToFit = False
                    WorkCanpas.MergeCells = False

                    idcount += 1
                End While
            End If

            gd += 1
        End While

        WorkCanpas = Nothing
    End Sub

    ''' <summary>
    ''' ܽè f't'
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SpecialPatternDefultPattern(ByVal Id As Integer)
        Dim Kmoku As Integer
        Dim Kten As Integer
        Dim Kpaturn As String
        Dim Msg As String
        Dim Kmk As Integer
        Dim Kmj As Integer
        Dim kmo As Integer
        Dim Kmz As Integer
        Dim Kmp As Integer

        ' In this first pass Kten is the 1-based column index. Kmk, Kmj, kmo and Kmz count the
        ' columns seen in each code category and are passed to DefultColorStart as its running
        ' index.
        Kten = 1
        Kmk = 0
        Kmj = 0
        kmo = 0
        Kmz = 0

        Dim WorkCanpas As Excel.Range

        ' Ù0"I˜
        ' ܌¡Oˆ˜	 pattern  0
        While True
            '·²Ü
            If DisplayCancelPro() Then
                Exit Sub
            End If

            ' Let elId

            ' ÒÜ0
            Kmp = DocClass.GetControlData(2, Kten - 1)
            If Kmp = -999 Then
                Exit While
            End If

            ' ---[ Axis ]---
            '  (X,Y)
            Kmoku = DocClass.GetDspGyoSuu()

            ' Kpaturn begins at row 1 and Msg at row 2 of the column. Both are later extended down
            ' to the row returned by GetDspGyoSuu.
            WorkCanpas = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(1, Kten)

            Kpaturn = WorkCanpas.Address(False)


            WorkCanpas = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(2, Kten)

            Msg = WorkCanpas.Address(False)

            ' With a sort id of 0 for Id 2 or 3, the ranges start at rows 4 and 5 instead,
            ' matching the start row of the row loops.
            If Id = 2 Or Id = 3 Then
                If DocClass.GetSortId(1, 2, 0) = 0 Then

                    WorkCanpas = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(4, Kten)

                    Kpaturn = WorkCanpas.Address(False)

                    WorkCanpas = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(5, Kten)

                    Msg = WorkCanpas.Address(False)
                End If
            End If



            WorkCanpas = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(Kmoku, Kten)

            ' Example: with start B2, column 3 and Kmoku 20, Msg becomes $D3:$D21 and Kpaturn
            ' becomes $D2:$D21. Address(False) leaves the row relative and the column absolute.
            Msg += ":"
            Msg += WorkCanpas.Address(False)

            Kpaturn += ":"
            Kpaturn += WorkCanpas.Address(False)

            WorkCanpas = Nothing

            ' --[ /Axis ]---

            Select Case Kmp
                ' Codes 0 and positive colour Msg, which leaves out the first row. The -99 code
                ' and other negatives colour Kpaturn, which includes it. Each counter advances
                ' even when the colour count check skips the call.
                Case 0
                    If Me.DocClass.GetDefultColorCount(2) <> 0 Then
                        DocClass.DefultColorStart(1, Msg, 2, Kmk, Kmk)
                    End If
                    Kmk += 1
                Case Is > 0
                    If Me.DocClass.GetDefultColorCount(6) <> 0 Then
                        DocClass.DefultColorStart(1, Msg, 6, Kmj, Kmj)
                    End If
                    Kmj += 1
                ' The -99 code must be tested before Case Is < 0, or the general negative branch
                ' would take it. It prefers colour set 8 and falls back to set 6.
                Case -99    'ٰܱ
                    If Me.DocClass.GetDefultColorCount(8) <> 0 Then
                        DocClass.DefultColorStart(1, Kpaturn, 8, kmo, kmo)
                    ElseIf Me.DocClass.GetDefultColorCount(6) <> 0 Then
                        DocClass.DefultColorStart(1, Kpaturn, 6, kmo, kmo)
                    End If
                    kmo += 1
                ' Other negative codes use set 7 and fall back to set 6.
                Case Is < 0
                    If Me.DocClass.GetDefultColorCount(7) <> 0 Then
                        DocClass.DefultColorStart(1, Kpaturn, 7, Kmz, Kmz)
                    ElseIf Me.DocClass.GetDefultColorCount(6) <> 0 Then
                        DocClass.DefultColorStart(1, Kpaturn, 6, Kmz, Kmz)
                    End If
                    Kmz += 1
            End Select

            Kten += 1
        End While

        ' The second pass reuses Kten as a row index, with the same start-row rules as
        ' SpecialPatternItemCenter, and the category counters restart at 0.
        Kten = 1
        If Id = 2 Or Id = 3 Then
            If DocClass.GetSortId(1, 2, 0) = 0 Then
                Kten = 4
            End If
        End If

        Kmk = 0
        Kmj = 0
        kmo = 0
        Kmz = 0

        Dim EndKiten As Integer = Kten

        While True
            ' }Oˆ˜‘'"d1"'ݲŞ
            If Id = 3 Then
            ElseIf Kten > EndKiten Then
                Exit While
            End If

            If DisplayCancelPro() Then
                Exit Sub
            End If

            ' ÒÜ0
            Kmoku = DocClass.GetControlData(1, Kten - 1)
            If Kmoku = -999 Then
                Exit While
            End If

            ' Only rows coded 0 are coloured cell by cell. Columns coded 0 use set 1, and every
            ' other code uses set 5 with its own counter. Unlike the first pass, no colour count
            ' is checked.
            If Kmoku = 0 Then
                Dim idcount As Integer = 1
                While True
                    '·²Ü
                    If DisplayCancelPro() Then
                        Exit Sub
                    End If

                    ' Let elId
                    Kmoku = DocClass.GetControlData(2, idcount - 1)
                    If Kmoku = -999 Then
                        Exit While
                    End If

                    WorkCanpas = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(Kten, idcount)

                    Msg = WorkCanpas.Address(False)

                    Select Case Kmoku
                        Case 0
                            DocClass.DefultColorStart(1, Msg, 1, Kmk, Kmk)
                            Kmk += 1
                        Case -99    'ٰܱ
                            DocClass.DefultColorStart(1, Msg, 5, kmo, kmo)
                            kmo += 1
                        Case Is > 0
                            DocClass.DefultColorStart(1, Msg, 5, Kmj, Kmj)
                            Kmj += 1
                        Case Is < 0
                            DocClass.DefultColorStart(1, Msg, 5, Kmz, Kmz)
                            Kmz += 1
                    End Select

                    idcount += 1
                End While
            End If

            Kten += 1
        End While

    End Sub

End Class
