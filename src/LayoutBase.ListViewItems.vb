' Keeps three ListViews of a layout form in step with the current document's item lists.
' Categories 1, 2 and 3 map to ListView1, ListView2 and ListView3, and each method reads the
' category number from the last character of the ListView's Name. The add, move, up/down and
' top/bottom methods change the document first with DspDeleteJigen and DspInsertJigen, then
' rebuild rows with ListViewItemDEL and ListViewItemADD, so each row is built from document data
' already at its new position. ListViewItemADD recolors the whole list through
' ListviewColorChanged after every insert, and edits end by re-selecting a row and refreshing
' display or sort settings through frmUtility. The duplication checks compare document ids to
' filter or reject items before they are added or moved.
Imports System.Resources

Partial Public Class LayoutBase
    Inherits Form

    '* 各レイアウト用ウィンドウクラス変数

    Public Sub ListviewColorChanged(ByVal id As Integer)

        ' Recolors every row of the list chosen by id according to
        ' cClientSettings.Instance.LayoutColorMode. Mode 0 cycles color patterns from the client
        ' settings, mode 1 takes colors from the current document, and mode 2 resets rows to one
        ' window background; any other value changes no colors before the final Refresh. For ids 1
        ' and 2 the colored columns are 0, 2 and 3, and for id 3 they are 0 and 1, matching the
        ' columns ListViewItemADD builds.
        Dim lvItems As ListView

        ' Any id other than 1 or 2 selects ListView3, but the pattern lists below are filled only
        ' for ids 1 to 3.
        Select Case id
            Case 1
                lvItems = ListView1
            Case 2
                lvItems = ListView2
            Case Else
                lvItems = ListView3

        End Select


        Dim sPtRti, sPtRdt, sPtSup, sPtTot As ArrayList
        Dim iX As Integer

        ' Each pattern entry is a comma-separated string whose first field is a color index;
        ' ColorIndexToRgbConvert turns it into an HTML color string for ColorTranslator.FromHtml.
        If cClientSettings.Instance.LayoutColorMode = 0 Then

            ' The lists start empty so that id 3, which never assigns sPtSup or sPtTot, sees zero
            ' counts for those columns.
            sPtRti = New ArrayList
            sPtRdt = New ArrayList
            sPtSup = New ArrayList
            sPtTot = New ArrayList
            For j As Integer = 0 To lvItems.Items.Count - 1

                Select Case id
                    Case 1
                        sPtRti = cClientSettings.Instance.DocRtiPatternInfo
                        sPtRdt = cClientSettings.Instance.DocRdtPatternInfo
                        sPtSup = cClientSettings.Instance.DocSubPatternInfo
                        sPtTot = cClientSettings.Instance.DocTotPatternInfo
                    Case 2
                        sPtRti = cClientSettings.Instance.DocCtiPatternInfo
                        sPtRdt = cClientSettings.Instance.DocCdtPatternInfo
                        sPtSup = cClientSettings.Instance.DocSubPatternInfo
                        sPtTot = cClientSettings.Instance.DocTotPatternInfo
                    Case 3
                        sPtRti = cClientSettings.Instance.DocStiPatternInfo
                        sPtRdt = cClientSettings.Instance.DocSdtPatternInfo
                End Select

                ' In a WinForms ListView a subitem's BackColor only shows when the item's
                ' UseItemStyleForSubItems is False, so this is set before any column is colored.
                lvItems.Items(j).UseItemStyleForSubItems = False

                If sPtRti.Count > 0 Then
                    Dim ptCnt As Integer = sPtRti.Count
                    iX = j
                    ' Rows cycle through the pattern list by row index modulo its length: with 3
                    ' entries, row 4 uses entry 4 Mod 3 = 1, so the colors repeat every 3 rows.
                    Dim camp As Integer = iX Mod ptCnt
                    Dim ptList As String() = Split(CStr(sPtRti.Item(camp)), ",")
                    lvItems.Items(j).SubItems(0).BackColor = ColorTranslator.FromHtml(appclass.cSub.ColorIndexToRgbConvert(CInt(ptList(0))))
                Else
                    lvItems.Items(j).SubItems(0).BackColor = SystemColors.Window
                End If

                If sPtRdt.Count > 0 Then
                    Dim ptCnt As Integer = sPtRdt.Count
                    iX = j
                    Dim camp As Integer = iX Mod ptCnt
                    Dim ptList As String() = Split(CStr(sPtRdt.Item(camp)), ",")
                    ' Category 3 rows hold their second column in subitem 1 rather than 2, so the
                    ' second pattern list colors column 1 there.
                    If id < 3 Then
                        lvItems.Items(j).SubItems(2).BackColor = ColorTranslator.FromHtml(appclass.cSub.ColorIndexToRgbConvert(CInt(ptList(0))))
                    Else
                        lvItems.Items(j).SubItems(1).BackColor = ColorTranslator.FromHtml(appclass.cSub.ColorIndexToRgbConvert(CInt(ptList(0))))
                    End If
                Else
                    If id < 3 Then
                        lvItems.Items(j).SubItems(2).BackColor = SystemColors.Window
                    Else
                        lvItems.Items(j).SubItems(1).BackColor = SystemColors.Window
                    End If
                End If

                If sPtSup.Count > 0 Then
                    Dim ptCnt As Integer = sPtSup.Count
                    iX = j
                    Dim camp As Integer = iX Mod ptCnt
                    Dim ptList As String() = Split(CStr(sPtSup.Item(camp)), ",")
                    lvItems.Items(j).SubItems(3).BackColor = ColorTranslator.FromHtml(appclass.cSub.ColorIndexToRgbConvert(CInt(ptList(0))))
                Else
                    ' The reset is skipped for id 3, whose sPtSup is always empty.
                    If id < 3 Then
                        lvItems.Items(j).SubItems(3).BackColor = SystemColors.Window
                    End If
                End If

            Next

            ' The total color goes only to column 3 of the first row. Its entry is picked with iX,
            ' which still holds the index of the last row colored from a non-empty pattern list,
            ' or 0 if none was: with 5 rows and 2 total entries, iX is 4 and entry 0 is used.
            If lvItems.Items.Count > 0 Then
                If sPtTot.Count > 0 Then
                    Dim ptCnt As Integer = sPtTot.Count
                    Dim camp As Integer = iX Mod ptCnt
                    Dim ptList As String() = Split(CStr(sPtTot.Item(camp)), ",")
                    lvItems.Items(0).SubItems(3).BackColor = ColorTranslator.FromHtml(appclass.cSub.ColorIndexToRgbConvert(CInt(ptList(0))))
                Else
                    If id < 3 Then
                        lvItems.Items(0).SubItems(3).BackColor = SystemColors.Window
                    End If
                End If
            End If
        End If

        ' In mode 1 the colors are HTML strings taken from the current document; an empty string
        ' makes the column fall back to SystemColors.Window.
        If cClientSettings.Instance.LayoutColorMode = 1 Then
            Dim sTextFlg As Boolean = False

            Dim strRti As String = ""
            Dim strRdt As String = ""
            Dim strSum As String = ""
            Dim strTot As String = ""

            ' The flag is set when the document reports one color setting for the whole category
            ' (GetJSyoshikiAll, GetCSyoshikiAll or GetSSyoshikiAll for ids 1, 2 and 3). Summary
            ' and total colors are read only for ids 1 and 2 and only when GetGSyoshiki is True,
            ' so otherwise they stay empty.
            Select Case id
                Case 1
                    If appclass.cNowDoc.GetJSyoshikiAll Then
                        strRti = appclass.cNowDoc.GetSyoshikiAllColor(id, 1)
                        strRdt = appclass.cNowDoc.GetSyoshikiAllColor(id, 2)
                        sTextFlg = True
                    End If
                    If appclass.cNowDoc.GetGSyoshiki Then
                        strSum = appclass.cNowDoc.GetSyoshikiAllColor(4, 2)
                        strTot = appclass.cNowDoc.GetSyoshikiAllColor(5, 2)
                    End If
                Case 2
                    If appclass.cNowDoc.GetCSyoshikiAll Then
                        strRti = appclass.cNowDoc.GetSyoshikiAllColor(id, 1)
                        strRdt = appclass.cNowDoc.GetSyoshikiAllColor(id, 2)
                        sTextFlg = True
                    End If
                    If appclass.cNowDoc.GetGSyoshiki Then
                        strSum = appclass.cNowDoc.GetSyoshikiAllColor(4, 2)
                        strTot = appclass.cNowDoc.GetSyoshikiAllColor(5, 2)
                    End If
                Case 3
                    If appclass.cNowDoc.GetSSyoshikiAll Then
                        strRti = appclass.cNowDoc.GetSyoshikiAllColor(id, 1)
                        strRdt = appclass.cNowDoc.GetSyoshikiAllColor(id, 2)
                        sTextFlg = True
                    End If
            End Select


            ' With the flag set every row gets the same two colors; otherwise each row asks
            ' GetItemColor with its own index, so colors follow the document's row order.
            If sTextFlg Then
                '// 数式ある場合
                For j As Integer = 0 To lvItems.Items.Count - 1
                    lvItems.Items(j).UseItemStyleForSubItems = False
                    '背景色の設定
                    If strRti.Length > 0 Then
                        lvItems.Items(j).SubItems(0).BackColor = ColorTranslator.FromHtml(strRti)
                    Else
                        lvItems.Items(j).SubItems(0).BackColor = SystemColors.Window
                    End If

                    If strRdt.Length > 0 Then
                        If id < 3 Then
                            lvItems.Items(j).SubItems(2).BackColor = ColorTranslator.FromHtml(strRdt)
                        Else
                            lvItems.Items(j).SubItems(1).BackColor = ColorTranslator.FromHtml(strRdt)
                        End If
                    Else
                        If id < 3 Then
                            lvItems.Items(j).SubItems(2).BackColor = SystemColors.Window
                        Else
                            lvItems.Items(j).SubItems(1).BackColor = SystemColors.Window
                        End If
                    End If
                Next
            Else
                '// 数式なしの場合
                For j As Integer = 0 To lvItems.Items.Count - 1
                    lvItems.Items(j).UseItemStyleForSubItems = False
                    '背景色の設定
                    If appclass.cNowDoc.GetItemColor(id, j, 1).Length > 0 Then
                        lvItems.Items(j).SubItems(0).BackColor = ColorTranslator.FromHtml(appclass.cNowDoc.GetItemColor(id, j, 1))
                    Else
                        lvItems.Items(j).SubItems(0).BackColor = SystemColors.Window
                    End If
                    If appclass.cNowDoc.GetItemColor(id, j, 2).Length > 0 Then
                        If id < 3 Then
                            lvItems.Items(j).SubItems(2).BackColor = ColorTranslator.FromHtml(appclass.cNowDoc.GetItemColor(id, j, 2))
                        Else
                            lvItems.Items(j).SubItems(1).BackColor = ColorTranslator.FromHtml(appclass.cNowDoc.GetItemColor(id, j, 2))
                        End If
                    Else
                        If id < 3 Then
                            lvItems.Items(j).SubItems(2).BackColor = SystemColors.Window
                        Else
                            lvItems.Items(j).SubItems(1).BackColor = SystemColors.Window
                        End If
                    End If
                Next
            End If
            ' Column 3 is painted on every row with the summary color first, and row 0 is then
            ' overwritten with the total color; reversing these steps would lose the total color
            ' on row 0.
            If lvItems.Items.Count > 0 Then
                If id < 3 Then      '// その他行色
                    If strSum.Length > 0 Then
                        For j As Integer = 0 To lvItems.Items.Count - 1
                            lvItems.Items(j).UseItemStyleForSubItems = False
                            '背景色の設定
                            lvItems.Items(j).SubItems(3).BackColor = ColorTranslator.FromHtml(strSum)
                        Next
                    Else
                        For j As Integer = 0 To lvItems.Items.Count - 1
                            lvItems.Items(j).UseItemStyleForSubItems = False
                            '背景色の設定
                            lvItems.Items(j).SubItems(3).BackColor = SystemColors.Window
                        Next
                    End If
                    If strTot.Length > 0 Then
                        lvItems.Items(0).UseItemStyleForSubItems = False
                        lvItems.Items(0).SubItems(3).BackColor = ColorTranslator.FromHtml(strTot)
                    Else
                        lvItems.Items(0).UseItemStyleForSubItems = False
                        lvItems.Items(0).SubItems(3).BackColor = SystemColors.Window
                    End If
                End If
            End If
        End If
        ' Mode 2 turns UseItemStyleForSubItems back on, so subitem colors set earlier are ignored
        ' and each row shows only the window background.
        If cClientSettings.Instance.LayoutColorMode = 2 Then
            For j As Integer = 0 To lvItems.Items.Count - 1
                lvItems.Items(j).UseItemStyleForSubItems = True
                lvItems.Items(j).BackColor = SystemColors.Window
            Next
        End If

        lvItems.Refresh()

    End Sub


#Region "レイアウトダイアログ集計操作項目関連機能"
    ''' <summary>
    ''' Builds one row from the document entry at position ps of the list's category and inserts it
    ''' at ps, so the document must already hold that entry; the callers here run DspInsertJigen
    ''' first. The category is the last character of lv.Name converted to Integer, so the name must
    ''' end in 1, 2 or 3.
    ''' </summary>
    Private Sub ListViewItemADD(ByVal lv As ListView, ByVal ps As Integer)

        '***********************************************
        '   リストビューへの項目追加
        '    lv  ; リストビュー
        '    ps  ; リストビューの位置
        '***********************************************

        Try
            Dim cnt As Integer = VBStrings.Right(lv.Name, 1)
            Dim iconIndx As Integer
            Dim itemCap As String
            ' GetJigen returns tab-separated text; the second field is the caption when present
            ' and non-empty, otherwise the first: "A" & vbTab & "B" gives "B", "A" & vbTab gives
            ' "A".
            Dim itemstrs As String() = Split(appclass.cNowDoc.GetJigen(cnt, ps), vbTab)

            If itemstrs.Length > 1 Then
                If itemstrs(1).Length < 1 Then
                    itemCap = itemstrs(0)
                Else
                    itemCap = itemstrs(1)
                End If
            Else
                itemCap = itemstrs(0)
            End If

            Dim addItem As ListViewItem
            ' Image index 0 is only a starting value; the icon is set after the subitems are
            ' added.
            addItem = New ListViewItem(itemCap, 0)
            lv.Items.Insert(ps, addItem)

            ' Categories 1 and 2 get sort, display, total and suppress marks in columns 1 to 4. A
            ' non-zero sort id 1 selects DispMarkCode(1) and dark gray text. Sort id 4 is
            ' inverted, so 0 gives SuppMarkCode(1).
            If cnt < 3 Then
                addItem.SubItems.Add(appclass.cSub.SortMarkCode(appclass.cNowDoc.GetSortId(cnt, 3, ps)))
                If appclass.cNowDoc.GetSortId(cnt, 1, ps) = 0 Then
                    addItem.SubItems.Add(appclass.cSub.DispMarkCode(0))
                    addItem.ForeColor = Color.Black
                Else
                    addItem.SubItems.Add(appclass.cSub.DispMarkCode(1))
                    addItem.ForeColor = Color.DarkGray
                End If
                addItem.SubItems.Add(appclass.cSub.TotalMarkCode(appclass.cNowDoc.GetSortId(cnt, 2, ps)))
                If appclass.cNowDoc.GetSortId(cnt, 4, ps) = 0 Then
                    addItem.SubItems.Add(appclass.cSub.SuppMarkCode(1))
                Else
                    addItem.SubItems.Add(appclass.cSub.SuppMarkCode(0))
                End If
                ' When IsDatalizerExpress is False, category 1 gets a fifth column from sort id 5;
                ' values other than 0 and 1 show "-".
                If Not appclass.cSub.IsDatalizerExpress() Then
                    If cnt = 1 Then
                        Select Case appclass.cNowDoc.GetSortId(cnt, 5, ps)
                            Case 0
                                addItem.SubItems.Add(appclass.cSub.SortMarkCode(0))
                            Case 1
                                addItem.SubItems.Add(appclass.cSub.SortMarkCode(1))
                            Case Else
                                addItem.SubItems.Add("-")
                        End Select
                    End If
                End If
            Else
                ' Category 3 rows get the display mark in column 1, then an aggregation label in
                ' column 2 and an empty column 3.
                If appclass.cSub.IsDatalizerExpress() Then
                    If appclass.cNowDoc.GetSortId(cnt, 2, ps) = 0 Then
                        addItem.SubItems.Add(appclass.cSub.DispMarkCode(0))
                        addItem.ForeColor = Color.Black
                    Else
                        addItem.SubItems.Add(appclass.cSub.DispMarkCode(1))
                        addItem.ForeColor = Color.DarkGray
                    End If
                Else
                    Select Case appclass.cNowDoc.GetSortId(cnt, 2, ps)
                        Case 0
                            addItem.SubItems.Add(appclass.cSub.DispMarkCode(0))
                            addItem.ForeColor = Color.Black
                        Case 1
                            addItem.SubItems.Add(appclass.cSub.DispMarkCode(1))
                            addItem.ForeColor = Color.DarkGray
                        Case Else
                            ' The & operator binds looser than +, so the number is added first: a
                            ' sort id 2 of 2 gives the resource key "PMENU_120".
                            addItem.SubItems.Add(appclass.cSub.GetDrsumString("PMENU_1" & 18 + appclass.cNowDoc.GetSortId(cnt, 2, ps)))
                            addItem.ForeColor = Color.Black
                    End Select

                End If

                If Not appclass.frmUtility.CheckExItem(appclass.cNowDoc.GetJigenId(cnt, ps)) Then
                    ' The same precedence applies: a converted value of 1 gives 32 + 1 - 1 = 32
                    ' and the key "PMENU_032". Items that CheckExItem accepts get an empty cell
                    ' instead.
                    addItem.SubItems.Add(appclass.cSub.GetDrsumString("PMENU_0" & 32 + appclass.cSub.SyuukeiDispIdConvert(0, appclass.cNowDoc.GetSortId(cnt, 1, ps)) - 1))
                Else
                    addItem.SubItems.Add("")
                End If
                addItem.SubItems.Add("")
            End If

            ' Items accepted by CheckExItem use image 3; others get the image for their type from
            ' GetJigenKata.
            If Not appclass.frmUtility.CheckExItem(appclass.cNowDoc.GetJigenId(cnt, ps)) Then
                iconIndx = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata(cnt, ps))
                addItem.ImageIndex = iconIndx
            Else
                addItem.ImageIndex = 3
            End If

            ' The whole list is recolored after each insert because mode 0 colors depend on row
            ' position, which shifts for every row below ps.
            ListviewColorChanged(cnt)

            appclass.frmLayoutDialog.StatusBarLayout()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes only the list row; the document entry is deleted separately, which the callers here
    ''' do before calling this.
    ''' </summary>
    Private Sub ListViewItemDEL(ByVal lv As ListView, ByVal ps As Integer)

        '***********************************************
        '   リストビューより項目削除
        '    lv  ; リストビュー
        '   ps  ; 削除項目のオフセット
        '***********************************************
        Dim selOfs As Integer = 0
        Try
            lv.Items.RemoveAt(ps)
            Dim cnt As Integer = lv.Items.Count
            ' When the list becomes empty the property dialog, if open, is cleared and switched to
            ' its first tab, since no item is left to show.
            If lv.Items.Count < 1 Then
                If Not appclass.frmPropertyDialog Is Nothing Then
                    appclass.frmPropertyDialog.ComboBox2.Items.Clear()
                    appclass.frmPropertyDialog.PropertyGrid0.Refresh()
                    appclass.frmPropertyDialog.TabControl1.SelectedTab = appclass.frmPropertyDialog.TabPage0
                End If
            End If
            appclass.frmLayoutDialog.StatusBarLayout()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Deletes every selected row. For each one it calls DspDeleteJigen on the list's category and
    ''' then DspInsertJigen(0, 0) before removing the row with MyRemoveAt.
    ''' </summary>
    Private Sub ListViewItemDELAll(ByVal lv As ListView)

        '***********************************************
        '   リストビューより選択項目全て削除
        '    lv  ; リストビュー
        '***********************************************
        Dim selOfs As Integer = 0
        Dim iCnt As Integer = 0
        Dim cnt As Integer = 0
        Dim counter As Integer = 0
        Try
            ' Without a list or a selection there is nothing to delete, and returning here keeps
            ' SelectedItems.Item(0) below from failing.
            If lv Is Nothing Then
                Exit Sub
            End If
            If lv.SelectedItems Is Nothing Then
                Exit Sub
            End If
            If lv.SelectedItems.Count < 1 Then
                Exit Sub
            End If

            Dim csn As Integer = VBStrings.Right(lv.Name, 1)
            ' selOfs remembers the first selected row so that the selection can be restored near
            ' the same place afterwards.
            selOfs = lv.SelectedItems.Item(0).Index
            '逆順から削除
            For i As Integer = lv.Items.Count - 1 To 0 Step -1
                ' Going from the last row to the first, removing a row only affects rows already
                ' visited, so each i still names the row it was read for.
                If lv.Items(i).Selected = True Then
                    appclass.cNowDoc.DspDeleteJigen(csn, i)
                    appclass.cNowDoc.DspInsertJigen(0, 0)
                    Me.MyRemoveAt(lv, i)
                End If
            Next

            '//表示非表示の設定
            If csn < 3 Then
                ' Categories 1 and 2 refresh their summary display settings; category 3 refreshes
                ' total sort settings instead.
                appclass.frmUtility.SetAllSumDisplay(csn)
            Else
                appclass.frmUtility.SetAllTotalSort()
            End If

            '// lvに(空でない場合)データが残っていればここでデータ選択する
            cnt = lv.Items.Count
            ' Selection returns to selOfs if that row still exists, otherwise to the row above:
            ' with 5 rows and rows 3 and 4 selected, 3 rows remain, so row 2 is selected.
            If cnt > 0 Then
                If cnt - 1 >= selOfs Then
                    SelectedListviewItem(lv, selOfs)
                Else
                    SelectedListviewItem(lv, selOfs - 1)
                End If
            Else
                If Not appclass.frmPropertyDialog Is Nothing Then
                    appclass.frmPropertyDialog.ComboBox2.Items.Clear()
                    appclass.frmPropertyDialog.PropertyGrid0.Refresh()
                    appclass.frmPropertyDialog.TabControl1.SelectedTab = appclass.frmPropertyDialog.TabPage0
                End If
            End If
            ' DiplayChange_Meisai is called on the active layout form held by appclass, not
            ' through Me.
            appclass.frmActiveLayoutBase.DiplayChange_Meisai()
            appclass.frmLayoutDialog.StatusBarLayout()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Moves the selected rows of lv1 to the end of lv2, updating the document before each list
    ''' change. CheckItemCount can first cancel the whole move, based on both categories and the
    ''' number of selected rows.
    ''' </summary>
    Private Sub ListViewItemMove(ByVal lv1 As ListView, ByVal lv2 As ListView)

        '***********************************************
        '   集計操作項目の移動(複数可)
        '      lv1 ; 移動元リストビュー
        '      lv2 ; 移動先リストビュー
        '***********************************************

        Try
            Dim movePos As Integer = 0
            Dim cnt1 As Integer = VBStrings.Right(lv1.Name, 1)
            Dim cnt2 As Integer = VBStrings.Right(lv2.Name, 1)
            ' The append position is taken before any row is added, so every moved item is
            ' inserted at this same index.
            Dim movePosCnt As Integer = lv2.Items.Count

            If appclass.frmUtility.CheckItemCount(1, cnt1, cnt2, lv1.SelectedItems.Count) Then
                Exit Sub
            End If

            If lv1.SelectedItems.Count = 1 Then
                movePos = lv1.SelectedItems.Item(0).Index
                appclass.cNowDoc.DspDeleteJigen(cnt1, movePos)
                appclass.cNowDoc.DspInsertJigen(cnt2, movePosCnt)
                Call ListViewItemDEL(lv1, movePos)
                Call ListViewItemADD(lv2, movePosCnt)
                Call SelectedListviewItem(lv2, movePosCnt)
            Else
                '逆順から
                For i As Integer = lv1.Items.Count - 1 To 0 Step -1
                    ' Rows are processed from last to first and each is inserted at the same
                    ' index, which puts earlier rows in front of later ones: with rows 1 and 3
                    ' selected and 4 rows in lv2, row 3 goes to index 4 first, then row 1 takes
                    ' index 4, so the moved order stays 1, 3.
                    If lv1.Items(i).Selected = True Then
                        appclass.cNowDoc.DspDeleteJigen(cnt1, i)
                        appclass.cNowDoc.DspInsertJigen(cnt2, movePosCnt)
                        Call ListViewItemDEL(lv1, i)
                        Call ListViewItemADD(lv2, movePosCnt)
                    End If
                Next
                Call SelectedListviewItem(lv2, movePosCnt)
            End If
            ' lv1 is recolored here because ListViewItemDEL does not recolor; lv2 was already
            ' recolored by ListViewItemADD.
            ListviewColorChanged(cnt1)

            '//表示非表示の設定
            If cnt1 < 3 Then
                ' Settings are refreshed for the source category, and total sort as well when
                ' category 3 gains items; a move out of category 3 refreshes only total sort.
                appclass.frmUtility.SetAllSumDisplay(cnt1)
                If cnt2 = 3 Then
                    appclass.frmUtility.SetAllTotalSort()
                End If
            Else
                appclass.frmUtility.SetAllTotalSort()
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Moves the single selected row one place up (type 0) or down (any other type) in both the
    ''' document and the list. It does nothing when more than one row is selected or the row is
    ''' already at the end it would move past.
    ''' </summary>
    Private Sub ListViewItemUpDown(ByVal lv As ListView, ByVal type As Integer)

        '***********************************************
        '   位置の移動
        '      lv  ; リストビュー
        '      type ; 0:up 1:down
        '***********************************************

        Try
            Dim cnt As Integer = VBStrings.Right(lv.Name, 1)
            ' SelectedItems(0) is read before the count checks, so the method expects at least one
            ' selected row.
            Dim pos As Integer = lv.SelectedItems(0).Index
            Dim posCnt As Integer = 0
            If lv.SelectedItems.Count > 1 Then
                Exit Sub
            End If
            If type = 0 And pos < 1 Then
                Exit Sub
            End If
            If type = 1 And pos = lv.Items.Count - 1 Then
                Exit Sub
            End If
            If type = 0 Then
                posCnt = -1
            Else
                posCnt = 1
            End If
            ' The entry is deleted before being reinserted, so the target index counts rows after
            ' removal: moving A down in A, B, C deletes index 0 to give B, C and inserts at 1 to
            ' give B, A, C.
            appclass.cNowDoc.DspDeleteJigen(cnt, pos)
            appclass.cNowDoc.DspInsertJigen(cnt, pos + posCnt)
            Call ListViewItemDEL(lv, pos)
            Call ListViewItemADD(lv, pos + posCnt)
            Call SelectedListviewItem(lv, pos + posCnt)
            If cnt < 3 Then
                appclass.frmUtility.SetAllSumDisplay(cnt)
            Else
                appclass.frmUtility.SetAllTotalSort()
            End If

        Catch ex As Exception
            ' Errors are shown in a message box with the exception source, message and method
            ' name.
            MsgBox("Error6: " & ex.Source & System.Environment.NewLine & ex.Message & System.Environment.NewLine & ex.TargetSite.Name, MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub

    ''' <summary>
    ''' Moves the single selected row to the top (type 0) or bottom (any other type), with the same
    ''' exit checks as ListViewItemUpDown.
    ''' </summary>
    Private Sub ListViewItemTopBottom(ByVal lv As ListView, ByVal type As Integer)

        '***********************************************
        '   位置の移動
        '      lv  ; リストビュー
        '      type ; 0:up 1:down
        '***********************************************

        Try
            Dim cnt As Integer = VBStrings.Right(lv.Name, 1)
            Dim pos As Integer = lv.SelectedItems(0).Index
            Dim posCnt As Integer = 0
            If lv.SelectedItems.Count > 1 Then
                Exit Sub
            End If
            If type = 0 And pos < 1 Then
                Exit Sub
            End If
            If type = 1 And pos = lv.Items.Count - 1 Then
                Exit Sub
            End If
            If type = 0 Then
                posCnt = 0
            Else
                ' The bottom index is taken before the delete, so it is the last index after
                ' reinsertion: moving A to the bottom of A, B, C gives posCnt 2, then B, C after
                ' deletion and B, C, A after insertion.
                posCnt = lv.Items.Count - 1
            End If
            appclass.cNowDoc.DspDeleteJigen(cnt, pos)
            appclass.cNowDoc.DspInsertJigen(cnt, posCnt)
            Call ListViewItemDEL(lv, pos)
            Call ListViewItemADD(lv, posCnt)
            Call SelectedListviewItem(lv, posCnt)
            If cnt < 3 Then
                appclass.frmUtility.SetAllSumDisplay(cnt)
            Else
                appclass.frmUtility.SetAllTotalSort()
            End If

        Catch ex As Exception
            MsgBox("Error7: " & ex.Source & System.Environment.NewLine & ex.Message & System.Environment.NewLine & ex.TargetSite.Name, MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End Try
    End Sub
#End Region

#Region "レイアウトダイアログ集計操作項目選択関連機能"

    ''' <summary>
    ''' Selects exactly one row, moves focus to the list and scrolls the row into view. An index
    ''' past the end is clamped to the last row, but the list must not be empty and ps must not be
    ''' negative.
    ''' </summary>
    Public Sub SelectedListviewItem(ByVal lv As ListView, ByVal ps As Integer)

        '***********************************************
        '   選択項目の制御処理
        '      lv  ; 指定リストビュー名
        '      ps  ; 選択リストビューの位置
        '            (0オリジン)
        '***********************************************
        If ps >= lv.Items.Count Then
            ps = lv.Items.Count - 1
        End If
        lv.Focus()
        ' Clearing first makes the new row the only selection, so SelectedItems(0) is that row.
        lv.SelectedItems.Clear()
        lv.Items(ps).Selected = True
        lv.SelectedItems(0).Focused = True
        lv.Items(ps).EnsureVisible()
    End Sub


    ''' <summary>
    ''' Filters candidate items for category 1 or 2, dropping those whose id is already in that
    ''' category of the document; for category 3 the input is returned unchanged.
    ''' </summary>
    Public Function CheckItemDuplication1(ByVal id As Integer, ByVal arrayData As ArrayList) As ArrayList

        '**************************************************
        '   重複項目のチェック1
        '     id   ; 分類
        '     arrayData ; 元格納ArrayList
        '     戻. リストビュー未登録分の格納ArrayList
        '**************************************************

        Dim returnList As New ArrayList

        '集計操作のみ
        If id < 3 Then
            Dim chnkDef As String
            Dim dupFlg As Boolean
            Dim defId As String
            Dim msgType As Integer
            Dim lvItems As ListView

            If id = 1 Then lvItems = ListView1 Else lvItems = ListView2

            For i As Integer = 0 To arrayData.Count - 1
                ' Each candidate is a comma-separated string whose field at index 5 holds its id,
                ' so every entry needs at least six fields. The id is compared as text with CStr
                ' of the document id, so "12" matches id 12 but "012" does not.
                chnkDef = arrayData.Item(i)
                Dim deArray As String() = Split(chnkDef, ",")
                dupFlg = False

                For ii As Integer = 0 To appclass.cNowDoc.GetJigenSuu(id) - 1
                    defId = CStr(appclass.cNowDoc.GetJigenId(id, ii))
                    '// ID指定で検索
                    '// 他にも定義あり
                    If deArray(5).Equals(defId) Then
                        dupFlg = True
                    End If
                Next
                If Not dupFlg Then
                    returnList.Add(String.Join(",", deArray))
                End If
            Next
            ' When some candidates were dropped and some remain, MSG_101 asks whether to keep the
            ' rest, and No empties the result. When every candidate was a duplicate, the empty
            ' list is returned without a prompt.
            If arrayData.Count <> returnList.Count Then
                If returnList.Count >= 1 Then
                    msgType = MsgBox(appclass.cSub.GetDrsumString("MSG_101"), MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
                    If msgType = MsgBoxResult.No Then
                        returnList.Clear()
                    End If
                End If
            End If
            arrayData = returnList
        End If

        Return arrayData
    End Function


    ''' <summary>
    ''' Returns True when the item at ps1 in category id1 has an id that also appears anywhere in
    ''' category id2, and returns False at once when id2 has no items.
    ''' </summary>
    Public Function CheckItemDuplication2(ByVal id1 As Integer, ByVal ps1 As Integer, ByVal id2 As Integer) As Boolean

        '*************************************************
        '   重複項目のチェック2
        '     id1   ; 移動元 分類
        '     ps1   ; 選択位置
        '     id2   ; 移動先 分類
        '*************************************************

        Dim retFlg As Boolean = False

        If appclass.cNowDoc.GetJigenSuu(id2) < 1 Then
            Return retFlg
        End If

        Dim chkId As Integer = appclass.cNowDoc.GetJigenId(id1, ps1)    '// チェックデータのID
        Dim comId As Integer '// 比較データのID

        ' The loop keeps running after a match; the result stays True either way.
        For j As Integer = 0 To appclass.cNowDoc.GetJigenSuu(id2) - 1
            comId = appclass.cNowDoc.GetJigenId(id2, j)
            If chkId = comId Then
                retFlg = True
            End If
        Next

        Return retFlg
    End Function


    ''' <summary>
    ''' Returns True when any selected row has an id already in category id1. The selected rows'
    ''' category comes from the Name of the list owning the first item, so lvic must hold at least
    ''' one item once id1 is non-empty.
    ''' </summary>
    Public Function CheckItemDuplication3(ByVal id1 As Integer, ByVal lvic As ListView.SelectedListViewItemCollection) As Boolean

        '*************************************************
        '   重複項目のチェック3
        '     id1   ; 移動元 分類
        '     lvic   ; 選択位置
        '*************************************************

        Dim retFlg As Boolean = False

        If appclass.cNowDoc.GetJigenSuu(id1) < 1 Then
            Return retFlg
        End If

        Dim chkPos As Integer
        Dim comId As Integer '// 比較データのID
        Dim id2 As Integer = VBStrings.Right(lvic(0).ListView.Name, 1)

        For i As Integer = 0 To lvic.Count - 1

            chkPos = lvic(i).Index

            For j As Integer = 0 To appclass.cNowDoc.GetJigenSuu(id1) - 1
                comId = appclass.cNowDoc.GetJigenId(id1, j)
                ' The selected row's id is read with its list index in category id2, so list rows
                ' must line up with that category's document entries.
                If comId = appclass.cNowDoc.GetJigenId(id2, chkPos) Then
                    retFlg = True
                End If
            Next

        Next

        Return retFlg
    End Function


    ''' <summary>
    ''' Returns True as soon as any selected row of ListView3 has a document id accepted by
    ''' CheckExItem, and False when none does or nothing is selected.
    ''' </summary>
    Private Function GetScriptCheck() As Boolean

        '*************************************************
        '   エクセル関数が存在するかどうか
        '*************************************************

        Dim scpFlg As Boolean = False
        Dim chkId As Integer

        Dim itemCnt As Integer = ListView3.SelectedItems.Count - 1
        Dim cnt As Integer = 3
        Dim chkPos As Integer

        For i As Integer = 0 To itemCnt
            chkPos = ListView3.SelectedItems(i).Index
            chkId = appclass.cNowDoc.GetJigenId(cnt, chkPos)
            If appclass.frmUtility.CheckExItem(chkId) Then
                Return True
            End If
        Next

        Return scpFlg
    End Function


    ''' <summary>
    ''' Sets sort id 3 of every item in the category to one value and shows it in column 1. The
    ''' value is the opposite of the first item's current value, so mixed states become uniform:
    ''' with item 0 at 0 and item 1 at 1, both become 1.
    ''' </summary>
    Private Sub AttributePackageSort(ByVal id As Integer)

        '*************************************************
        '   属性項目のソート
        '*************************************************

        If appclass.cNowDoc.GetJigenSuu(id) < 1 Then
            Exit Sub
        End If

        Dim lvItems As ListView

        Select Case id
            Case 1
                lvItems = ListView1
            Case 2
                lvItems = ListView2
            Case Else
                lvItems = ListView3
        End Select

        Dim attrId As Integer

        If appclass.cNowDoc.GetSortId(id, 3, 0) = 0 Then
            attrId = 1
        Else
            attrId = 0
        End If

        ' Rows are addressed by the document index j, so the list must have at least as many rows
        ' as GetJigenSuu reports.
        For j As Integer = 0 To appclass.cNowDoc.GetJigenSuu(id) - 1
            If attrId = 0 Then
                appclass.cNowDoc.SetSortId(id, 3, j, 0)
                lvItems.Items(j).SubItems(1).Text = appclass.cSub.SortMarkCode(0)
            Else
                appclass.cNowDoc.SetSortId(id, 3, j, 1)
                lvItems.Items(j).SubItems(1).Text = appclass.cSub.SortMarkCode(1)
            End If
        Next
    End Sub
#End Region


End Class
