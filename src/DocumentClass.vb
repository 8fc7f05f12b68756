' Stores and edits per-item display formats in dispinfo: background pattern, digit counts, format
' copies between items, the total display mode and default colours. Callers name an item by a kind
' id (0 axis item, 1 title, 2 data, 3 analysis) and an index. The methods ending in 1 convert
' these to a flat slot, and the methods ending in 2 add 6 to that slot to index FormSet or
' KetaSuu. ItemPatternStart2 and ItemPatternEnd2 work as a pair sharing the freescell flag. The
' first paints a stored background onto cell Cname, adding two hidden top rows and frozen panes
' for axis items. The second reads the edited background back, deletes two top rows and undoes any
' freeze the first set. Several setters call SetDocumentSavedEx(True) after changing stored
' settings.
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class Document
    Implements IDisposable

#Region "書式データ"
    '----------書式設定共通---------
    Public Sub ItemPatternStart2(ByVal id As Integer, ByVal Cname As String, ByVal pos As Integer)
        Dim st As Integer
        Dim ct As Integer
        Dim r As Integer
        ' freescell is reset on every call and set True only when this method turns freeze panes
        ' on, so ItemPatternEnd2 undoes only a freeze it knows this pair created.
        freescell = False

        ' Only axis items (id 0) get the hidden rows and frozen panes; for other ids the method
        ' just selects Cname and paints it.
        If id = 0 Then '主軸項目で0なら挿入
            If AppClass.ThisApplication.ActiveWindow.FreezePanes = False Then
                ' Selects the cell one row below the top-left cell of the SKiten range, so
                ' freezing keeps the rows above that cell in view.
                AppClass.ThisApplication.ActiveSheet.Range(dispinfo.SKiten).Cells(2, 1).Select()
                AppClass.ThisApplication.ActiveWindow.FreezePanes = True
                freescell = True
            End If
            ' RunSheetUpdate is 1 and screen updating is off only while the rows are inserted;
            ' both are restored at the end of this block.
            AppClass.cSub.RunSheetUpdate = 1
            AppClass.ThisApplication.ScreenUpdating = False
            AppClass.cSub.WorkCellsClear() 'フリーセル計算クリア
            ' Each Insert on the selected row 1 pushes the sheet down one row, and the new row is
            ' hidden, so two hidden rows end up on top; ItemPatternEnd2 deletes two rows at row 1
            ' afterwards.
            AppClass.ThisApplication.ActiveSheet.Rows("1:1").Select()
            AppClass.ThisApplication.Selection.Insert(Shift:=Excel.XlInsertShiftDirection.xlShiftDown)
            AppClass.ThisApplication.Selection.EntireRow.Hidden = True
            AppClass.ThisApplication.Selection.Insert(Shift:=Excel.XlInsertShiftDirection.xlShiftDown)
            AppClass.ThisApplication.Selection.EntireRow.Hidden = True
            System.Windows.Forms.Application.DoEvents()
            AppClass.ThisApplication.ScreenUpdating = True
            AppClass.cSub.RunSheetUpdate = 0
        End If

        AppClass.ThisApplication.ActiveSheet.Range(Cname).Select() '起点部まで移動
        ' pos is taken as an already converted slot, the same kind of value ItemPatternEnd2
        ' receives; the stored record sits 6 entries further on, so pos 83 reads FormSet(89).
        r = pos + 6
        AppClass.ThisApplication.Selection.Interior.ColorIndex = dispinfo.FormSet(r).IPColorIndex
        AppClass.ThisApplication.Selection.Interior.Pattern = dispinfo.FormSet(r).IPPattern
        AppClass.ThisApplication.Selection.Interior.PatternColorIndex = dispinfo.FormSet(r).IPPatternColorIndex

    End Sub

    ''' <summary>
    ''' Converts a kind id and index to a flat slot, then passes it to ItemPatternEnd2. With
    ''' JigenTotal 10: title pos 2 gives 12, data pos 3 gives 77, analysis pos 0 gives 138. An axis
    ''' pos at or past DJigenSuu (say 4, with pos 5) gives 10+192+1 = 203, while a smaller axis pos
    ''' uses MaskItemIdList(pos) minus 1. Any other id is itself used as the slot, and pos is
    ''' ignored.
    ''' </summary>
    Public Sub ItemPatternEnd1(ByVal id As Integer, ByVal pos As Integer, ByVal Cname As String)
        Dim kkpos As Integer

        If id = 1 Then 'タイトル
            kkpos = dispinfo.JigenTotal + pos
        ElseIf id = 2 Then 'データ
            kkpos = dispinfo.JigenTotal + 64 + pos
        ElseIf id = 3 Then '分析
            kkpos = dispinfo.JigenTotal + 64 + 64 + pos
        ElseIf id = 0 Then '主軸項目
            If pos < dispinfo.DJigenSuu Then
                kkpos = dispinfo.MaskItemIdList(pos) - 1
            Else
                kkpos = dispinfo.JigenTotal + 64 + 64 + 64 + pos - dispinfo.DJigenSuu
            End If
        Else
            kkpos = id
        End If
        ItemPatternEnd2(Cname, kkpos)
    End Sub

    ''' <summary>
    ''' Reads the background of Cname back into FormSet(pos+6), then deletes two rows at row 1 and
    ''' returns the selection to the start cell. The two deletions run on every call, whatever id
    ''' the earlier ItemPatternStart2 call had.
    ''' </summary>
    Public Sub ItemPatternEnd2(ByVal Cname As String, ByVal pos As Integer)
        Dim y As System.Exception
        Dim st As Integer
        Dim ct As Integer
        Dim r As Integer

        AppClass.ThisApplication.ActiveSheet.Range(Cname).Select() '起点部まで移動
        r = pos + 6
        ' A failure on any read is swallowed. Properties read before it stay updated, and the rest
        ' keep their old values.
        Try
            dispinfo.FormSet(r).IPColorIndex = AppClass.ThisApplication.Selection.Interior.ColorIndex
            dispinfo.FormSet(r).IPPattern = AppClass.ThisApplication.Selection.Interior.Pattern
            dispinfo.FormSet(r).IPPatternColorIndex = AppClass.ThisApplication.Selection.Interior.PatternColorIndex
        Catch y
        End Try
        ' SCEventCtl is True and RunSheetUpdate is 1 only while the rows are deleted and the
        ' selection moves back; both are cleared afterwards.
        SCEventCtl = True
        AppClass.cSub.RunSheetUpdate = 1
        AppClass.ThisApplication.ScreenUpdating = False
        AppClass.ThisApplication.ActiveSheet.Rows("1:1").Select()
        AppClass.ThisApplication.Selection.Delete(Shift:=Excel.XlInsertShiftDirection.xlShiftDown)
        AppClass.ThisApplication.Selection.Delete(Shift:=Excel.XlInsertShiftDirection.xlShiftDown)

        ' Moves the selection to the cell named by GetStartkiten once the two rows are gone.
        AppClass.ThisApplication.ActiveSheet.Range(GetStartkiten()).Select() '起点部まで移動
        System.Windows.Forms.Application.DoEvents()
        AppClass.ThisApplication.ScreenUpdating = True
        AppClass.cSub.RunSheetUpdate = 0
        SCEventCtl = False
        ' Unfreezes only if ItemPatternStart2 froze the panes, then clears the flag so a later
        ' call leaves panes the user froze alone.
        If freescell Then
            AppClass.ThisApplication.ActiveWindow.FreezePanes = False
            freescell = False
        End If
        SetDocumentSavedEx(True)
    End Sub

#End Region

#Region "ユーザー設定データ"
    '------- 書式種類桁数取得
#Region "書式種類桁数取得"
    ''' <summary>
    ''' Axis positions below DJigenSuu are looked up in MaskItemIdList here, so such a pos
    ''' must be a valid index into that list. The same holds for SetSyoShikiKeta1.
    ''' </summary>
    Public Function GetSyoShikiKeta1(ByVal id As Integer, ByVal pos As Integer) As Integer
        Dim kkpos As Integer
        '----- 位置変換
        If id = 1 Then 'タイトル
            kkpos = dispinfo.JigenTotal + pos
        ElseIf id = 2 Then 'データ
            kkpos = dispinfo.JigenTotal + 64 + pos
        ElseIf id = 3 Then '分析
            kkpos = dispinfo.JigenTotal + 64 + 64 + pos
        ElseIf id = 0 Then '主軸項目
            If pos < dispinfo.DJigenSuu Then
                kkpos = dispinfo.MaskItemIdList(pos) - 1
            Else
                ' Axis indexes from DJigenSuu up go after three 64-wide blocks that start at
                ' JigenTotal; for example, JigenTotal 20, DJigenSuu 3 and pos 3 give slot 212.
                kkpos = dispinfo.JigenTotal + 64 + 64 + 64 + pos - dispinfo.DJigenSuu
            End If
        Else
            kkpos = id
        End If
        Return GetSyoShikiKeta2(kkpos)
    End Function

    ''' <summary>
    ''' Turns a slot into an array index with no bounds check: pos 77 reads KetaSuu(83), so pos+6
    ''' must lie inside KetaSuu.
    ''' </summary>
    Public Function GetSyoShikiKeta2(ByVal pos As Integer) As Integer
        '----- 書式種類桁数取得
        Dim r As Integer
        r = pos + 6
        Return dispinfo.KetaSuu(r)
    End Function
#End Region
    '--------- 書式種類桁数設定
#Region "書式種類桁数設定"
    ''' <summary>
    ''' Uses the same id and index conversion as GetSyoShikiKeta1, then stores Keta through
    ''' SetSyoShikiKeta2.
    ''' </summary>
    Public Sub SetSyoShikiKeta1(ByVal id As Integer, ByVal pos As Integer, ByVal Keta As Integer)
        Dim kkpos As Integer
        '----- 位置変換
        If id = 1 Then 'タイトル
            kkpos = dispinfo.JigenTotal + pos
        ElseIf id = 2 Then 'データ
            kkpos = dispinfo.JigenTotal + 64 + pos
        ElseIf id = 3 Then '分析
            kkpos = dispinfo.JigenTotal + 64 + 64 + pos
        ElseIf id = 0 Then '主軸項目
            If pos < dispinfo.DJigenSuu Then
                kkpos = dispinfo.MaskItemIdList(pos) - 1
            Else
                kkpos = dispinfo.JigenTotal + 64 + 64 + 64 + pos - dispinfo.DJigenSuu
            End If
        Else
            kkpos = id
        End If
        SetSyoShikiKeta2(kkpos, Keta)
    End Sub

    Public Sub SetSyoShikiKeta2(ByVal pos As Integer, ByVal Keta As Integer)
        Dim r As Integer
        r = pos + 6
        ' SetDocumentSavedEx(True) follows the stored change, as in ItemPatternEnd2 and
        ' SetSyoShikiKetaId.
        dispinfo.KetaSuu(r) = Keta
        SetDocumentSavedEx(True)
    End Sub
#End Region
    '-------表示書式コピー
    Public Sub SyoShikiCopy(ByVal PosId As Integer, ByVal SId As Integer, ByVal FromPos As Integer, ByVal ToPos As Integer)
        Dim Fpos As Integer
        Dim Tpos As Integer

        ' From and to positions go through the same conversion as GetSyoShikiKeta1, each on its
        ' own. An axis copy can therefore take one side from MaskItemIdList and the other from the
        ' block after the three 64-wide ranges.
        If PosId = 1 Then 'タイトル
            Fpos = dispinfo.JigenTotal + FromPos
            Tpos = dispinfo.JigenTotal + ToPos
        ElseIf PosId = 2 Then 'データ
            Fpos = dispinfo.JigenTotal + 64 + FromPos
            Tpos = dispinfo.JigenTotal + 64 + ToPos
        ElseIf PosId = 3 Then '分析
            Fpos = dispinfo.JigenTotal + 64 + 64 + FromPos
            Tpos = dispinfo.JigenTotal + 64 + 64 + ToPos
        ElseIf PosId = 0 Then '主軸項目
            If FromPos < dispinfo.DJigenSuu Then
                Fpos = dispinfo.MaskItemIdList(FromPos) - 1
            Else
                Fpos = dispinfo.JigenTotal + 64 + 64 + 64 + FromPos - dispinfo.DJigenSuu
            End If
            If ToPos < dispinfo.DJigenSuu Then
                Tpos = dispinfo.MaskItemIdList(ToPos) - 1
            Else
                Tpos = dispinfo.JigenTotal + 64 + 64 + 64 + ToPos - dispinfo.DJigenSuu
            End If
        End If
        ' Any PosId other than 0 to 3 leaves both positions at 0, so slot 6 is copied onto itself.
        ' SId picks which group of fields is copied; 7 copies the digit count in KetaSuu rather
        ' than a FormSet field.
        Select Case SId
            ' Each case copies only its own group of fields, leaving the target's other fields as
            ' they were; an SId outside 1 to 7 copies nothing.
            Case 1 '表示形式
                dispinfo.FormSet(Tpos + 6).TNumberFormatLocal = dispinfo.FormSet(Fpos + 6).TNumberFormatLocal
            Case 2 '配置
                dispinfo.FormSet(Tpos + 6).HHorizontalAlignment = dispinfo.FormSet(Fpos + 6).HHorizontalAlignment
                dispinfo.FormSet(Tpos + 6).HVerticalAlignment = dispinfo.FormSet(Fpos + 6).HVerticalAlignment
                dispinfo.FormSet(Tpos + 6).HWrapText = dispinfo.FormSet(Fpos + 6).HWrapText
                dispinfo.FormSet(Tpos + 6).HOrientation = dispinfo.FormSet(Fpos + 6).HOrientation
                dispinfo.FormSet(Tpos + 6).HAddIndent = dispinfo.FormSet(Fpos + 6).HAddIndent
                dispinfo.FormSet(Tpos + 6).HIndentLevel = dispinfo.FormSet(Fpos + 6).HIndentLevel
                dispinfo.FormSet(Tpos + 6).HShrinkToFit = dispinfo.FormSet(Fpos + 6).HShrinkToFit
                dispinfo.FormSet(Tpos + 6).HMergeCells = dispinfo.FormSet(Fpos + 6).HMergeCells
            Case 3 'フォント
                dispinfo.FormSet(Tpos + 6).Fname = dispinfo.FormSet(Fpos + 6).Fname
                dispinfo.FormSet(Tpos + 6).FFontStyle = dispinfo.FormSet(Fpos + 6).FFontStyle
                dispinfo.FormSet(Tpos + 6).Fsize = dispinfo.FormSet(Fpos + 6).Fsize
                dispinfo.FormSet(Tpos + 6).FStrikethrough = dispinfo.FormSet(Fpos + 6).FStrikethrough
                dispinfo.FormSet(Tpos + 6).FSuperscript = dispinfo.FormSet(Fpos + 6).FSuperscript
                dispinfo.FormSet(Tpos + 6).FSubscript = dispinfo.FormSet(Fpos + 6).FSubscript
                dispinfo.FormSet(Tpos + 6).FOutlineFont = dispinfo.FormSet(Fpos + 6).FOutlineFont
                dispinfo.FormSet(Tpos + 6).FShadow = dispinfo.FormSet(Fpos + 6).FShadow
                dispinfo.FormSet(Tpos + 6).FUnderline = dispinfo.FormSet(Fpos + 6).FUnderline
                dispinfo.FormSet(Tpos + 6).FColorIndex = dispinfo.FormSet(Fpos + 6).FColorIndex
            Case 4 '罫線
                dispinfo.FormSet(Tpos + 6).KDownLineStyle = dispinfo.FormSet(Fpos + 6).KDownLineStyle
                dispinfo.FormSet(Tpos + 6).KUpLineStyle = dispinfo.FormSet(Fpos + 6).KUpLineStyle
                dispinfo.FormSet(Tpos + 6).KTopLineStyle = dispinfo.FormSet(Fpos + 6).KTopLineStyle
                dispinfo.FormSet(Tpos + 6).KTopWeight = dispinfo.FormSet(Fpos + 6).KTopWeight
                dispinfo.FormSet(Tpos + 6).KTopColorIndex = dispinfo.FormSet(Fpos + 6).KTopColorIndex
                dispinfo.FormSet(Tpos + 6).KBottomLineStyle = dispinfo.FormSet(Fpos + 6).KBottomLineStyle
                dispinfo.FormSet(Tpos + 6).KBottomWeight = dispinfo.FormSet(Fpos + 6).KBottomWeight
                dispinfo.FormSet(Tpos + 6).KBottomColorIndex = dispinfo.FormSet(Fpos + 6).KBottomColorIndex
                dispinfo.FormSet(Tpos + 6).KRightLineStyle = dispinfo.FormSet(Fpos + 6).KRightLineStyle
                dispinfo.FormSet(Tpos + 6).KRightWeight = dispinfo.FormSet(Fpos + 6).KRightWeight
                dispinfo.FormSet(Tpos + 6).KRightColorIndex = dispinfo.FormSet(Fpos + 6).KRightColorIndex
                dispinfo.FormSet(Tpos + 6).KLeftLineStyle = dispinfo.FormSet(Fpos + 6).KLeftLineStyle
                dispinfo.FormSet(Tpos + 6).KLeftWeight = dispinfo.FormSet(Fpos + 6).KLeftWeight
                dispinfo.FormSet(Tpos + 6).KLeftColorIndex = dispinfo.FormSet(Fpos + 6).KLeftColorIndex
                dispinfo.FormSet(Tpos + 6).KVerticalLineStyle = dispinfo.FormSet(Fpos + 6).KVerticalLineStyle
                dispinfo.FormSet(Tpos + 6).KVerticalWeight = dispinfo.FormSet(Fpos + 6).KVerticalWeight
                dispinfo.FormSet(Tpos + 6).KVerticalColorIndex = dispinfo.FormSet(Fpos + 6).KVerticalColorIndex
                dispinfo.FormSet(Tpos + 6).KHorizontalLineStyle = dispinfo.FormSet(Fpos + 6).KHorizontalLineStyle
                dispinfo.FormSet(Tpos + 6).KHorizontalWeight = dispinfo.FormSet(Fpos + 6).KHorizontalWeight
                dispinfo.FormSet(Tpos + 6).KHorizontalColorIndex = dispinfo.FormSet(Fpos + 6).KHorizontalColorIndex
            Case 5 '背景色
                dispinfo.FormSet(Tpos + 6).IPColorIndex = dispinfo.FormSet(Fpos + 6).IPColorIndex
                dispinfo.FormSet(Tpos + 6).IPPattern = dispinfo.FormSet(Fpos + 6).IPPattern
                dispinfo.FormSet(Tpos + 6).IPPatternColorIndex = dispinfo.FormSet(Fpos + 6).IPPatternColorIndex
            Case 6 '種類独自
                dispinfo.FormSet(Tpos + 6).PColorIndex = dispinfo.FormSet(Fpos + 6).PColorIndex
                dispinfo.FormSet(Tpos + 6).PPattern = dispinfo.FormSet(Fpos + 6).PPattern
                dispinfo.FormSet(Tpos + 6).PPatternColorIndex = dispinfo.FormSet(Fpos + 6).PPatternColorIndex
            Case 7 '桁数
                dispinfo.KetaSuu(Tpos + 6) = dispinfo.KetaSuu(Fpos + 6)
        End Select
    End Sub

    '------- 書式種類桁数ID取得
#Region "書式種類桁数ID取得"
    Public Function GetSyoShikiKetaId() As Integer
        Return dispinfo.KetaId
    End Function
#End Region
    '--------- 書式種類桁数ID設定
#Region "書式種類桁数ID設定"
    ''' <summary>
    ''' Stores the digit-count kind id and then calls SetDocumentSavedEx(True), as the other
    ''' digit-count setter does.
    ''' </summary>
    Public Sub SetSyoShikiKetaId(ByVal Data As Integer)
        dispinfo.KetaId = Data
        SetDocumentSavedEx(True)
    End Sub
#End Region
    '-------- 合計表示種類取得
#Region "合計表示種類取得"
    Public Function GetTotalDispId() As Integer
        Return dispinfo.TotalDspId
    End Function
#End Region
    '--------- 合計表示種類設定
#Region "合計表示種類設定"
    ''' <summary>
    ''' Stores Data as the total display id, then sets SetSortId entries with second argument 2. It
    ''' covers each index below GJigenSuu under first argument 1, and each index below RJigenSuu
    ''' under first argument 2.
    ''' </summary>
    Public Sub SetTotalDispId(ByVal Data As Integer)
        Dim i, ii As Integer
        Dim TData As Integer

        dispinfo.TotalDspId = Data '引数のデータをセット
        TData = Data

        ' Mode 3 sets entries the same way as mode 1, except index 0. For example, Data 3 with
        ' GJigenSuu 3 sets entries 0, 1 and 2 to 1, and then sets entry 0 back to 0.
        If Data = 3 Then
            TData = 1
        End If

        '縦横事業の表示順の有効無効設定
        For i = 0 To dispinfo.GJigenSuu - 1
            SetSortId(1, 2, i, TData) '総計以外は「有効」
            If Data = 3 And i = 0 Then '総計のみは「無効」
                SetSortId(1, 2, i, 0)
            End If
        Next i
        For i = 0 To dispinfo.RJigenSuu - 1
            SetSortId(2, 2, i, TData) '総計以外は「有効」
            If Data = 3 And i = 0 Then '総計のみは「無効」
                SetSortId(2, 2, i, 0)
            End If
        Next i

    End Sub
#End Region
    '初期色種類数取得
#Region "ColorComboBox関連"
    ''' <summary>
    ''' Ids 1 to 8 each pick one pattern list and return its ListCount; any other id returns 0.
    ''' </summary>
    Public Function GetDefultColorCount(ByVal Id As Integer) As Integer
        Dim r As Integer = 0
        Select Case Id
            Case 1
                r = dispinfo.RtiPatternInfo.ListCount
            Case 2
                r = dispinfo.RdtPatternInfo.ListCount
            Case 3
                r = dispinfo.CtiPatternInfo.ListCount
            Case 4
                r = dispinfo.CdtPatternInfo.ListCount
            Case 5
                r = dispinfo.StiPatternInfo.ListCount
            Case 6
                r = dispinfo.SdtPatternInfo.ListCount
            Case 7
                r = dispinfo.SubPatternInfo.ListCount
            Case 8
                r = dispinfo.TotPatternInfo.ListCount
        End Select
        Return r

    End Function

    Public Function GetDefultColor(ByVal id As Integer, ByVal pos As Integer) As String
        Dim r As Integer = 0
        Dim ItemCount As Integer = 0
        Dim posR As Integer
        Dim sData As String = ""

        ' Only three ids have a list here: 1 uses RdtPatternInfo, 2 uses CdtPatternInfo and 3 uses
        ' SdtPatternInfo. Any other id leaves ItemCount at 0 and returns an empty string.
        Select Case id
            Case 1
                ItemCount = dispinfo.RdtPatternInfo.ListCount
            Case 2
                ItemCount = dispinfo.CdtPatternInfo.ListCount
            Case 3
                ItemCount = dispinfo.SdtPatternInfo.ListCount
        End Select

        If ItemCount = 0 Then
            Return ""
        End If

        ' Positions past the end wrap round the list: with 5 entries, pos 7 becomes 2 and pos 5
        ' becomes 0. A pos below ItemCount is used as it is.
        posR = pos
        If pos <> 0 AndAlso pos >= ItemCount Then
            posR = pos Mod ItemCount
        End If

        Select Case id
            Case 1
                r = dispinfo.RdtPatternInfo.PatternList(posR).DColorIndex
            Case 2
                r = dispinfo.CdtPatternInfo.PatternList(posR).DColorIndex
            Case 3
                r = dispinfo.SdtPatternInfo.PatternList(posR).DColorIndex
        End Select
        ' Only a positive DColorIndex is converted; a value of zero or less returns an empty
        ' string.
        If r > 0 Then
            sData = AppClass.cSub.ColorIndexToRgbConvert(r)
        End If
        Return sData

    End Function


#End Region


#End Region
End Class
