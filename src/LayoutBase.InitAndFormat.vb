' Sets up and refreshes a layout form that shows the current document's three axes in ListView1,
' ListView2 and ListView3, and opens host-application dialogs to format a single axis item. INIT
' sets colours and captions and shows or hides buttons from operation-lock flags and the Express
' edition. It then builds the columns through CreateListViewHeader and applies the saved summary
' or details mode. DocumentLOAD fills each list view from appclass.cNowDoc, matching axis index to
' list view. All column widths are set by SetListViewHeader, which also stores the chosen mode in
' cClientSettings, so it needs the columns to exist first. Most Format methods wrap a dialog
' between a start call and an end call on the document, passing the same arguments to both.
Partial Public Class LayoutBase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters: CreateListViewHeader must run before DetailsModeChange(0), because
    ''' DetailsModeChange exits when ListView1 has no columns, and SetListViewHeader indexes
    ''' Columns(1) to Columns(5) directly.
    ''' </summary>
    Private Sub INIT()
        'フォーム色設定
        Me.appclass.frmColorSetting.ColorSetting(Me)

        ' Assigning an empty ContextMenu replaces the text box's default edit menu, so
        ' right-clicking the table name shows no commands.
        Me.TextBox_Table.ContextMenu = New ContextMenu

        ' Captions are looked up by key through GetDrsumString instead of being set as literal
        ' text.
        Me.Label_String.Text = appclass.cSub.GetDrsumString("COMMON_077")
        Me.Label_Numeric.Text = appclass.cSub.GetDrsumString("COMMON_078")
        Me.Label_Date.Text = appclass.cSub.GetDrsumString("COMMON_079")
        Me.Label_Special.Text = appclass.cSub.GetDrsumString("COMMON_080")

        'リストビュー項目作成
        CreateListViewHeader()

        'ロックコントロール
        If (appclass.cSub.OperationControlGroup(11) = True) Then        'Table Refer Change?
            ' A True lock flag hides the control. Group 11 controls the table-change button and
            ' group 7 controls the filter button.
            Me.Button_DBChange.Visible = False
        Else
            Me.Button_DBChange.Visible = True
        End If

        If (appclass.cSub.OperationControlGroup(7) = True) Then
            Me.Button_Filter.Visible = False
        Else
            Me.Button_Filter.Visible = True
        End If

        '詳細 / サマリーモード表示設定 
        DetailsModeChange(0)

        ' In the Express edition the filter controls, cache clear and web-format menu item are
        ' hidden whatever the flags say, which overrides the Button_Filter visibility set from
        ' group 7 above.
        If (appclass.cSub.IsDatalizerExpress = True) Then
            Me.Label_Filter.Visible = False
            Me.Button_Filter.Visible = False
            Me.ComboBox_Filter.Visible = False

            Me.Button_CacheClear.Visible = False
            Me.ContextStrip_Layout_WebFormat.Visible = False
        Else
            ' The cache-clear button is only ever hidden here, never shown, so when the parameter
            ' flag is True it keeps its designer visibility.
            If (appclass.cSub.GetDatalizerSystemPara(APPLIC_INI_PARAFLAG_2) = False) Then   'キャッシュ設定がされていない？
                Me.Button_CacheClear.Visible = False
            End If

            Me.ContextStrip_Layout_WebFormat.Visible = True

            ' The caption comes from lock group 14 and the output mode. Flag True with mode 1
            ' gives COMMON_158, flag False with mode 1 gives COMMON_159, and flag True with mode 0
            ' gives COMMON_160. Any other combination, such as flag False with mode 0, hides the
            ' item.
            If (appclass.cSub.OperationControlGroup(14) = True And appclass.cNowDoc.GetViewParamOutMode = 1) Then   'WEB実行
                Me.ContextStrip_Layout_WebFormat.Text = appclass.cSub.GetDrsumString("COMMON_158")    'WEB設定
            ElseIf (appclass.cSub.OperationControlGroup(14) = False And appclass.cNowDoc.GetViewParamOutMode = 1) Then    '==WEB実行でロック状態の場合(rev26841)
                Me.ContextStrip_Layout_WebFormat.Text = appclass.cSub.GetDrsumString("COMMON_159")    'WEB設定
            ElseIf (appclass.cSub.OperationControlGroup(14) = True And appclass.cNowDoc.GetViewParamOutMode = 0) Then   'EXCEL実行でロック状態の場合(rev26841)
                Me.ContextStrip_Layout_WebFormat.Text = appclass.cSub.GetDrsumString("COMMON_160")    'WEB設定
            Else
                Me.ContextStrip_Layout_WebFormat.Visible = False
            End If

        End If

        'リストビュー項目選択
        Me.boolSelected = False
    End Sub

    ''' <summary>
    ''' リストビュー項目作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateListViewHeader()
        ' Each list starts with a name column sized to the control width minus 17 and zero-width
        ' attribute columns. For example, a width of 200 gives a name column of 183, so only names
        ' are visible until SetListViewHeader widens the others.
        Dim w As Integer
        With ListView1
            w = .Width
            .HeaderStyle = ColumnHeaderStyle.None
            .LabelEdit = True
            .Columns.Add(appclass.cSub.GetDrsumString("COMMON_021"), w - 17, HorizontalAlignment.Left)   '項目
            .Columns.Add(appclass.cSub.GetDrsumString("COMMON_014"), 0, HorizontalAlignment.Left)    '並び順
            .Columns.Add(appclass.cSub.GetDrsumString("COMMON_015"), 0, HorizontalAlignment.Left)   '集計モード
            .Columns.Add(appclass.cSub.GetDrsumString("COMMON_016"), 0, HorizontalAlignment.Left)   '年月日
            .Columns.Add(appclass.cSub.GetDrsumString("COMMON_017"), 0, HorizontalAlignment.Left)   '集計補完
            .Columns(1).TextAlign = HorizontalAlignment.Center
            .Columns(2).TextAlign = HorizontalAlignment.Center
            .Columns(3).TextAlign = HorizontalAlignment.Center
            .Columns(4).TextAlign = HorizontalAlignment.Center
            ' ListView1 gets a sixth column only outside Express. SetListViewHeader checks the
            ' same condition before it touches Columns(5), so both checks must stay in step.
            If (appclass.cSub.IsDatalizerExpress = False) Then
                .Columns.Add(appclass.cSub.GetDrsumString("COMMON_014"), 0, HorizontalAlignment.Left)    'rev15168 layout formula's filter mark
                .Columns(5).TextAlign = HorizontalAlignment.Center
            End If
        End With

        With ListView2
            Dim w2 As Integer = .Width
            .HeaderStyle = ColumnHeaderStyle.None
            .LabelEdit = True
            .Columns.Add(appclass.cSub.GetDrsumString("COMMON_021"), w2 - 17, HorizontalAlignment.Left)   '項目
            .Columns.Add(appclass.cSub.GetDrsumString("COMMON_014"), 0, HorizontalAlignment.Left)    '並び順
            .Columns.Add(appclass.cSub.GetDrsumString("COMMON_015"), 0, HorizontalAlignment.Left)   '集計モード
            .Columns.Add(appclass.cSub.GetDrsumString("COMMON_016"), 0, HorizontalAlignment.Left)   '年月日
            .Columns.Add(appclass.cSub.GetDrsumString("COMMON_017"), 0, HorizontalAlignment.Left)   '集計補完
            .Columns(1).TextAlign = HorizontalAlignment.Center
            .Columns(2).TextAlign = HorizontalAlignment.Center
            .Columns(3).TextAlign = HorizontalAlignment.Center
            .Columns(4).TextAlign = HorizontalAlignment.Center
        End With

        With ListView3
            ' ListView3 is sized from ListView2's width, not its own.
            Dim w2 As Integer = ListView2.Width
            .HeaderStyle = ColumnHeaderStyle.None
            .LabelEdit = True
            .Columns.Add(appclass.cSub.GetDrsumString("COMMON_021"), w2 - 17, HorizontalAlignment.Left)   '項目
            ' ListView3 has four columns (name, mode, unit, rounding), so its indexes differ from
            ' those of ListView1 and ListView2.
            .Columns.Add(appclass.cSub.GetDrsumString("COMMON_015"), 0, HorizontalAlignment.Left)   '集計モード
            .Columns.Add(appclass.cSub.GetDrsumString("COMMON_018"), 0, HorizontalAlignment.Left)   '集計単位
            .Columns.Add(appclass.cSub.GetDrsumString("COMMON_019"), 0, HorizontalAlignment.Left)   '端数単位
            .Columns(1).TextAlign = HorizontalAlignment.Center
            .Columns(2).TextAlign = HorizontalAlignment.Left
            .Columns(3).TextAlign = HorizontalAlignment.Center
        End With
    End Sub

    ''' <summary>
    ''' リストビュー項目更新
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DocumentLOAD()
        Dim lv As ListView
        Dim i As Integer, ii As Integer
        Dim tmp As String

        ' Each BeginUpdate suspends repainting while columns are resized and items rebuilt. The
        ' matching EndUpdate calls at the end of the method restore it.
        ListView1.BeginUpdate()
        ListView2.BeginUpdate()
        ListView3.BeginUpdate()

        Me.TeiFileName = appclass.cNowDoc.GetTeiFileName

        ' Reapplies the saved mode as it is, without toggling it. SetListViewHeader writes the
        ' same value back.
        If (cClientSettings.Instance.LayoutDetailsMode = True) Then
            SetListViewHeader(1)
        Else
            SetListViewHeader(0)
        End If

        ' Axis i (1, 2 or 3) maps to ListView1, ListView2 or ListView3. Each list is cleared and
        ' gets one item per axis entry, in order, so an item's index equals the entry position ps
        ' that UpDateListViewItem uses.
        For i = 1 To 3
            If (i = 1) Then
                lv = ListView1
            ElseIf (i = 2) Then
                lv = ListView2
            Else
                lv = ListView3
            End If

            lv.Items.Clear()
            ' When an axis has zero entries the inner loop does not run and the list stays empty.
            For ii = 0 To appclass.cNowDoc.GetJigenSuu(i) - 1
                Call Me.ListViewItemADD(lv, ii)
            Next
        Next

        ' Both lists are enabled again first, so a lock applied for a previous document does not
        ' carry over.
        ListView2.Enabled = True
        ListView3.Enabled = True
        ' For table type 9, axes 2 and 3 are locked when the version string is empty or parses
        ' below 30. For example, "25" locks them and "30" does not. Integer.Parse throws on
        ' non-numeric text, and nothing here catches it.
        If (appclass.cNowDoc.GetTableType = 9) Then
            If (appclass.cNowDoc.GetEAVersion.Length > 0) Then
                If (Integer.Parse(appclass.cNowDoc.GetEAVersion) < 30) Then 'Ver.3.0以前の集計クエリのみ項目をロック
                    ListView2.Enabled = False
                    ListView3.Enabled = False
                End If
            Else
                ListView2.Enabled = False
                ListView3.Enabled = False
            End If
        End If

        ListView1.EndUpdate()
        ListView2.EndUpdate()
        ListView3.EndUpdate()

        TextBox_Table.Text = appclass.cNowDoc.GetCQueryName()
        ' The tooltip holds two lines: the server name and the virtual directory path.
        tmp = appclass.cSub.GetDrsumString("COMMON_041") & " : " & appclass.cNowDoc.GetServerName & System.Environment.NewLine & _
                appclass.cSub.GetDrsumString("COMMON_042") & " : " & appclass.cNowDoc.GetVDirPath
        ToolTip1.SetToolTip(Label_table, tmp)
        TextBox_Update.Text = appclass.cNowDoc.GetTableUpTime

        '項目フィルタ設定
        appclass.filterUtility.CreateLayoutFilterCombo(Me)

        '全項目のトータルオーダー及び表示区分取得
        appclass.frmUtility.SetAllTotalSort()

        appclass.frmLayoutDialog.StatusBarLayout()

        Me.TableLayoutPanel1.Tag = "BASE"
    End Sub

    ''' <summary>
    ''' リストビュー詳細 / サマリーモード設定
    ''' </summary>
    ''' <param name="id">0:DocumentValue / 1:操作</param>
    ''' <remarks></remarks>
    Public Sub DetailsModeChange(ByVal id As Integer)
        ' Without columns, SetListViewHeader would fail on the index lookups, so the call is
        ' skipped until CreateListViewHeader has run.
        If (Me.ListView1.Columns.Count < 1) Then
            Exit Sub
        End If

        ' An id of 0 applies the saved mode and any other id applies the opposite one. Because
        ' SetListViewHeader stores the result, repeated calls with 1 toggle each time. For
        ' example, if the saved mode is True, id 1 gives summary mode and the setting becomes
        ' False.
        If (id = 0) Then
            If (cClientSettings.Instance.LayoutDetailsMode = True) Then
                SetListViewHeader(1)
            Else
                SetListViewHeader(0)
            End If
        Else
            If (cClientSettings.Instance.LayoutDetailsMode = True) Then
                SetListViewHeader(0)
            Else
                SetListViewHeader(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' リストビューヘッダー設定
    ''' </summary>
    ''' <param name="id">0:サマリーモード / 1:詳細モード</param>
    ''' <remarks></remarks>
    Private Sub SetListViewHeader(ByVal id As Integer)
        ' An id of 0 selects summary mode and any other value selects details mode. In WinForms a
        ' column width of -2 sizes the column to its header text.
        Dim p As Rectangle

        ListView1.BeginUpdate()
        ListView2.BeginUpdate()
        ListView3.BeginUpdate()

        If (id = 0) Then
            'サマリーモード
            With ListView1
                ' In summary mode the name column takes the whole client width and every other
                ' column is zero, with the header hidden.
                p = .ClientRectangle
                .HeaderStyle = ColumnHeaderStyle.None
                .Columns(0).Width = p.Width
                .Columns(1).Width = 0
                .Columns(2).Width = 0
                .Columns(3).Width = 0
                .Columns(4).Width = 0
                If (appclass.cSub.IsDatalizerExpress = False) Then  'rev15168 layout formula's filter mark
                    .Columns(5).Width = 0
                End If
            End With

            With ListView2
                p = .ClientRectangle
                .HeaderStyle = ColumnHeaderStyle.None
                .Columns(0).Width = p.Width
                .Columns(1).Width = 0
                .Columns(2).Width = 0
                .Columns(3).Width = 0
                .Columns(4).Width = 0
            End With

            With ListView3
                p = .ClientRectangle
                .HeaderStyle = ColumnHeaderStyle.None
                .Columns(0).Width = p.Width
                .Columns(1).Width = 0
                .Columns(2).Width = 0
                .Columns(3).Width = 0
            End With
            ' The mode is stored in cClientSettings and mirrored to the dialog's menu check, so
            ' DocumentLOAD and DetailsModeChange(0) read it back later.
            appclass.frmLayoutDialog.Display_DetailedMode.Checked = False     '詳細モード
            cClientSettings.Instance.LayoutDetailsMode = False
        Else
            '詳細モード
            If (appclass.cNowDoc.RunCheck(0) = 2) Then
                With ListView1
                    .HeaderStyle = ColumnHeaderStyle.Clickable
                    .Columns(0).Width = 120    '項目
                    .Columns(1).Width = 0 '並び順
                    .Columns(2).Width = 0  '集計モード
                    .Columns(3).Width = 0   '年月日
                    .Columns(4).Width = 0   '集計補完
                    If (appclass.cSub.IsDatalizerExpress = False) Then  'rev15168 layout formula's filter mark
                        .Columns(5).Width = 40
                    End If
                End With
            Else
                With ListView1
                    .HeaderStyle = ColumnHeaderStyle.Clickable
                    .Columns(0).Width = 120    '項目
                    .Columns(1).Width = -2  '並び順
                    .Columns(2).Width = 42  '集計モード
                    .Columns(3).Width = -2   '年月日
                    .Columns(4).Width = -2   '集計補完
                    If (appclass.cSub.IsDatalizerExpress = False) Then  'rev15168 layout formula's filter mark
                        .Columns(5).Width = 0
                    End If
                End With
            End If

            With ListView2
                .HeaderStyle = ColumnHeaderStyle.Clickable
                .Columns(0).Width = 120    '項目
                .Columns(1).Width = -2  '並び順
                .Columns(2).Width = 42  '集計モード
                .Columns(3).Width = -2   '年月日
                .Columns(4).Width = -2   '集計補完
            End With

            With ListView3
                .HeaderStyle = ColumnHeaderStyle.Clickable
                .Columns(0).Width = 120    '項目
                .Columns(1).Width = 42  '集計モード
                .Columns(2).Width = 88  '集計単位
                .Columns(3).Width = 70  '端数単位
            End With
            appclass.frmLayoutDialog.Display_DetailedMode.Checked = True     '詳細モード
            cClientSettings.Instance.LayoutDetailsMode = True
        End If

        ListView1.EndUpdate()
        ListView2.EndUpdate()
        ListView3.EndUpdate()
    End Sub

    ''' <summary>
    ''' 同名Layout検知project filename
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TeiFileName() As String
        Get
            Return Me._teiFileName
        End Get
        Set(ByVal value As String)
            Me._teiFileName = value
        End Set
    End Property

    ''' <summary>
    ''' リストビュー項目書式_表示設定
    ''' </summary>
    ''' <param name="id">軸Id</param>
    ''' <param name="ps">項目位置</param>
    ''' <remarks></remarks>
    Public Sub FormatDisplay(ByVal id As Integer, ByVal ps As Integer)
        ' Does nothing unless CellInputEditCheck(1) passes. The fixed range "$A1:$B2" goes to
        ' SyoShikiStart1, the host dialog is shown, and SyoShikiEnd1 receives the same id, ps and
        ' range after the dialog returns.
        Dim s As String

        If (appclass.cSub.CellInputEditCheck(1) = False) Then
            Exit Sub
        End If

        s = "$A1:$B2"

        appclass.cNowDoc.SyoShikiStart1(id, ps, s)
        appclass.ThisApplication.Dialogs.Item(42).Show()
        appclass.cNowDoc.SyoShikiEnd1(id, ps, s)
    End Sub

    ''' <summary>
    ''' リストビュー項目書式_配置設定
    ''' </summary>
    ''' <param name="id">軸Id</param>
    ''' <param name="ps">項目位置</param>
    ''' <remarks></remarks>
    Public Sub FormatArrangement(ByVal id As Integer, ByVal ps As Integer)
        ' Follows the same check, start, dialog and end sequence as FormatDisplay, but with a
        ' different host dialog.
        Dim s As String

        If (appclass.cSub.CellInputEditCheck(1) = False) Then
            Exit Sub
        End If

        s = "$A1:$B2"

        appclass.cNowDoc.SyoShikiStart1(id, ps, s)
        appclass.ThisApplication.Dialogs.Item(43).Show()
        appclass.cNowDoc.SyoShikiEnd1(id, ps, s)
    End Sub

    ''' <summary>
    ''' リストビュー項目書式_フォント設定
    ''' </summary>
    ''' <param name="id">軸Id</param>
    ''' <param name="ps">項目位置</param>
    ''' <remarks></remarks>
    Public Sub FormatFont(ByVal id As Integer, ByVal ps As Integer)
        ' Follows the same check, start, dialog and end sequence as FormatDisplay, but with a
        ' different host dialog.
        Dim s As String

        If (appclass.cSub.CellInputEditCheck(1) = False) Then
            Exit Sub
        End If

        s = "$A1:$B2"

        appclass.cNowDoc.SyoShikiStart1(id, ps, s)
        appclass.ThisApplication.Dialogs.Item(381).Show()
        appclass.cNowDoc.SyoShikiEnd1(id, ps, s)
    End Sub

    ''' <summary>
    ''' リストビュー項目書式_罫線設定
    ''' </summary>
    ''' <param name="id">軸Id</param>
    ''' <param name="ps">項目位置</param>
    ''' <remarks></remarks>
    Public Sub FormatLine(ByVal id As Integer, ByVal ps As Integer)
        ' Follows the same check, start, dialog and end sequence as FormatDisplay, but with a
        ' different host dialog.
        Dim s As String

        If (appclass.cSub.CellInputEditCheck(1) = False) Then
            Exit Sub
        End If

        s = "$A1:$B2"

        appclass.cNowDoc.SyoShikiStart1(id, ps, s)
        appclass.ThisApplication.Dialogs.Item(45).Show()
        appclass.cNowDoc.SyoShikiEnd1(id, ps, s)
    End Sub

    ''' <summary>
    ''' リストビュー項目書式_背景色/パターン設定
    ''' </summary>
    ''' <param name="id">軸Id/ps:項目位置</param>
    ''' <remarks></remarks>
    Public Sub FormatPattern1(ByVal id As Integer, ByVal ps As Integer)
        ' Uses the ItemPatternStart1 and ItemPatternEnd1 pair instead of the SyoShiki pair around
        ' the same dialog that FormatPattern2 opens.
        Dim s As String

        If (appclass.cSub.CellInputEditCheck(1) = False) Then
            Exit Sub
        End If

        s = "$A1:$B2"

        appclass.cNowDoc.ItemPatternStart1(id, ps, s)
        appclass.ThisApplication.Dialogs.Item(84).Show()
        appclass.cNowDoc.ItemPatternEnd1(id, ps, s)
    End Sub

    ''' <summary>
    ''' 項目背景色設定
    ''' </summary>
    ''' <param name="id">軸Id</param>
    ''' <param name="ps">項目位置</param>
    ''' <remarks></remarks>
    Public Sub FormatPattern2(ByVal id As Integer, ByVal ps As Integer)
        ' Uses the SyoShiki pair around the pattern dialog, then recolours the list view for axis
        ' id through ListviewColorChanged so the new background shows.
        Dim s As String

        If (appclass.cSub.CellInputEditCheck(1) = False) Then
            Exit Sub
        End If

        s = "$A1:$B2"

        appclass.cNowDoc.SyoShikiStart1(id, ps, s)
        appclass.ThisApplication.Dialogs.Item(84).Show()
        appclass.cNowDoc.SyoShikiEnd1(id, ps, s)
        Me.ListviewColorChanged(id)
    End Sub

    ''' <summary>
    ''' リストビュー項目書式_列幅設定
    ''' </summary>
    ''' <param name="id">軸Id</param>
    ''' <param name="ps">項目位置</param>
    ''' <remarks></remarks>
    Public Sub FormatWidth(ByVal id As Integer, ByVal ps As Integer)
        ' The axis and position reach CellWidthDialog through the shared InpPara1 and InpPara2
        ' fields on cSub, not as constructor arguments, so they must be set before the dialog is
        ' created. This method has no edit check, and Using disposes the dialog after it closes.
        appclass.cSub.InpPara1 = id
        appclass.cSub.InpPara2 = ps
        Using frm As New CellWidthDialog(appclass)
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' 十字回転
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Rotation()
        ' Exits when axes 1 and 2 are both empty. Otherwise JigenChenge changes the document
        ' first, and then only ListView1 and ListView2 are rebuilt from it. ListView3 is left
        ' untouched.
        Dim lv As ListView
        Dim i As Integer, ii As Integer

        If (appclass.cNowDoc.GetJigenSuu(1) = 0 And appclass.cNowDoc.GetJigenSuu(2) = 0) Then
            Exit Sub
        End If

        appclass.cNowDoc.JigenChenge()       '十字回転

        For i = 1 To 2
            If (i = 1) Then
                lv = ListView1
            Else
                lv = ListView2
            End If

            lv.BeginUpdate()
            lv.Items.Clear()
            For ii = 0 To appclass.cNowDoc.GetJigenSuu(i) - 1
                Call Me.ListViewItemADD(lv, ii)
            Next
            lv.EndUpdate()
        Next

        ' After the change, the first item of ListView1 is selected if axis 1 has entries,
        ' otherwise the first item of ListView2.
        If (appclass.cNowDoc.GetJigenSuu(1) > 0) Then
            SelectedListviewItem(ListView1, 0)
        Else
            SelectedListviewItem(ListView2, 0)
        End If
    End Sub

    ''' <summary>
    ''' 項目名更新時リストビュー表示update
    ''' </summary>
    ''' <param name="id">軸Id</param>
    ''' <param name="ps">項目位置</param>
    ''' <remarks></remarks>
    Public Sub UpDateListViewItem(ByVal id As Integer, ByVal ps As Integer)
        ' Writes to the list views of appclass.frmActiveLayoutBase, which may not be this form.
        ' Any id other than 1 or 2 targets ListView3. The method exits when the axis is empty, and
        ' ps must be an existing item index.
        Dim lv As ListView
        Dim Item As String
        Dim NameAry() As String

        If (appclass.cNowDoc.GetJigenSuu(id) < 1) Then Exit Sub

        Select Case (id)
            Case 1
                lv = appclass.frmActiveLayoutBase.ListView1
            Case 2
                lv = appclass.frmActiveLayoutBase.ListView2
            Case Else
                lv = appclass.frmActiveLayoutBase.ListView3
        End Select

        Item = appclass.cNowDoc.GetJigen(id, ps)
        ' The entry is split on tabs, and the second field is shown when it exists and is not
        ' empty, otherwise the first. For example, "A<tab>B" shows B, "A<tab>" shows A, and "A"
        ' shows A.
        NameAry = Split(Item, vbTab)

        If (NameAry.Length > 1) Then
            If (NameAry(1).Length < 1) Then
                lv.Items.Item(ps).SubItems.Item(0).Text = NameAry(0)
            Else
                lv.Items.Item(ps).SubItems.Item(0).Text = NameAry(1)
            End If
        Else
            lv.Items.Item(ps).SubItems.Item(0).Text = NameAry(0)
        End If

        ' On axes 1 and 2 the middle argument of GetSortId picks the attribute: 3 for the sort
        ' mark, 1 for the display flag, 2 for the total mark and 4 for the supplement flag. A
        ' nonzero display flag greys the item. The supplement mapping is reversed, so 0 shows
        ' SuppMarkCode(1).
        If (id < 3) Then
            lv.Items.Item(ps).SubItems.Item(1).Text = appclass.cSub.SortMarkCode(appclass.cNowDoc.GetSortId(id, 3, ps))
            If (appclass.cNowDoc.GetSortId(id, 1, ps) = 0) Then
                lv.Items.Item(ps).SubItems.Item(2).Text = appclass.cSub.DispMarkCode(0)
                lv.Items.Item(ps).ForeColor = Color.Black
            Else
                lv.Items.Item(ps).SubItems.Item(2).Text = appclass.cSub.DispMarkCode(1)
                lv.Items.Item(ps).ForeColor = Color.DarkGray
            End If
            lv.Items.Item(ps).SubItems.Item(3).Text = appclass.cSub.TotalMarkCode(appclass.cNowDoc.GetSortId(id, 2, ps))
            If (appclass.cNowDoc.GetSortId(id, 4, ps) = 0) Then
                lv.Items.Item(ps).SubItems.Item(4).Text = appclass.cSub.SuppMarkCode(1)
            Else
                lv.Items.Item(ps).SubItems.Item(4).Text = appclass.cSub.SuppMarkCode(0)
            End If
        End If
        ' In Express, attribute 2 on axis 3 is treated as shown (0) or hidden (nonzero). Otherwise
        ' 0 means shown, 1 means hidden, and any other value v selects the key "PMENU_1" followed
        ' by 18+v, so 2 gives "PMENU_120".
        If (id = 3) Then
            If (appclass.cSub.IsDatalizerExpress = True) Then
                '表示区分
                If (appclass.cNowDoc.GetSortId(id, 2, ps) = 0) Then
                    lv.Items.Item(ps).SubItems.Item(1).Text = appclass.cSub.DispMarkCode(0)
                    lv.Items.Item(ps).ForeColor = Color.Black
                Else
                    lv.Items.Item(ps).SubItems.Item(1).Text = appclass.cSub.DispMarkCode(1)
                    lv.Items.Item(ps).ForeColor = Color.DarkGray
                End If
            Else
                Select Case (appclass.cNowDoc.GetSortId(id, 2, ps))
                    Case 0 '表示
                        lv.Items.Item(ps).SubItems.Item(1).Text = appclass.cSub.DispMarkCode(0)
                        lv.Items.Item(ps).ForeColor = Color.Black
                    Case 1 '非表示
                        lv.Items.Item(ps).SubItems.Item(1).Text = appclass.cSub.DispMarkCode(1)
                        lv.Items.Item(ps).ForeColor = Color.DarkGray
                    Case Else 'フィルタ (rev21419)
                        lv.Items.Item(ps).SubItems.Item(1).Text = appclass.cSub.GetDrsumString("PMENU_1" & CStr(18 + appclass.cNowDoc.GetSortId(id, 2, ps)))
                        lv.Items.Item(ps).ForeColor = Color.Black
                End Select
            End If

            '集計式
            If (appclass.frmUtility.CheckExItem(appclass.cNowDoc.GetJigenId(id, ps)) = True) Then
                lv.Items.Item(ps).SubItems.Item(2).Text = String.Empty
            Else
                '集計式(rev26994)
                lv.Items.Item(ps).SubItems.Item(2).Text = appclass.cSub.GetDrsumString("PMENU_0" & CStr(32 + appclass.cSub.SyuukeiDispIdConvert(0, appclass.cNowDoc.GetSortId(id, 1, ps)) - 1))
            End If
            appclass.frmUtility.SetAllTotalSort()
        End If

        appclass.frmLayoutDialog.StatusBarLayout()
    End Sub

    ''' <summary>
    ''' リストビューの項目全クリア
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CliarListViewItem()
        ' Clears all three lists and then empties each axis in the document. The entry count is
        ' read once per axis, and position 0 is deleted that many times, with DspInsertJigen(0, 0)
        ' called after each delete. Any exception is caught and discarded, and the property
        ' dialog's combos are cleared only when that dialog exists.
        Dim jigensuu As Integer
        Try
            ListView1.BeginUpdate()
            ListView2.BeginUpdate()
            ListView3.BeginUpdate()

            ListView1.Items.Clear()
            ListView2.Items.Clear()
            ListView3.Items.Clear()
            For j As Integer = 1 To 3
                jigensuu = appclass.cNowDoc.GetJigenSuu(j)
                For ii As Integer = 0 To jigensuu - 1
                    Call appclass.cNowDoc.DspDeleteJigen(j, 0)
                    Call appclass.cNowDoc.DspInsertJigen(0, 0)
                Next ii
            Next j
            ListView1.EndUpdate()
            ListView2.EndUpdate()
            ListView3.EndUpdate()
            If (Not appclass.frmPropertyDialog Is Nothing) Then
                Call appclass.frmPropertyDialog.ClearCombo()
            End If
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' 全ての軸のリストビュー項目の背景色変更
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ListviewAllColorChanged()
        ' Recolours all three axes by calling ListviewColorChanged for axis 1, 2 and 3 in turn.
        Me.ListviewColorChanged(1)
        Me.ListviewColorChanged(2)
        Me.ListviewColorChanged(3)
    End Sub

End Class
