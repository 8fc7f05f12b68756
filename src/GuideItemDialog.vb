''' <summary>
''' Lists the document's fields with checkboxes and writes the checked names and ids back into
''' comTextBox, which must be set before the form loads. Opened from an external-table dialog, it
''' lists the fields of the table chosen there instead (see InitializeGuide).
''' </summary>
Public Class GuideItemDialog
    Private appclass As AddinDatalizerClass
    Private comtext As System.Windows.Forms.TextBox
    Private comtypex As Integer
    Private comForm As Form

    Public Sub New(ByVal app As AddinDatalizerClass, ByVal frm As Form)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        comForm = frm

        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub GuideItemDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call InitializeCtrl()
    End Sub

    Private Sub GuideItemDialog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ListView1.Columns(0).Width = ListView1.Width - 22
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim txts As String = ""
        Dim vals As String = ""
        Dim lv As ListViewItem
        ' comType 2 adds the checked fields to OutsideMasterDialog's item list, each shown under
        ' its own name.
        If comType = 2 AndAlso TypeOf comForm Is OutsideMasterDialog Then
            For Each lv In ListView1.CheckedItems
                CType(comForm, OutsideMasterDialog).ListView_Item.Items.Add(New ListViewItem(New String() {lv.Text, lv.Text}))
            Next
            Me.Close()
            Exit Sub
        End If
        ' Names are joined by new lines and ids by commas, in list order. For example, checking
        ' "A" (id 3) and "B" (id 7) gives Text "A" and "B" on two lines, and Tag "3,7".
        For Each lv In ListView1.CheckedItems
            If txts.Length < 1 Then
                txts = lv.Text
                vals = lv.Tag
            Else
                txts = txts & System.Environment.NewLine & lv.Text
                vals += "," & lv.Tag
            End If
        Next
        comTextBox.Text = txts
        comTextBox.Tag = vals
        Me.Close()
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        'キャンセル
        Me.Close()
    End Sub

    ''' <summary>
    ''' Ctrl+A checks every item and Ctrl+R clears every item.
    ''' </summary>
    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        If e.Control And e.KeyCode = Keys.A Then
            'Ctrlキーが押されていた場合
            Call ListviewAllCheck(ListView1)
        ElseIf e.Control And e.KeyCode = Keys.R Then
            'Ctrlキーが押されていた場合
            Call ListviewAllUnCheck(ListView1)
        End If
    End Sub

    Private Sub InitializeCtrl()
        appclass.frmColorSetting.ColorSetting(Me)
        If comForm IsNot Nothing Then
            Call InitializeGuide()
            Exit Sub
        End If

        Dim i As Integer
        Dim kk As Integer
        Dim fl As Boolean
        Dim kid As Integer
        Dim lvx As ListViewItem
        ListView1.Items.Clear()
        ' Ids that IsItemListId reports as 1, 2, 5 or 6 are left out of the list.
        For i = 0 To appclass.cNowDoc.GetJigenSuu(99) - 1
            fl = False
            kid = appclass.cNowDoc.GetJigenId(0, i)
            Select Case appclass.cSub.IsItemListId(kid)
                Case 1, 2, 5, 6
                    Continue For
            End Select
            lvx = New ListViewItem(appclass.cNowDoc.GetJigen(0, i))
            ' Items go to the second group by default. They move to the first group if their id
            ' also appears in list 1 or list 2.
            lvx.Group = ListView1.Groups(1)
            For kk = 0 To appclass.cNowDoc.GetJigenSuu(1) - 1
                If kid.Equals(appclass.cNowDoc.GetJigenId(1, kk)) Then
                    lvx.Group = ListView1.Groups(0)
                    fl = True
                    Exit For
                End If
            Next
            ' List 2 is searched only when the id was not found in list 1.
            If fl = False Then
                For kk = 0 To appclass.cNowDoc.GetJigenSuu(2) - 1
                    If kid.Equals(appclass.cNowDoc.GetJigenId(2, kk)) Then
                        lvx.Group = ListView1.Groups(0)
                        fl = True
                        Exit For
                    End If
                Next
            End If
            If Not (lvx Is Nothing) Then
                lvx.Tag = appclass.cNowDoc.GetJigenId(0, i)
                ListView1.Items.Add(lvx)
            End If
        Next
        ' Re-checks the items whose ids are in the comma-separated Tag from an earlier OK. Each id
        ' checks at most one item.
        Dim tarr = Split(comTextBox.Tag, ",")
        Dim j As Integer
        For j = 0 To UBound(tarr)
            For Each lvx In ListView1.Items
                If tarr(j).Equals(lvx.Tag.ToString) Then
                    lvx.Checked = True
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Lists the fields of the server, database and table chosen in the calling dialog, and points
    ''' comTextBox at the box that takes the choice: with comType 0 the field (in
    ''' OutsideMasterDialog the narrowing field), with 1 the sort field. These boxes take one
    ''' field; comType 2 takes several (see Button_Ok_Click).
    ''' </summary>
    Private Sub InitializeGuide()
        Dim tb() As TextBox = Nothing
        ' The caller is recognised by its Name, as ExtlistDialog does.
        Select Case comForm.Name
            Case "OutsideMasterDialog"
                With CType(comForm, OutsideMasterDialog)
                    tb = New TextBox() {.TextBox_Server, .TextBox_DataBase, .TextBox_Table, .TextBox_Shibori, .TextBox_Shibori}
                End With
            Case "DataReferenceDialog"
                With CType(comForm, DataReferenceDialog)
                    tb = New TextBox() {.TextBox_Server, .TextBox_DataBase, .TextBox_Table, .TextBox_Field, .TextBox_SortField}
                End With
            Case "DataLinkDialog"
                With CType(comForm, DataLinkDialog)
                    tb = New TextBox() {.TextBox_Server, .TextBox_DataBase, .TextBox_Table, .TextBox_Field, .TextBox_SortField}
                End With
        End Select
        If tb Is Nothing Then Exit Sub
        If comType <> 2 Then
            comTextBox = tb(3 + comType)
        End If
        ListView1.ShowGroups = False
        Dim lst As New Extlst(appclass)
        lst.CreateFieldList(ListView1, tb(0).Text, tb(1).Text, tb(2).Text)
        ' Names stand in for ids here, so the field already in the box starts checked.
        For Each lvx As ListViewItem In ListView1.Items
            lvx.Tag = lvx.Text
            If comTextBox IsNot Nothing AndAlso lvx.Text.Equals(comTextBox.Text) Then lvx.Checked = True
        Next
    End Sub

    ''' <summary>
    ''' A box that takes one field keeps a single check.
    ''' </summary>
    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        ' ItemCheck comes before the new state applies, so CheckedItems holds only the old check.
        If comForm IsNot Nothing AndAlso comType <> 2 AndAlso e.NewValue = CheckState.Checked Then
            If ListView1.CheckedItems.Count > 0 Then ListView1.CheckedItems(0).Checked = False
        End If
    End Sub

    Private Sub ListviewAllCheck(ByVal lv As ListView)
        Dim lx As ListViewItem
        For Each lx In lv.Items
            lx.Checked = True
        Next
    End Sub

    Private Sub ListviewAllUnCheck(ByVal lv As ListView)
        Dim lx As ListViewItem
        For Each lx In lv.Items
            lx.Checked = False
        Next
    End Sub

    Public Property comTextBox() As System.Windows.Forms.TextBox
        Get
            Return comtext
        End Get
        Set(ByVal sdata As System.Windows.Forms.TextBox)
            comtext = sdata
        End Set
    End Property

    Public Property comType() As Integer
        Get
            Return comtypex
        End Get
        Set(ByVal ival As Integer)
            comtypex = ival
        End Set
    End Property

End Class
