' Lets the user pick one data group (when commonType is 0) or one data pattern (any other value)
' from a checkbox list, and lets them add, edit, preview or delete entries through context menus.
' The caller sets commonType, commonData and commonMenu before showing the form. On load the list
' is built by DataPatternUtility, and the item whose name matches commonData is pre-checked. On
' OK, the checked item's name is written back to commonData. Short records are also rewritten in
' the current document. Each menu action opens a modal dialog and disposes it when it closes.
Imports System.Windows.Forms

''' <summary>
''' Each list item's Tag holds fields joined by "*@/-*": name first, kind code third. Some tags also
''' carry extra data after the record, set off by "*@/-*" followed by a tab.
''' </summary>
Public Class GuideDataListDialog


    ''' <summary>
    ''' Shared add-in object that supplies form styling, localized strings, the current document and
    ''' the constructors of the child dialogs.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    Private dataUtility As DataPatternUtility

    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化コードを追加してください。
        appclass = app
        appclass.frmUtility.FormOpacity(Me)
        ' Builds and deletes the list entries, and resolves data links for the pattern preview.
        dataUtility = New DataPatternUtility(appclass)

    End Sub
    Private Sub DataGroupListDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Initialize Control
        Me.InitializeCtrl()

    End Sub
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        ' With nothing checked, commonData becomes empty so the caller sees that no item was
        ' chosen.
        If Me.ListView1.CheckedItems.Count < 1 Then
            commonData = String.Empty
        Else
            ' CheckedItems(0) is the only checked item, since ListView1_ItemCheck allows one check
            ' at a time.
            Dim itemstr As String() = Split(Me.ListView1.CheckedItems(0).Tag, "*@/-*")
            commonData = itemstr(0)
            ' Only a tag with fewer than four fields is rewritten into the four-field form "name,
            ' second field, selectId, tab" and saved back to the current document.
            If itemstr.Length < 4 Then
                Dim result As String
                If commonType = 0 Then
                    Dim selectId As Integer
                    ' Kind "1" maps to 8 and any other kind to 9. For example, tag
                    ' "Sales*@/-*A*@/-*1" becomes "Sales*@/-*A*@/-*8*@/-*" plus a tab, saved under
                    ' key "Sales".
                    If itemstr(2).Equals("1") Then
                        selectId = 8
                    Else
                        selectId = 9
                    End If
                    result = itemstr(0) & "*@/-*" & itemstr(1) & "*@/-*" & selectId & "*@/-*" & vbTab
                    appclass.cNowDoc.SetDataGroupUpdate(1, itemstr(0), result)
                Else
                    ' In pattern mode the rewritten record always gets 9, whatever its kind.
                    Dim selectId As Integer = 9
                    result = itemstr(0) & "*@/-*" & itemstr(1) & "*@/-*" & selectId & "*@/-*" & vbTab
                    appclass.cNowDoc.SetDataPatternListUpdate(1, itemstr(0), result)
                End If
            End If

        End If

        Close()

    End Sub
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Close()
    End Sub
    ''' <summary>
    ''' Group menu actions map to DataGroupShow(id, type): Add (0,1), Add Date (1,1), Reference
    ''' (9,0), Edit (9,2).
    ''' </summary>
    Private Sub ContextStrip_Group_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Group_Add.Click
        Me.DataGroupShow(0, 1)
    End Sub
    Private Sub ContextStrip_Group_AddDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Group_AddDate.Click
        Me.DataGroupShow(1, 1)
    End Sub
    Private Sub ContextStrip_Group_Reference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Group_Reference.Click
        Me.DataGroupShow(9, 0)
    End Sub
    Private Sub ContextStrip_Group_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Group_Edit.Click
        Me.DataGroupShow(9, 2)
    End Sub
    Private Sub ContextStrip_Group_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Group_Del.Click
        Me.DataGroupDel()
    End Sub
    ''' <summary>
    ''' Pattern menu actions map the same way: Add (0,1), Link (1,1), Reference (9,0), Edit (9,2).
    ''' </summary>
    Private Sub ContextStrip_Pattern_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Pattern_Add.Click
        Me.DataPatternShow(0, 1)
    End Sub
    Private Sub ContextStrip_Pattern_Link_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Pattern_Link.Click
        Me.DataPatternShow(1, 1)
    End Sub
    Private Sub ContextStrip_Pattern_Reference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Pattern_Reference.Click
        Me.DataPatternShow(9, 0)
    End Sub
    Private Sub ContextStrip_Pattern_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Pattern_Edit.Click
        Me.DataPatternShow(9, 2)
    End Sub
    Private Sub ContextStrip_Pattern_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Pattern_Del.Click
        Me.DataPatternDel()
    End Sub
    ''' <summary>
    ''' ItemCheck fires before the new state is applied, so CheckedItems still holds only the
    ''' previous check. Clearing it when another item is being checked (NewValue not Unchecked)
    ''' keeps a single selection.
    ''' </summary>
    Private Sub ListView1_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        If e.NewValue <> 0 Then
            If Me.ListView1.CheckedItems.Count > 0 Then
                Me.ListView1.CheckedItems(0).Checked = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Context menus appear only on a right-click over an item, and only when commonMenu is True.
    ''' </summary>
    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If Me.commonMenu = False Then
                Exit Sub
            End If
            ' The hit test uses the current cursor position converted to list coordinates, not the
            ' event's own X and Y.
            Dim itematPoint As Point = Me.ListView1.PointToClient(System.Windows.Forms.Cursor.Position)
            Dim item As ListViewItem = Me.ListView1.GetItemAt(itematPoint.X, itematPoint.Y)
            If Not IsNothing(item) Then
                If Me.commonType = 0 Then
                    ' Items in the first list group cannot be edited or deleted, so those menu
                    ' entries are disabled for them.
                    If item.Group Is Me.ListView1.Groups(0) Then
                        Me.ContextStrip_Group_Edit.Enabled = False
                        Me.ContextStrip_Group_Del.Enabled = False
                    Else
                        Me.ContextStrip_Group_Edit.Enabled = True
                        Me.ContextStrip_Group_Del.Enabled = True
                    End If
                    Me.ContextMenu_Group.Show(Me.ListView1, itematPoint)
                Else
                    If item.Group Is Me.ListView1.Groups(0) Then
                        Me.ContextStrip_Pattern_Edit.Enabled = False
                        Me.ContextStrip_Pattern_Del.Enabled = False
                    Else
                        Me.ContextStrip_Pattern_Edit.Enabled = True
                        Me.ContextStrip_Pattern_Del.Enabled = True
                    End If
                    Me.ContextMenu_Pattern.Show(Me.ListView1, itematPoint)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies colors, then sets the title, icons and list contents for the mode in commonType.
    ''' Finally it checks the first item whose name equals commonData.
    ''' </summary>
    Private Sub InitializeCtrl()
        '表示色設定
        appclass.frmColorSetting.ColorSetting(Me)

        If Me.commonType = 0 Then
            'タイトル
            Me.Text = appclass.cSub.GetDrsumString("Datalist_001")
            Me.ListView1.SmallImageList = Me.ImageList_Group
            Me.dataUtility.CreateDataGroupList(Me.ListView1, True)
        Else
            Me.Text = appclass.cSub.GetDrsumString("Datalist_002")
            Me.ListView1.SmallImageList = Me.ImageList_Pattern
            Me.dataUtility.CreateDataPatternList(Me.ListView1, True)
        End If


        Dim tagItemStr() As String
        Dim item As ListViewItem

        ' commonData must already be set, to an empty string for no preselection, because its
        ' Length is read here.
        If Me.commonData.Length > 0 Then

            For Each item In Me.ListView1.Items
                tagItemStr = Split(item.Tag, "*@/-*")
                If (tagItemStr(0).Equals(Me.commonData) = True) Then
                    item.Checked = True
                    Exit For
                End If
            Next item

        End If

    End Sub
    ''' <summary>
    ''' type 1 adds a new entry: id 0 opens the list-based group dialog, any other id the date-based
    ''' one. type 0 previews the selected item and type 2 edits it. For these two types id is
    ''' ignored.
    ''' </summary>
    Private Sub DataGroupShow(ByVal id As Integer, ByVal type As Integer)
        If type = 1 Then
            If id = 0 Then
                Me.DataGroupListShow(type)
            Else
                Me.DataGroupDateShow(type)
            End If
        ElseIf type = 0 Or type = 2 Then
            ' Preview and edit act on the first selected item; with no selection nothing happens.
            If Me.ListView1.SelectedItems.Count < 1 Then
                Exit Sub
            End If
            Dim item As ListViewItem = Me.ListView1.SelectedItems(0)
            Dim itemArray() As String
            Dim tagItemStr() As String

            ' The first split separates the record from any extra data after the tab separator.
            ' The second split breaks the record into its fields.
            itemArray = Split(item.Tag, "*@/-*" & vbTab)
            tagItemStr = Split(itemArray(0), "*@/-*")


            ' When editing, kind "1" reopens the list-based group dialog and other kinds the
            ' date-based one. Both get an empty data string.
            If type = 2 Then
                If tagItemStr(2).Equals("1") Then
                    Me.DataGroupListShow(type)
                Else
                    Me.DataGroupDateShow(type)
                End If
            Else
                Me.DataGroupPreviewShow(tagItemStr(2), itemArray)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Same dispatch as DataGroupShow, but editing passes the whole Tag to the dialog. Kind "0"
    ''' opens the list dialog and other kinds the link dialog.
    ''' </summary>
    Private Sub DataPatternShow(ByVal id As Integer, ByVal type As Integer)
        If type = 1 Then
            If id = 0 Then
                Me.DataListShow(type, "")
            Else
                Me.DataLinkShow(type, "")
            End If
        ElseIf type = 0 Or type = 2 Then
            If Me.ListView1.SelectedItems.Count < 1 Then
                Exit Sub
            End If
            Dim item As ListViewItem = Me.ListView1.SelectedItems(0)
            Dim itemArray() As String
            Dim tagItemStr() As String

            itemArray = Split(item.Tag, "*@/-*" & vbTab)
            tagItemStr = Split(itemArray(0), "*@/-*")


            If type = 2 Then
                If tagItemStr(2).Equals("0") Then
                    Me.DataListShow(type, item.Tag)
                Else
                    Me.DataLinkShow(type, item.Tag)
                End If
            Else
                Me.DataPatternPreviewShow(tagItemStr(2), itemArray)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The id received here is the caller's type value (1 for add, 2 for edit) and is passed on as
    ''' the dialog's mode.
    ''' </summary>
    Private Sub DataGroupListShow(ByVal id As Integer)
        Dim dataListDialog As DataGroupDialog

        'インスタンス作成
        dataListDialog = New DataGroupDialog(appclass, id, "")
        dataListDialog.ShowDialog()
        dataListDialog.Dispose()
    End Sub
    Private Sub DataGroupDateShow(ByVal id As Integer)
        Dim groupDateDialog As DataGroupDateDialog

        'インスタンス作成
        groupDateDialog = New DataGroupDateDialog(appclass, 0, id, "")
        groupDateDialog.ShowDialog()
        groupDateDialog.Dispose()
    End Sub
    Private Sub DataListShow(ByVal id As Integer, ByVal data As String)
        Dim listDialog As DataListDialog

        'インスタンス作成
        listDialog = New DataListDialog(appclass, id, data)
        listDialog.ShowDialog()
        listDialog.Dispose()
    End Sub
    Private Sub DataLinkShow(ByVal id As Integer, ByVal data As String)
        Dim linkDialog As DataLinkDialog

        'インスタンス作成
        linkDialog = New DataLinkDialog(appclass, id, data)
        linkDialog.ShowDialog()
        linkDialog.Dispose()
    End Sub
    ''' <summary>
    ''' The preview data comes from one of two places. When the tag carried no extra data, it is
    ''' fetched through DatalizerApi and checkid is "0". Otherwise the extra data from the tag is
    ''' used and checkid is "1".
    ''' </summary>
    Private Sub DataGroupPreviewShow(ByVal type As String, ByVal str() As String)
        Dim getData As String
        Dim dataitem As String()
        Dim checkid As String
        Dim title As String
        Dim itemStr() As String = Split(str(0), "*@/-*")

        title = itemStr(0)
        If str.Length < 2 Then
            checkid = "0"
            Dim api As New DatalizerApi(appclass, appclass.cNowDoc)
            ' Only kinds "1" and "2" have a fetch request; any other kind yields empty data and no
            ' preview.
            If itemStr(2).Equals("1") Then
                getData = api.RsDataPattern(6, title, 1, 0)
            ElseIf itemStr(2).Equals("2") Then
                getData = api.RsDataPattern(4, title, 2, 0)
            Else
                getData = String.Empty
            End If
            api.Dispose()
        Else
            getData = str(1)
            checkid = "1"
        End If

        ' The preview opens only when there is data to show, offset 250 by 80 pixels from this
        ' form and owned by it.
        If getData.Length > 0 Then
            Dim groupPreview As New DataGroupPreviewdialog(appclass)

            groupPreview.comTitle = title
            groupPreview.comID = checkid
            groupPreview.comType = itemStr(2)
            groupPreview.comData = getData
            groupPreview.Location = New Point(MyBase.Location.X + 250, MyBase.Location.Y + 80)
            groupPreview.Owner = Me
            groupPreview.ShowDialog()
            groupPreview.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Builds the preview rows by kind. Kind "0" splits the extra tag data into fields, and kind
    ''' "1" resolves a data link from it. Kinds "8" and "9" fetch rows through DatalizerApi.
    ''' </summary>
    Private Sub DataPatternPreviewShow(ByVal type As String, ByVal d() As String)
        Dim itemStr() As String = Split(d(0), "*@/-*")
        Dim PreviewData() As String
        Dim title As String = itemStr(0)
        Dim selectType As String = itemStr(2)
        Select Case selectType
            Case "0"
                Dim tmpstr() As String = Split(d(1), "*@/-*")
                PreviewData = tmpstr
            Case "1"
                Dim tmpstr() As String = Split(d(1), "*@/-*")
                ' The link fields at positions 0 to 7 and 10 are passed on. Fields 7 and 10 must
                ' be numeric for CInt.
                PreviewData = Me.dataUtility.GetDataLink(tmpstr(0), tmpstr(1), tmpstr(2), tmpstr(3), tmpstr(4), tmpstr(5), tmpstr(6), CInt(tmpstr(7)), "", CInt(tmpstr(10)))
            Case "8", "9"
                Dim api As New DatalizerApi(appclass, appclass.cNowDoc)
                Dim data As String = api.RsDataPattern(1, title, 0, 0)
                api.Dispose()
                PreviewData = Split(data, Environment.NewLine)
                ' Dropping the last element removes the empty piece after the final line break.
                ' For example, "a" CRLF "b" CRLF splits into three pieces and keeps "a" and "b".
                ' Text with no line break leaves an empty array, so no preview opens.
                ReDim Preserve PreviewData(PreviewData.Length - 2)
            Case Else
                ' For an unknown kind this creates a one-element array whose entry is Nothing, so
                ' the preview dialog still opens.
                ReDim Preserve PreviewData(0)
        End Select

        If PreviewData.Length > 0 Then
            Dim dialog As New DataPatternPreviewDialog(appclass)
            dialog.comID = title
            dialog.comData = PreviewData
            dialog.Location = New Point(MyBase.Location.X + 250, MyBase.Location.Y + 80)
            dialog.Owner = Me
            dialog.ShowDialog()
            dialog.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Deletion of the selected entry is handled by DataPatternUtility, which works on the list
    ''' directly.
    ''' </summary>
    Private Sub DataGroupDel()
        'データグループ削除
        Me.dataUtility.DataGroupItemDel(Me.ListView1)
    End Sub
    Private Sub DataPatternDel()
        Me.dataUtility.DataPatternItemDel(Me.ListView1)
    End Sub
    ''' <summary>
    ''' 0 selects data group mode; any other value selects data pattern mode.
    ''' </summary>
    Public Property commonType() As Integer
        Get
            Return Me.comtypex
        End Get
        Set(ByVal Value As Integer)
            Me.comtypex = Value
        End Set
    End Property
    ''' <summary>
    ''' Carries the name of the item to pre-check into the form, and the name the user checked (or
    ''' empty) back out after OK.
    ''' </summary>
    Public Property commonData() As String
        Get
            Return Me.comdata
        End Get
        Set(ByVal Value As String)
            Me.comdata = Value
        End Set
    End Property
    ''' <summary>
    ''' When False, right-clicks show no context menu, so entries cannot be changed from this
    ''' dialog.
    ''' </summary>
    Public Property commonMenu() As Boolean
        Get
            Return Me.commenu
        End Get
        Set(ByVal Value As Boolean)
            Me.commenu = Value
        End Set
    End Property


    Private comdialog As Integer
    Private comtext As TextBox
    Private comtypex As Integer
    Private comdata As String
    Private commenu As Boolean

End Class
