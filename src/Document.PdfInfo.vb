Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop.Excel


Partial Public Class Document
    Implements System.IDisposable

#Region "Web View Method(Pdf)"
    Public Function GetPdfDBILineNumber() As Integer
        Return dispinfo.ViewParam.PropertyParam.DBILineNumber

    End Function
    ''' <summary>
    ''' Stores the DBI line number and then calls SetDocumentSavedEx with True;
    ''' SetViewItenFormatParam and PdfInfoDataMakeForExcel change view parameters without making
    ''' that call.
    ''' </summary>
    Public Sub SetPdfDBILineNumber(ByVal Data As Integer)
        dispinfo.ViewParam.PropertyParam.DBILineNumber = Data
        SetDocumentSavedEx(True)

    End Sub

    ''' <summary>
    ''' Copies display settings from dispinfo into the view property and web parameters. Each
    ''' alignment block maps an Excel constant to a small code: xlTop or xlLeft gives 0, xlCenter
    ''' gives 1, and xlBottom or xlRight gives 2. Any other alignment value matches no Case, so the
    ''' target field keeps whatever it already held, including a value left from an earlier call.
    ''' </summary>
    Public Sub PdfInfoDataMakeForExcel()
        Dim Ret As Integer
        Dim index As Integer

        ' FormSet(5) feeds both the vertical row setting here and the horizontal row setting in
        ' the next block.
        Select Case dispinfo.FormSet(5).HVerticalAlignment
            Case Microsoft.Office.Interop.Excel.Constants.xlTop
                dispinfo.ViewParam.PropertyParam.MDIRowValign = 0
            Case Microsoft.Office.Interop.Excel.Constants.xlCenter
                dispinfo.ViewParam.PropertyParam.MDIRowValign = 1
            Case Microsoft.Office.Interop.Excel.Constants.xlBottom
                dispinfo.ViewParam.PropertyParam.MDIRowValign = 2
        End Select
        Select Case dispinfo.FormSet(5).HHorizontalAlignment
            Case Microsoft.Office.Interop.Excel.Constants.xlLeft
                dispinfo.ViewParam.PropertyParam.MDIRowAlign = 0
            Case Microsoft.Office.Interop.Excel.Constants.xlCenter
                dispinfo.ViewParam.PropertyParam.MDIRowAlign = 1
            Case Microsoft.Office.Interop.Excel.Constants.xlRight
                dispinfo.ViewParam.PropertyParam.MDIRowAlign = 2
        End Select

        Select Case dispinfo.FormSet(1).HHorizontalAlignment
            Case Microsoft.Office.Interop.Excel.Constants.xlLeft
                dispinfo.ViewParam.PropertyParam.MDIColAlign = 0
            Case Microsoft.Office.Interop.Excel.Constants.xlCenter
                dispinfo.ViewParam.PropertyParam.MDIColAlign = 1
            Case Microsoft.Office.Interop.Excel.Constants.xlRight
                dispinfo.ViewParam.PropertyParam.MDIColAlign = 2
        End Select

        Select Case dispinfo.FormSet(4).HHorizontalAlignment
            Case Microsoft.Office.Interop.Excel.Constants.xlLeft
                dispinfo.ViewParam.PropertyParam.MDISumAlign = 0
            Case Microsoft.Office.Interop.Excel.Constants.xlCenter
                dispinfo.ViewParam.PropertyParam.MDISumAlign = 1
            Case Microsoft.Office.Interop.Excel.Constants.xlRight
                dispinfo.ViewParam.PropertyParam.MDISumAlign = 2
        End Select

        ' The title alignments reuse the FormSet entries of the item alignments above: 5 for rows,
        ' 1 for columns and 4 for sums. A title therefore always receives the same code as its
        ' items.
        Select Case dispinfo.FormSet(5).HHorizontalAlignment
            Case Microsoft.Office.Interop.Excel.Constants.xlLeft
                dispinfo.ViewParam.PropertyParam.MDIRowTTLAlign = 0
            Case Microsoft.Office.Interop.Excel.Constants.xlCenter
                dispinfo.ViewParam.PropertyParam.MDIRowTTLAlign = 1
            Case Microsoft.Office.Interop.Excel.Constants.xlRight
                dispinfo.ViewParam.PropertyParam.MDIRowTTLAlign = 2
        End Select
        Select Case dispinfo.FormSet(1).HHorizontalAlignment
            Case Microsoft.Office.Interop.Excel.Constants.xlLeft
                dispinfo.ViewParam.PropertyParam.MDIColTTLAlign = 0
            Case Microsoft.Office.Interop.Excel.Constants.xlCenter
                dispinfo.ViewParam.PropertyParam.MDIColTTLAlign = 1
            Case Microsoft.Office.Interop.Excel.Constants.xlRight
                dispinfo.ViewParam.PropertyParam.MDIColTTLAlign = 2
        End Select
        Select Case dispinfo.FormSet(4).HHorizontalAlignment
            Case Microsoft.Office.Interop.Excel.Constants.xlLeft
                dispinfo.ViewParam.PropertyParam.MDISumTTLAlign = 0
            Case Microsoft.Office.Interop.Excel.Constants.xlCenter
                dispinfo.ViewParam.PropertyParam.MDISumTTLAlign = 1
            Case Microsoft.Office.Interop.Excel.Constants.xlRight
                dispinfo.ViewParam.PropertyParam.MDISumTTLAlign = 2
        End Select

        ' Row and column totals both take their code from FormSet(2), and both grand totals take
        ' theirs from FormSet(3). Ret only holds the raw alignment value while it is matched.
        Ret = dispinfo.FormSet(2).HHorizontalAlignment
        Select Case Ret
            Case Microsoft.Office.Interop.Excel.Constants.xlLeft
                dispinfo.ViewParam.PropertyParam.MDIRowTotalAlign = 0
            Case Microsoft.Office.Interop.Excel.Constants.xlCenter
                dispinfo.ViewParam.PropertyParam.MDIRowTotalAlign = 1
            Case Microsoft.Office.Interop.Excel.Constants.xlRight
                dispinfo.ViewParam.PropertyParam.MDIRowTotalAlign = 2
        End Select
        Ret = dispinfo.FormSet(2).HHorizontalAlignment
        Select Case Ret
            Case Microsoft.Office.Interop.Excel.Constants.xlLeft
                dispinfo.ViewParam.PropertyParam.MDIColTotalAlign = 0
            Case Microsoft.Office.Interop.Excel.Constants.xlCenter
                dispinfo.ViewParam.PropertyParam.MDIColTotalAlign = 1
            Case Microsoft.Office.Interop.Excel.Constants.xlRight
                dispinfo.ViewParam.PropertyParam.MDIColTotalAlign = 2
        End Select
        Ret = dispinfo.FormSet(3).HHorizontalAlignment
        Select Case Ret
            Case Microsoft.Office.Interop.Excel.Constants.xlLeft
                dispinfo.ViewParam.PropertyParam.MDIRowAllTotalAlign = 0
            Case Microsoft.Office.Interop.Excel.Constants.xlCenter
                dispinfo.ViewParam.PropertyParam.MDIRowAllTotalAlign = 1
            Case Microsoft.Office.Interop.Excel.Constants.xlRight
                dispinfo.ViewParam.PropertyParam.MDIRowAllTotalAlign = 2
        End Select
        Ret = dispinfo.FormSet(3).HHorizontalAlignment
        Select Case Ret
            Case Microsoft.Office.Interop.Excel.Constants.xlLeft
                dispinfo.ViewParam.PropertyParam.MDIColAllTotalAlign = 0
            Case Microsoft.Office.Interop.Excel.Constants.xlCenter
                dispinfo.ViewParam.PropertyParam.MDIColAllTotalAlign = 1
            Case Microsoft.Office.Interop.Excel.Constants.xlRight
                dispinfo.ViewParam.PropertyParam.MDIColAllTotalAlign = 2
        End Select

        ' The null replacement setting is copied across without conversion.
        dispinfo.ViewParam.PropertyParam.NullCode = dispinfo.NullDispReplace

        ' Each boolean option becomes a 0/1 flag. The field is first reset to 0, so a False option
        ' overwrites a 1 left by an earlier call, and it is raised to 1 only when the option is
        ' True.
        dispinfo.ViewParam.PropertyParam.WindowFrame = 0
        If dispinfo.FreezePanes = True Then dispinfo.ViewParam.PropertyParam.WindowFrame = 1

        dispinfo.ViewParam.PropertyParam.DisplayTitle = 0
        If dispinfo.TitleDisp = True Then dispinfo.ViewParam.PropertyParam.DisplayTitle = 1

        dispinfo.ViewParam.PropertyParam.DisplaySearch = 0
        If dispinfo.Kensaku = True Then dispinfo.ViewParam.PropertyParam.DisplaySearch = 1

        ' The row limit is passed through unchanged from DSizeLow.
        dispinfo.ViewParam.PropertyParam.DBILimitRow = dispinfo.DSizeLow

        dispinfo.ViewParam.PropertyParam.MDIGrpSuppMode = 0
        If dispinfo.GroupSup = True Then dispinfo.ViewParam.PropertyParam.MDIGrpSuppMode = 1

        '-Item format-'
        For index = 0 To dispinfo.GJigenSuu - 1
            ' Row item i takes its background from FormSet(i + 6), after its Excel color index is
            ' converted to an RGB value. When GJigenSuu is 0 the loop body never runs.
            dispinfo.ViewParam.WebParam.RowFormat(index).BgColor = AppClass.cSub.ColorIndexToRgbConvert(dispinfo.FormSet(index + 6).PColorIndex)
        Next
        For index = 0 To dispinfo.RJigenSuu - 1
            ' Column items are offset by a further 64 entries, so column index 2 reads
            ' FormSet(72).
            dispinfo.ViewParam.WebParam.ColFormat(index).BgColor = AppClass.cSub.ColorIndexToRgbConvert(dispinfo.FormSet(index + 64 + 6).PColorIndex)

        Next
        For index = 0 To dispinfo.SyuukeiSuu - 1
            ' Sum items sit after two blocks of 64 plus the first 6, so sum index 0 reads
            ' FormSet(134) and sum index 3 reads FormSet(137).
            dispinfo.ViewParam.WebParam.SumFormat(index).BgColor = AppClass.cSub.ColorIndexToRgbConvert(dispinfo.FormSet(index + 64 + 64 + 6).PColorIndex)
        Next
    End Sub

    ''' <summary>
    ''' Returns one item's format entry. Id 1 selects the row list, 2 the column list and 3 the sum
    ''' list, and Pos is used as the index with no range check. Any other Id returns the default
    ''' built by ViewItemFormatParamInit, so Id 0 yields a default entry rather than an error.
    ''' </summary>
    Public Function GetViewItenFormatParam(ByVal Id As Integer, ByVal Pos As Integer) As CommonTypeDef.ItemFormatParam
        Dim Data As CommonTypeDef.ItemFormatParam

        Data = AppClass.cSub.ViewItemFormatParamInit

        Select Case Id
            Case 1
                Return dispinfo.ViewParam.WebParam.RowFormat(Pos)
            Case 2
                Return dispinfo.ViewParam.WebParam.ColFormat(Pos)
            Case 3
                Return dispinfo.ViewParam.WebParam.SumFormat(Pos)
        End Select

        Return Data
    End Function

    ''' <summary>
    ''' Uses the same Id codes as GetViewItenFormatParam. An Id outside 1 to 3 is ignored and
    ''' nothing changes.
    ''' </summary>
    Public Sub SetViewItenFormatParam(ByVal Id As Integer, ByVal Pos As Integer, ByVal Data As CommonTypeDef.ItemFormatParam)

        Select Case Id
            Case 1
                dispinfo.ViewParam.WebParam.RowFormat(Pos) = Data
            Case 2
                dispinfo.ViewParam.WebParam.ColFormat(Pos) = Data
            Case 3
                dispinfo.ViewParam.WebParam.SumFormat(Pos) = Data
        End Select

    End Sub
#End Region

#Region "Dispose"
    ''' <summary>
    ''' Disposing the document releases only cApi; dispinfo and its view parameters are left as they
    ''' are.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        cApi.Dispose()
    End Sub

#End Region

End Class
