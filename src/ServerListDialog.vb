''' <summary>
''' A dialog for editing the list of server entries, each kept in its ListViewItem's Tag as a
''' comma-joined string of 11 fields. Fields 0–3 are name, server, port and context, and field 6 is
''' a proxy flag of "1" or "0". On load the strings from cClientSettings.Instance.ServerSetting fill
''' the list. The text boxes then add to it, update it, delete from it or reorder it. On close, the
''' Tags are written back into comServer in display order, the settings are saved and the login form
''' reloads its data.
''' </summary>
Public Class ServerListDialog
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Holds the comma-joined entry strings: InitializeLoad replaces it with ServerSetting, and
    ''' SetServerList clears and refills it from the list's Tags.
    ''' </summary>
    Private comServer As New ArrayList
    ''' <summary>
    ''' Target of the next update, set by RepetitionCheck2: either the selected item or, if the user
    ''' accepts, another item that already has the typed name.
    ''' </summary>
    Private comlvi As ListViewItem

    Public Sub New(ByVal app As AddinDatalizerClass)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        appclass = app
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub ServerListDailog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        InitializeCtrl()
        InitializeLoad()
    End Sub

    ''' <summary>
    ''' Handling FormClosed means every way of closing, including the window's close box, saves the
    ''' list.
    ''' </summary>
    Private Sub ServerListDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SetServerList()
    End Sub

    Private Sub ServerListDialog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim drect As Rectangle
        drect = ListView1.ClientRectangle
        ' The server column takes whatever client width the other four columns leave, e.g. 600
        ' wide minus 100+80+120+90 gives 210.
        ListView1.Columns(1).Width = drect.Width - ListView1.Columns(0).Width - ListView1.Columns(2).Width - ListView1.Columns(3).Width - ListView1.Columns(4).Width
    End Sub

    'Buttonクリック
    Private Sub Button_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Add.Click
        ListViewItemAdd()
    End Sub

    Private Sub Button_Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Update.Click
        ListViewItemUpdate()
    End Sub

    Private Sub Button_Clear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Clear.Click
        TextBox_Name.Clear()
        TextBox_Server.Clear()
        TextBox_Port.Clear()
        TextBox_Context.Clear()
        ' Proxy goes back to checked, matching the "1" default given to entries with no field 6 on
        ' load.
        CheckBox_Proxy.Checked = True
    End Sub

    Private Sub Button_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Del.Click
        ListViewItemDelete()
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    'Context Menu
    Private Sub ContextMenu_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Del.Click
        ListViewItemDelete()
    End Sub

    Private Sub ContextMenu_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Up.Click
        ' An argument of 0 makes the selection follow the moved entry to its new index.
        ItemUp(0)
    End Sub

    Private Sub ContextMenu_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu_Down.Click
        ItemDown(0)
    End Sub

    Private Sub ListView1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        If ListView1.SelectedItems.Count < 1 Then Exit Sub
        ' Comparison binds tighter than And, so this reads as Ctrl held and the Up key pressed.
        If e.Control And e.KeyCode = Keys.Up Then
            ' An argument of 1 reselects the original index, which now holds the neighbour that
            ' was swapped in.
            ItemUp(1)
        ElseIf e.Control And e.KeyCode = Keys.Down Then
            ItemDown(1)
        End If
    End Sub

    Private Sub ListView1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        If e.Button = MouseButtons.Right Then
            Dim lvi As ListViewItem
            Dim point As Point
            ' The cursor position is converted to list coordinates so the hit test and the menu
            ' both use the click point.
            point = ListView1.PointToClient(Cursor.Position)
            lvi = ListView1.GetItemAt(point.X, point.Y)
            If Not lvi Is Nothing Then
                ContextMenu_Del.Enabled = True
                ' Up and Down are disabled at the ends of the list, matching the early exits in
                ' ItemUp and ItemDown.
                If lvi.Index = 0 Then
                    ContextMenu_Up.Enabled = False
                Else
                    ContextMenu_Up.Enabled = True
                End If
                If lvi.Index = ListView1.Items.Count - 1 Then
                    ContextMenu_Down.Enabled = False
                Else
                    ContextMenu_Down.Enabled = True
                End If
            Else
                ' A click on empty space still shows the menu, but with every item disabled.
                ContextMenu_Del.Enabled = False
                ContextMenu_Up.Enabled = False
                ContextMenu_Down.Enabled = False
            End If
            ContextMenuStrip1.Show(ListView1, point)
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count < 1 Then Exit Sub
        Dim lvi As ListViewItem
        Dim return_array() As String
        lvi = ListView1.SelectedItems(0)
        ' Load, add and update always build the Tag from 11 fields, so indices 0 to 6 exist here.
        return_array = Split(lvi.Tag, ",")
        TextBox_Name.Text = return_array(0)
        TextBox_Server.Text = return_array(1)
        TextBox_Port.Text = return_array(2)
        TextBox_Context.Text = return_array(3)
        ' Any value other than exactly "1" unchecks the box.
        If return_array(6).Equals("1") Then
            CheckBox_Proxy.Checked = True
        Else
            CheckBox_Proxy.Checked = False
        End If
    End Sub


    'Event
    Private Sub InitializeCtrl()
        appclass.frmColorSetting.ColorSetting(Me)
        ' An empty ContextMenu replaces the text box's default edit menu, so right-clicking shows
        ' nothing.
        TextBox_Name.ContextMenu = New ContextMenu
        TextBox_Server.ContextMenu = New ContextMenu
        TextBox_Port.ContextMenu = New ContextMenu
        TextBox_Context.ContextMenu = New ContextMenu
    End Sub

    Private Sub InitializeLoad()
        Dim lvi As ListViewItem
        Dim return_array() As String
        Dim win_array(10) As String

        ListView1.BeginUpdate()
        comServer = cClientSettings.Instance.ServerSetting
        ListView1.Items.Clear()
        For i As Integer = 0 To comServer.Count - 1
            Dim comstr() As String = Split(comServer.Item(i), ",")
            ' Pads the split result to 11 slots, so entries with fewer fields get Nothing in the
            ' missing places; entries with more fields are cut to 11.
            ReDim Preserve comstr(10)
            ' Entries with an empty name are skipped and so are dropped on the next save.
            If comstr(0).Length >= 1 Then
                For j As Integer = 0 To UBound(win_array)
                    If comstr(j) IsNot Nothing Then
                        win_array(j) = comstr(j)
                    Else
                        ' A missing field 6 means proxy on; other missing fields become empty. For
                        ' example, "A,host,80,ctx" becomes A,host,80,ctx,"","","1","","","","".
                        If j = 6 Then
                            win_array(j) = "1"
                        Else
                            win_array(j) = String.Empty
                        End If
                    End If
                Next
                lvi = New ListViewItem(win_array(0))
                lvi.SubItems.Add(win_array(1))
                lvi.SubItems.Add(win_array(2))
                lvi.SubItems.Add(win_array(3))
                ' Only exactly "0" shows the COMMON_085 text; anything else shows COMMON_086.
                If win_array(6).Equals("0") Then
                    lvi.SubItems.Add(appclass.cSub.GetDrsumString("COMMON_085"))
                Else
                    lvi.SubItems.Add(appclass.cSub.GetDrsumString("COMMON_086"))
                End If
                lvi.ImageIndex = 0
                ' The Tag keeps all 11 fields, so fields 4, 5 and 7–10, which this dialog never
                ' edits, survive the save.
                lvi.Tag = String.Join(",", win_array)
                ListView1.Items.Add(lvi)
            End If
        Next
        ListView1.EndUpdate()

        CheckBox_Proxy.Checked = True
    End Sub

    Private Sub ListViewItemAdd()
        Dim lvi As ListViewItem
        Dim win_array(10) As String

        ' InputCheck returns True when input is invalid and has already shown its message.
        If InputCheck() = True Then Exit Sub
        ' Names must be unique; the match is exact and case-sensitive against the first column.
        If RepetitionCheck(TextBox_Name.Text) = True Then Exit Sub
        ' The unfilled slots stay Nothing, and String.Join writes them as empty fields.
        win_array(0) = TextBox_Name.Text
        win_array(1) = TextBox_Server.Text
        win_array(2) = TextBox_Port.Text
        win_array(3) = TextBox_Context.Text
        If CheckBox_Proxy.Checked = True Then
            win_array(6) = "1"
        Else
            win_array(6) = "0"
        End If
        lvi = New ListViewItem(win_array(0))
        lvi.SubItems.Add(win_array(1))
        lvi.SubItems.Add(win_array(2))
        lvi.SubItems.Add(win_array(3))
        If win_array(6).Equals("0") Then
            lvi.SubItems.Add(appclass.cSub.GetDrsumString("COMMON_085"))
        Else
            lvi.SubItems.Add(appclass.cSub.GetDrsumString("COMMON_086"))
        End If
        lvi.Tag = String.Join(",", win_array)
        lvi.ImageIndex = 0
        ListView1.Items.Add(lvi)
    End Sub

    Private Sub ListViewItemUpdate()
        If ListView1.SelectedItems.Count < 1 Then Exit Sub
        Dim lvi As ListViewItem
        Dim return_array() As String

        lvi = ListView1.SelectedItems(0)
        return_array = Split(lvi.Tag, ",")

        If InputCheck() = True Then Exit Sub
        ' Besides checking, this sets comlvi and may ask the user one or two questions.
        If RepetitionCheck2(TextBox_Name.Text, lvi) = True Then Exit Sub

        ' The edited item may not be the selected one: if the user chose the same-named entry,
        ' that entry is overwritten and the selected one is left as it was.
        lvi = comlvi
        ' Starting from the target's own Tag keeps its unedited fields.
        return_array = Split(lvi.Tag, ",")
        return_array(0) = TextBox_Name.Text
        return_array(1) = TextBox_Server.Text
        return_array(2) = TextBox_Port.Text
        return_array(3) = TextBox_Context.Text
        If CheckBox_Proxy.Checked = True Then
            return_array(6) = "1"
        Else
            return_array(6) = "0"
        End If

        ' SubItems(0) is the item's own text, the name column.
        lvi.SubItems(0).Text = return_array(0)
        lvi.SubItems(1).Text = return_array(1)
        lvi.SubItems(2).Text = return_array(2)
        lvi.SubItems(3).Text = return_array(3)
        If return_array(6).Equals("0") Then
            lvi.SubItems(4).Text = appclass.cSub.GetDrsumString("COMMON_085")
        Else
            lvi.SubItems(4).Text = appclass.cSub.GetDrsumString("COMMON_086")
        End If
        lvi.Tag = String.Join(",", return_array)
    End Sub

    Private Sub ListViewItemDelete()
        If ListView1.SelectedItems.Count < 1 Then Exit Sub
        Dim lvi As ListViewItem
        Dim return_array() As String
        Dim result As Integer

        lvi = ListView1.SelectedItems(0)
        return_array = Split(lvi.Tag, ",")
        ' DefaultButton2 makes Cancel the default button.
        result = MsgBox("'" & return_array(0) & "'" & appclass.cSub.GetDrsumString("MSG_056"), MsgBoxStyle.Information + MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
        If result = vbOK Then
            lvi.Remove()
        End If
        ' The input boxes are cleared even when the delete is cancelled.
        TextBox_Name.Clear()
        TextBox_Server.Clear()
        TextBox_Port.Clear()
        TextBox_Context.Clear()
        CheckBox_Proxy.Checked = True
    End Sub

    Private Sub ItemUp(ByVal id As Integer)
        If ListView1.SelectedItems.Count < 1 Then Exit Sub
        Dim sel As Integer
        sel = ListView1.SelectedItems(0).Index
        If sel = 0 Then
            Exit Sub
        End If

        Dim lvi1 As ListViewItem
        Dim lvi2 As ListViewItem

        ' Both items are cloned and the clones are written into each other's slots, so the list
        ' ends up holding the clones, with their Tags.
        lvi1 = ListView1.Items(sel).Clone
        lvi2 = ListView1.Items(sel - 1).Clone

        ListView1.Items(sel) = lvi2
        ListView1.Items(sel - 1) = lvi1
        If id = 0 Then
            ListView1.Items(sel - 1).Selected = True
            ListView1.Items(sel - 1).Focused = True
        Else
            ListView1.Items(sel).Selected = True
            ListView1.Items(sel).Focused = True
        End If
    End Sub

    Private Sub ItemDown(ByVal id As Integer)
        If ListView1.SelectedItems.Count < 1 Then Exit Sub
        Dim sel As Integer
        sel = ListView1.SelectedItems(0).Index
        ' The last entry cannot move down.
        If sel = ListView1.Items.Count - 1 Then
            Exit Sub
        End If

        Dim lvi1 As ListViewItem
        Dim lvi2 As ListViewItem

        lvi1 = ListView1.Items(sel).Clone
        lvi2 = ListView1.Items(sel + 1).Clone

        ListView1.Items(sel) = lvi2
        ListView1.Items(sel + 1) = lvi1

        If id = 0 Then
            ListView1.Items(sel + 1).Selected = True
            ListView1.Items(sel + 1).Focused = True
        Else
            ListView1.Items(sel).Selected = True
            ListView1.Items(sel).Focused = True
        End If
    End Sub


    Sub SetServerList()
        Dim lvi As ListViewItem

        ' Display order becomes saved order, and an empty list saves an empty ArrayList.
        comServer.Clear()
        If ListView1.Items.Count > 0 Then
            For Each lvi In ListView1.Items
                comServer.Add(lvi.Tag)
            Next
        End If

        ' The settings are saved first, so the login form's reload sees the new list.
        cClientSettings.Instance.SetExitConfig()
        cClientSettings.SaveToXmlFile(False)

        appclass.frmLogin.InitializeLoad()
    End Sub


    Private Sub ListViewColorChange()
        Dim oddf As Boolean
        Dim lvi As ListViewItem
        For Each lvi In ListView1.Items
            ' oddf starts False, so the first row is GhostWhite and the second Lavender,
            ' alternating from there.
            If oddf = True Then
                lvi.BackColor = Color.Lavender
                oddf = False
            Else
                lvi.BackColor = Color.GhostWhite
                oddf = True
            End If
        Next
    End Sub

    Private Function RepetitionCheck(ByVal value As String) As Boolean
        Dim lvi As ListViewItem
        Dim result As Boolean
        For Each lvi In ListView1.Items
            ' Returns True at the first match, after warning the user.
            If value.Equals(lvi.Text) Then
                MsgBox("'" & value & "' " & appclass.cSub.GetDrsumString("MSG_120"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                result = True
                Exit For
            End If
        Next
        Return result
    End Function

    Private Function RepetitionCheck2(ByVal value As String, ByVal ulvi As ListViewItem) As Boolean
        Dim lvi As ListViewItem
        Dim result As Boolean
        Dim value2 As Integer
        ' Defaults the update target to the item being edited.
        comlvi = ulvi
        For Each lvi In ListView1.Items
            ' The item being edited is skipped, so keeping its own name is not treated as a clash.
            If Not lvi Is ulvi Then
                If value.Equals(lvi.Text) Then
                    value2 = MsgBox("'" & value & "' " & appclass.cSub.GetDrsumString("MSG_111"), MsgBoxStyle.YesNo + MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                    If value2 = vbYes Then
                        ' Yes picks the clashing entry as the target, and the second question
                        ' below is still asked.
                        comlvi = lvi
                    Else
                        result = True
                    End If
                    Exit For
                End If
            End If
        Next
        ' This final confirmation is asked whenever the update has not already been refused; No
        ' cancels it.
        If result = False Then
            value2 = MsgBox("'" & value & "' " & appclass.cSub.GetDrsumString("MSG_230"), MsgBoxStyle.YesNo + MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            If value2 = vbYes Then
                result = False
            Else
                result = True
            End If
        End If

        Return result
    End Function

    Private Function InputCheck() As Boolean
        Dim rebuf(2) As String
        Dim b As Boolean
        Dim errmsg As String

        ' Colons, slashes and commas are rejected; a comma would shift the fields when the Tag is
        ' split.
        rebuf(0) = ":"
        rebuf(1) = "/"
        rebuf(2) = ","
        Dim errstr As String = String.Join(" ", rebuf)

        ' The loop exists so that Exit For can stop at the first failed check; name, server and
        ' context are required, while port may be empty.
        For i As Integer = 0 To 1
            If TextBox_Name.Text.Length = 0 Then
                b = True
                Exit For
            End If
            If appclass.frmUtility.MultiSearchChr(TextBox_Name.Text, rebuf) = True Then
                b = True
                Exit For
            End If
            If TextBox_Server.Text.Length = 0 Then
                b = True
                Exit For
            End If
            If appclass.frmUtility.MultiSearchChr(TextBox_Server.Text, rebuf) = True Then
                b = True
                Exit For
            End If
            If TextBox_Port.Text.Length > 0 Then
                If appclass.frmUtility.MultiSearchChr(TextBox_Port.Text, rebuf) = True Then
                    b = True
                    Exit For
                End If
            End If
            If TextBox_Context.Text.Length = 0 Then
                b = True
                Exit For
            End If
            If appclass.frmUtility.MultiSearchChr(TextBox_Context.Text, rebuf) = True Then
                b = True
                Exit For
            End If
        Next

        If b = True Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_117") & " " & errstr, MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
        End If
        Return b
    End Function
End Class
