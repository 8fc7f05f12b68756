' Shows the drill-down target items for the current document in ListView1, lets the user pick one
' by double-clicking, and writes that choice and the sheet and item options to appclass.cSub and
' cClientSettings. On Load, InitializeCtrl sets the radio buttons from saved settings and
' restrictions, then ItemLoad fills the list. ItemLoad first runs MakeGroupItems, whose ItemsGroup
' result decides which source the list is built from. The double-click handler relies on ItemLoad
' putting the item id in the second column of every row.
Imports System
Imports System.Windows.Forms


Public Partial Class DrillDownDialog
    Dim appclass As AddinDatalizerClass
    Dim docclass As Document
    ''' <summary>
    ''' Item ids kept as strings, gathered by MakeGroupItems; when it is not empty, ItemLoad lists
    ''' only these ids.
    ''' </summary>
    Dim ItemsGroup As ArrayList

    Public Sub New(ByVal app As AddinDatalizerClass, ByVal doc As Document)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        appclass = app
        docclass = doc
        ' Created here so that the Clear call in MakeGroupItems always has a list to work on.
        ItemsGroup = New ArrayList


    End Sub

    Private Sub DrillDownDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' InitializeCtrl runs first so that ItemLoad can then disable all the radio buttons when
        ' the list turns out empty, overriding the states taken from settings.
        InitializeCtrl()
        InitializeLoad()
    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        'ダブルクリック
        Dim pointer As Point = ListView1.PointToClient(Cursor.Position)
        ' The hit test uses the current cursor position in client coordinates; a double-click on
        ' empty space gives Nothing and the dialog stays open with nothing changed.
        Dim item As ListViewItem = ListView1.GetItemAt(pointer.X, pointer.Y)

        If item IsNot Nothing Then
            ' Column 1 holds the id that ItemLoad added as the first sub-item in each of its
            ' branches.
            appclass.cSub.DrItemId = CInt(item.SubItems(1).Text)

            If appclass.cSub.IsDatalizerExpress Then
                ' Express hides the sheet choice in InitializeCtrl, so the same sheet is forced
                ' here as well.
                RadioButton_SameSheet.Checked = True
            End If

            ' DrRetuenId encodes both choices: 0 is same sheet with selected items, 1 is new sheet
            ' with selected items, 2 is same sheet with all items, and 3 is new sheet with all
            ' items.
            If RadioButton_SameSheet.Checked Then
                If RadioButton_AllItem.Checked Then
                    appclass.cSub.DrRetuenId = 2
                Else
                    appclass.cSub.DrRetuenId = 0
                End If
            Else
                If RadioButton_AllItem.Checked Then
                    appclass.cSub.DrRetuenId = 3
                Else
                    appclass.cSub.DrRetuenId = 1
                End If
            End If

            'ドリルダウン先のシート
            If RadioButton_NewSheet.Checked Then
                ' Saved as 1 for a new sheet and 0 for the same sheet; InitializeCtrl reads this
                ' value back the next time the dialog opens.
                cClientSettings.Instance.SysDrillDownSheet = 1
            Else
                cClientSettings.Instance.SysDrillDownSheet = 0
            End If
            '項目の選択
            If RadioButton_AllItem.Checked Then
                ' Saved as 0 for all items and 1 for selected items, the same codes that
                ' InitializeCtrl tests.
                cClientSettings.Instance.SysDrillDownItemSelect = 0
            Else
                cClientSettings.Instance.SysDrillDownItemSelect = 1
            End If

            Me.Close()
        End If
    End Sub

    Private Sub InitializeCtrl()

        ' These defaults are set first; the saved settings and restrictions below may then
        ' override them.
        RadioButton_SameSheet.Checked = True
        RadioButton_AllItem.Checked = True

        ' A width of -2 is the WinForms auto-size value; the Resize handler applies it again.
        ListView1.Columns(0).Width = -2

        'ドリルダウン先のシート
        If cClientSettings.Instance.SysDrillDownSheet = 0 Then
            RadioButton_SameSheet.Checked = True
        Else
            RadioButton_NewSheet.Checked = True
        End If
        'ドリルダウン選択項目の選択
        If cClientSettings.Instance.SysDrillDownItemSelect = 0 Then
            RadioButton_AllItem.Checked = True
        Else
            RadioButton_SelectItem.Checked = True
        End If

        'Datalizer Expressの場合
        If appclass.cSub.IsDatalizerExpress Then
            ' Express layout hides the sheet group and moves GroupBox2 and the list up to fill the
            ' space it leaves.
            GroupBox1.Visible = False
            RadioButton_NewSheet.Enabled = False
            RadioButton_SameSheet.Enabled = False
            GroupBox2.Location = New Point(3, -2)
            ListView1.Location = New Point(3, 36)
            ListView1.Height = 274
        Else
            '最大シート数を超える場合は別シートを選択することが出来ない
            If appclass.GetDocumentCount >= cClientSettings.Instance.MaxDocCount Then
                ' Once the open document count reaches MaxDocCount, a new sheet cannot be chosen,
                ' so the same sheet is forced even when the saved setting says otherwise.
                RadioButton_NewSheet.Enabled = False
                RadioButton_SameSheet.Checked = True
            End If
        End If

        If appclass.cSub.OperationControlGroup(10) = False Then
            ' When operation control 10 is off, only drilling on all items is allowed.
            RadioButton_SelectItem.Enabled = False
            RadioButton_AllItem.Checked = True
        End If
    End Sub

    Private Sub InitializeLoad()
        ItemLoad()
    End Sub

    '----------------------
    'アイテムのロード
    '----------------------
    Private Sub ItemLoad()
        Dim Item As String
        Dim jigenid As Integer
        Dim itemid As Integer
        Dim ret As Boolean
        Dim lvitem As ListViewItem
        Dim i, i1 As Integer
        Dim Workstr As String
        Dim Itemidstr As String
        Dim Item1() As String
        Dim Item2() As String
        Dim Item3() As String
        Dim Item4() As String

        ListView1.Items.Clear()
        '同一グループで選択されている場合同一グループの先頭項目のみとする。
        MakeGroupItems()

        ' First source: the drill-down axis names for the cell given by InpPara1 and InpPara2,
        ' paired by position with the comma-separated ids fetched next.
        Workstr = docclass.GetDrillDownJigenData(appclass.cSub.InpPara1, appclass.cSub.InpPara2)
        If Workstr.Length <> 0 Then

            appclass.cSub.Drlistpara = 1
            Item3 = Split(Workstr, ",")
            Workstr = docclass.GetDrillDownJigenId(appclass.cSub.InpPara1, appclass.cSub.InpPara2)
            Item4 = Split(Workstr, ",")

            ' Sized to the number of ids; accepted ids are stored at the index equal to the list's
            ' current count, so the array follows the list order.
            ReDim appclass.cSub.Drjigenid(UBound(Item4))

            For i1 = 0 To UBound(Item3)

                ' The axis the cell already belongs to is left out of the list.
                If CInt(Item4(i1)) <> docclass.GetJigenId(appclass.cSub.InpPara1, appclass.cSub.InpPara2) Then
                    ret = True
                    ' Scans only the entries filled so far, so an id that appears twice in the
                    ' data is listed once.
                    For i = 0 To ListView1.Items.Count - 1
                        If Item4(i1).Equals(appclass.cSub.Drjigenid(i)) Then
                            ret = False
                            Exit For
                        End If
                    Next
                    If ret = True Then
                        '軸ID配列にID格納
                        appclass.cSub.Drjigenid(ListView1.Items.Count) = Item4(i1)
                        Item = Item3(i1)
                        itemid = Item4(i1)
                        'ID4000の場合先頭に文字 s@ を追加　ジェネレイトシート用
                        If Item4(i1) > 2000 Then
                            Item = "s@" & Item
                        End If
                        lvitem = New ListViewItem(Item)
                        lvitem.SubItems.Add(itemid)
                        lvitem.SubItems.Add(appclass.cNowDoc.GetJigenKata2(itemid))  '型
                        lvitem.SubItems.Add(appclass.cNowDoc.GetJigenRel2(itemid))  '関連先表示
                        ListView1.Items.Add(lvitem)
                        'アイコン
                        lvitem.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata2(itemid))

                    End If
                End If
            Next

        Else

            ' With no group items, every axis of dimension 0 is listed, followed by the custom SQL
            ' function items and then the special pattern items.
            If ItemsGroup.Count = 0 Then
                appclass.cSub.Drlistpara = 0
                For i1 = 0 To docclass.GetJigenSuu(0) - 1
                    Item = docclass.GetJigen(0, i1)
                    itemid = docclass.GetJigenId(0, i1)
                    lvitem = New ListViewItem(Item)
                    lvitem.SubItems.Add(itemid)
                    lvitem.SubItems.Add(appclass.cNowDoc.GetJigenKata2(itemid))  '型
                    lvitem.SubItems.Add(appclass.cNowDoc.GetJigenRel2(itemid))  '関連先表示
                    ListView1.Items.Add(lvitem)
                    'アイコン
                    lvitem.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata2(itemid))

                Next

                '関数登録項目
                Itemidstr = docclass.GetSqlFunctionCustom

                ' Entries are split on the *@/-* separator; element 0 holds the count and each
                ' later element is id, tab, name. For example, "1*@/-*5001" followed by a tab and
                ' "A" yields a single row "s@A" with id 5001.
                Item1 = Split(Itemidstr, "*@/-*")

                For i1 = 1 To Item1(0)
                    Item2 = Split(Item1(i1), vbTab)
                    ' Items from this source always get the s@ prefix, whatever their id.
                    Item = "s@" & Item2(1)
                    itemid = CInt(Item2(0))
                    lvitem = New ListViewItem(Item)
                    lvitem.SubItems.Add(itemid)
                    lvitem.SubItems.Add(appclass.cNowDoc.GetJigenKata2(itemid))  '型
                    lvitem.SubItems.Add(appclass.cNowDoc.GetJigenRel2(itemid))  '関連先表示
                    ListView1.Items.Add(lvitem)
                    'アイコン
                    lvitem.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata2(itemid))
                Next

                '特殊項目
                Itemidstr = docclass.GetSpecialPattern

                Item1 = Split(Itemidstr, "*@/-*")

                For i1 = 1 To Item1(0)
                    Item2 = Split(Item1(i1), vbTab)
                    Item = "s@" & Item2(1)
                    itemid = CInt(Item2(0))
                    lvitem = New ListViewItem(Item)
                    lvitem.SubItems.Add(itemid)
                    lvitem.SubItems.Add(appclass.cNowDoc.GetJigenKata2(itemid))  '型
                    lvitem.SubItems.Add(appclass.cNowDoc.GetJigenRel2(itemid))  '関連先表示
                    ListView1.Items.Add(lvitem)
                    'アイコン
                    lvitem.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata2(itemid))
                Next

            Else
                '項目制御時
                appclass.cSub.Drlistpara = 2
                ' Group mode lists only the ids from ItemsGroup, in the order MakeGroupItems added
                ' them.
                For i1 = 0 To ItemsGroup.Count - 1
                    ' GetJigen takes an index, so the stored id is first converted to its index.
                    jigenid = docclass.GetJigenIdToIndex(ItemsGroup(i1))
                    Item = docclass.GetJigen(0, jigenid)
                    'ID4000の場合先頭に文字 s@ を追加　ジェネレイトシート用
                    If CInt(ItemsGroup(i1)) > 2000 Then
                        Item = "s@" & Item
                    End If
                    itemid = ItemsGroup(i1)
                    lvitem = New ListViewItem(Item)
                    lvitem.SubItems.Add(itemid)
                    lvitem.SubItems.Add(appclass.cNowDoc.GetJigenKata2(itemid))  '型
                    lvitem.SubItems.Add(appclass.cNowDoc.GetJigenRel2(itemid))  '関連先表示
                    ListView1.Items.Add(lvitem)
                    'アイコン
                    lvitem.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata2(itemid))

                Next
            End If
        End If
        ' With nothing to drill into, all four option buttons are disabled.
        If ListView1.Items.Count = 0 Then
            RadioButton_SameSheet.Enabled = False
            RadioButton_AllItem.Enabled = False
            RadioButton_SelectItem.Enabled = False
            RadioButton_NewSheet.Enabled = False
        End If
    End Sub

    '----------------------
    'グループアイテム作成
    '----------------------
    Private Sub MakeGroupItems()
        Dim i, i1 As Integer
        Dim ret As Boolean
        Dim Workstr As String
        Dim Item1() As String
        Dim Item2() As String

        ' Cleared first so that a repeated load does not add ids on top of the old ones.
        ItemsGroup.Clear()

        Workstr = docclass.GetItemsGroupItem
        If Workstr.Length <> 0 Then
            ' Groups are separated by *@/-*; inside each group colons are turned into commas so
            ' that all fields can be split in one pass.
            Item1 = Split(Workstr, "*@/-*")

            For i = 0 To UBound(Item1)
                Workstr = Replace(Item1(i), ":", ",", 1, -1, CompareMethod.Text)
                Item2 = Split(Workstr, ",")
                For i1 = 0 To UBound(Item2)
                    ' When the first field is "F", the ids start at field 1; otherwise the first
                    ' two fields are skipped. For example, "F:10,11" adds 10 and 11, while
                    ' "G:3:12,13" adds 12 and 13.
                    If Item2(0).Equals("F") Then
                        If i1 > 0 Then
                            ret = False
                            ' A linear string comparison against the ids already collected keeps
                            ' each id in ItemsGroup only once.
                            For i0 As Integer = 0 To ItemsGroup.Count - 1
                                If ItemsGroup(i0).Equals(Item2(i1)) Then
                                    ret = True
                                    Exit For
                                End If
                            Next
                            If ret = False Then
                                ItemsGroup.Add(Item2(i1))
                            End If
                        End If
                    Else
                        If i1 > 1 Then
                            ret = False
                            For i0 As Integer = 0 To ItemsGroup.Count - 1
                                If ItemsGroup(i0).Equals(Item2(i1)) Then
                                    ret = True
                                    Exit For
                                End If
                            Next
                            If ret = False Then
                                ItemsGroup.Add(Item2(i1))
                            End If
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub DrillDownDialog_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Reapplies the auto-size width so the first column follows the new dialog size.
        ListView1.Columns(0).Width = -2
    End Sub
End Class
