' Turns mouse, keyboard and label-edit actions on the layout form's three item lists (ListView1 to
' ListView3) into changes of the marks shown in the lists and of the settings stored in
' appclass.cNowDoc. Each handler takes the list number from the last character of the control's
' name. Lists 1 and 2 share one column layout, and list 3 takes its own branch. A double-click
' finds the column under the cursor from its position plus the horizontal scroll offset. It then
' either cycles the clicked cell's mark, giving all selected rows the same new mark, or opens a
' modal dialog and reads the chosen value back from cNowDoc. Column-header clicks go to the
' AttributePackage helpers and key presses to the selection and reordering helpers. Most handlers
' end by refreshing the status bar and the property dialog tab that matches the list; the tooltip
' handler tracks the last hovered row in lastListViewItem.
Imports System.Web
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

Partial Public Class LayoutBase
    Inherits System.Windows.Forms.Form

#Region "フィールド"

#End Region

#Region "イベント"
    'ダブルクリックされたときの処理
    Private Sub ListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick, ListView2.DoubleClick, ListView3.DoubleClick
        ' Filled from the last character of the control name, so it is 1, 2 or 3 only while the
        ' lists keep names ending in that digit; any other last character fails the implicit
        ' string-to-Integer conversion.
        Dim iTargetList As Integer
        Dim lvTarget As ListView
        Dim lvPoint As Point
        Dim lvi_cur As ListViewItem                 'ヒットテスト結果表示用
        Dim i As Integer
        Dim tempid As Integer
        ' Cumulative right edges, in pixels, of columns 0 to 5. Entries the code below does not
        ' fill stay 0, so any range that ends at such an entry can never match.
        Dim apppos() As Integer = New Integer(5) {}

        'イベントの発生元をキャスト
        lvTarget = CType(sender, ListView)
        iTargetList = Microsoft.VisualBasic.Right(lvTarget.Name, 1)

        'クリックされた位置にあるアイテムを返す
        lvPoint = lvTarget.PointToClient(Cursor.Position)
        ' GetItemAt returns Nothing when the point is not over a row. ActiveLvi is assigned before
        ' the check, so a click on empty space clears it before the early return.
        lvi_cur = lvTarget.GetItemAt(lvPoint.X, lvPoint.Y)
        ActiveLvi = lvi_cur
        ' The scroll position read for bar 0 is added to the client X, so the click becomes an
        ' offset from the left edge of column 0 whatever the horizontal scroll. For example,
        ' scrolled by 120 and clicked at X=30 gives tempid 150.
        If IsNothing(lvi_cur) Then Return
        'スクロールバーの位置
        i = GetScrollPos(lvTarget.Handle, 0)
        'クリックされた位置まで
        tempid = i + lvPoint.X

        '前準備
        apppos(0) = lvTarget.Columns.Item(0).Width
        ' Running sums of the column widths. With widths 100, 60 and 80, apppos(0)=100,
        ' apppos(1)=160 and apppos(2)=240. A tempid of 150 falls in column 1. The tests below use
        ' strict comparisons, so a click exactly on a boundary pixel matches no column.
        apppos(1) = apppos(0) + lvTarget.Columns.Item(1).Width
        apppos(2) = apppos(1) + lvTarget.Columns.Item(2).Width
        apppos(3) = apppos(2) + lvTarget.Columns.Item(3).Width
        ' Column 4 is measured only for lists 1 and 2. Column 5 is measured only for list 1, and
        ' only when IsDatalizerExpress is False; list 2 therefore never reaches the column-5
        ' branch, because its apppos(5) stays 0.
        If iTargetList < 3 Then
            apppos(4) = apppos(3) + lvTarget.Columns.Item(4).Width
            If appclass.cSub.IsDatalizerExpress = False Then
                If iTargetList = 1 Then
                    apppos(5) = apppos(4) + lvTarget.Columns.Item(5).Width
                End If
            End If
        End If
        If iTargetList < 3 Then
            '項目の表示非表示
            If 0 < tempid And tempid < apppos(0) Then
                'dispname は大事だからダブルクリックによる変更は行わない。

                '見出しソート
            ElseIf apppos(0) < tempid And tempid < apppos(1) Then
                ' With several rows selected, the clicked row's current mark alone picks the new
                ' mark, and every selected row is given that same mark. Selected rows with mixed
                ' marks therefore end up alike.
                If lvTarget.SelectedItems.Count > 1 Then
                    ' Any text other than SortMarkCode(0), including an empty cell, switches to
                    ' SortMarkCode(0), so this column toggles between two marks.
                    Select Case lvi_cur.SubItems(1).Text
                        Case appclass.cSub.SortMarkCode(0)
                            For j As Integer = 0 To lvTarget.Items.Count - 1
                                If lvTarget.Items.Item(j).Selected = True Then
                                    lvTarget.Items(j).SubItems.Item(1).Text = appclass.cSub.SortMarkCode(1)
                                    ' Arguments are list number, setting kind, row index and new
                                    ' code. In this handler the kind depends on the column for
                                    ' lists 1 and 2: 3 for column 1, 1 for column 2, 2 for column
                                    ' 3, 4 for column 4 and 5 for column 5.
                                    appclass.cNowDoc.SetSortId(iTargetList, 3, j, 1)
                                End If
                            Next
                        Case Else
                            For j As Integer = 0 To lvTarget.Items.Count - 1
                                If lvTarget.Items.Item(j).Selected = True Then
                                    lvTarget.Items(j).SubItems.Item(1).Text = appclass.cSub.SortMarkCode(0)
                                    appclass.cNowDoc.SetSortId(iTargetList, 3, j, 0)
                                End If
                            Next
                    End Select

                Else
                    ' A single-row double-click applies the same two-way toggle to the clicked row
                    ' only, using its Index as the row position.
                    If lvi_cur.SubItems(1).Text = appclass.cSub.SortMarkCode(0) Then
                        lvi_cur.SubItems(1).Text = appclass.cSub.SortMarkCode(1)
                        appclass.cNowDoc.SetSortId(iTargetList, 3, lvi_cur.Index, 1)
                    Else
                        lvi_cur.SubItems(1).Text = appclass.cSub.SortMarkCode(0)
                        appclass.cNowDoc.SetSortId(iTargetList, 3, lvi_cur.Index, 0)
                    End If

                End If
            End If


            '項目内容表示形式
            If apppos(1) < tempid And tempid < apppos(2) Then
                ' Only the two DispMarkCode texts are recognised here; a cell showing anything
                ' else is left unchanged. The row colour follows the stored code: code 1 turns the
                ' text DarkGray and code 0 turns it Black.
                If lvTarget.SelectedItems.Count > 1 Then
                    Select Case lvi_cur.SubItems(2).Text
                        Case appclass.cSub.DispMarkCode(1)
                            For j As Integer = 0 To lvTarget.Items.Count - 1
                                If lvTarget.Items.Item(j).Selected = True Then
                                    lvTarget.Items(j).SubItems.Item(2).Text = appclass.cSub.DispMarkCode(0)
                                    appclass.cNowDoc.SetSortId(iTargetList, 1, j, 0)
                                    lvTarget.Items(j).ForeColor = Color.Black
                                End If
                            Next
                        Case appclass.cSub.DispMarkCode(0)
                            For j As Integer = 0 To lvTarget.Items.Count - 1
                                If lvTarget.Items.Item(j).Selected = True Then
                                    lvTarget.Items(j).SubItems.Item(2).Text = appclass.cSub.DispMarkCode(1)
                                    appclass.cNowDoc.SetSortId(iTargetList, 1, j, 1)
                                    lvTarget.Items(j).ForeColor = Color.DarkGray
                                End If
                            Next
                    End Select
                Else
                    Select Case lvi_cur.SubItems(2).Text
                        Case appclass.cSub.DispMarkCode(1)
                            lvi_cur.SubItems(2).Text = appclass.cSub.DispMarkCode(0)
                            appclass.cNowDoc.SetSortId(iTargetList, 1, lvi_cur.Index, 0)
                            lvi_cur.ForeColor = Color.Black
                        Case appclass.cSub.DispMarkCode(0)
                            lvi_cur.SubItems(2).Text = appclass.cSub.DispMarkCode(1)
                            appclass.cNowDoc.SetSortId(iTargetList, 1, lvi_cur.Index, 1)
                            lvi_cur.ForeColor = Color.DarkGray
                    End Select
                End If
            End If

            '合計の使用に対するダブルクリック
            If apppos(2) < tempid And tempid < apppos(3) Then
                ' Three-way cycle TotalMarkCode(0) to (1) to (2) and back to (0), with the stored
                ' code equal to the new index. For example, a cell showing TotalMarkCode(2)
                ' becomes TotalMarkCode(0) with code 0. Unrecognised text is left as it is.
                If lvTarget.SelectedItems.Count > 1 Then
                    Select Case lvi_cur.SubItems(3).Text
                        Case appclass.cSub.TotalMarkCode(0)
                            For j As Integer = 0 To lvTarget.Items.Count - 1
                                If lvTarget.Items.Item(j).Selected = True Then
                                    lvTarget.Items(j).SubItems.Item(3).Text = appclass.cSub.TotalMarkCode(1)
                                    appclass.cNowDoc.SetSortId(iTargetList, 2, j, 1)
                                End If
                            Next
                        Case appclass.cSub.TotalMarkCode(1)
                            For j As Integer = 0 To lvTarget.Items.Count - 1
                                If lvTarget.Items.Item(j).Selected = True Then
                                    lvTarget.Items(j).SubItems.Item(3).Text = appclass.cSub.TotalMarkCode(2)
                                    appclass.cNowDoc.SetSortId(iTargetList, 2, j, 2)
                                End If
                            Next
                        Case appclass.cSub.TotalMarkCode(2)
                            For j As Integer = 0 To lvTarget.Items.Count - 1
                                If lvTarget.Items.Item(j).Selected = True Then
                                    lvTarget.Items(j).SubItems.Item(3).Text = appclass.cSub.TotalMarkCode(0)
                                    appclass.cNowDoc.SetSortId(iTargetList, 2, j, 0)
                                End If
                            Next
                    End Select
                Else
                    Select Case lvi_cur.SubItems(3).Text
                        Case appclass.cSub.TotalMarkCode(0)
                            lvi_cur.SubItems(3).Text = appclass.cSub.TotalMarkCode(1)
                            appclass.cNowDoc.SetSortId(iTargetList, 2, lvi_cur.Index, 1)
                        Case appclass.cSub.TotalMarkCode(1)
                            lvi_cur.SubItems(3).Text = appclass.cSub.TotalMarkCode(2)
                            appclass.cNowDoc.SetSortId(iTargetList, 2, lvi_cur.Index, 2)
                        Case appclass.cSub.TotalMarkCode(2)
                            lvi_cur.SubItems(3).Text = appclass.cSub.TotalMarkCode(0)
                            appclass.cNowDoc.SetSortId(iTargetList, 2, lvi_cur.Index, 0)
                    End Select
                End If
            End If

            '自主集計に対するダブルクリック
            If apppos(3) < tempid And tempid < apppos(4) Then
                ' Two-way toggle between the SuppMarkCode marks. In both the multi-row path and
                ' the single-row path, the stored code is the index of the mark being replaced:
                ' switching from SuppMarkCode(0) to (1) stores 0.
                If lvTarget.SelectedItems.Count > 1 Then
                    Select Case lvi_cur.SubItems(4).Text
                        Case appclass.cSub.SuppMarkCode(0)
                            For j As Integer = 0 To lvTarget.Items.Count - 1
                                If lvTarget.Items.Item(j).Selected = True Then
                                    lvTarget.Items(j).SubItems.Item(4).Text = appclass.cSub.SuppMarkCode(1)
                                    appclass.cNowDoc.SetSortId(iTargetList, 4, j, 0)
                                End If
                            Next
                        Case appclass.cSub.SuppMarkCode(1)
                            For j As Integer = 0 To lvTarget.Items.Count - 1
                                If lvTarget.Items.Item(j).Selected = True Then
                                    lvTarget.Items(j).SubItems.Item(4).Text = appclass.cSub.SuppMarkCode(0)
                                    appclass.cNowDoc.SetSortId(iTargetList, 4, j, 1)
                                End If
                            Next
                    End Select
                Else
                    Select Case lvi_cur.SubItems(4).Text
                        Case appclass.cSub.SuppMarkCode(0)
                            lvi_cur.SubItems(4).Text = appclass.cSub.SuppMarkCode(1)
                            appclass.cNowDoc.SetSortId(iTargetList, 4, lvi_cur.Index, 0)
                        Case appclass.cSub.SuppMarkCode(1)
                            lvi_cur.SubItems(4).Text = appclass.cSub.SuppMarkCode(0)
                            appclass.cNowDoc.SetSortId(iTargetList, 4, lvi_cur.Index, 1)
                    End Select
                End If
            End If

            '行集計に対するダブルクリック（Datalizerのみ）
            If appclass.cSub.IsDatalizerExpress = False Then
                ' Cycle SortMarkCode(0) to SortMarkCode(1) (code 1), then to a plain "-" (code 2),
                ' then back to SortMarkCode(0) (code 0). Any text other than the two marks, "-"
                ' included, restarts the cycle at SortMarkCode(0).
                If apppos(4) < tempid And tempid < apppos(5) Then
                    If lvTarget.SelectedItems.Count > 1 Then
                        Select Case lvi_cur.SubItems(5).Text
                            Case appclass.cSub.SortMarkCode(0)
                                For j As Integer = 0 To lvTarget.Items.Count - 1
                                    If lvTarget.Items.Item(j).Selected = True Then
                                        lvTarget.Items(j).SubItems.Item(5).Text = appclass.cSub.SortMarkCode(1)
                                        appclass.cNowDoc.SetSortId(iTargetList, 5, j, 1)
                                    End If
                                Next
                            Case appclass.cSub.SortMarkCode(1)
                                For j As Integer = 0 To lvTarget.Items.Count - 1
                                    If lvTarget.Items.Item(j).Selected = True Then
                                        lvTarget.Items(j).SubItems.Item(5).Text = "-"
                                        appclass.cNowDoc.SetSortId(iTargetList, 5, j, 2)
                                    End If
                                Next
                            Case Else
                                For j As Integer = 0 To lvTarget.Items.Count - 1
                                    If lvTarget.Items.Item(j).Selected = True Then
                                        lvTarget.Items(j).SubItems.Item(5).Text = appclass.cSub.SortMarkCode(0)
                                        appclass.cNowDoc.SetSortId(iTargetList, 5, j, 0)
                                    End If
                                Next
                        End Select
                    Else
                        Select Case lvi_cur.SubItems(5).Text
                            Case appclass.cSub.SortMarkCode(0)
                                lvi_cur.SubItems(5).Text = appclass.cSub.SortMarkCode(1)
                                appclass.cNowDoc.SetSortId(iTargetList, 5, lvi_cur.Index, 1)
                            Case appclass.cSub.SortMarkCode(1)
                                lvi_cur.SubItems(5).Text = "-"
                                appclass.cNowDoc.SetSortId(iTargetList, 5, lvi_cur.Index, 2)
                            Case Else
                                lvi_cur.SubItems(5).Text = appclass.cSub.SortMarkCode(0)
                                appclass.cNowDoc.SetSortId(iTargetList, 5, lvi_cur.Index, 0)
                        End Select
                    End If
                End If
            End If
            '集計表
        Else
            '項目の表示非表示
            If 0 < tempid And tempid < apppos(0) Then
                'dispname は大事だからダブルクリックによる変更は行わない。

                '見出しソート
            ElseIf apppos(0) < tempid And tempid < apppos(1) Then
                'Datalizer Express
                If appclass.cSub.IsDatalizerExpress Then
                    ' On list 3, column 1 is toggled inline between the two DispMarkCode marks,
                    ' using setting kind 2, only when IsDatalizerExpress is True. Otherwise the
                    ' value is chosen in TotalClassdisplayDialog.
                    If lvTarget.SelectedItems.Count > 1 Then
                        Select Case lvi_cur.SubItems(1).Text
                            Case appclass.cSub.DispMarkCode(1)
                                For j As Integer = 0 To lvTarget.Items.Count - 1
                                    If lvTarget.Items.Item(j).Selected = True Then
                                        lvTarget.Items(j).SubItems.Item(1).Text = appclass.cSub.DispMarkCode(0)
                                        appclass.cNowDoc.SetSortId(iTargetList, 2, j, 0)
                                        lvTarget.Items(j).ForeColor = Color.Black
                                    End If
                                Next
                            Case appclass.cSub.DispMarkCode(0)
                                For j As Integer = 0 To lvTarget.Items.Count - 1
                                    If lvTarget.Items.Item(j).Selected = True Then
                                        lvTarget.Items(j).SubItems.Item(1).Text = appclass.cSub.DispMarkCode(1)
                                        appclass.cNowDoc.SetSortId(iTargetList, 2, j, 1)
                                        lvTarget.Items(j).ForeColor = Color.DarkGray
                                    End If
                                Next
                        End Select
                    Else
                        Select Case lvi_cur.SubItems(1).Text
                            Case appclass.cSub.DispMarkCode(1)
                                lvi_cur.SubItems(1).Text = appclass.cSub.DispMarkCode(0)
                                appclass.cNowDoc.SetSortId(iTargetList, 2, lvi_cur.Index, 0)
                                lvi_cur.ForeColor = Color.Black
                            Case appclass.cSub.DispMarkCode(0)
                                lvi_cur.SubItems(1).Text = appclass.cSub.DispMarkCode(1)
                                appclass.cNowDoc.SetSortId(iTargetList, 2, lvi_cur.Index, 1)
                                lvi_cur.ForeColor = Color.DarkGray
                        End Select
                    End If
                    'Datalizer
                Else
                    If lvTarget.SelectedItems.Count > 1 Then
                        ' GetFormLocation returns a two-element x/y array used to place the dialog
                        ' near the click. CommonID and CommonPS pass the list number and the
                        ' clicked row to the dialog.
                        Dim pForm As New TotalClassdisplayDialog(appclass)
                        Dim formPos() As Integer = New Integer(1) {}
                        formPos = GetFormLocation(pForm, lvPoint)

                        pForm.Location = New Point(formPos(0), formPos(1))
                        pForm.CommonID = iTargetList
                        pForm.CommonPS = lvi_cur.Index

                        ' Finally disposes the dialog even if ShowDialog throws. A form shown
                        ' modally with ShowDialog is not disposed when it closes, so Dispose must
                        ' be called here.
                        Try
                            pForm.ShowDialog()
                        Finally
                            If Not pForm Is Nothing Then
                                Call pForm.Dispose()
                            End If
                        End Try

                        ' The result is read from cNowDoc for the clicked row after the dialog has
                        ' closed. That value is then copied to every selected row, including the
                        ' clicked row itself.
                        Dim TempVal As Integer = appclass.cNowDoc.GetSortId(3, 2, lvi_cur.Index)
                        For j As Integer = 0 To lvTarget.Items.Count - 1
                            If lvTarget.Items.Item(j).Selected = True Then
                                appclass.cNowDoc.SetSortId(3, 2, j, TempVal)
                                Select Case TempVal
                                    Case 0
                                        lvTarget.Items(j).SubItems.Item(1).Text = appclass.cSub.DispMarkCode(0)
                                    Case 1
                                        lvTarget.Items(j).SubItems.Item(1).Text = appclass.cSub.DispMarkCode(1)
                                    Case Else
                                        ' Codes 0 and 1 map to the two display marks; any other
                                        ' code takes a resource text keyed by "PMENU_1" followed
                                        ' by 18+TempVal. Because + binds tighter than &, TempVal 2
                                        ' gives the key "PMENU_120".
                                        lvTarget.Items(j).SubItems.Item(1).Text = appclass.cSub.GetDrsumString("PMENU_1" & 18 + TempVal)
                                End Select
                                ' Only code 1 greys the row; every other code, including the
                                ' dialog-chosen ones, leaves it Black.
                                If (TempVal <> 1) Then
                                    lvTarget.Items(j).ForeColor = Color.Black
                                Else
                                    lvTarget.Items(j).ForeColor = Color.DarkGray
                                End If
                            End If
                        Next

                    Else
                        Dim pForm As New TotalClassdisplayDialog(appclass)
                        Dim formPos() As Integer = New Integer(1) {}
                        formPos = GetFormLocation(pForm, lvPoint)

                        pForm.Location = New Point(formPos(0), formPos(1))
                        pForm.CommonID = iTargetList
                        pForm.CommonPS = lvi_cur.Index

                        Try
                            pForm.ShowDialog()
                        Finally
                            If Not pForm Is Nothing Then
                                Call pForm.Dispose()
                            End If
                        End Try

                        ' Same read-back as the multi-row path, but only the clicked row's text
                        ' and colour are refreshed.
                        Dim TempVal As Integer = appclass.cNowDoc.GetSortId(3, 2, lvi_cur.Index)
                        Select Case TempVal
                            Case 0
                                lvi_cur.SubItems(1).Text = appclass.cSub.DispMarkCode(0)
                            Case 1
                                lvi_cur.SubItems(1).Text = appclass.cSub.DispMarkCode(1)
                            Case Else
                                lvi_cur.SubItems(1).Text = appclass.cSub.GetDrsumString("PMENU_1" & 18 + TempVal)
                        End Select
                        If (TempVal <> 1) Then
                            lvi_cur.ForeColor = Color.Black
                        Else
                            lvi_cur.ForeColor = Color.DarkGray
                        End If
                    End If
                End If

            End If

            '項目内容表示形式
            If apppos(1) < tempid And tempid < apppos(2) Then
                If lvTarget.SelectedItems.Count > 1 Then
                    ' The dialog opens only when CheckExItem returns False for the clicked row's
                    ' JigenId; otherwise the double-click does nothing. Only the clicked row is
                    ' checked, not the other selected rows.
                    Dim JigenId As Integer = appclass.cNowDoc.GetJigenId(3, lvi_cur.Index)
                    If appclass.frmUtility.CheckExItem(JigenId) = False Then
                        Dim pForm As New TotalClassificationDialog(appclass)
                        Dim formPos() As Integer = New Integer(1) {}
                        formPos = GetFormLocation(pForm, lvPoint)

                        pForm.Location = New Point(formPos(0), formPos(1))
                        pForm.CommonID = iTargetList
                        pForm.CommonPS = lvi_cur.Index

                        Try
                            pForm.ShowDialog()
                        Finally
                            If Not pForm Is Nothing Then
                                Call pForm.Dispose()
                            End If
                        End Try
                        ' The value chosen in the dialog is read back through
                        ' SyuukeiDispIdConvert(0, code) minus one. The result serves both as the
                        ' code stored for the selected rows and as an offset in the resource key.
                        ' For example, a converter result of 5 gives TempVal 4 and the key
                        ' "PMENU_036".
                        Dim TempVal As Integer = appclass.cSub.SyuukeiDispIdConvert(0, appclass.cNowDoc.GetSortId(iTargetList, 1, lvi_cur.Index)) - 1
                        For j As Integer = 0 To lvTarget.Items.Count - 1
                            If lvTarget.Items.Item(j).Selected = True Then
                                ' Selected rows whose GetJigenKata is "VARCHAR" or "CHAR" accept
                                ' only TempVal 4 or 11; rows of other types accept any value. Or
                                ' does not short-circuit, so both GetJigenKata calls always run.
                                If appclass.cNowDoc.GetJigenKata(iTargetList, j).Equals("VARCHAR") Or _
                                   appclass.cNowDoc.GetJigenKata(iTargetList, j).Equals("CHAR") Then
                                    If TempVal = 4 Or TempVal = 11 Then
                                        lvi_cur.SubItems(2).Text = appclass.cSub.GetDrsumString("PMENU_0" & 32 + TempVal)
                                        appclass.cNowDoc.SetSortId(3, 1, j, TempVal)
                                    End If
                                Else
                                    lvi_cur.SubItems(2).Text = appclass.cSub.GetDrsumString("PMENU_0" & 32 + TempVal)
                                    appclass.cNowDoc.SetSortId(3, 1, j, TempVal)
                                End If
                                ' UpDateListViewItem(3, j) runs for every selected row, including
                                ' rows whose type test left the stored value unchanged.
                                appclass.frmActiveLayoutBase.UpDateListViewItem(3, j)
                            End If
                        Next
                    End If
                Else
                    Dim JigenId As Integer = appclass.cNowDoc.GetJigenId(3, lvi_cur.Index)
                    If appclass.frmUtility.CheckExItem(JigenId) = False Then
                        Dim pForm As New TotalClassificationDialog(appclass)
                        Dim formPos() As Integer = New Integer(1) {}
                        formPos = GetFormLocation(pForm, lvPoint)

                        pForm.Location = New Point(formPos(0), formPos(1))
                        pForm.CommonID = iTargetList
                        pForm.CommonPS = lvi_cur.Index

                        Try
                            pForm.ShowDialog()
                        Finally
                            If Not pForm Is Nothing Then
                                Call pForm.Dispose()
                            End If
                        End Try
                        ' For a single row, only the clicked row's text is refreshed from the
                        ' value stored in cNowDoc after the dialog has closed.
                        Dim TempVal As Integer = appclass.cSub.SyuukeiDispIdConvert(0, appclass.cNowDoc.GetSortId(iTargetList, 1, lvi_cur.Index)) - 1
                        lvi_cur.SubItems(2).Text = appclass.cSub.GetDrsumString("PMENU_0" & 32 + TempVal)
                    End If
                End If
            End If

            '集計方法
            If apppos(2) < tempid And tempid < apppos(3) Then
                ' The sort dialog opens only when the cell has text and the ToolStrip_SortTotal
                ' button is enabled. The number of selected rows makes no difference here.
                If lvi_cur.SubItems(3).Text.Length > 0 Then
                    If appclass.frmLayoutDialog.ToolStrip_SortTotal.Enabled = True Then
                        appclass.frmUtility.ShowTotalSortDialog()
                    End If
                End If
            End If
        End If
        ' Runs after every double-click that hit a row. The property dialog tab matching the list
        ' is refreshed and selected only when that dialog exists; a list number outside 1 to 3
        ' matches no Case here.
        appclass.frmLayoutDialog.StatusBarLayout()
        If appclass.frmPropertyDialog Is Nothing = False Then
            Select Case iTargetList
                Case 1
                    appclass.frmPropertyDialog.PropertyGrid1.Refresh()
                    appclass.frmPropertyDialog.TabPage1.Select()
                Case 2
                    appclass.frmPropertyDialog.PropertyGrid2.Refresh()
                    appclass.frmPropertyDialog.TabPage2.Select()
                Case 3
                    appclass.frmPropertyDialog.PropertyGrid3.Refresh()
                    appclass.frmPropertyDialog.TabPage3.Select()
            End Select
        End If
    End Sub

    '列クリックオプトリガー
    Private Sub ListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick, ListView2.ColumnClick, ListView3.ColumnClick
        Dim iTargetList As Integer
        Dim lvTarget As ListView
        '対象となるListViewを取得
        lvTarget = CType(sender, ListView)
        ' Same name-suffix rule as the double-click handler, so the header numbers below refer to
        ' the same column layouts.
        iTargetList = Microsoft.VisualBasic.Right(lvTarget.Name, 1)

        If iTargetList < 3 Then
            ' The column index is turned into a string and matched against Integer case labels
            ' through implicit conversion. Column 0, the name header, matches no case, so clicking
            ' it only refreshes the status bar and the property dialog.
            Select Case e.Column.ToString
                Case 1
                    'ソート
                    AttributePackageSort(iTargetList)
                Case 2
                    '項目の表示設定
                    AttributePackageItemDisplay(iTargetList)
                Case 3
                    '合計の使用設定
                    AttributePackageSumTotalDisplay(iTargetList)
                Case 4
                    '自主集計の使用設定
                    AttributePackageGroupSapuresu(iTargetList)
            End Select
        Else
            ' List 3 has only two header actions: column 1 sets item display and column 2 sets the
            ' total method.
            Select Case e.Column.ToString
                Case 1
                    '項目の表示設定
                    AttributePackageItemDisplay(iTargetList)
                Case 2
                    '集計方法
                    AttributePackageSumTotalDivision(iTargetList)
            End Select
        End If

        ' Unlike the double-click handler, any list number other than 1 or 2 falls to Case Else
        ' and refreshes the third grid.
        appclass.frmLayoutDialog.StatusBarLayout()
        If appclass.frmPropertyDialog Is Nothing = False Then
            Select Case iTargetList
                Case 1
                    appclass.frmPropertyDialog.PropertyGrid1.Refresh()
                    appclass.frmPropertyDialog.TabPage1.Select()
                Case 2
                    appclass.frmPropertyDialog.PropertyGrid2.Refresh()
                    appclass.frmPropertyDialog.TabPage2.Select()
                Case Else
                    appclass.frmPropertyDialog.PropertyGrid3.Refresh()
                    appclass.frmPropertyDialog.TabPage3.Select()
            End Select
        End If
    End Sub

    '項目リストでキーが押された処理（項目の並び変え、項目の表示・非表示）
    Private Sub ListView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown, ListView2.KeyDown, ListView3.KeyDown
        ' Works the same on all three lists and never needs the list number. An empty list exits
        ' at once, before any key is examined.
        Dim lvTarget As ListView = Nothing
        Dim lvTargetItem As ListViewItem
        lvTarget = CType(sender, ListView)
        If lvTarget Is Nothing Then Return
        If lvTarget.Items.Count < 1 Then Return

        ' Delete needs at least one selected row and hands the whole list to ListViewItemDELAll.
        If e.KeyCode = Keys.Delete Then
            If lvTarget.SelectedItems.Count < 1 Then Return
            'DataLoader DataLizer 項目消去
            ListViewItemDELAll(lvTarget)

        ElseIf e.Control = True And e.KeyCode = Keys.A Then
            '全て選択
            For Each lvTargetItem In lvTarget.Items
                MySelected(lvTargetItem, True)
            Next
        ElseIf e.Control = True And e.KeyCode = Keys.R Then
            '全て解除
            For Each lvTargetItem In lvTarget.Items
                MySelected(lvTargetItem, False)
            Next
        ElseIf e.Control = True And e.KeyCode = Keys.I Then
            '反転
            For Each lvTargetItem In lvTarget.Items
                ' Inverting reads each item's current Selected state before MySelected changes it,
                ' so every item flips exactly once.
                If lvTargetItem.Selected = True Then
                    MySelected(lvTargetItem, False)
                Else
                    MySelected(lvTargetItem, True)
                End If
            Next

        ElseIf e.Control = True And e.KeyCode = Keys.Up Then
            If lvTarget.SelectedItems.Count < 1 Then Return
            ' Ctrl+Up passes direction 0 and Ctrl+Down passes 1. Ctrl+T and Ctrl+B pass 0 and 1 to
            ' ListViewItemTopBottom in the same way. Each of these shortcuts needs at least one
            ' selected row.
            ListViewItemUpDown(lvTarget, 0)           '上へ

        ElseIf e.Control = True And e.KeyCode = Keys.Down Then
            If lvTarget.SelectedItems.Count < 1 Then Return
            ListViewItemUpDown(lvTarget, 1)          '下へ

        ElseIf e.Control = True And e.KeyCode = Keys.T Then
            If lvTarget.SelectedItems.Count < 1 Then Return
            ListViewItemTopBottom(lvTarget, 0)        '一番上へ

        ElseIf e.Control = True And e.KeyCode = Keys.B Then
            If lvTarget.SelectedItems.Count < 1 Then Return
            ListViewItemTopBottom(lvTarget, 1)        '一番下へ
        End If
    End Sub

    '項目リストラベル編集後のイベント
    Private Sub ListView_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles ListView1.AfterLabelEdit, ListView2.AfterLabelEdit, ListView3.AfterLabelEdit
        Dim iTargetList As Integer
        Dim lvTarget As ListView = Nothing
        Dim tempName() As String

        ' Label is Nothing when the edit ends without a new text, so the stored name is left
        ' alone. CheckInputDisplayName returning True rejects the text and reverts the label.
        If e.Label Is Nothing Then Return
        If appclass.frmUtility.CheckInputDisplayName(1, CStr(e.Label)) Then
            e.CancelEdit = True
            Return
        End If

        lvTarget = CType(sender, ListView)
        iTargetList = Microsoft.VisualBasic.Right(lvTarget.Name, 1)

        ' A selected row is required even though the edited row comes from e.Item.
        If lvTarget.SelectedItems.Count < 1 Then Return
        ' The edited row is the one reported by the event.
        Dim TempPos As Integer = e.Item
        ' The stored text is tab-separated. Its first field is always kept and the new label
        ' replaces whatever follows, while an empty label drops the second field. For example,
        ' "CODE" & vbTab & "Old" edited to "New" becomes "CODE" & vbTab & "New", and edited to an
        ' empty label it becomes "CODE".
        tempName = Split(appclass.cNowDoc.GetJigen(iTargetList, TempPos), vbTab)
        If e.Label.Length < 1 Then
            appclass.cNowDoc.SetJigen(iTargetList, TempPos, tempName(0))
        Else
            appclass.cNowDoc.SetJigen(iTargetList, TempPos, tempName(0) & vbTab & CStr(e.Label))
        End If

        ' Only the property dialog is refreshed after a rename; the status bar is not updated
        ' here.
        If appclass.frmPropertyDialog Is Nothing = False Then
            Select Case iTargetList
                Case 1
                    appclass.frmPropertyDialog.PropertyGrid1.Refresh()
                    appclass.frmPropertyDialog.TabPage1.Select()
                Case 2
                    appclass.frmPropertyDialog.PropertyGrid2.Refresh()
                    appclass.frmPropertyDialog.TabPage2.Select()
                Case Else
                    appclass.frmPropertyDialog.PropertyGrid3.Refresh()
                    appclass.frmPropertyDialog.TabPage3.Select()
            End Select
        End If
    End Sub

    'リストでマウスが移動した場合に呼び出される関数
    Private Sub ListView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseMove, ListView2.MouseMove, ListView3.MouseMove
        ' Needs tooltip_lvi to exist. The lastListViewItem check skips the rebuild while the
        ' pointer stays on the same row, or stays off every row, since Nothing Is Nothing is True.
        If tooltip_lvi Is Nothing Then Return
        Dim lv As ListView
        '対象となるListViewを取得
        lv = CType(sender, ListView)
        'マウスが乗っているListViewItemを取得
        Dim lvi As ListViewItem = lv.GetItemAt(e.X, e.Y)
        If lvi Is lastListViewItem Then Return
        Dim TempList As Integer = Microsoft.VisualBasic.Right(lv.Name, 1)
        Try
            'ToolTipが表示されている時は消す
            If tooltip_lvi.Active Then
                tooltip_lvi.Active = False
            End If
            'マウスが項目上にある時はツールチップを表示する
            If lvi IsNot Nothing Then
                Dim i As Integer = lvi.Index
                Dim JigenId As Integer = appclass.cNowDoc.GetJigenId(TempList, i)
                Dim disp_str As String
                Dim disp_str2 As String
                Dim StrSplit() As String = Split(appclass.cNowDoc.GetJigen(TempList, i), vbTab)
                ' JigenId below 1000 shows the first field plus GetJigenRel. From 1000 to 1999 it
                ' shows the first field plus the COMMON_082 text. At 2000 and above it shows the
                ' second field plus the COMMON_056 text. For example, JigenId 1500 shows "name ("
                ' followed by the COMMON_082 text and ")".
                If JigenId < 1000 Then
                    disp_str = StrSplit(0)
                    disp_str2 = appclass.cNowDoc.GetJigenRel(TempList, i)
                ElseIf JigenId < 2000 Then
                    disp_str = StrSplit(0)
                    disp_str2 = appclass.cSub.GetDrsumString("COMMON_082")
                Else
                    ' StrSplit(1) exists only when the stored text contains a tab. Without one the
                    ' index error is swallowed by the empty Catch, and no tooltip is shown.
                    disp_str = StrSplit(1)
                    disp_str2 = appclass.cSub.GetDrsumString("COMMON_056")
                End If
                ' The tooltip is attached to the whole ListView rather than to a row, so its text
                ' has to be replaced each time the hovered row changes.
                tooltip_lvi.SetToolTip(lv, disp_str & " (" & disp_str2 & ")")
                tooltip_lvi.Active = True
                ' lastListViewItem is updated only after the tooltip has been set. If an exception
                ' occurs first, the next mouse move over the same row tries again.
                lastListViewItem = lvi
            Else
                lastListViewItem = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region
End Class
