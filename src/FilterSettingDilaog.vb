''' <summary>
''' Creates (id 0) or edits (id 1, pattern ptnID) a filter pattern: a name and one filter for the
''' rows and one for the columns, chosen from the filters of the filter settings file
''' (FilterUtility). A filter's parameters are the controls its Pattern lists; a filter whose
''' sumTarget is set ("1" with a sort order, other values except "0" without) also takes its
''' target items and summary item from FilterTargetSetting. OK stores the pattern with
''' Document.AddFilterPattern; the caller reloads the list afterwards.
''' Each filter is kept as a tab-separated record: 0 axis (1 rows, 2 columns), 1 key (filled in by
''' AddFilterPattern), 2 type, 3 mode, 4 pattern, 5 sumTarget, 6 parameters, 7 targets and 8 the
''' summary item and sort order, where 6 to 8 hold "name*-/@*value" entries joined by "*@-*/-*".
''' </summary>
Public Class FilterSettingDilaog
    Private appclass As AddinDatalizerClass
    Private comId As Integer
    Private comPtnId As String
    ' The stored pattern record when editing, split at tabs.
    Private ptnRecord() As String
    ' Per axis (0 rows, 1 columns): the controls and the FilterTargetSetting data.
    Private combos() As ComboBox
    Private panels() As Panel
    Private notes() As Label
    Private targetButtons() As Button
    Private targetData() As String = New String() {"", ""}

    Public Sub New(ByVal app As AddinDatalizerClass, ByVal id As Integer, ByVal ptnID As String)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        comId = id
        comPtnId = ptnID
        appclass.frmUtility.FormOpacity(Me)
        combos = New ComboBox() {ComboBox_Row, ComboBox_Column}
        panels = New Panel() {Panel_Row, Panel_Column}
        notes = New Label() {Label_RowNote, Label_ColumnNote}
        targetButtons = New Button() {Button_RowTarget, Button_ColumnTarget}
    End Sub

    Private Sub FilterSettingDilaog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim data As ArrayList = Nothing

        appclass.frmColorSetting.ColorSetting(Me)
        '0:追加 1:更新
        If comId = 0 Then
            Me.Text = Me.Text & " - [" & appclass.cSub.GetDrsumString("COMMON_048") & "]"
        Else
            Me.Text = Me.Text & " - [" & appclass.cSub.GetDrsumString("COMMON_070") & "]"
            data = appclass.cNowDoc.GetFilterPatternData(comPtnId)
            ptnRecord = Split(CStr(data(0)), vbTab)
            TextBox_Title.Text = ptnRecord(1)
        End If

        ' The first entry of each list is "no filter"; the others are the filters' texts, with the
        ' record of FilterUtility.GetFilterList as Tag.
        For ax As Integer = 0 To 1
            combos(ax).Items.Clear()
            combos(ax).Items.Add(New FilterEntry("", Nothing))
            For Each rec As Object In appclass.filterUtility.GetFilterList()
                combos(ax).Items.Add(New FilterEntry(Split(CStr(rec), "*@/-*")(4), Split(CStr(rec), "*@/-*")))
            Next
            combos(ax).SelectedIndex = 0
            If data IsNot Nothing Then
                LoadFilter(ax, CStr(data(ax + 1)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows a stored filter record on axis ax.
    ''' </summary>
    Private Sub LoadFilter(ByVal ax As Integer, ByVal rec As String)
        Dim f() As String = Split(rec, vbTab)
        If f.Length < 9 Then Exit Sub
        For i As Integer = 1 To combos(ax).Items.Count - 1
            Dim fe As FilterEntry = CType(combos(ax).Items(i), FilterEntry)
            If (fe.Record(1) & fe.Record(2)).Equals(f(2) & f(3)) Then
                combos(ax).SelectedIndex = i
                Exit For
            End If
        Next
        ' Parameters go back into the controls of the same name.
        For Each p As String In Split(f(6), "*@-*/-*")
            Dim nv() As String = Split(p, "*-/@*")
            If nv.Length < 2 Then Continue For
            For Each c As Control In panels(ax).Controls
                If c.Name.Equals(nv(0)) Then
                    If TypeOf c Is NumericUpDown Then
                        CType(c, NumericUpDown).Value = CDec(nv(1))
                    ElseIf TypeOf c Is CheckBox Then
                        CType(c, CheckBox).Checked = nv(1).Equals("1")
                    Else
                        c.Text = nv(1)
                    End If
                End If
            Next
        Next
        targetData(ax) = f(7) & "*@:/-*" & f(8)
    End Sub

    Private Sub ComboBox_Row_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Row.SelectedIndexChanged, ComboBox_Column.SelectedIndexChanged
        Dim ax As Integer = Array.IndexOf(combos, sender)
        Dim fe As FilterEntry = CType(combos(ax).SelectedItem, FilterEntry)

        panels(ax).Controls.Clear()
        targetData(ax) = ""
        notes(ax).Text = ""
        targetButtons(ax).Enabled = False
        If fe Is Nothing OrElse fe.Record Is Nothing Then Exit Sub
        notes(ax).Text = fe.Record(5)
        targetButtons(ax).Enabled = fe.Record(3).Length > 0 AndAlso Not fe.Record(3).Equals("0")
        For Each ctl As String In appclass.filterUtility.GetFilterPattern(fe.Record(0))
            If ctl IsNot Nothing AndAlso ctl.Length > 0 Then
                panels(ax).Controls.Add(CreatePatternControl(Split(ctl, vbTab)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds one parameter control from a FilterPattern record (fields as in FilterUtility: Type,
    ''' Name, Text, Location, Size, Maximum, Minimum, Increment, Multiline, ReadOnly, Checked,
    ''' Value, Item, Action, Target, Image). Types: Label, TextBox, NumericUpDown, ComboBox (Item
    ''' is a PropertyParam Id or a comma list), CheckBox, and Button, whose Action "DataPattern"
    ''' puts a data pattern chosen in the guide into the control named by Target.
    ''' </summary>
    Private Function CreatePatternControl(ByVal t() As String) As Control
        Dim c As Control
        Select Case t(0).ToLower()
            Case "textbox"
                Dim tb As New TextBox
                tb.Multiline = t(8).ToLower().Equals("true")
                tb.ReadOnly = t(9).ToLower().Equals("true")
                tb.Text = t(11)
                c = tb
            Case "numericupdown"
                Dim nu As New NumericUpDown
                If t(5).Length > 0 Then nu.Maximum = CDec(t(5))
                If t(6).Length > 0 Then nu.Minimum = CDec(t(6))
                If t(7).Length > 0 Then nu.Increment = CDec(t(7))
                If t(11).Length > 0 Then nu.Value = CDec(t(11))
                c = nu
            Case "combobox"
                Dim cb As New ComboBox
                Dim items As String = appclass.filterUtility.GetFilterPropertyParam(t(12))
                cb.DropDownStyle = ComboBoxStyle.DropDownList
                If items Is Nothing OrElse items.Length = 0 Then
                    cb.Items.AddRange(Split(t(12), ","))
                Else
                    cb.Items.AddRange(Split(items, "*@/-*"))
                End If
                cb.Text = t(11)
                If cb.SelectedIndex < 0 AndAlso cb.Items.Count > 0 Then cb.SelectedIndex = 0
                c = cb
            Case "checkbox"
                Dim ck As New CheckBox
                ck.Checked = t(10).ToLower().Equals("true")
                c = ck
            Case "button"
                Dim bt As New Button
                bt.Tag = t
                AddHandler bt.Click, AddressOf PatternButton_Click
                c = bt
            Case Else
                c = New Label
        End Select
        c.Name = t(1)
        If Not (TypeOf c Is TextBox OrElse TypeOf c Is NumericUpDown OrElse TypeOf c Is ComboBox) Then c.Text = t(2)
        If t(3).Length > 0 Then c.Location = New Point(CInt(Split(t(3), ",")(0)), CInt(Split(t(3), ",")(1)))
        If t(4).Length > 0 Then c.Size = New Size(CInt(Split(t(4), ",")(0)), CInt(Split(t(4), ",")(1)))
        Return c
    End Function

    Private Sub PatternButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim t() As String = CType(CType(sender, Button).Tag, String())
        Dim target() As Control = CType(sender, Button).Parent.Controls.Find(t(14), False)
        If t(13).Equals("DataPattern") AndAlso target.Length > 0 Then
            Dim ret As String = appclass.cmdutil.GuideDataPattern(False, 0, target(0).Text)
            If ret.Length > 0 Then target(0).Text = ret
        End If
    End Sub

    Private Sub Button_RowTarget_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_RowTarget.Click, Button_ColumnTarget.Click
        Dim ax As Integer = Array.IndexOf(targetButtons, sender)
        Dim fe As FilterEntry = CType(combos(ax).SelectedItem, FilterEntry)
        Dim type As Integer = 0
        If fe.Record(3).Equals("1") Then type = 1
        Using frm As New FilterTargetSetting(appclass, type, ax + 1)
            frm.CommonData = targetData(ax)
            frm.ShowDialog()
            targetData(ax) = frm.CommonData
        End Using
    End Sub

    ''' <summary>
    ''' The filter record of axis ax, or "" when no filter is chosen.
    ''' </summary>
    Private Function MakeFilter(ByVal ax As Integer) As String
        Dim fe As FilterEntry = CType(combos(ax).SelectedItem, FilterEntry)
        Dim param As String = ""
        Dim v As String
        If fe Is Nothing OrElse fe.Record Is Nothing Then Return ""
        For Each c As Control In panels(ax).Controls
            If TypeOf c Is Label OrElse TypeOf c Is Button Then Continue For
            If TypeOf c Is CheckBox Then
                v = CStr(IIf(CType(c, CheckBox).Checked, "1", "0"))
            ElseIf TypeOf c Is NumericUpDown Then
                v = CStr(CType(c, NumericUpDown).Value)
            Else
                v = c.Text
            End If
            If param.Length > 0 Then param = param & "*@-*/-*"
            param = param & c.Name & "*-/@*" & v
        Next
        ' FilterTargetSetting gives "targets*@:/-*summary item and sort".
        Dim tg() As String = Split(targetData(ax) & "*@:/-*", "*@:/-*")
        Return String.Join(vbTab, New String() {CStr(ax + 1), "", fe.Record(1), fe.Record(2), fe.Record(0), fe.Record(3), param, tg(0), tg(1)})
    End Function

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim title As String = TextBox_Title.Text
        Dim ptn() As String = New String() {"", title, "1", "", "", "", "", "", "0"}
        Dim data As New ArrayList

        If title.Length < 1 Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_260"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            Exit Sub
        End If
        ' Shows MSG_280 when another pattern has this name.
        If appclass.cNowDoc.FilterPatternTitleCheck(1, comPtnId, title) = 1 Then
            Exit Sub
        End If
        ' An edited pattern keeps its id and its use and selection flags.
        If ptnRecord IsNot Nothing Then
            ptn(0) = ptnRecord(0)
            ptn(2) = ptnRecord(2)
            ptn(8) = ptnRecord(8)
        End If
        data.Add(String.Join(vbTab, ptn))
        data.Add(MakeFilter(0))
        data.Add(MakeFilter(1))
        appclass.cNowDoc.AddFilterPattern(data)
        Me.Close()
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A filter list entry: its text, and its FilterUtility record (Pattern, type, mode,
    ''' sumTarget, Text, Explanation), which is Nothing for "no filter".
    ''' </summary>
    Private Class FilterEntry
        Public ReadOnly Text As String
        Public ReadOnly Record() As String
        Public Sub New(ByVal txt As String, ByVal rec() As String)
            Text = txt
            Record = rec
        End Sub
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class
End Class
