' Handles sheet events for the workbook. When a dragged data-item list is dropped on the sheet,
' ItemListFromDropCheck captures it and undoes it, then sets the document's drag flag.
' ItemListFromDropPro acts only while that flag is set: it moves the listed items out of group 0
' into the dimension group under the drop cell and then redraws the sheet. SortSettingPro and
' MultiSettingPro build a temporary popup command bar named SMENU_NAME whose buttons are bound to
' WithEvents fields, and the DispIdRange, DispSheet and DispCells fields carry the clicked context
' into the matching Click handlers. App_SheetActivate and App_SheetSelectionChange decide which
' Document becomes AppClass.cNowDoc by matching each document's display sheet name and, when
' several share a sheet, its start-to-end cell rectangle.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic
Imports xls = Microsoft.Office.Interop.Excel

Partial Public Class WorkBookEvent
    Implements IDisposable

    ''' <summary>
    ''' Inspects a cell just changed by a drop. When its text begins with the system condition
    ''' delimiter, the text is a comma-separated data-item list: it is stored in DocClass.DrugItems
    ''' and the drop is undone on the sheet. With Id 1 the method only raises the drag flag for
    ''' ItemListFromDropPro; otherwise, on an empty layout dropped at the start cell, it seeds group
    ''' 1 and group 3 from the first two items.
    ''' </summary>
    Private Sub ItemListFromDropCheck(ByVal Id As Integer, ByVal Target As Range)
        Dim str As String
        Dim index As Integer
        Dim offset As Integer
        Dim Flag As Boolean

        ' The drag flag is cleared first so that a flag left over from an earlier drop never lets
        ' ItemListFromDropPro act on a change that was not a data-item drop.
        Try
            'データアイテムリストチェック 
            DocClass.SetDrugItemFlg(False)
            str = Target.Address(RowAbsolute:=False, ReferenceStyle:=XlReferenceStyle.xlA1)
            ' A multi-cell address contains a colon, e.g. "$B5:$C6", so only a single-cell change
            ' is examined for a dropped list.
            If InStr(str, ":") = 0 Then
                str = AppClass.ThisApplication.ActiveSheet.Range(Target.Address(ReferenceStyle:=XlReferenceStyle.xlA1)).Text
                index = InStr(str, AppClass.cSub.GetSystemCondDelmit)
                ' InStr is 1-based, so 1 means the text starts with the delimiter; 0 (not found)
                ' or any later position leaves the cell alone.
                If index = 1 Then
                    'ドラッグしてデータアイテムリストセルの場合
                    'インスタンス変数に設定
                    DocClass.DrugItems = Split(str, ",")
                    'ドロップセルをUndNクリア処理
                    AppClass.ThisApplication.Undo()
                    ' After the Undo above, the list exists only in DrugItems. With Id 1 the flag
                    ' is set and the moving is left entirely to ItemListFromDropPro.
                    If Id = 1 Then
                        'データ明細移動の場合は飛ばす
                        DocClass.SetDrugItemFlg(True)
                    Else
                        'データ明細がセットされていればドラッグしてきた次元を先頭に移動。
                        If DocClass.GetJigenSuu(1) = 0 And DocClass.GetJigenSuu(2) = 0 And DocClass.GetJigenSuu(3) = 0 Then
                            'データ明細設定行以外は飛ばす
                            If AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten()). _
                                Address(RowAbsolute:=False).Equals(Target.Address(RowAbsolute:=False)) Then
                                'データ明細インスタンス変数にデータが登録されている場合
                                If DocClass.DrugItems.Length > 1 Then
                                    'データアイテムが2件以上あればデータアイテム設定を行う
                                    Flag = False
                                    ' Each item is the delimiter, one flag character, then a
                                    ' numeric position in group 0. For example, if the text after
                                    ' the delimiter is "13", the flag is "1" and the position is
                                    ' 3. The first item's flag decides which of the two items goes
                                    ' to group 1 and which goes to group 3, both at position 0.
                                    If Mid(DocClass.DrugItems(0), AppClass.cSub.GetSystemCondDelmit.Length + 1, 1).Equals("1") Then
                                        index = CInt(Mid(DocClass.DrugItems(1), AppClass.cSub.GetSystemCondDelmit.Length + 2))
                                        ' Only the item chosen for group 1 is checked against
                                        ' summary item ids; if it is one, neither item moves and
                                        ' Flag stays False.
                                        If Not AppClass.cSub.IsSummaryItemId(DocClass.GetJigenId(0, index)) Then
                                            DocClass.DspDeleteJigen(0, index)
                                            DocClass.DspInsertJigen(1, 0)

                                            index = CInt(Mid(DocClass.DrugItems(0), AppClass.cSub.GetSystemCondDelmit.Length + 2))
                                            DocClass.DspDeleteJigen(0, index)
                                            DocClass.DspInsertJigen(3, 0)
                                            Flag = True
                                        End If
                                    Else
                                        index = CInt(Mid(DocClass.DrugItems(0), AppClass.cSub.GetSystemCondDelmit.Length + 2))
                                        If Not AppClass.cSub.IsSummaryItemId(DocClass.GetJigenId(0, index)) Then
                                            DocClass.DspDeleteJigen(0, index)
                                            DocClass.DspInsertJigen(1, 0)

                                            index = CInt(Mid(DocClass.DrugItems(1), AppClass.cSub.GetSystemCondDelmit.Length + 2))
                                            DocClass.DspDeleteJigen(0, index)
                                            DocClass.DspInsertJigen(3, 0)
                                            Flag = True
                                        End If
                                    End If
                                    ' SheetDisplayPro redraws the layout. A nonzero result pauses
                                    ' the document and zero skips the pause.
                                    If Flag Then
                                        offset = AppClass.cSub.SheetDisplayPro(1, 2, DocClass)
                                        If offset <> 0 Then
                                            If offset = 1 Then
                                                '画面表示処理
                                                DocClass.Pause()
                                            Else
                                                'ワークシートｲﾍﾞﾝﾄﾐｭｰﾃｨﾝ処理
                                                DocClass.Pause()
                                            End If
                                        End If

                                    End If
                                End If
                            End If

                        End If
                    End If
                End If
            End If
        Catch
            ' Any exception ends the method without a message, for example CInt failing on a
            ' non-numeric position.
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Completes a drop flagged by ItemListFromDropCheck: it finds the group and position under
    ''' Target, moves each dropped item out of group 0 into that group, then redraws. It returns the
    ''' drag flag as it was on entry, so the result is True even when the 64 limit or the filters
    ''' move nothing.
    ''' </summary>
    Private Function ItemListFromDropPro(ByVal Target As Range) As Boolean

        Dim typeIndex As Integer
        Dim objWork As Integer
        Dim str As String
        Dim index As Integer
        Dim offset As Integer
        Dim Flg1 As Boolean
        Dim syuukeiIndex As Integer
        Dim TangenId As String
        Dim ret As Boolean
        Dim BaseCell As String
        Dim insertCount As Integer

        ret = False
        ItemListFromDropPro = DocClass.GetDrugItemFlg()
        '前処理フラグチェック
        If DocClass.GetDrugItemFlg() Then

            str = Target.Address(RowAbsolute:=False, ReferenceStyle:=XlReferenceStyle.xlA1)

            'ドラッグしてこようとしているセル位置から項目種類と集計グループを取得
            syuukeiIndex = DocClass.CellNoToJigenCheck(str, typeIndex)
            ' CellNoToJigenCheck maps the address to a group number and fills typeIndex; any
            ' result outside 1 to 3 falls back to matching the cell's caption text by name.
            If syuukeiIndex = 0 Or syuukeiIndex > 3 Then
                'マスタレコードではない I:1,R:2,C:3
                BaseCell = str
                ' For "$B5:$C6" the base cell becomes "$B5".
                If InStr(str, ":") <> 0 Then
                    '複数範囲からのデータアイテムが来た場合は先頭範囲のセルを開始キーとする
                    BaseCell = VB.Left(str, InStr(str, ":") - 1)
                End If
                str = AppClass.ThisApplication.ActiveSheet.Range(BaseCell).Text
                'データアイテム先頭の場合５番目の0～３をとり出し
                str = Trim(str)
                ' A trailing character equal to the RANSORTINDEX string is removed before the name
                ' search.
                If VB.Right(str, 1).Equals(AppClass.cSub.GetDrsumString("RANSORTINDEX")) Then

                    str = Left(str, (str.Length - 1))
                End If

                'ドラッグしてこようとしているセル位置から項目種類と集計グループを取得
                If DocClass.GetSyuukeiLayout() = 1 Then
                    ' Layout 1 searches names along the target row; any other layout searches
                    ' along the target column.
                    syuukeiIndex = DocClass.SyuukeiNameSearch(str, Target.Row, typeIndex)
                Else
                    syuukeiIndex = DocClass.SyuukeiNameSearch(str, Target.Column, typeIndex)
                End If
            End If

            If syuukeiIndex = 1 Or syuukeiIndex = 2 Then
                '行・列の場合
                objWork = DocClass.GetJigenSuu(1) + _
                    DocClass.GetJigenSuu(2) + (UBound(DocClass.DrugItems) + 1)
                ' Groups 1 and 2 together may hold at most 63 dimensions after the drop. With 30
                ' in group 1, 32 in group 2 and 2 dropped items, the total is 64, so the warning
                ' shows and nothing moves.
                If objWork >= 64 Then
                    MsgBox(AppClass.cSub.GetDrsumString("MSG_021"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                Else
                    ' offset is the number of dimensions already displayed in the target group.
                    ' When it is nonzero, an item whose flag is not "1" goes one position later.
                    offset = DocClass.GetJigenJituDispSuu(syuukeiIndex)
                    ' insertCount advances only for items actually inserted, so the kept items
                    ' stay contiguous. With typeIndex 2, an empty group and three items of which
                    ' the second is filtered out, the other two go to positions 2 and 3.
                    insertCount = 0
                    For index = 0 To UBound(DocClass.DrugItems)
                        str = MID(DocClass.DrugItems(index), AppClass.cSub.GetSystemCondDelmit.Length + 2)
                        objWork = CInt(str)
                        '同次元の重複を配列に赤表示にするためのセットをおこなう
                        If DocClass.GetJigenId(0, objWork) < 1000 Or AppClass.cSub.IsCustomAllItemId(DocClass.GetJigenId(0, objWork)) Then
                            ' Only ids below 1000 or custom all-item ids are moved, and only when
                            ' ItemMultipleCheck reports no duplicate for the target group.
                            If Not ItemMultipleCheck(0, objWork, syuukeiIndex, True) Then
                                ' The item is removed from group 0 before it is inserted into the
                                ' target group.
                                DocClass.DspDeleteJigen(0, objWork)
                                If offset <> 0 Then
                                    'データ明細移動の場合は飛ばす
                                    If MID(DocClass.DrugItems(index), AppClass.cSub.GetSystemCondDelmit.Length + 1, 1).Equals("1") Then
                                        DocClass.DspInsertJigen(syuukeiIndex, typeIndex + insertCount)
                                    Else
                                        DocClass.DspInsertJigen(syuukeiIndex, typeIndex + insertCount + 1)
                                    End If
                                Else
                                    DocClass.DspInsertJigen(syuukeiIndex, typeIndex + insertCount)
                                End If
                                Flg1 = True
                                insertCount = insertCount + 1
                            End If
                        End If
                    Next index
                End If
            ElseIf syuukeiIndex = 3 Then

                '列グループの場合 集計設定をチェック
                objWork = DocClass.GetJigenJituDispSuu(3) + _
                    (UBound(DocClass.DrugItems) + 1)
                ' The column group has its own limit: its displayed count plus the dropped items
                ' must stay below 64.
                If objWork >= 64 Then
                    MsgBox(AppClass.cSub.GetDrsumString("MSG_021"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                Else
                    For index = 0 To UBound(DocClass.DrugItems)
                        str = MID(DocClass.DrugItems(index), AppClass.cSub.GetSystemCondDelmit.Length + 2)
                        objWork = CInt(str)
                        DocClass.DspDeleteJigen(0, objWork)

                        If MID(DocClass.DrugItems(index), AppClass.cSub.GetSystemCondDelmit.Length + 1, 1).Equals("1") Then
                            ' Here every item moves without the id or duplicate filters, and the
                            ' position uses the loop index. For example, typeIndex 1 with two
                            ' items flagged "0" gives positions 2 and 3.
                            DocClass.DspInsertJigen(syuukeiIndex, typeIndex + index)
                        Else
                            DocClass.DspInsertJigen(syuukeiIndex, typeIndex + index + 1)
                        End If
                        Flg1 = True
                    Next index
                End If
            End If

            '集計設定された場合は画面にも再表示
            If Flg1 Then

                ' The sheet is redrawn once, after all items have moved, and a nonzero result
                ' pauses the document as in ItemListFromDropCheck.
                offset = AppClass.cSub.SheetDisplayPro(1, 2, DocClass)
                If offset <> 0 Then

                    If offset = 1 Then
                        '画面表示処理
                        DocClass.Pause()
                    Else
                        'ワークシートｲﾍﾞﾝﾄﾐｭｰﾃｨﾝ処理
                        DocClass.Pause()
                    End If
                End If

            End If
        End If

    End Function

    ''' <summary>
    ''' True only while GetDispBusy holds and Target's top-left cell lies in the start-to-end
    ''' rectangle, with both ends inclusive. For a multi-cell Target, only its first row and first
    ''' column are tested.
    ''' </summary>
    Private Function SheetOperationCellsCheck(ByVal Target As Range) As Boolean

        Dim baseRange As xls.Range
        Dim endRange As xls.Range

        SheetOperationCellsCheck = False
        If DocClass.GetDispBusy Then
            baseRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten())
            endRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetEndkiten())
            If (Target.Row >= baseRange.Row And Target.Row <= endRange.Row) AndAlso _
                    (Target.Column >= baseRange.Column And Target.Column <= endRange.Column) Then
                SheetOperationCellsCheck = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Same test as SheetOperationCellsCheck, but the rectangle begins one row above the start
    ''' cell, so a start at row 5 accepts row 4. Any exception, such as an unresolvable address,
    ''' leaves the result False.
    ''' </summary>
    Private Function SheetOperationCellsCheck2(ByVal Target As Range) As Boolean

        Dim baseRange As xls.Range
        Dim endRange As xls.Range

        SheetOperationCellsCheck2 = False
        Try
            If DocClass.GetDispBusy Then
                baseRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetStartkiten())
                endRange = AppClass.ThisApplication.ActiveSheet.Range(DocClass.GetEndkiten())
                If (Target.Row >= baseRange.Row - 1 And Target.Row <= endRange.Row) AndAlso _
                        (Target.Column >= baseRange.Column And Target.Column <= endRange.Column) Then
                    SheetOperationCellsCheck2 = True
                End If
            End If
        Catch ex As Exception
        End Try

    End Function

    Private Sub DrillThroughWait()

        ' OutPara1 is 0 while the dialog owned by frmBaseDialog is built and shown, and becomes 3
        ' once Show returns.
        AppClass.cSub.OutPara1 = 0
        AppClass.frmDrillThrough = New DrillThroughDialog(AppClass, DocClass)
        AppClass.frmDrillThrough.Owner = AppClass.frmBaseDialog
        AppClass.frmDrillThrough.Show()
        AppClass.cSub.OutPara1 = 3


    End Sub

    ''' <summary>
    ''' Returns True whenever the sort-total dialog exists, whether or not a popup was shown, and
    ''' False when it does not.
    ''' </summary>
    Private Function SortSettingPro(ByVal Target As Range) As Boolean
        Dim comstr As String
        Dim comvl As Integer
        Dim ctrlButton As CommandBarButton
        Dim cmBar As CommandBar = Nothing
        Dim cmBarCtrl As CommandBarControl = Nothing
        Dim Bool As Boolean

        SortSettingPro = False
        If Not AppClass.frmSortTotal Is Nothing Then
            'コマンドバーを生成して表示
            comstr = Target.Address(RowAbsolute:=False, ReferenceStyle:=XlReferenceStyle.xlA1)
            ' Only a single-cell target that the dialog accepts through DsipCellCheck gets the
            ' popup.
            If Not InStr(comstr, ":") <> 0 Then
                Bool = AppClass.frmSortTotal.DsipCellCheck(Target)
                If Bool Then
                    Try
                        ' 既存のメニューの消去
                        For Each cmBar In AppClass.ThisApplication.CommandBars
                            If cmBar Is Nothing Then
                                Continue For
                            End If
                            Select Case cmBar.Name
                                Case SMENU_NAME
                                    cmBar.Delete()
                            End Select
                        Next
                        cmBar = AppClass.ThisApplication.CommandBars.Add(SMENU_NAME, MsoBarPosition.msoBarPopup)
                        cmBarCtrl = cmBar.Controls.Add(MsoControlType.msoControlButton)
                        comstr = Target.Text
                        ' The cell text must parse as an integer; otherwise CInt throws and the
                        ' catch shows the error instead of the popup. A positive value selects the
                        ' PMENU_085 caption, while zero or a negative value selects PMENU_086.
                        comvl = CInt(comstr)
                        If comvl > 0 Then
                            cmBarCtrl.Caption = AppClass.cSub.GetDrsumString("PMENU_085")
                        Else
                            cmBarCtrl.Caption = AppClass.cSub.GetDrsumString("PMENU_086")
                        End If
                        ' Assigning the WithEvents field DispID wires the button to DispID_Click,
                        ' and DispIdRange keeps the cell that the handler passes on.
                        DispID = cmBarCtrl
                        DispIdRange = Target
                        cmBar.ShowPopup()
                    Catch exp As Exception
                        MessageBox.Show(exp.Message, exp.Source, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                    ' 一時作成のメニューの消去
                    AppClass.ThisApplication.CommandBars.Item(SMENU_NAME).Delete()
                End If
            End If
            SortSettingPro = True
        End If

    End Function

    ''' <summary>
    ''' Hands the cell saved by SortSettingPro to the sort-total dialog when the popup button is
    ''' clicked.
    ''' </summary>
    Private Sub DispID_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles DispID.Click
        AppClass.frmSortTotal.SetDsipID(Me.DispIdRange)
    End Sub
    ''' <summary>
    ''' Shows a four-button popup for the multi-layout dialog when its grid has a selected row, and
    ''' returns True whenever that dialog exists. Each button goes into its own WithEvents field,
    ''' and the active sheet name and the Target address are saved in DispSheet and DispCells for
    ''' the Click handlers.
    ''' </summary>
    Private Function MultiSettingPro(ByVal Target As Range) As Boolean
        Dim ctrlButton As CommandBarButton
        Dim cmBar As CommandBar = Nothing
        Dim cmBarCtrl As CommandBarControl = Nothing

        MultiSettingPro = False
        If Not AppClass.frmMultiLayout Is Nothing Then
            If AppClass.frmMultiLayout.DataGridView1.SelectedRows.Count > 0 Then
                'コマンドバーを生成して表示
                Try
                    ' 既存のメニューの消去
                    For Each cmBar In AppClass.ThisApplication.CommandBars
                        If cmBar Is Nothing Then
                            Continue For
                        End If
                        Select Case cmBar.Name
                            Case SMENU_NAME
                                cmBar.Delete()
                        End Select
                    Next
                    cmBar = AppClass.ThisApplication.CommandBars.Add(SMENU_NAME, MsoBarPosition.msoBarPopup)
                    cmBarCtrl = cmBar.Controls.Add(MsoControlType.msoControlButton)
                    cmBarCtrl.Caption = AppClass.cSub.GetDrsumString("PMENU_105")
                    ' The sheet name is captured here, so the handlers later write the sheet that
                    ' was active when the menu opened.
                    Me.DispSheet = AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name
                    DispSheetEv = cmBarCtrl
                    cmBarCtrl = cmBar.Controls.Add(MsoControlType.msoControlButton)
                    cmBarCtrl.Caption = AppClass.cSub.GetDrsumString("PMENU_104")
                    ' DispCells receives the same address for each of the three cell buttons; the
                    ' range, start and end handlers then convert it differently.
                    Me.DispCells = Target.Address(RowAbsolute:=False, ReferenceStyle:=XlReferenceStyle.xlA1)
                    DispCellsEv = cmBarCtrl

                    cmBarCtrl = cmBar.Controls.Add(MsoControlType.msoControlButton)
                    cmBarCtrl.Caption = AppClass.cSub.GetDrsumString("PMENU_106")
                    Me.DispCells = Target.Address(RowAbsolute:=False, ReferenceStyle:=XlReferenceStyle.xlA1)
                    DispCellsST = cmBarCtrl

                    cmBarCtrl = cmBar.Controls.Add(MsoControlType.msoControlButton)
                    cmBarCtrl.Caption = AppClass.cSub.GetDrsumString("PMENU_107")
                    Me.DispCells = Target.Address(RowAbsolute:=False, ReferenceStyle:=XlReferenceStyle.xlA1)
                    DispCellsED = cmBarCtrl

                    cmBar.ShowPopup()
                Catch exp As Exception
                    MessageBox.Show(exp.Message, exp.Source, _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                ' 一時作成のメニューの消去
                AppClass.ThisApplication.CommandBars.Item(SMENU_NAME).Delete()
            End If
            MultiSettingPro = True
        End If

    End Function

    Private Sub DispSheetEv_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles DispSheetEv.Click
        Dim objWork As Integer

        ' The first selected grid row receives the sheet name, so a row must still be selected
        ' when the button is clicked.
        objWork = AppClass.frmMultiLayout.DataGridView1.SelectedRows(0).Index
        AppClass.frmMultiLayout.SetDspSheetName(objWork, DispSheet)

    End Sub

    Private Sub DispCellsEv_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles DispCellsEv.Click
        Dim ret As String
        Dim objWork As Integer

        ' DispCellsRange converts the saved address into the value stored for the row; an empty
        ' result means nothing is written.
        ret = AppClass.cSub.DispCellsRange(DispCells)

        If Not ret.Length = 0 Then
            objWork = AppClass.frmMultiLayout.DataGridView1.SelectedRows(0).Index
            AppClass.frmMultiLayout.SetDispCellRange(objWork, ret)
            ' When a sheet name was saved, it is written along with the range, so both come from
            ' the same popup.
            If Not DispSheet.Length = 0 Then
                AppClass.frmMultiLayout.SetDspSheetName(objWork, DispSheet)
            End If
        End If

    End Sub

    Private Sub DispCellsST_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles DispCellsST.Click
        Dim ret As String
        Dim objWork As Integer

        ' Same flow as DispCellsEv_Click, but DispCellsStart converts the address; the result
        ' still goes through SetDispCellRange.
        ret = AppClass.cSub.DispCellsStart(DispCells)

        If Not ret.Length = 0 Then
            objWork = AppClass.frmMultiLayout.DataGridView1.SelectedRows(0).Index
            AppClass.frmMultiLayout.SetDispCellRange(objWork, ret)
            If Not DispSheet.Length = 0 Then
                AppClass.frmMultiLayout.SetDspSheetName(objWork, DispSheet)
            End If
        End If

    End Sub
    Private Sub DispCellsED_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles DispCellsED.Click
        Dim ret As String
        Dim objWork As Integer

        ' Same flow again, with DispCellsEnd converting the saved address.
        ret = AppClass.cSub.DispCellsEnd(DispCells)

        If Not ret.Length = 0 Then
            objWork = AppClass.frmMultiLayout.DataGridView1.SelectedRows(0).Index
            AppClass.frmMultiLayout.SetDispCellRange(objWork, ret)
            If Not DispSheet.Length = 0 Then
                AppClass.frmMultiLayout.SetDspSheetName(objWork, DispSheet)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Doc starts as document 0 and ends as the last document whose display sheet name matches the
    ''' activated sheet. With exactly one match and a different DocName, the definition UI switches
    ''' to it. With several matches, App_SheetSelectionChange decides using the active cell; with
    ''' none, nothing changes.
    ''' </summary>
    Public Sub App_SheetActivate(ByVal Sh As Object)

        Dim Doc As Document

        Dim CountVl As Integer
        Dim index As Integer

        Doc = AppClass.GetDocument(0)

        CountVl = 0
        For index = 0 To AppClass.GetDocumentCount - 1
            If AppClass.GetDocument(index).GetDspSheetName.Equals(Sh.name) Then
                Doc = AppClass.GetDocument(index)
                CountVl = CountVl + 1
            End If
        Next

        If CountVl = 1 Then
            ' The DocName comparison skips closing and reloading when the sheet already belongs to
            ' the current document.
            If Not AppClass.cNowDoc.DocName.Equals(Doc.DocName) Then
                'ファイルタイトルのアクテブウィンドウ処理 
                AppClass.frmUtility.DefinitionChangeClose()
                ' DefinitionChangeClose has already run while cNowDoc still held the outgoing
                ' document.
                AppClass.cNowDoc = Doc
                AppClass.cmdbarCtl.DefinitionList()
                ' With the layout dialog open, the tab whose Name equals the new document's file
                ' id is selected; without the dialog, the definition view is reloaded with
                ' argument 1.
                If Not AppClass.frmLayoutDialog Is Nothing Then
                    For index = 0 To AppClass.frmLayoutDialog.TabControl1.TabCount - 1
                        If AppClass.frmLayoutDialog.TabControl1.TabPages.Item(index).Name.Equals(AppClass.cNowDoc.GetFileId()) Then
                            AppClass.frmLayoutDialog.TabControl1.SelectedTab = AppClass.frmLayoutDialog.TabControl1.TabPages.Item(index)
                            Exit For
                        End If
                    Next
                Else
                    AppClass.frmUtility.DefinitionChangeReLoad(1)
                End If

                ' The new current document's busy state is read and written back to itself through
                ' SetDispBusy.
                AppClass.cNowDoc.SetDispBusy(AppClass.cNowDoc.GetDispBusy)
            End If
        Else
            If CountVl > 1 Then
                Call App_SheetSelectionChange(Sh, AppClass.ThisApplication.ActiveCell)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Picks the owning document only when several documents display on this sheet; with one or
    ''' none it does nothing. Documents are tried in index order, and the first busy one whose
    ''' rectangle contains Target's top-left cell is taken.
    ''' </summary>
    Public Sub App_SheetSelectionChange(ByVal Sh As Object, ByVal Target As Range)

        Dim baseRange As xls.Range
        Dim endRange As xls.Range
        Dim CountVl As Integer
        Dim index As Integer
        Dim index2 As Integer

        CountVl = 0
        For index = 0 To AppClass.GetDocumentCount - 1
            If AppClass.GetDocument(index).GetDspSheetName.Equals(Sh.name) Then
                CountVl = CountVl + 1
            End If
        Next
        If CountVl > 1 Then
            For index = 0 To AppClass.GetDocumentCount - 1
                If AppClass.GetDocument(index).GetDspSheetName.Equals(Sh.name) Then
                    If AppClass.GetDocument(index).GetDispBusy Then
                        baseRange = AppClass.ThisApplication.ActiveSheet.Range(AppClass.GetDocument(index).GetStartkiten())
                        endRange = AppClass.ThisApplication.ActiveSheet.Range(AppClass.GetDocument(index).GetEndkiten())
                        ' Same inclusive rectangle test as SheetOperationCellsCheck, applied to
                        ' this document's start and end cells.
                        If (Target.Row >= baseRange.Row And Target.Row <= endRange.Row) And _
                                (Target.Column >= baseRange.Column And Target.Column <= endRange.Column) Then
                            If Not AppClass.cNowDoc.DocName.Equals(AppClass.GetDocument(index).DocName) Then
                                'ファイルタイトルのアクテブウィンドウ処理 
                                AppClass.frmUtility.DefinitionChangeClose()
                                AppClass.cNowDoc = AppClass.GetDocument(index)
                                ' The ribbon shows the file name in its edit box; the legacy combo exists only on the command bar path.
                                If ExcelApi.GetExcelVersion(AppClass) = 1 Then
                                    AppClass.cmdbarCtl.DefinitionList()
                                Else
                                ' The command-bar combo list is 1-based, so the loop runs from 1
                                ' to ListCount and selects the entry equal to the document's
                                ' TeiFileName; with no match, the selection stays as it was.
                                For index2 = 1 To AppClass.ExcelCommandBar.TBFileNameCombo.ListCount

                                    If AppClass.ExcelCommandBar.TBFileNameCombo.List(index2).Equals(AppClass.cNowDoc.GetTeiFileName()) Then
                                        AppClass.ExcelCommandBar.TBFileNameCombo.ListIndex = index2
                                        Exit For
                                    End If

                                Next
                                End If

                                If Not AppClass.frmLayoutDialog Is Nothing Then
                                    For index2 = 0 To AppClass.frmLayoutDialog.TabControl1.TabCount - 1
                                        ' Tabs are matched by file id, the name they are given,
                                        ' as in App_SheetActivate.
                                        If AppClass.frmLayoutDialog.TabControl1.TabPages.Item(index2).Name.Equals(AppClass.cNowDoc.GetFileId()) Then
                                            AppClass.frmLayoutDialog.TabControl1.SelectedTab = AppClass.frmLayoutDialog.TabControl1.TabPages.Item(index2)
                                            Exit For
                                        End If
                                    Next
                                Else
                                    AppClass.frmUtility.DefinitionChangeReLoad(1)
                                End If

                            End If
                            ' The first containing document ends the search even if it was already
                            ' current, so overlapping rectangles resolve to the lowest document
                            ' index.
                            Exit For
                        End If
                    End If
                End If
            Next
        End If

    End Sub

    '分析項目の重複チェック
    Private Function ItemMultipleCheck(ByVal FId As Integer, ByVal FIndex As Integer, ByVal TId As Integer, ByVal msg As Boolean) As Boolean
        Dim fmname As String
        Dim tmname As String

        ItemMultipleCheck = False

    End Function

End Class
