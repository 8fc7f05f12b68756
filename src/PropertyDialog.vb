''' <summary>
''' A property dialog with four PropertyGrid tabs: tab 0 holds the basic settings, and tabs 1 to 3
''' hold row, column and summary definitions, each grid bound to the matching
''' appclass.propClass0..3. ComboBox1 picks a definition kind, and its position plus one is the kind
''' id 1..3. ComboBox2 then lists that kind's items from the current document. Picking an item
''' writes the kind id and item position into pid and pps of the property class that matches the
''' locale, then refreshes that grid. The comboFlg flag lets ComboBox2_UpDate move ComboBox1 without
''' its handler rebuilding ComboBox2. On close the form saves its size, mirrors its state to the
''' command bar and the layout dialog, and clears appclass.frmPropertyDialog.
''' </summary>
Public Class PropertyDialog

    ''' <summary>
    ''' Add-in object that supplies strings, form utilities, the current document and the sibling
    ''' forms; every handler below goes through it.
    ''' </summary>
    Dim appclass As AddinDatalizerClass

    Public Sub New(ByVal app As AddinDatalizerClass)

        MyBase.New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' Must be assigned before FormOpacity, since that call and every later handler reach the
        ' add-in through this field.
        appclass = app
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    ''' <summary>
    ''' When False, the next ComboBox1 change skips rebuilding ComboBox2; the ComboBox1 handler sets
    ''' it back to True after every change.
    ''' </summary>
    Private comboFlg As Boolean = True
    Private ControlFlg As Boolean = True
    ''' <summary>
    ''' Size saved just before the title-bar collapse, so a restore can return to it; both stay 0
    ''' until the first collapse.
    ''' </summary>
    Private form_width As Integer     'フォームの大きさ
    Private form_hight As Integer     'フォームの大きさ

    Private Sub fProperty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        appclass.frmColorSetting.ColorSetting(Me)

        '表題設定
        Me.Text = appclass.cSub.GetDrsumString("FORM_003")

        FormLoad()

    End Sub

    Private Sub FormLoad()

        ' Form info 2 is a comma-separated string: GetFormSize applies it, and its sixth field
        ' picks the tab side, "0" for top and anything else for bottom.
        appclass.frmUtility.GetFormSize(Me, appclass.cSub.GetFormInfo(2))

        Dim buf() As String = Split(appclass.cSub.GetFormInfo(2), ",")
        'タブ位置
        If buf(5).Equals("0") Then
            Me.TabControl1.Alignment = TabAlignment.Top
        Else
            Me.TabControl1.Alignment = TabAlignment.Bottom
        End If

        ' The order here fixes the kind ids: position 0 is row (id 1), 1 is column (2) and 2 is
        ' summary (3). Setting index 0 raises the handler, which calls ComboBox2_UpDate2(1, 0) and
        ' fills ComboBox2 with row items.
        Me.ComboBox1.Items.Add(appclass.cSub.GetDrsumString("COMMON_011"))
        Me.ComboBox1.Items.Add(appclass.cSub.GetDrsumString("COMMON_012"))
        Me.ComboBox1.Items.Add(appclass.cSub.GetDrsumString("COMMON_013"))
        Me.ComboBox1.SelectedIndex = 0


        PropertyGrid0.HelpVisible = True
        PropertyGrid1.HelpVisible = True
        PropertyGrid2.HelpVisible = True
        PropertyGrid3.HelpVisible = True

        PropertyGrid0.SelectedObject = appclass.propClass0
        PropertyGrid1.SelectedObject = appclass.propClass1
        PropertyGrid2.SelectedObject = appclass.propClass2
        PropertyGrid3.SelectedObject = appclass.propClass3

        ' Goes through appclass.frmPropertyDialog, so that reference must already point at this
        ' form when it loads.
        TabControl1.SelectedTab = appclass.frmPropertyDialog.TabPage0

        WebModeLimitfunction()

        ' Argument 0 on open, paired with PropertyList(1) in the closing handler.
        appclass.cmdbarCtl.PropertyList(0)

        ' The layout dialog may not exist; its Display_Property check tracks whether this dialog
        ' is open.
        If appclass.frmLayoutDialog IsNot Nothing Then
            appclass.frmLayoutDialog.Display_Property.Checked = True
        End If
    End Sub


    ''' <summary>
    ''' Tab n (1..3) sets ComboBox1 to n-1 with comboFlg True. For tab 2, ComboBox1 goes to 1,
    ''' UpDate2(2, 0) lists column items and selects 0, and TabPage_Refresh(2, 0) then updates
    ''' PropertyGrid2. An index that is already current raises no event, so the list is kept.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim pid As Integer = 0

        Try
            Me.ComboBox1.BeginUpdate()
            Me.ComboBox2.BeginUpdate()

            pid = TabControl1.SelectedIndex

            Select Case pid
                Case 0
                    'Property_Setting 
                    '再描画
                    PropertyGrid0.Refresh()
                Case 1

                    '行定義
                    Me.comboFlg = True
                    Me.ComboBox1.SelectedIndex = 0

                Case 2
                    '列定義
                    Me.comboFlg = True
                    Me.ComboBox1.SelectedIndex = 1

                Case 3
                    '集計
                    Me.comboFlg = True
                    Me.ComboBox1.SelectedIndex = 2
            End Select

        Catch ex As Exception

        Finally

            Me.ComboBox1.EndUpdate()
            Me.ComboBox2.EndUpdate()
        End Try

    End Sub

    Private Sub fProperty_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Saves only when position saving is 1 and the form isn't collapsed; a collapsed form is
        ' caption height, under 50, and that size must not be stored.
        If cClientSettings.Instance.SysFormPosition = 1 And Me.Height > 50 Then
            appclass.cSub.SetFormInfo(2, appclass.frmUtility.SetFormSize(Me))
        End If

        appclass.cmdbarCtl.PropertyList(1)

        If appclass.frmLayoutDialog IsNot Nothing Then
            appclass.frmLayoutDialog.Display_Property.Checked = False
        End If

        ' Lets appclass see that no property dialog is open any more.
        appclass.frmPropertyDialog = Nothing
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim id As Integer = 0

        If Me.comboFlg = True Then
            ' Turns the 0-based combo position into the kind id 1..3 that the document calls
            ' expect.
            id = Me.ComboBox1.SelectedIndex + 1

            ComboBox2_UpDate2(id, 0)


        End If

        Me.comboFlg = True

    End Sub

    ''' <summary>
    ''' The position is passed as is, so -1 with nothing selected also reaches TabPage_Refresh.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim id As Integer = Me.ComboBox1.SelectedIndex + 1
        Dim ps As Integer = Me.ComboBox2.SelectedIndex

        TabPage_Refresh(id, ps)

    End Sub

    Private Sub TabPage_Refresh(ByVal id As Integer, ByVal ps As Integer)


        '独自な入力項目がある度に、本処理で対応が必要となります。
        Dim sysLang As Integer = Integer.Parse(CStr(cClientSettings.Instance.GetSysLocaleCnv))
        Select Case sysLang
            Case 1041 '日本語（日本）
                ' pid and pps are written before Refresh so the grid reads the new item. Summary
                ' uses the Express class when IsDatalizerExpress is set, and any id other than
                ' 1..3 shows tab 0.
                Select Case id
                    Case 1 '行定義
                        Property_Row_ja.pid = id
                        Property_Row_ja.pps = ps
                        PropertyGrid1.Refresh()
                        Me.TabControl1.SelectedTab = TabPage1
                    Case 2 '列定義
                        Property_Column_ja.pid = id
                        Property_Column_ja.pps = ps
                        PropertyGrid2.Refresh()
                        Me.TabControl1.SelectedTab = TabPage2
                    Case 3 '集計定義
                        If appclass.cSub.IsDatalizerExpress Then
                            Property_Summary_Express_ja.pid = id
                            Property_Summary_Express_ja.pps = ps
                        Else
                            Property_Summary_ja.pid = id
                            Property_Summary_ja.pps = ps
                        End If

                        PropertyGrid3.Refresh()
                        Me.TabControl1.SelectedTab = TabPage3
                    Case Else '基本設定
                        PropertyGrid0.Refresh()
                        Me.TabControl1.SelectedTab = TabPage0
                End Select

            Case 2052 '簡体字中国
                Select Case id
                    Case 1 '行定義
                        Property_Row_CHS.pid = id
                        Property_Row_CHS.pps = ps
                        PropertyGrid1.Refresh()
                        Me.TabControl1.SelectedTab = TabPage1
                    Case 2 '列定義
                        Property_Column_CHS.pid = id
                        Property_Column_CHS.pps = ps
                        PropertyGrid2.Refresh()
                        Me.TabControl1.SelectedTab = TabPage2
                    Case 3 '集計定義
                        If appclass.cSub.IsDatalizerExpress Then
                            Property_Summary_Express_CHS.pid = id
                            Property_Summary_Express_CHS.pps = ps
                        Else
                            Property_Summary_CHS.pid = id
                            Property_Summary_CHS.pps = ps
                        End If

                        PropertyGrid3.Refresh()
                        Me.TabControl1.SelectedTab = TabPage3
                    Case Else '基本設定
                        PropertyGrid0.Refresh()
                        Me.TabControl1.SelectedTab = TabPage0
                End Select

            Case Else
                Select Case id
                    Case 1 '行定義
                        Property_Row.pid = id
                        Property_Row.pps = ps
                        PropertyGrid1.Refresh()
                        Me.TabControl1.SelectedTab = TabPage1
                    Case 2 '列定義
                        Property_Column.pid = id
                        Property_Column.pps = ps
                        PropertyGrid2.Refresh()
                        Me.TabControl1.SelectedTab = TabPage2
                    Case 3 '集計
                        If appclass.cSub.IsDatalizerExpress Then
                            Property_Summary_Express.pid = id
                            Property_Summary_Express.pps = ps
                        Else
                            Property_Summary.pid = id
                            Property_Summary.pps = ps
                        End If
                        PropertyGrid3.Refresh()
                        Me.TabControl1.SelectedTab = TabPage3
                    Case Else '基本設定
                        PropertyGrid0.Refresh()
                        Me.TabControl1.SelectedTab = TabPage0
                End Select
        End Select

     End Sub


    ''' <summary>
    ''' Called from outside to move the dialog to kind Id and restore item position ps. comboFlg is
    ''' False while ComboBox1 moves, so its handler can't rebuild the list with position 0. For
    ''' example, UpDate(3, 2) shows summary items and selects the third one if there are at least
    ''' three.
    ''' </summary>
    Public Sub ComboBox2_UpDate(ByVal Id As Integer, ByVal ps As Integer)

        Try
            Dim i As Integer

            comboFlg = False

            ComboBox1.SelectedIndex = Id - 1
            comboFlg = True
            ComboBox2.Items.Clear()

            ' For each of the kind's items, GetJigen2 gives tab-separated text: the second field
            ' is shown if non-empty, else the first. "A" + tab + "B" gives "B", while "A" + tab
            ' and a plain "A" both give "A".
            For i = 0 To appclass.cNowDoc.GetJigenSuu(Id) - 1
                Dim jid As Integer = appclass.cNowDoc.GetJigenId(Id, i)

                Dim str() As String = Split(appclass.cNowDoc.GetJigen2(jid), vbTab)
                If str.Length > 1 Then
                    If str(1).Length < 1 Then
                        ComboBox2.Items.Add(str(0))
                    Else
                        ComboBox2.Items.Add(str(1))
                    End If
                Else
                    ComboBox2.Items.Add(str(0))
                End If
            Next

            '最後に開いた際の設定を復元する
            If ps < ComboBox2.Items.Count And ps >= 0 Then
                ComboBox2.SelectedIndex = ps

            Else
                ' A ps outside 0..Count-1, such as 5 with three items or -1, selects nothing and
                ' refreshes the grid for position 0. Any exception ends the method with ComboBox2
                ' as far as it got.
                TabPage_Refresh(Id, 0)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same as ComboBox2_UpDate but leaves ComboBox1 alone; the ComboBox1 handler uses it after the
    ''' kind has already changed.
    ''' </summary>
    Public Sub ComboBox2_UpDate2(ByVal Id As Integer, ByVal ps As Integer)

        Try
            Dim i As Integer

            ComboBox2.Items.Clear()

            For i = 0 To appclass.cNowDoc.GetJigenSuu(Id) - 1
                Dim jid As Integer = appclass.cNowDoc.GetJigenId(Id, i)

                Dim str() As String = Split(appclass.cNowDoc.GetJigen2(jid), vbTab)
                If str.Length > 1 Then
                    If str(1).Length < 1 Then
                        ComboBox2.Items.Add(str(0))
                    Else
                        ComboBox2.Items.Add(str(1))
                    End If
                Else
                    ComboBox2.Items.Add(str(0))
                End If
            Next

            '最後に開いた際の設定を復元する
            If ps < ComboBox2.Items.Count And ps >= 0 Then
                ComboBox2.SelectedIndex = ps
            Else
                TabPage_Refresh(Id, 0)
            End If
        Catch ex As Exception

        End Try

    End Sub


    Private Sub ToolStripButton_DefinitionInformationSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_DefinitionInformationSave.Click
        Dim ret As Integer
        ' DefaultButton2 makes No the default, so only an explicit Yes writes the definitions.
        ret = MsgBox(appclass.cSub.GetDrsumString("MSG_115"), MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Information + MsgBoxStyle.YesNo, appclass.cSub.GetDrsumString("MSG_000"))
        If ret = MsgBoxResult.Yes Then
            appclass.cNowDoc.DispCtlDefultWrite()
        End If

    End Sub

    Private Sub ToolStripButton_DefinitionInformationDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_DefinitionInformationDefault.Click
        Dim ret As Integer
        ret = MsgBox(appclass.cSub.GetDrsumString("MSG_116"), MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Information + MsgBoxStyle.YesNo, appclass.cSub.GetDrsumString("MSG_000"))
        If ret = MsgBoxResult.Yes Then
            ' PropertyGrid0 is refreshed so it shows the values after the reset.
            appclass.cNowDoc.DispCtlDefultReset()
            Me.PropertyGrid0.Refresh()
        End If

    End Sub
    ''' <summary>
    ''' If ComboBox1 actually moves to 0, its handler refills ComboBox2 with row items and may show
    ''' tab 1; the next lines then return the dialog to tab 0.
    ''' </summary>
    Public Sub ClearCombo()
        ComboBox2.Items.Clear()
        ComboBox1.SelectedIndex = 0
        appclass.frmPropertyDialog.PropertyGrid0.Refresh()
        appclass.frmPropertyDialog.TabControl1.SelectedTab = appclass.frmPropertyDialog.TabPage0
        WebModeLimitfunction()
    End Sub
    ''' <summary>
    ''' The window message for a left double-click in the non-client area, such as the title bar.
    ''' </summary>
    Const WM_NCLBUTTONDBLCLK As Integer = &HA3
    Protected Overrides Sub WndProc(ByRef md As System.Windows.Forms.Message)

        ' This message never reaches the base procedure, so the default double-click action is
        ' replaced by a toggle. A height under 41 counts as collapsed and is restored to the saved
        ' size with a 200x200 minimum. Otherwise the size is saved and the form shrinks to 130
        ' wide and caption height, with the minimum height lowered to 0.
        If md.Msg = WM_NCLBUTTONDBLCLK Then
            'ダブルクリックがフォームのタイトルバーで発生した場合の処理
            If Me.Size.Height < 41 Then
                'ウィンドーが閉じている時
                Me.MinimumSize = New System.Drawing.Size(200, 200)
                Me.Size = New System.Drawing.Size(Me.form_width, Me.form_hight)
            Else
                'ウィンドーが開いている時
                Me.form_width = Me.Size.Width
                Me.form_hight = Me.Size.Height
                Me.MinimumSize = New System.Drawing.Size(130, 0)
                Me.Size = New System.Drawing.Size(130, System.Windows.Forms.SystemInformation.CaptionHeight)

            End If
        Else
            'それ以外の時は、元のままの動作とする
            MyBase.WndProc(md)
        End If

    End Sub
    ''' <summary>
    ''' Output mode 0 enables PropertyGrid0 and both definition buttons, and any other mode disables
    ''' them; this runs at load and from ClearCombo.
    ''' </summary>
    Private Sub WebModeLimitfunction()
        Dim bl As Boolean
        If appclass.cNowDoc.GetViewParamOutMode = 0 Then
            bl = True
        Else
            bl = False
        End If
        PropertyGrid0.Enabled = bl
        ToolStripButton_DefinitionInformationDefault.Enabled = bl
        ToolStripButton_DefinitionInformationSave.Enabled = bl
    End Sub
End Class
