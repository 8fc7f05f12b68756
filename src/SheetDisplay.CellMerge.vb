' Merges and centres the label areas of a data list on the active sheet. The two merge helpers
' work relative to the top-left cell of a base range. They turn a start cell and an end cell into
' one A1 address, then select that block and merge it. ListJigenSuukeiCenter reads the layout and
' the per-dimension counts from DocClass and passes row and column bounds for each area to
' ListNameCenter. Every step works through ActiveSheet and Selection, so each call leaves the
' sheet's selection changed.
Imports System.Web.Services.Protocols
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Math
Imports System.Drawing.Imaging
Imports Microsoft.Office.Tools.Excel
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel
Imports System.Windows.Forms

Partial Public Class SheetDisplay
    Implements IDisposable

#Region "データリストの為のシート内操作"

#Region "セルの結合、表示"

    Private Sub ListUpdateCellMerge(ByVal id As Integer, ByVal kt As String, ByVal i As Integer, ByVal j As Integer, ByVal k As Integer)
        'id = 1 ならば、新項目名行を基調や行です。
        'idが２以上ならば、その時から'シートのセル結合を行います。
        Dim sngAdr1 As String
        Dim sngAdr2 As String
        Dim Rang_kt As Excel.Range

        ' When id is 1, i is the column and k and j run down the rows; otherwise i is the row and
        ' k and j run across the columns. Cells is 1-based from the top-left of kt, so kt="B3",
        ' i=2, k=1 gives C3.
        If id = 1 Then
            Rang_kt = AppClass.ThisApplication.ActiveSheet.Range(kt).Cells(k, i)
        Else
            Rang_kt = AppClass.ThisApplication.ActiveSheet.Range(kt).Cells(i, k)
        End If
        ' Address(False) gives an A1 reference with an absolute column and a relative row, such as
        ' "$C3".
        sngAdr1 = Rang_kt.Address(False)

        sngAdr2 = sngAdr1
        sngAdr2 = sngAdr2 & ":"
        Rang_kt = Nothing
        If id = 1 Then
            ' The block ends one before j. With kt="B3", i=2, k=1, j=5 and id=1, the end cell is
            ' Cells(4,2), which is C6, so "$C3:$C6" is merged.
            Rang_kt = AppClass.ThisApplication.ActiveSheet.Range(kt).Cells(j - 1, i)
        Else
            Rang_kt = AppClass.ThisApplication.ActiveSheet.Range(kt).Cells(i, j - 1)
        End If
        sngAdr1 = Rang_kt.Address(False)

        sngAdr2 = sngAdr2 & sngAdr1
        Rang_kt = Nothing
        ' Turning alerts off suppresses the prompt Excel shows when the merged cells hold more
        ' than one value. Alerts are switched back on after the merge.
        AppClass.ThisApplication.DisplayAlerts = False
        AppClass.ThisApplication.ActiveSheet.Range(sngAdr2).Select()
        With AppClass.ThisApplication.Selection
            .MergeCells = True
        End With

        AppClass.ThisApplication.DisplayAlerts = True
    End Sub
    Private Sub ListUpdateCellMerge1(ByVal id As Integer, ByVal kt As String, ByVal i As Integer, ByVal j As Integer, ByVal k As Integer)
        'id = 1 ならば、新項目名行を基調や行です。
        'idが２以上ならば、その時から'シートのセル結合を行います。
        Dim sngAdr1 As String
        Dim sngAdr2 As String
        Dim Rang_kt As Excel.Range

        If id = 1 Then
            Rang_kt = AppClass.ThisApplication.ActiveSheet.Range(kt).Cells(k, i)
        Else
            Rang_kt = AppClass.ThisApplication.ActiveSheet.Range(kt).Cells(i, k)
        End If
        sngAdr1 = Rang_kt.Address(False)

        sngAdr2 = sngAdr1
        sngAdr2 = sngAdr2 & ":"
        Rang_kt = Nothing
        If id = 1 Then
            ' Unlike ListUpdateCellMerge, the block reaches one past j. With the same inputs
            ' (kt="B3", i=2, k=1, j=5, id=1), the end is Cells(6,2), which is C8.
            Rang_kt = AppClass.ThisApplication.ActiveSheet.Range(kt).Cells(j + 1, i)
        Else
            Rang_kt = AppClass.ThisApplication.ActiveSheet.Range(kt).Cells(i, j + 1)
        End If
        sngAdr1 = Rang_kt.Address(False)

        sngAdr2 = sngAdr2 & sngAdr1
        Rang_kt = Nothing
        AppClass.ThisApplication.DisplayAlerts = False
        AppClass.ThisApplication.ActiveSheet.Range(sngAdr2).Select()
        With AppClass.ThisApplication.Selection
            .MergeCells = True
        End With

        AppClass.ThisApplication.DisplayAlerts = True
    End Sub

    Private Sub ListJigenSuukeiCenter()
        Dim sAdr1 As String
        Dim idx1 As Integer
        Dim idx2 As Integer
        Dim idx3 As Integer
        Dim rg_kt As Excel.Range

        If DocClass.GetSyuukeiLayout = 1 Then
            If DocClass.GetJigenJituDispSuu(1) <> 0 Then
                '項目欄
                idx1 = DocClass.GetJigenJituDispSuu(2) + DocClass.GetJigenJituDispSuu(4)
                ' In layout 1 the item row comes after the rows counted by GetJigenJituDispSuu(2)
                ' and (4). It spans from column 1 to the count in (1).
                ListNameCenter(1, idx1, 1, idx1, DocClass.GetJigenJituDispSuu(1))
            End If

            If DocClass.GetJigenJituDispSuu(2) <> 0 Then
                '見出し欄    上辺の下です
                idx1 = DocClass.GetJigenJituDispSuu(1)
                ' If (1) is zero, the value is raised to 1 so the bound passed on is never a zero
                ' column or row.
                If idx1 = 0 Then
                    idx1 = 1
                End If
                ListNameCenter(2, 1, idx1, DocClass.GetJigenJituDispSuu(2), idx1)
            End If


            If DocClass.GetJigenJituDispSuu(4) <> 0 Then
                'dimSuu(4)は見出し欄の次元数
                For idx3 = 0 To DocClass.GetJigenJituDispSuu(4) - 1
                    ' These bounds stay the same on every pass of the loop. Only the third
                    ' argument, idx1 + idx3, steps once for each of the (4) rows.
                    idx1 = DocClass.GetJigenJituDispSuu(2) + 1
                    idx2 = DocClass.GetJigenJituDispSuu(1) + 1
                    '上部のシートセルの列レートルの位置にある
                    '項目名行は複数ある
                    '見出し欄
                    ListNameCenter(3, idx1, idx2, idx1 + idx3, DocClass.GetDspRetuSuu)
                Next idx3
            End If
        Else
            'シート上部から項目名列を探す処理
            '項目名枠の範囲を探す処理を行う。
            'idx1は表示次元数
            '項目欄
            If DocClass.GetSpaceRowDelete() = 0 Then
                ' When space rows are kept, the item row sits one below the (2) rows.
                idx1 = DocClass.GetJigenJituDispSuu(2) + 1
                ListNameCenter(1, idx1, 1, idx1, DocClass.GetDspRetuSuu)
                rg_kt = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(idx1, DocClass.GetJigenJituDispSuu(1) + 1)
                sAdr1 = rg_kt.Address(False)
                rg_kt = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()).Cells(idx1, DocClass.GetDspRetuSuu)
                sAdr1 = sAdr1 & ":" & rg_kt.Address(False)
                AppClass.ThisApplication.ActiveSheet.Range(sAdr1).Select()

                ' Colour index 15 in a solid pattern shades the item row from column (1)+1 through
                ' GetDspRetuSuu.
                AppClass.ThisApplication.Selection.Interior.ColorIndex = 15
                AppClass.ThisApplication.Selection.Interior.Pattern = Excel.XlPattern.xlPatternSolid
                AppClass.ThisApplication.Selection.Interior.PatternColorIndex = Excel.XlPattern.xlPatternAutomatic
                rg_kt = Nothing
            ElseIf DocClass.GetJigenJituDispSuu(1) <> 0 Then
                '項目欄
                idx1 = DocClass.GetJigenJituDispSuu(2)
                ListNameCenter(1, idx1, 1, idx1, DocClass.GetJigenJituDispSuu(1))
            End If

            If DocClass.GetJigenJituDispSuu(2) <> 0 Then
                '見出し欄
                If DocClass.GetSpaceRowDelete() = 0 Then
                    idx1 = DocClass.GetJigenJituDispSuu(1) + 1
                Else
                    ' When space rows are deleted, the offset uses (5) instead of the fixed 1.
                    idx1 = DocClass.GetJigenJituDispSuu(1) + DocClass.GetJigenJituDispSuu(5)
                End If
                If idx1 = 0 Then
                    idx1 = 1
                End If
                ListNameCenter(2, 1, idx1, DocClass.GetJigenJituDispSuu(2), idx1)
            End If

            If DocClass.GetJigenJituDispSuu(4) <> 0 Then
                '指標欄
                idx1 = DocClass.GetJigenJituDispSuu(2) + 2
                idx2 = DocClass.GetJigenJituDispSuu(1) + 1
                ' With space rows deleted, the indicator area starts one row higher.
                If DocClass.GetSpaceRowDelete() > 0 Then
                    idx1 = idx1 - 1
                End If
                ' The last column is idx2 + (5) - 1. For example, with (1)=2 and (5)=3, columns 3
                ' to 5 are used.
                ListNameCenter(3, idx1, idx2, DocClass.GetDspGyoSuu(), idx2 + DocClass.GetJigenJituDispSuu(5) - 1)
            End If
        End If
    End Sub

#End Region


#End Region
End Class
