' Moves the settings on the "other", "details" and language tabs of the system settings dialog
' between its controls and the shared cClientSettings.Instance, and tracks whether anything was
' edited. Each Load_ method fills controls from the stored settings, and the matching Save_ method
' reads the controls back. Some Save_ methods also push values on through cSub or appclass.cmdutil
' so they take effect at once. Most control event handlers funnel into ItemChangeCheck, which
' enables the apply button after the first edit. Leave and Enter handlers on the zoom box and the
' numeric fields rewrite typed text into the shape the Save_ methods parse.
Imports DatalizerExcel.appclass
Imports System.Windows.Forms

Partial Public Class SystemSettingDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shortcut to the helper held by appclass. It supplies message strings, the locale list, the
    ''' edition flag and the runtime setters used below.
    ''' </summary>
    Private ReadOnly Property cSub() As CommonSub
        Get
            Return appclass.cSub
        End Get
    End Property

#Region " タブ７ システム その他 "

    ''' <summary>
    ''' Fills the "other" tab. SysExeShowform holds two tab-separated halves, default then sum, each
    ''' shaped "pattern:flags" with four comma flags, e.g. "2:1,0,1,1" &amp; vbTab &amp;
    ''' "0:1,1,1,1". The string must contain the tab, each half a colon and at least four flags,
    ''' otherwise the indexing throws. Zoom in 10..400 is shown as "N%". Zoom 0 selects combo item 5
    ''' (auto). Any other zoom shows "100%".
    ''' </summary>
    Private Sub Load_TotalPage()
        ' レイアウト・アイテムリスト・プロパティ・検索条件
        ' 初期状態はすべて『使用できない』としておく
        Me.Total_CheckBox_def_ShowLayout.Enabled = False
        ' The eight show-checkboxes start disabled. Selecting a Custom radio below raises its
        ' CheckedChanged handler, which re-enables the matching four, so presets leave them greyed
        ' out.
        Me.Total_CheckBox_def_ShowItemlist.Enabled = False
        Me.Total_CheckBox_def_ShowProperty.Enabled = False
        Me.Total_CheckBox_def_ShowSearch.Enabled = False
        Me.Total_CheckBox_sum_ShowLayout.Enabled = False
        Me.Total_CheckBox_sum_ShowItemlist.Enabled = False
        Me.Total_CheckBox_sum_ShowProperty.Enabled = False
        Me.Total_CheckBox_sum_ShowSearch.Enabled = False
        Dim ShowFormList() As String

        ' comfom(0) is the default half and comfom(1) the sum half. Each is split again on ":"
        ' into a pattern code and a flag list.
        Dim comfom() As String = Split(cClientSettings.Instance.SysExeShowform, vbTab)
        ShowFormList = Split(comfom(0), ":")

        'com分割前の情報読み込み
        Dim comList() As String
        ' Codes "1" to "3" pick a preset pattern. Anything else, including the "0" that
        ' Save_TotalPage writes for Custom, falls through to Custom.
        Select Case ShowFormList(0)
            Case "1"
                Me.Total_RadioButton_def_Pattern1.Checked = True
            Case "2"
                Me.Total_RadioButton_def_Pattern2.Checked = True
            Case "3"
                Me.Total_RadioButton_def_Pattern3.Checked = True
            Case Else
                Me.Total_RadioButton_def_Custom.Checked = True
        End Select

        ' Flag order is layout, item list, property, search. Only the exact text "0" unchecks a
        ' box, so "1", "2" or " 0" all count as checked.
        comList = Split(ShowFormList(1), ",")

        If comList(0).Equals("0") = True Then
            Me.Total_CheckBox_def_ShowLayout.Checked = False
        Else
            Me.Total_CheckBox_def_ShowLayout.Checked = True
        End If
        If comList(1).Equals("0") = True Then
            Me.Total_CheckBox_def_ShowItemlist.Checked = False
        Else
            Me.Total_CheckBox_def_ShowItemlist.Checked = True
        End If
        If comList(2).Equals("0") = True Then
            Me.Total_CheckBox_def_ShowProperty.Checked = False
        Else
            Me.Total_CheckBox_def_ShowProperty.Checked = True
        End If
        If comList(3).Equals("0") = True Then
            Me.Total_CheckBox_def_ShowSearch.Checked = False
        Else
            Me.Total_CheckBox_def_ShowSearch.Checked = True
        End If

        'com分割後の情報読み込み
        ShowFormList = Split(comfom(1), ":")
        Select Case ShowFormList(0)
            Case "1"
                Me.Total_RadioButton_sum_Pattern1.Checked = True
            Case "2"
                Me.Total_RadioButton_sum_Pattern2.Checked = True
            Case "3"
                Me.Total_RadioButton_sum_Pattern3.Checked = True
            Case Else
                Me.Total_RadioButton_sum_Custom.Checked = True
        End Select

        ' Same four-flag decoding as the default half, applied to the sum checkboxes.
        comList = Split(ShowFormList(1), ",")

        If comList(0).Equals("0") = True Then
            Me.Total_CheckBox_sum_ShowLayout.Checked = False
        Else
            Me.Total_CheckBox_sum_ShowLayout.Checked = True
        End If
        If comList(1).Equals("0") = True Then
            Me.Total_CheckBox_sum_ShowItemlist.Checked = False
        Else
            Me.Total_CheckBox_sum_ShowItemlist.Checked = True
        End If
        If comList(2).Equals("0") = True Then
            Me.Total_CheckBox_sum_ShowProperty.Checked = False
        Else
            Me.Total_CheckBox_sum_ShowProperty.Checked = True
        End If
        If comList(3).Equals("0") = True Then
            Me.Total_CheckBox_sum_ShowSearch.Checked = False
        Else
            Me.Total_CheckBox_sum_ShowSearch.Checked = True
        End If

        ' Stored frame codes map to radios out of name order: 0 gives Frame3, 1 gives Frame1, and
        ' any other value gives Frame2. Save_TotalPage writes the inverse.
        Dim frame As Integer = cClientSettings.Instance.SysWindowFrame
        Select Case frame
            Case 0
                Me.Total_Radio_WindowFrame3.Checked = True
            Case 1
                Me.Total_Radio_WindowFrame1.Checked = True
            Case Else
                Me.Total_Radio_WindowFrame2.Checked = True
        End Select

        ' 表示ズーム
        If (10 <= cClientSettings.Instance.SysWindowZoom) And (cClientSettings.Instance.SysWindowZoom <= 400) Then
            'DB収容がある場合に設定
            Me.Total_ComboBox_Zoom.Text = CStr(cClientSettings.Instance.SysWindowZoom) & "%"
        ElseIf cClientSettings.Instance.SysWindowZoom = 0 Then
            '自動は初期データ
            Me.Total_ComboBox_Zoom.SelectedIndex = 5
        Else
            'その他は等倍
            Me.Total_ComboBox_Zoom.Text = "100%"
        End If

        '動作確認モード
        If cClientSettings.Instance.SysRunCancelWindow = 0 Then
            ' SysRunCancelWindow: 0 clears the test-mode box, and any nonzero value sets it.
            Me.Total_CheckBox_TestMode.Checked = False
        Else
            Me.Total_CheckBox_TestMode.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Builds SysExeShowform in the format Load_TotalPage parses. Pattern1, 2 or 3 write "1:", "2:"
    ''' or "3:", and Custom writes "0:". Four flags follow whether or not they are enabled. Example:
    ''' Pattern2 with only layout checked gives "2:1,0,0,0".
    ''' </summary>
    Private Sub Save_TotalPage()
        Dim show As String = String.Empty
        Dim showSum As String = String.Empty
        ' The radios are tested in fixed order, so if none is checked the half is saved as Custom
        ' ("0:").
        If Me.Total_RadioButton_def_Pattern1.Checked Then
            show &= "1:"
        ElseIf Me.Total_RadioButton_def_Pattern2.Checked Then
            show &= "2:"
        ElseIf Me.Total_RadioButton_def_Pattern3.Checked Then
            show &= "3:"
        Else
            show &= "0:"
        End If

        ' The first flag has no leading comma and the next three each add one, giving exactly four
        ' comma-separated values.
        If Me.Total_CheckBox_def_ShowLayout.Checked Then
            show &= "1"
        Else
            show &= "0"
        End If
        If Me.Total_CheckBox_def_ShowItemlist.Checked Then
            show &= ",1"
        Else
            show &= ",0"
        End If
        If Me.Total_CheckBox_def_ShowProperty.Checked Then
            show &= ",1"
        Else
            show &= ",0"
        End If
        If Me.Total_CheckBox_def_ShowSearch.Checked Then
            show &= ",1"
        Else
            show &= ",0"
        End If

        If Me.Total_RadioButton_sum_Pattern1.Checked Then
            showSum &= "1:"
        ElseIf Me.Total_RadioButton_sum_Pattern2.Checked Then
            showSum &= "2:"
        ElseIf Me.Total_RadioButton_sum_Pattern3.Checked Then
            showSum &= "3:"
        Else
            showSum &= "0:"
        End If

        If Me.Total_CheckBox_sum_ShowLayout.Checked Then
            showSum &= "1"
        Else
            showSum &= "0"
        End If
        If Me.Total_CheckBox_sum_ShowItemlist.Checked Then
            showSum &= ",1"
        Else
            showSum &= ",0"
        End If
        If Me.Total_CheckBox_sum_ShowProperty.Checked Then
            showSum &= ",1"
        Else
            showSum &= ",0"
        End If
        If Me.Total_CheckBox_sum_ShowSearch.Checked Then
            showSum &= ",1"
        Else
            showSum &= ",0"
        End If

        ' The tab joins the halves so Load_TotalPage can split them back into comfom(0) and
        ' comfom(1).
        cClientSettings.Instance.SysExeShowform = show & vbTab & showSum

        ' Inverse of the load mapping: Frame3 stores 0, Frame1 stores 1, and otherwise 2.
        If Me.Total_Radio_WindowFrame3.Checked Then
            cClientSettings.Instance.SysWindowFrame = 0
        ElseIf Me.Total_Radio_WindowFrame1.Checked Then
            cClientSettings.Instance.SysWindowFrame = 1
        Else
            cClientSettings.Instance.SysWindowFrame = 2
        End If

        ' Item 5 of the zoom combo is the auto entry and is stored as 0. Load_TotalPage turns 0
        ' back into SelectedIndex 5.
        If Me.Total_ComboBox_Zoom.SelectedIndex = 5 Then
            '自動時は「0」
            cClientSettings.Instance.SysWindowZoom = 0
        Else
            ' Drops the last character, expecting the trailing "%" that the Leave and Enter
            ' handlers append; "150%" becomes 150. CInt throws if the remaining text is not
            ' numeric.
            Dim zoom As Integer = CInt(VBStrings.Left(Me.Total_ComboBox_Zoom.Text, Me.Total_ComboBox_Zoom.Text.Length - 1))
            ' Values outside 10..400 are stored as 100, matching the fallback Load_TotalPage uses
            ' for out-of-range zoom.
            If (10 <= zoom) And (zoom <= 400) Then
                cClientSettings.Instance.SysWindowZoom = zoom
            Else
                '領域外なら等倍
                cClientSettings.Instance.SysWindowZoom = 100
            End If
        End If

        'checkboxの確認
        If Me.Total_CheckBox_TestMode.Checked Then
            ' Test mode is stored as 1 or 0, and load treats any nonzero value as on.
            cClientSettings.Instance.SysRunCancelWindow = 1
        Else
            cClientSettings.Instance.SysRunCancelWindow = 0
        End If
    End Sub

    ''' <summary>
    ''' Normalizes typed zoom text when focus leaves the combo. "250" or "250%" becomes "250%". "5%"
    ''' shows message MSG_167 and resets to "100%". Unparsable text such as "abc" resets to "100%"
    ''' with no message. The auto item (index 5) is left untouched so its text is not parsed.
    ''' </summary>
    Private Sub Display_ComboBox_Zoom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Total_ComboBox_Zoom.Leave
        Dim ck As Integer = 100

        If Me.Total_ComboBox_Zoom.SelectedIndex = 5 Then
            Exit Sub
        End If

        'コントロール入力要素チェック

        'テキストエリア内の最後の文字が"%"の場合は、文字列を取り除く
        Dim str As String
        ' One trailing "%" is removed before parsing. Text without it is parsed whole.
        If VBStrings.Right(Me.Total_ComboBox_Zoom.Text, 1).Equals("%") Then
            str = VBStrings.Left(Me.Total_ComboBox_Zoom.Text, Me.Total_ComboBox_Zoom.Text.Length - 1)
        Else
            str = Me.Total_ComboBox_Zoom.Text
        End If

        '数値チェック
        Try
            ' Integer.Parse throws on empty, non-digit or overflowing text. The Catch below turns
            ' every such case into "100%".
            ck = Integer.Parse(str)
            If IsNumeric(ck) Then
                If (10 <= ck) And (ck <= 400) Then
                    Me.Total_ComboBox_Zoom.Text = CStr(ck) & "%"
                Else
                    ' Title and body come from the string table via GetDrsumString, keyed MSG_000
                    ' and MSG_167.
                    MsgBox(cSub.GetDrsumString("MSG_167"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, cSub.GetDrsumString("MSG_000"))
                    Me.Total_ComboBox_Zoom.Text = "100%"
                End If
            Else
                Me.Total_ComboBox_Zoom.Text = "100%"
            End If
        Catch ex As Exception
            Me.Total_ComboBox_Zoom.Text = "100%"
        End Try
    End Sub

    ''' <summary>
    ''' Performs the same normalization as the Leave handler but only when Enter is released, so a
    ''' value can be confirmed without moving focus. Every other key returns at once.
    ''' </summary>
    Private Sub Display_ComboBox_Zoom_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Total_ComboBox_Zoom.KeyUp
        'キーが入力された時に、数値変換をあらかじめ行なっておく
        If e.KeyCode = Keys.Enter Then
            ' ck starts at 100, the value used when nothing valid is typed.
            Dim ck As Integer = 100
            'コントロール入力要素チェック

            'テキストエリア内の最後の文字が"%"の場合は、文字列を取り除く
            Dim str As String
            If VBStrings.Right(Me.Total_ComboBox_Zoom.Text, 1).Equals("%") Then
                str = VBStrings.Left(Me.Total_ComboBox_Zoom.Text, Me.Total_ComboBox_Zoom.Text.Length - 1)
            Else
                str = Me.Total_ComboBox_Zoom.Text
            End If

            '数値チェック
            Try
                ' Any parse failure is caught below and resets the text to "100%".
                ck = Integer.Parse(str)
                If IsNumeric(ck) Then
                    If (10 <= ck) And (ck <= 400) Then
                        Me.Total_ComboBox_Zoom.Text = CStr(ck) & "%"
                    Else
                        ' Out of range, outside 10..400, warns the user and falls back to 100%,
                        ' exactly as in the Leave handler.
                        MsgBox(cSub.GetDrsumString("MSG_167"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, cSub.GetDrsumString("MSG_000"))
                        Me.Total_ComboBox_Zoom.Text = "100%"
                    End If
                Else
                    Me.Total_ComboBox_Zoom.Text = "100%"
                End If
            Catch ex As Exception
                Me.Total_ComboBox_Zoom.Text = "100%"
            End Try
        Else
            Exit Sub
        End If
    End Sub
#End Region

#Region " タブ8 システム 詳細 "
    ''' <summary>
    ''' Fills the details tab by assigning the stored numbers as Text on the NumericUpDown controls,
    ''' plus the compression flag.
    ''' </summary>
    Private Sub Load_DetailsPage()
        'システム最大数(0000)
        Me.Details_NumericUpDown_MaxListCount.Text = CStr(cClientSettings.Instance.SysMaxListCount)

        'レスポンスタイムアウト
        Me.Details_NumericUpDown_TimeOut.Text = CStr(cClientSettings.Instance.SysRsTimeOut)

        '転送データ圧縮  (初期値＝TRUEにする)
        Me.Details_CheckBox_DataCompression.Checked = cClientSettings.Instance.SysCompression

    End Sub
    ''' <summary>
    ''' Writes the details tab to cClientSettings and also applies each value to the running session
    ''' through the matching cSub setter. MaxListCount has no empty check because its Leave handler
    ''' never leaves it empty.
    ''' </summary>
    Private Sub Save_DetailsPage()
        'システム最大数(0000)
        cClientSettings.Instance.SysMaxListCount = CInt(Me.Details_NumericUpDown_MaxListCount.Text)
        ' CInt throws on text that is not numeric. The Leave handler reduces the field to digits
        ' beforehand.
        cSub.SetSystemDataLow(CInt(Me.Details_NumericUpDown_MaxListCount.Text))

        'レスポンスタイムアウト
        If Me.Details_NumericUpDown_TimeOut.Text.Length > 0 Then
            ' Runs only for non-empty text, so an empty timeout field keeps the previously stored
            ' value both here and in cSub.
            cClientSettings.Instance.SysRsTimeOut = CInt(Me.Details_NumericUpDown_TimeOut.Text)
            cSub.SetSystemRsTimeOut(CInt(Me.Details_NumericUpDown_TimeOut.Text))
        End If

        '転送データ圧縮  (初期値＝TRUEにする)
        If Me.Details_CheckBox_DataCompression.Checked Then
            ' Both branches update the stored setting and the live cSub state together, so they
            ' never disagree after saving.
            cClientSettings.Instance.SysCompression = True
            cSub.SetSystemDComp(True)
        Else
            cClientSettings.Instance.SysCompression = False
            cSub.SetSystemDComp(False)
        End If
    End Sub

    ''' <summary>
    ''' Keeps only the digit characters of the max-list field. Example: "12a34" becomes "1234", more
    ''' than 4 digits such as "123456" becomes "10000", and no digits becomes "1". The StringBuilder
    ''' is sized from the form caption length, which is only an initial capacity; it grows as digits
    ''' are appended.
    ''' </summary>
    Private Sub Details_NumericUpDown_MaxListCount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Details_NumericUpDown_MaxListCount.Leave
        Dim wString As New System.Text.StringBuilder(Me.Text.Length)
        Dim chrC As Char
        Dim i As Integer

        Dim strT As String = Me.Details_NumericUpDown_MaxListCount.Text

        For i = 0 To strT.Length - 1
            chrC = strT.Chars(i)
            If Char.IsDigit(chrC) Then
                wString.Append(chrC)
            End If
        Next

        ' Length, not numeric value, decides the clamp, so any 5-digit input such as "00001" also
        ' becomes "10000".
        If wString.Length > 4 Then
            Me.Details_NumericUpDown_MaxListCount.Text = "10000"
        ElseIf wString.Length < 1 Then
            Me.Details_NumericUpDown_MaxListCount.Text = "1"
        Else
            Me.Details_NumericUpDown_MaxListCount.Text = wString.ToString
        End If
    End Sub

    ''' <summary>
    ''' Same digit filtering for the timeout field, with length limits 4..7. "500" becomes "1000",
    ''' "12345678" becomes "10000000", and "25000" stays as typed.
    ''' </summary>
    Private Sub Details_NumericUpDown_TimeOut_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Details_NumericUpDown_TimeOut.Leave
        Dim wString As New System.Text.StringBuilder(Me.Text.Length)
        Dim chrC As Char
        Dim i As Integer

        Dim strT As String = Me.Details_NumericUpDown_TimeOut.Text

        For i = 0 To strT.Length - 1
            chrC = strT.Chars(i)
            If Char.IsDigit(chrC) Then
                wString.Append(chrC)
            End If
        Next

        ' More than 7 digits becomes 10000000. Fewer than 4, including none at all, becomes 1000,
        ' so Save_DetailsPage normally sees non-empty text.
        If wString.Length > 7 Then
            Me.Details_NumericUpDown_TimeOut.Text = "10000000"
        ElseIf wString.Length < 4 Then
            Me.Details_NumericUpDown_TimeOut.Text = "1000"
        Else
            Me.Details_NumericUpDown_TimeOut.Text = wString.ToString
        End If
    End Sub


#End Region

#Region " 初期表示言語 "
    ''' <summary>
    ''' Enables a language radio for each entry in the comma-separated cSub.LocaleList, e.g.
    ''' "1041,1033" enables Japanese and English. Any code other than 1041 or 2052 enables English.
    ''' The loop only ever enables, so radios absent from the list keep their existing Enabled
    ''' state. The stored locale then picks the checked radio, with English as the fallback.
    ''' </summary>
    Private Sub Load_LanguagePage()
        Dim localCheck() As String = Split(cSub.LocaleList, ",")
        Dim locW As String

        For Each locW In localCheck
            Select Case locW
                Case "1041"
                    Me.Language_RadioButton_Japanese.Enabled = True
                Case "2052"
                    Me.Language_RadioButton_Chinese.Enabled = True
                Case Else
                    Me.Language_RadioButton_English.Enabled = True
            End Select
        Next

        'Locale情報を得る(Script.iniより・UIに基づいて更新は行っている)

        Select Case cClientSettings.Instance.GetSysLocaleCnv()
            ' Same code mapping as the enabling loop, so a locale outside 1041 and 2052 checks
            ' English.
            Case 1041
                Me.Language_RadioButton_Japanese.Checked = True
            Case 2052
                Me.Language_RadioButton_Chinese.Checked = True
            Case Else
                Me.Language_RadioButton_English.Checked = True
        End Select

        'Excel2003ダミー処理(非表示)
        If ExcelApi.GetExcelVersion(appclass) = 0 Then
            ' When GetExcelVersion returns 0, Chinese is disabled and hidden. The remaining radios
            ' are moved to fixed coordinates, English at y 67 and Japanese at y 101, and the
            ' hidden Chinese radio is placed below them.
            Me.Language_RadioButton_Chinese.Enabled = False
            Me.Language_RadioButton_Chinese.Visible = False
            Me.Language_RadioButton_Chinese.Location = New Point(54, 135)
            Me.Language_RadioButton_Japanese.Location = New Point(54, 101)
            Me.Language_RadioButton_English.Location = New Point(54, 67)
        End If
    End Sub

    ''' <summary>
    ''' Converts the checked radio to a locale id, 1041, 2052 or 1033 by default, and hands it to
    ''' appclass.cmdutil.Locale. This tab does not write cClientSettings here.
    ''' </summary>
    Private Sub Save_LanguagePage()
        Dim canno As Integer
        If Me.Language_RadioButton_Japanese.Checked = True Then
            canno = 1041
        ElseIf Me.Language_RadioButton_Chinese.Checked = True Then
            canno = 2052
        Else
            canno = 1033
        End If
        appclass.cmdutil.Locale(canno)
    End Sub


#End Region

#Region " その他処理 "

    ''' <summary>
    ''' Enables the apply button on the first change. The early exit makes repeated calls harmless,
    ''' and nothing here disables it again.
    ''' </summary>
    Private Sub ItemChangeCheck()
        If Me.Button_application.Enabled = True Then Exit Sub
        Me.Button_application.Enabled = True
    End Sub

    '基本全体設定関連
    Private Sub Whole_NumericUpDown_DataPreview_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Whole_NumericUpDown_DataPreview.ValueChanged
        ItemChangeCheck()
    End Sub
    ''' <summary>
    ''' KeyUp enables apply only when the typed text differs from the stored SysDataListCount. Keys
    ''' that leave the value unchanged, such as arrows, do not mark a change.
    ''' </summary>
    Private Sub Whole_NumericUpDown_DataPreview_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Whole_NumericUpDown_DataPreview.KeyUp
        Dim val As String = CStr(cClientSettings.Instance.SysDataListCount)
        If Not Me.Whole_NumericUpDown_DataPreview.Text.Equals(val) Then ItemChangeCheck()
    End Sub

    Private Sub Whole_NumericUpDown_FileList_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Whole_NumericUpDown_FileList.ValueChanged
        ItemChangeCheck()
    End Sub
    ''' <summary>
    ''' Compared against SysOpenHistoryCount, the stored history count this field edits.
    ''' </summary>
    Private Sub Whole_NumericUpDown_FileList_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Whole_NumericUpDown_FileList.KeyUp
        Dim val As String = CStr(cClientSettings.Instance.SysOpenHistoryCount)
        If Not Me.Whole_NumericUpDown_FileList.Text.Equals(val) Then ItemChangeCheck()
    End Sub

    Private Sub Whole_TextBox_Extension_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Whole_TextBox_Extension.TextChanged
        ItemChangeCheck()
    End Sub

    Private Sub Whole_CheckBox_LoginUpdate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Whole_CheckBox_LoginUpdate.CheckedChanged
        ItemChangeCheck()
    End Sub

    Private Sub Whole_CheckBox_SheetMask_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Whole_CheckBox_SheetMask.CheckedChanged
        ItemChangeCheck()
    End Sub

    Private Sub Whole_CheckBox_BookShortcut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Whole_CheckBox_BookShortcut.CheckedChanged
        ItemChangeCheck()
    End Sub

    Private Sub Whole_CheckBox_WebModeMenu_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Whole_CheckBox_WebModeMenu.CheckedChanged
        ItemChangeCheck()
    End Sub

    '基本表示関連
    Private Sub Display_CheckBox_Login_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_CheckBox_Login.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Display_CheckBox_FormPosition_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_CheckBox_FormPosition.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Display_CheckBox_BookNoPosition_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_CheckBox_BookNoPosition.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Display_CheckBox_DirSave_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_CheckBox_DirSave.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Display_CheckBox_FormLink_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ItemChangeCheck()
    End Sub
    Private Sub Display_CheckBox_FormLink2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ItemChangeCheck()
    End Sub
    Private Sub Display_Radio_Layout_Top_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Radio_Layout_Top.CheckedChanged
        ItemChangeCheck()
    End Sub

    Private Sub Display_Radio_Layout_Bottom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Radio_Layout_Bottom.CheckedChanged
        ItemChangeCheck()
    End Sub

    Private Sub Display_Radio_Property_Top_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Radio_Property_Top.CheckedChanged
        ItemChangeCheck()
    End Sub

    Private Sub Display_Radio_Property_Bottom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Radio_Property_Bottom.CheckedChanged
        ItemChangeCheck()
    End Sub

    'ツールバー関連
    Private Sub Display_Radio_ToolBarTop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Radio_ToolBarTop.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Display_Radio_ToolBarleft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Radio_ToolBarleft.CheckedChanged
        ItemChangeCheck()
    End Sub

    Private Sub Display_Radio_ToolBarRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Radio_ToolBarRight.CheckedChanged
        ItemChangeCheck()
    End Sub

    Private Sub Display_Radio_ToolBarButtom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Radio_ToolBarButtom.CheckedChanged
        ItemChangeCheck()
    End Sub

    Private Sub Display_Radio_ToolBarFree_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_Radio_ToolBarFree.CheckedChanged
        ItemChangeCheck()
    End Sub

    Private Sub Display_NumericUpDown_Width1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_NumericUpDown_Width1.ValueChanged
        ItemChangeCheck()
    End Sub
    Private Sub Display_NumericUpDown_Width1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Display_NumericUpDown_Width1.KeyUp
        ' SysToolBarDText slots 0, 1 and 2 hold the stored values for Width1, Width2 and ListCount
        ' respectively.
        Dim val As String = CStr(cClientSettings.Instance.SysToolBarDText(0))
        If Not Me.Display_NumericUpDown_Width1.Text.Equals(val) Then ItemChangeCheck()
    End Sub

    Private Sub Display_NumericUpDown_Width2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_NumericUpDown_Width2.ValueChanged
        ItemChangeCheck()
    End Sub
    Private Sub Display_NumericUpDown_Width2_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Display_NumericUpDown_Width2.KeyUp
        Dim val As String = CStr(cClientSettings.Instance.SysToolBarDText(1))
        If Not Me.Display_NumericUpDown_Width2.Text.Equals(val) Then ItemChangeCheck()
    End Sub

    Private Sub Display_NumericUpDown_ListCount_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_NumericUpDown_ListCount.ValueChanged
        ItemChangeCheck()
    End Sub
    Private Sub Display_NumericUpDown_ListCount_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Display_NumericUpDown_ListCount.KeyUp
        Dim val As String = CStr(cClientSettings.Instance.SysToolBarDText(2))
        If Not Me.Display_NumericUpDown_ListCount.Text.Equals(val) Then ItemChangeCheck()
    End Sub

    '"透過設定"関連
    Private Sub Display_TrackBar_Transmission_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_TrackBar_Opacity.Scroll
        ' The trackbar value is a percentage. Integer / Integer in Visual Basic yields a Double,
        ' so a value of 80 becomes an opacity of 0.8.
        TransmissionToDialog(Integer.Parse(CStr(Me.Display_TrackBar_Opacity.Value)) / 100)
        ItemChangeCheck()
    End Sub

    '上記Sub
    Private Sub TransmissionToDialog(ByVal value As Double)
        ' Applies the opacity to this dialog and to every tool dialog in appclass that is
        ' currently not Nothing, so the effect previews live. The text box shows the trackbar's
        ' integer value rather than the fraction.
        Me.Opacity = value
        Me.Display_TextBox_Opacity.Text = CStr(Me.Display_TrackBar_Opacity.Value)
        If Not appclass.frmLayoutDialog Is Nothing Then
            appclass.frmLayoutDialog.Opacity = value
        End If
        If Not appclass.frmItemListDialog Is Nothing Then
            appclass.frmItemListDialog.Opacity = value
        End If
        If Not appclass.frmPropertyDialog Is Nothing Then
            appclass.frmPropertyDialog.Opacity = value
        End If
        If Not appclass.frmSearchCondition Is Nothing Then
            appclass.frmSearchCondition.Opacity = value
        End If
    End Sub

    'ユーザー色設定
    Private Sub Display_ComboBox_Color_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_ComboBox_Color.SelectedIndexChanged
        ' Applies the selected color scheme index to this form through
        ' frmColorSetting.ColorSetting2.
        appclass.frmColorSetting.ColorSetting2(Me, Display_ComboBox_Color.SelectedIndex)
        ItemChangeCheck()
    End Sub

    Private Sub Total_RadioButton_Pattern1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_RadioButton_def_Pattern1.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_RadioButton_Pattern2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_RadioButton_def_Pattern2.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_RadioButton_Pattern3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_RadioButton_def_Pattern3.CheckedChanged
        ItemChangeCheck()
    End Sub
    ''' <summary>
    ''' CheckedChanged fires both on the radio gaining and on the radio losing the check. Choosing
    ''' another pattern therefore runs the else branch and greys out the four default checkboxes
    ''' again.
    ''' </summary>
    Private Sub Total_RadioButton_Custom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_RadioButton_def_Custom.CheckedChanged
        If Me.Total_RadioButton_def_Custom.Checked = True Then
            Me.Total_CheckBox_def_ShowLayout.Enabled = True
            Me.Total_CheckBox_def_ShowItemlist.Enabled = True
            Me.Total_CheckBox_def_ShowProperty.Enabled = True
            Me.Total_CheckBox_def_ShowSearch.Enabled = True
        Else
            Me.Total_CheckBox_def_ShowLayout.Enabled = False
            Me.Total_CheckBox_def_ShowItemlist.Enabled = False
            Me.Total_CheckBox_def_ShowProperty.Enabled = False
            Me.Total_CheckBox_def_ShowSearch.Enabled = False
        End If

        ItemChangeCheck()
    End Sub
    Private Sub Total_RadioButton_sum_Pattern1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_RadioButton_sum_Pattern1.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_RadioButton_sum_Pattern2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_RadioButton_sum_Pattern2.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_RadioButton_sum_Pattern3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_RadioButton_sum_Pattern3.CheckedChanged
        ItemChangeCheck()
    End Sub
    ''' <summary>
    ''' Same enable and disable logic for the four sum checkboxes, tied to the sum Custom radio.
    ''' </summary>
    Private Sub Total_RadioButton_sum_Custom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_RadioButton_sum_Custom.CheckedChanged
        If Me.Total_RadioButton_sum_Custom.Checked = True Then
            Me.Total_CheckBox_sum_ShowLayout.Enabled = True
            Me.Total_CheckBox_sum_ShowItemlist.Enabled = True
            Me.Total_CheckBox_sum_ShowProperty.Enabled = True
            Me.Total_CheckBox_sum_ShowSearch.Enabled = True
        Else
            Me.Total_CheckBox_sum_ShowLayout.Enabled = False
            Me.Total_CheckBox_sum_ShowItemlist.Enabled = False
            Me.Total_CheckBox_sum_ShowProperty.Enabled = False
            Me.Total_CheckBox_sum_ShowSearch.Enabled = False
        End If

        ItemChangeCheck()
    End Sub

    Private Sub Total_CheckBox_ShowLayout_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_CheckBox_def_ShowLayout.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_CheckBox_ShowItemlist_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_CheckBox_def_ShowItemlist.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_CheckBox_ShowProperty_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_CheckBox_def_ShowProperty.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_CheckBox_ShowSearch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_CheckBox_def_ShowSearch.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_CheckBox_sum_ShowLayout_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_CheckBox_sum_ShowLayout.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_CheckBox_sum_ShowItemlist_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_CheckBox_sum_ShowItemlist.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_CheckBox_sum_ShowProperty_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_CheckBox_sum_ShowProperty.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_CheckBox_sum_ShowSearch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_CheckBox_sum_ShowSearch.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Display_CheckBox_FormLink_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_CheckBox_FormLink.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Display_CheckBox_FormLink2_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display_CheckBox_FormLink2.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_Radio_WindowFrame1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_Radio_WindowFrame1.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_Radio_WindowFrame2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_Radio_WindowFrame2.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub total_Radio_WindowFrame3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_Radio_WindowFrame3.CheckedChanged
        ItemChangeCheck()
    End Sub
    ''' <summary>
    ''' Picking a list item raises SelectedIndexChanged, while typing raises TextChanged. Both mark
    ''' the dialog changed.
    ''' </summary>
    Private Sub Total_ComboBox_Zoom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_ComboBox_Zoom.SelectedIndexChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_ComboBox_Zoom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_ComboBox_Zoom.TextChanged
        ItemChangeCheck()
    End Sub
    Private Sub Total_CheckBox_TestMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Total_CheckBox_TestMode.CheckedChanged
        ItemChangeCheck()
    End Sub

#End Region

#Region " 詳細設定 "
    Private Sub Details_NumericUpDown_MaxListCount_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Details_NumericUpDown_MaxListCount.ValueChanged
        ItemChangeCheck()
    End Sub
    ''' <summary>
    ''' Compared with the stored SysMaxListCount so typing the saved value back does not enable
    ''' apply.
    ''' </summary>
    Private Sub Details_NumericUpDown_MaxListCount_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Details_NumericUpDown_MaxListCount.KeyUp
        Dim val As String = CStr(cClientSettings.Instance.SysMaxListCount)
        If Not Me.Details_NumericUpDown_MaxListCount.Text.Equals(val) Then ItemChangeCheck()
    End Sub

    Private Sub Details_NumericUpDown_TimeOut_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Details_NumericUpDown_TimeOut.ValueChanged
        ItemChangeCheck()
    End Sub
    ''' <summary>
    ''' Compared with the stored SysRsTimeOut, with the same rule as the max-list field.
    ''' </summary>
    Private Sub Details_NumericUpDown_TimeOut_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Details_NumericUpDown_TimeOut.KeyUp
        Dim val As String = CStr(cClientSettings.Instance.SysRsTimeOut)
        If Not Me.Details_NumericUpDown_TimeOut.Text.Equals(val) Then ItemChangeCheck()
    End Sub

    Private Sub Details_CheckBox_DataCompression_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Details_CheckBox_DataCompression.CheckedChanged
        ItemChangeCheck()
    End Sub

#End Region

#Region " 初期表示言語 "
    ''' <summary>
    ''' Load_LanguagePage sets Checked, which also raises these handlers and reaches
    ''' ItemChangeCheck.
    ''' </summary>
    Private Sub Language_RadioButton_Japanese_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Language_RadioButton_Japanese.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Language_RadioButton_English_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Language_RadioButton_English.CheckedChanged
        ItemChangeCheck()
    End Sub
    Private Sub Language_RadioButton_Chinese_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Language_RadioButton_Chinese.CheckedChanged
        ItemChangeCheck()
    End Sub

#End Region


    ''' <summary>
    ''' Prepares controls before use. It applies the color scheme and hides features by edition: the
    ''' Express edition hides sheet mask, the web menu and the history-count row. The toolbar group
    ''' and the book-shortcut box are always hidden. Input fields get an empty context menu. The
    ''' compression checkbox stays visible only when SysDebug is true.
    ''' </summary>
    Private Sub InitializeCtrl()
        'コントロール初期化処理
        appclass.frmColorSetting.ColorSetting(Me)

        '表示不可項目
        If cSub.IsDatalizerExpress Then
            '"シートマスクからの開始"
            Me.Whole_CheckBox_SheetMask.Visible = False
            'Web閲覧用メニュー作成
            Me.Whole_CheckBox_WebModeMenu.Visible = False

            Me.Whole_Label2.Visible = False
            Me.Whole_NumericUpDown_FileList.Visible = False
            Me.Whole_Label4.Visible = False
        End If

        ' Outside Express, the web-mode menu box is shown only when GetExcelVersion returns 1, and
        ' hidden for every other version.
        If cSub.IsDatalizerExpress = False Then
            If ExcelApi.GetExcelVersion(appclass) = 1 Then
                'ダミー処理・メニュー機能を許可する場合は消して下さい。
                Me.Whole_CheckBox_WebModeMenu.Visible = True
            Else
                Me.Whole_CheckBox_WebModeMenu.Visible = False
            End If
        End If

        Me.Display_GroupBox_Toolbar.Visible = False
        '全体設定
        Me.Whole_NumericUpDown_DataPreview.ContextMenu = New ContextMenu
        ' Assigning an empty ContextMenu replaces the control's default right-click menu, so
        ' right-clicking these fields shows no items.
        Me.Whole_NumericUpDown_FileList.ContextMenu = New ContextMenu
        Me.Whole_TextBox_Extension.ContextMenu = New ContextMenu
        '表示設定
        Me.Display_NumericUpDown_Width1.ContextMenu = New ContextMenu
        Me.Display_NumericUpDown_Width2.ContextMenu = New ContextMenu
        Me.Display_NumericUpDown_ListCount.ContextMenu = New ContextMenu

        'その他設定
        Me.Total_ComboBox_Zoom.ContextMenu = New ContextMenu

        '詳細設定
        Me.Details_NumericUpDown_MaxListCount.ContextMenu = New ContextMenu
        Me.Details_NumericUpDown_TimeOut.ContextMenu = New ContextMenu
        'データ圧縮の非表示化
        If cClientSettings.Instance.SysDebug = False Then Me.Details_CheckBox_DataCompression.Visible = False
        ' Hidden for every edition, after the edition-based visibility above has been applied.
        Me.Whole_CheckBox_BookShortcut.Visible = False      'ブック起動ショートカット：＜機能項目として使用しない＞
    End Sub
End Class
