' Supports the form's three list views (ListView1 to ListView3) and the Excel cell-format dialogs
' they open. Dragging with the left button carries either the clicked ListViewItem or the whole
' SelectedListViewItemCollection. DragEnter picks an effect from the data type, and DragDrop works
' out an insertion index and moves each item in the document and then in the list views. It
' finishes by refreshing totals, colours and selection. Selection and mouse handlers keep the
' property dialog in step and set up the right-click menus. Every handler takes its list number
' from the last character of the control's name, so the controls must keep names ending in 1, 2 or
' 3.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class LayoutBase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows Excel's built-in alignment dialog, wrapped in the SyoShikiStart1/SyoShikiEnd1 pair
    ''' with the same arguments. If CellInputEditCheck(1) returns False, it returns before the
    ''' opening call, so the closing call is never made without its partner. The result of Show is
    ''' ignored, so the closing call runs whether the user confirms or cancels.
    ''' </summary>
    Private Sub SetFormatPackageArrangement(ByVal para As Integer)
        Dim dlg As Excel.Dialog

        'dialog表示
        'セルの入力/編集操作中は処理を中止する　27p ver.4
        If appclass.cSub.CellInputEditCheck(1) = False Then Exit Sub
        ' The opening and closing calls take identical arguments (para, 0 and the fixed range
        ' string). If one is changed, the other must be changed to match.
        appclass.cNowDoc.SyoShikiStart1(para, 0, "$A1:$B2")
        dlg = appclass.ThisApplication.Dialogs(Excel.XlBuiltInDialog.xlDialogAlignment)
        dlg.Show()

        appclass.cNowDoc.SyoShikiEnd1(para, 0, "$A1:$B2")
    End Sub

    ''' <summary>
    ''' Follows the same start, dialog, end sequence as the alignment method, but shows Excel's font
    ''' properties dialog.
    ''' </summary>
    Private Sub SetFormatPackageFont(ByVal para As Integer)
        Dim dlg As Excel.Dialog

        'dialog表示
        'セルの入力/編集操作中は処理を中止する　27p ver.4
        If appclass.cSub.CellInputEditCheck(1) = False Then Exit Sub
        appclass.cNowDoc.SyoShikiStart1(para, 0, "$A1:$B2")
        dlg = appclass.ThisApplication.Dialogs(Excel.XlBuiltInDialog.xlDialogFontProperties)
        dlg.Show()

        appclass.cNowDoc.SyoShikiEnd1(para, 0, "$A1:$B2")
    End Sub

    ''' <summary>
    ''' Follows the same start, dialog, end sequence, but shows Excel's border dialog.
    ''' </summary>
    Private Sub SetFormatPackageLine(ByVal para As Integer)
        Dim dlg As Excel.Dialog

        'dialog表示
        'セルの入力/編集操作中は処理を中止する　27p ver.4
        If appclass.cSub.CellInputEditCheck(1) = False Then Exit Sub
        appclass.cNowDoc.SyoShikiStart1(para, 0, "$A1:$B2")
        dlg = appclass.ThisApplication.Dialogs(Excel.XlBuiltInDialog.xlDialogBorder)
        dlg.Show()

        appclass.cNowDoc.SyoShikiEnd1(para, 0, "$A1:$B2")
    End Sub

    ''' <summary>
    ''' Shows Excel's patterns dialog, but wraps it in the ItemPatternStart1/ItemPatternEnd1 pair
    ''' rather than the SyoShiki pair. This is what sets it apart from SetFormatPackagePattern2,
    ''' which shows the same dialog.
    ''' </summary>
    Private Sub SetFormatPackagePattern1(ByVal para As Integer)
        Dim dlg As Excel.Dialog

        'dialog表示
        'セルの入力/編集操作中は処理を中止する　27p ver.4
        If appclass.cSub.CellInputEditCheck(1) = False Then Exit Sub
        appclass.cNowDoc.ItemPatternStart1(para, 0, "$A1:$B2")
        dlg = appclass.ThisApplication.Dialogs(Excel.XlBuiltInDialog.xlDialogPatterns)
        dlg.Show()

        appclass.cNowDoc.ItemPatternEnd1(para, 0, "$A1:$B2")
    End Sub

    ''' <summary>
    ''' Shows the same patterns dialog as SetFormatPackagePattern1, but wraps it in the
    ''' SyoShikiStart1/SyoShikiEnd1 pair.
    ''' </summary>
    Private Sub SetFormatPackagePattern2(ByVal para As Integer)
        Dim dlg As Excel.Dialog

        'dialog表示
        'セルの入力/編集操作中は処理を中止する　27p ver.4
        If appclass.cSub.CellInputEditCheck(1) = False Then Exit Sub
        appclass.cNowDoc.SyoShikiStart1(para, 0, "$A1:$B2")
        dlg = appclass.ThisApplication.Dialogs(Excel.XlBuiltInDialog.xlDialogPatterns)
        dlg.Show()

        appclass.cNowDoc.SyoShikiEnd1(para, 0, "$A1:$B2")
    End Sub

    ''' <summary>
    ''' Passes its parameters to CellWidthDialog through the InpPara1 and InpPara2 fields, which are
    ''' set before the dialog is created. Unlike the other format methods, it makes no cell
    ''' input/edit check first. Using disposes the modal dialog once it closes.
    ''' </summary>
    Private Sub SetFormatPackageWidth(ByVal para As Integer)
        appclass.cSub.InpPara1 = para
        appclass.cSub.InpPara2 = 0
        Using oForm As New CellWidthDialog(appclass)
            oForm.ShowDialog()
        End Using
    End Sub

    'ListView 事象 begin
    Private Sub ListView_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView1.ItemDrag, ListView2.ItemDrag, ListView3.ItemDrag
        ' Only a left-button drag starts a drag-and-drop; other buttons do nothing.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            'ドラッグされたアイテム(項目)に関連づけられたListViewオブジェクト(コントロール)を取得
            Dim lvBase As System.Windows.Forms.ListView = CType(sender, ListView)
            Dim intListNumber As Integer
            Dim lvItem As ListViewItem
            Dim intItemIndex As Integer
            Dim intDimNo As Integer
            ' Right returns a string, which is converted implicitly to Integer. A control name
            ' that does not end in a digit would make this conversion fail.
            intListNumber = Microsoft.VisualBasic.Right(lvBase.Name, 1)

            ' Both flags are reset to True at the start of every drag, so a block set by an
            ' earlier drag does not carry over. ListView3's AllowDrop is never changed here.
            ListView1.AllowDrop = True
            ListView2.AllowDrop = True
            If lvBase.SelectedItems.Count < 1 Then Exit Sub
            ' A single selection drags the ListViewItem itself, and a multiple selection drags the
            ' live SelectedListViewItemCollection. DragEnter and DragDrop tell the two cases apart
            ' by these types.
            If lvBase.SelectedItems.Count < 2 Then
                lvItem = CType(e.Item, ListViewItem)
                intDimNo = appclass.cNowDoc.GetJigenId(intListNumber, lvItem.Index)
                ' When CheckExItem is True for the dragged item's id, ListView1 and ListView2
                ' refuse the drop, and only ListView3 can still receive it.
                If appclass.frmUtility.CheckExItem(intDimNo) Then
                    ListView1.AllowDrop = False
                    ListView2.AllowDrop = False
                End If
                ' DoDragDrop does not return until the drop completes or is cancelled, so DragDrop
                ' has already run by the time this call returns.
                Me.DoDragDrop(lvItem, DragDropEffects.Copy Or DragDropEffects.Move)
            Else
                ' One flagged item is enough to block drops on ListView1 and ListView2 for the
                ' whole selection, so the scan stops at the first match.
                For intItemIndex = 0 To lvBase.SelectedItems.Count - 1
                    intDimNo = appclass.cNowDoc.GetJigenId(intListNumber, lvBase.SelectedItems(intItemIndex).Index)
                    If appclass.frmUtility.CheckExItem(intDimNo) Then
                        ListView1.AllowDrop = False
                        ListView2.AllowDrop = False
                        Exit For
                    End If
                Next

                Me.DoDragDrop(lvBase.SelectedItems, DragDropEffects.Copy Or DragDropEffects.Move)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Both in-form drag formats are shown as Move, and an ArrayList of text entries is shown as
    ''' Copy. Any other data shows the no-drop cursor.
    ''' </summary>
    Private Sub ListView_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter, ListView2.DragEnter, ListView3.DragEnter
        'ドラッグ操作中にマウスポインタがオブジェクトの上に来たときに、
        'どのような効果を発揮するのかを返す
        If e.Data.GetDataPresent(GetType(ListViewItem)) Then
            e.Effect = DragDropEffects.Move
        ElseIf e.Data.GetDataPresent(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection)) Then
            e.Effect = DragDropEffects.Move
        ElseIf e.Data.GetDataPresent(GetType(ArrayList)) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>
    ''' Moves the dragged entries into the target list at the position under the cursor. It updates
    ''' the document first and then the list views, in the same delete-then-insert order, so both
    ''' use the same indices. Exits inside the Try still pass through Finally.
    ''' </summary>
    Private Sub ListView_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragDrop, ListView2.DragDrop, ListView3.DragDrop
        'ドラッグ操作中にマウスポインタがオブジェクトの上で放されたときに、実際に行う動作を指定
        'すなわち着地点
        Dim lvBase As System.Windows.Forms.ListView = CType(sender, ListView)
        Dim lvStart As System.Windows.Forms.ListView
        Dim intListNumberBase As Integer
        Dim intListNumberStart As Integer
        Dim intItemBase As Integer
        Dim intItemStart As Integer
        Dim lvBaseItemCounter As Integer

        Try
            lvBase.BeginUpdate()

            intListNumberBase = Microsoft.VisualBasic.Right(lvBase.Name, 1)

            ' When the target list is empty, this block is skipped and intItemBase stays 0, so the
            ' entry becomes the first item.
            lvBaseItemCounter = lvBase.Items.Count

            If lvBaseItemCounter > 0 Then
                Dim lvBaseItem As ListViewItem
                Dim pntPosition As Point = lvBase.PointToClient(Cursor.Position)
                lvBaseItem = lvBase.GetItemAt(pntPosition.X, pntPosition.Y)
                If Not IsNothing(lvBaseItem) Then
                    ' At drop time the mouse button is already released. A KeyState of exactly 4
                    ' therefore means only Shift is held, and the entry goes after the item under
                    ' the cursor. For example, dropping on index 1 inserts at 1, and with Shift it
                    ' inserts at 2.
                    If e.KeyState = 4 Then
                        intItemBase = lvBaseItem.Index + 1
                    Else
                        intItemBase = lvBaseItem.Index
                    End If
                Else
                    ' Dropping below the last row appends at the end. With three items, this gives
                    ' intItemBase = 3.
                    intItemBase = lvBase.Items.Count
                End If

            End If

            ' Each ArrayList entry is a "list,index" string that names the source list number and
            ' the item index.
            If e.Data.GetDataPresent(GetType(ArrayList)) Then
                Dim arrayLine As ArrayList
                arrayLine = CType(e.Data.GetData(GetType(ArrayList)), ArrayList)

                ' When CheckItemCount returns True, the drop is abandoned before any change is
                ' made. Finally still calls EndUpdate.
                If appclass.frmUtility.CheckItemCount(0, 0, intListNumberBase, arrayLine.Count) Then
                    Exit Sub
                End If

                ' The entries are processed from last to first and each is inserted at the same
                ' index, so they end up in the array's order. For example, A, B and C dropped at
                ' 2: C goes in at 2, then B at 2, then A at 2, giving A, B, C.
                For intitemScan As Integer = arrayLine.Count - 1 To 0 Step -1
                    Dim temp() As String
                    temp = Split(arrayLine(intitemScan), ",")
                    intListNumberStart = CType(temp(0), Integer)
                    intItemStart = CType(temp(1), Integer)

                    appclass.cNowDoc.DspDeleteJigen(intListNumberStart, intItemStart)
                    appclass.cNowDoc.DspInsertJigen(intListNumberBase, intItemBase)
                    ListViewItemADD(lvBase, intItemBase)
                Next
                ' Lists 1 and 2 refresh their sum display by list number, while list 3 calls the
                ' total sort instead.
                If intListNumberBase < 3 Then
                    appclass.frmUtility.SetAllSumDisplay(intListNumberBase)
                Else
                    appclass.frmUtility.SetAllTotalSort()
                End If
            End If
            If e.Data.GetDataPresent(GetType(ListViewItem)) Then
                Dim lvStartItem As ListViewItem
                lvStartItem = CType(e.Data.GetData(GetType(ListViewItem)), ListViewItem)
                lvStart = lvStartItem.ListView
                intListNumberStart = Microsoft.VisualBasic.Right(lvStart.Name, 1)
                intItemStart = lvStartItem.Index

                ' The first argument is 1 here but 0 in the ArrayList path, and the count is 1
                ' because only a single item moves.
                If appclass.frmUtility.CheckItemCount(1, intListNumberStart, intListNumberBase, 1) Then
                    lvBase.EndUpdate()
                    Exit Sub
                End If

                If intListNumberBase = intListNumberStart Then
                    ' Dropping an item onto its own position does nothing.
                    If intItemStart = intItemBase Then
                        lvBase.EndUpdate()
                        Exit Sub
                    End If
                    ' Within the same list, the source is deleted before the insert, which shifts
                    ' later rows up by one. For example, moving index 1 to a drop index of 4
                    ' inserts at 3, which is the same row the user pointed at.
                    If intItemStart < intItemBase Then
                        intItemBase = intItemBase - 1
                    End If
                End If

                appclass.cNowDoc.DspDeleteJigen(intListNumberStart, intItemStart)
                appclass.cNowDoc.DspInsertJigen(intListNumberBase, intItemBase)
                '座標軸使用 NO
                ListViewItemDEL(lvStart, intItemStart)
                ListViewItemADD(lvBase, intItemBase)

                ' Refreshes the source list's sums when it is list 1 or 2, and also sorts totals
                ' when the target is list 3. A move out of list 3 only sorts totals.
                If intListNumberStart < 3 Then
                    appclass.frmUtility.SetAllSumDisplay(intListNumberStart)

                    If intListNumberBase = 3 Then
                        appclass.frmUtility.SetAllTotalSort()
                    End If
                Else
                    appclass.frmUtility.SetAllTotalSort()
                End If

            End If

            If e.Data.GetDataPresent(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection)) Then
                Dim lvStartItems As System.Windows.Forms.ListView.SelectedListViewItemCollection
                Dim intStartItemIndex As Integer
                lvStartItems = CType(e.Data.GetData(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection)), System.Windows.Forms.ListView.SelectedListViewItemCollection)
                ' The source list view is taken from the first selected item, so all selected
                ' items are assumed to come from one list.
                lvStart = lvStartItems.Item(0).ListView
                intListNumberStart = Microsoft.VisualBasic.Right(lvStart.Name, 1)

                If appclass.frmUtility.CheckItemCount(1, intListNumberStart, intListNumberBase, lvStartItems.Count) Then
                    lvBase.EndUpdate()
                    Exit Sub
                End If

                ' Items are processed from the last selected to the first, and the same-list index
                ' adjustment is applied to each one. If any item's index equals the target, the
                ' handler exits at that point, and items already moved stay moved.
                For intStartItemIndex = lvStartItems.Count - 1 To 0 Step -1
                    intItemStart = lvStartItems.Item(intStartItemIndex).Index
                    If intListNumberStart = intListNumberBase Then
                        If intItemStart = intItemBase Then
                            lvBase.EndUpdate()
                            Exit Sub
                        End If
                        If intItemStart < intItemBase Then
                            intItemBase = intItemBase - 1
                        End If
                    End If
                    appclass.cNowDoc.DspDeleteJigen(intListNumberStart, intItemStart)
                    appclass.cNowDoc.DspInsertJigen(intListNumberBase, intItemBase)
                    '座標軸使用 NO
                    ListViewItemDEL(lvStart, intItemStart)
                    ListViewItemADD(lvBase, intItemBase)
                Next

                If intListNumberStart < 3 Then
                    appclass.frmUtility.SetAllSumDisplay(intListNumberStart)
                    If intListNumberBase = 3 Then
                        appclass.frmUtility.SetAllTotalSort()
                    End If
                Else
                    appclass.frmUtility.SetAllTotalSort()
                End If
            End If

            ' lvStart is set only by the ListViewItem and selection-collection paths, so an
            ' ArrayList drop skips the colour update.
            If lvStart IsNot Nothing Then ListviewColorChanged(intListNumberStart)
            DiplayChange_Meisai()                       '項目を移動したらリストが表示されない場合の回避策

            ' Selects the row at the final insertion index. In the same-list case this index has
            ' already been adjusted.
            SelectedListviewItem(lvBase, intItemBase)


        Catch ex As Exception
            ' On any exception the drop effect is reset to None and a critical message box shows
            ' the exception's source and message. The box title is a resource string looked up by
            ' key.
            e.Effect = DragDropEffects.None
            MsgBox("Error: " & ex.Source & System.Environment.NewLine & ex.Message, vbCritical, appclass.cSub.GetDrsumString("MSG_000"))           'データライザー
        Finally
            ' Runs on every exit, including the ArrayList path's early Exit Sub, which has no
            ' explicit EndUpdate call of its own.
            lvBase.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Does something only while the property dialog exists, and does nothing while boolSelected is
    ''' True.
    ''' </summary>
    Private Sub ListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged, ListView2.SelectedIndexChanged, ListView3.SelectedIndexChanged
        Try
            If Not appclass.frmPropertyDialog Is Nothing Then
                If boolSelected Then
                    Exit Sub
                End If
                Dim lv As ListView = CType(sender, ListView)
                Dim intListNumber As Integer
                Dim intItemSelect As Integer
                intListNumber = CInt(Microsoft.VisualBasic.Right(lv.Name, 1))
                If lv.SelectedItems Is Nothing Then Exit Sub
                If lv.SelectedItems.Count < 1 Then Exit Sub
                ' With several items selected, only the first selected item drives the property
                ' dialog.
                intItemSelect = lv.SelectedItems(0).Index
                ' Each list number has its own property object (pid and pps), property grid and
                ' tab. All three are updated together, and the grid is refreshed after the new
                ' values are assigned.
                Select Case intListNumber
                    Case 1
                        appclass.frmPropertyDialog.ComboBox2_UpDate(1, intItemSelect)
                        appclass.propClass1.pid = intListNumber
                        appclass.propClass1.pps = intItemSelect
                        appclass.frmPropertyDialog.PropertyGrid1.Refresh()
                        appclass.frmPropertyDialog.TabControl1.SelectedTab = _
                            appclass.frmPropertyDialog.TabPage1
                    Case 2
                        intListNumber = 2
                        appclass.frmPropertyDialog.ComboBox2_UpDate(2, intItemSelect)
                        appclass.propClass2.pid = intListNumber
                        appclass.propClass2.pps = intItemSelect
                        appclass.frmPropertyDialog.PropertyGrid2.Refresh()
                        appclass.frmPropertyDialog.TabControl1.SelectedTab = _
                            appclass.frmPropertyDialog.TabPage2
                    Case 3
                        appclass.frmPropertyDialog.ComboBox2_UpDate(3, intItemSelect)
                        appclass.propClass3.pid = intListNumber
                        appclass.propClass3.pps = intItemSelect
                        appclass.frmPropertyDialog.PropertyGrid3.Refresh()
                        appclass.frmPropertyDialog.TabControl1.SelectedTab = _
                            appclass.frmPropertyDialog.TabPage3
                End Select
            End If

        Catch ex As Exception
            MsgBox("Error: " & ex.Source & System.Environment.NewLine & ex.Message, vbCritical, appclass.cSub.GetDrsumString("MSG_000"))           'データライザー
        End Try
    End Sub

    ''' <summary>
    ''' A right click records the list view and the item under the cursor in ActiveLv and ActiveLvi.
    ''' It then shows the item menu, or the format menu when the click lands on empty space.
    ''' </summary>
    Private Sub ListView_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp, ListView2.MouseUp, ListView3.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim lv As ListView = CType(sender, ListView)
            Dim intListNumber As Integer
            intListNumber = CInt(Microsoft.VisualBasic.Right(lv.Name, 1))
            ActiveLv = lv
            Dim lvi As ListViewItem
            Dim intItemSelect As Integer
            Dim ctlDisplay As New Point
            ctlDisplay = lv.PointToClient(Cursor.Position)

            lvi = lv.GetItemAt(ctlDisplay.X, ctlDisplay.Y)
            If Not IsNothing(lvi) Then

                ActiveLvi = lvi
                intItemSelect = lvi.Index

                ' The four move items are first enabled and then switched off rule by rule. For
                ' example, in a one-item list, index 0 is both first and last, so all four are
                ' disabled.
                ContextStrip_Layout_UpMove.Enabled = True
                ContextStrip_Layout_DownMove.Enabled = True
                ContextStrip_Layout_TopMove.Enabled = True
                ContextStrip_Layout_BottomMove.Enabled = True
                ' Up and down moves are only offered for a single selection in a list of at least
                ' two items. Both conditions are evaluated because VB's Or does not short-circuit.
                If lv.SelectedItems.Count > 1 Or lv.Items.Count < 2 Then
                    ContextStrip_Layout_UpMove.Enabled = False
                    ContextStrip_Layout_DownMove.Enabled = False

                End If

                If lvi.Index = 0 Then
                    ContextStrip_Layout_UpMove.Enabled = False
                    ContextStrip_Layout_TopMove.Enabled = False


                End If

                If lvi.Index = lv.Items.Count - 1 Then
                    ContextStrip_Layout_DownMove.Enabled = False
                    ContextStrip_Layout_BottomMove.Enabled = False

                End If

                'master参照

                ContextStrip_Layout_Master.Visible = True
                ' The master item's icon depends on whether GetExtMasterSee returns an empty
                ' string for the clicked item's id. An empty result shows tableLink, anything else
                ' shows tableLinkOk.
                If appclass.cNowDoc.GetExtMasterSee(appclass.cNowDoc.GetJigenId(intListNumber, intItemSelect)).Length < 1 Then
                    ContextStrip_Layout_Master.Image = My.Resources.tableLink
                Else
                    ContextStrip_Layout_Master.Image = My.Resources.tableLinkOk
                End If

                ContextStrip_Layout_Datadisplayrank.Visible = True
                ' Each list disables the move that targets its own list. A move into another list
                ' is also disabled if CheckItemDuplication2 is True for any selected item.
                Select Case intListNumber
                    Case 1
                        ContextStrip_Layout_ColMove.Enabled = False
                        ContextStrip_Layout_RowMove.Enabled = True
                        ContextStrip_Layout_TotalMove.Enabled = True
                        For intItemIndex As Integer = 0 To lv.SelectedItems.Count - 1
                            If CheckItemDuplication2(1, lv.SelectedItems(intItemIndex).Index, 2) Then
                                ContextStrip_Layout_RowMove.Enabled = False
                                Exit For
                            End If
                        Next

                        ' The format item is enabled only when OperationControlGroup(5) is False
                        ' and both document flags are False. List 1 checks GetJSyoshikiAll, list 2
                        ' checks GetCSyoshikiAll and list 3 checks GetSSyoshikiAll.
                        If Not appclass.cSub.OperationControlGroup(5) Then

                            If appclass.cNowDoc.GetBaseEdit = False And appclass.cNowDoc.GetJSyoshikiAll = False Then
                                ContextStrip_Layout_Format.Enabled = True
                            Else
                                ContextStrip_Layout_Format.Enabled = False
                            End If
                        Else
                            ContextStrip_Layout_Format.Enabled = False
                        End If

                    Case 2
                        ContextStrip_Layout_ColMove.Enabled = True
                        ContextStrip_Layout_RowMove.Enabled = False
                        ContextStrip_Layout_TotalMove.Enabled = True
                        For intItemIndex As Integer = 0 To lv.SelectedItems.Count - 1
                            If CheckItemDuplication2(2, lv.SelectedItems(intItemIndex).Index, 1) Then
                                ContextStrip_Layout_ColMove.Enabled = False
                                Exit For
                            End If
                        Next

                        If Not appclass.cSub.OperationControlGroup(5) Then
                            If appclass.cNowDoc.GetBaseEdit = False And appclass.cNowDoc.GetCSyoshikiAll = False Then
                                ContextStrip_Layout_Format.Enabled = True
                            Else
                                ContextStrip_Layout_Format.Enabled = False
                            End If
                        Else
                            ContextStrip_Layout_Format.Enabled = False
                        End If


                    ' List 3 hides the master and data display rank items and never offers the
                    ' total move. Its column and row moves are each checked against
                    ' CheckItemDuplication2, using 1 and 2 as the last argument.
                    Case 3
                        ContextStrip_Layout_Master.Visible = False

                        ContextStrip_Layout_Datadisplayrank.Visible = False


                        ContextStrip_Layout_ColMove.Enabled = True
                        ContextStrip_Layout_RowMove.Enabled = True
                        ContextStrip_Layout_TotalMove.Enabled = False

                        For intItemIndex As Integer = 0 To lv.SelectedItems.Count - 1
                            If CheckItemDuplication2(3, lv.SelectedItems(intItemIndex).Index, 1) Then
                                ContextStrip_Layout_ColMove.Enabled = False
                                Exit For
                            End If
                        Next
                        For intItemIndex As Integer = 0 To lv.SelectedItems.Count - 1
                            If CheckItemDuplication2(3, lv.SelectedItems(intItemIndex).Index, 2) Then
                                ContextStrip_Layout_RowMove.Enabled = False
                                Exit For
                            End If
                        Next

                        If Not appclass.cSub.OperationControlGroup(5) Then
                            If appclass.cNowDoc.GetBaseEdit = False And appclass.cNowDoc.GetSSyoshikiAll = False Then
                                ContextStrip_Layout_Format.Enabled = True
                            Else
                                ContextStrip_Layout_Format.Enabled = False
                            End If
                        Else
                            ContextStrip_Layout_Format.Enabled = False
                        End If

                        ' When GetScriptCheck returns True, column and row moves are disabled,
                        ' overriding the duplication checks above.
                        If GetScriptCheck() Then         'スクリプト設定されていた場合
                            ContextStrip_Layout_ColMove.Enabled = False
                            ContextStrip_Layout_RowMove.Enabled = False
                        End If

                    ' For any list number other than 1 to 3, the handler returns without showing a
                    ' menu.
                    Case Else
                        Exit Sub
                End Select
                ' The property item is disabled while the property dialog is already open.
                If Not appclass.frmPropertyDialog Is Nothing Then
                    ContextStrip_Layout_Property.Enabled = False
                Else
                    ContextStrip_Layout_Property.Enabled = True
                End If
                'EntityAnalyzer移動の制御
                If appclass.cNowDoc.GetTableType = 9 Then  'Entity analyzerテーブル
                    If appclass.cNowDoc.GetEAVersion.Length > 0 Then
                        If Integer.Parse(appclass.cNowDoc.GetEAVersion) < 30 Then       'DRSUM.INI
                            ContextStrip_Layout_ColMove.Enabled = False
                            ContextStrip_Layout_RowMove.Enabled = False
                            ContextStrip_Layout_TotalMove.Enabled = False
                        End If
                    Else
                        ContextStrip_Layout_ColMove.Enabled = False
                        ContextStrip_Layout_RowMove.Enabled = False
                        ContextStrip_Layout_TotalMove.Enabled = False

                    End If
                End If

                ' This last check hides the master and data display rank items for every list,
                ' overriding the earlier Visible settings.
                If appclass.cSub.IsDatalizerExpress Then
                    ContextStrip_Layout_Master.Visible = False
                    ContextStrip_Layout_Datadisplayrank.Visible = False
                End If


                ' The menu opens at the client-space point under the cursor.
                ContextStrip_Layout.Show(lv, ctlDisplay)


            Else
                ' A click on empty space prepares the format menu for the list. The menu itself is
                ' shown only when OperationControlGroup(5) is False.
                ContextFormatDev(intListNumber)

                'ver. 3.0
                If Not appclass.cSub.OperationControlGroup(5) Then
                    ContextStrip_Format.Show(lv, ctlDisplay)
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Does something only for a left click while the property dialog exists. It uses the item
    ''' under the cursor rather than the selection, and it does not check boolSelected. It also
    ''' updates ActiveLvi, and a click on empty space changes nothing.
    ''' </summary>
    Private Sub ListView_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown, ListView2.MouseDown, ListView3.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If appclass.frmPropertyDialog Is Nothing Then
                Exit Sub
            End If
            Dim lv As ListView = CType(sender, ListView)
            Dim intListNumber As Integer
            Dim intItemSelect As Integer
            intListNumber = CInt(Microsoft.VisualBasic.Right(lv.Name, 1))
            Dim lvi As ListViewItem
            Dim ctlDisplay As New Point
            ctlDisplay = lv.PointToClient(Cursor.Position)
            lvi = lv.GetItemAt(ctlDisplay.X, ctlDisplay.Y)
            If lvi Is Nothing Then
            Else
                ActiveLvi = lvi
                intItemSelect = lvi.Index
                Select Case intListNumber
                    Case 1
                        appclass.frmPropertyDialog.ComboBox2_UpDate(1, intItemSelect)
                        appclass.propClass1.pid = intListNumber
                        appclass.propClass1.pps = intItemSelect
                        appclass.frmPropertyDialog.PropertyGrid1.Refresh()
                        appclass.frmPropertyDialog.TabControl1.SelectedTab = _
                            appclass.frmPropertyDialog.TabPage1
                    Case 2
                        intListNumber = 2
                        appclass.frmPropertyDialog.ComboBox2_UpDate(2, intItemSelect)
                        appclass.propClass2.pid = intListNumber
                        appclass.propClass2.pps = intItemSelect
                        appclass.frmPropertyDialog.PropertyGrid2.Refresh()
                        appclass.frmPropertyDialog.TabControl1.SelectedTab = _
                            appclass.frmPropertyDialog.TabPage2
                    Case 3
                        appclass.frmPropertyDialog.ComboBox2_UpDate(3, intItemSelect)
                        appclass.propClass3.pid = intListNumber
                        appclass.propClass3.pps = intItemSelect
                        appclass.frmPropertyDialog.PropertyGrid3.Refresh()
                        appclass.frmPropertyDialog.TabControl1.SelectedTab = _
                            appclass.frmPropertyDialog.TabPage3
                End Select
            End If
        End If
    End Sub

    'ListView 事象 end

End Class
