''' <summary>
''' Edits the current document's post-calculated items and its outside-table items, working on
''' appclass.cNowDoc through its getter and setter calls. On Load, Initform copies the document's
''' post list into the postdata field and then InitCalc builds ListView_Calc from postdata plus the
''' document's ext post info. The ratio, manual, edit and delete actions change postdata, and
''' CalcAnapplication then rewrites the document's post list from it; the modal calculation dialogs
''' exchange values through the public scrpara fields, set before ShowDialog and read after it. On
''' the outside tab, CreateOutSideItemList lists a table's fields and marks the stored ones, and
''' OutsideAnapplication serializes the checked fields back into the document.
''' </summary>
Public Class ExpansionItemDialog

    ''' <summary>
    ''' Host object set once in the constructor; every document, string-resource and form access in
    ''' this class goes through it.
    ''' </summary>
    Private appclass As AddinDatalizerClass

    Private dataUtility As DataPatternUtility

    ''' <summary>
    ''' Working copy of the document's post list. ListCount is the number of used leading slots of
    ''' PostList; Initform blanks the slots and fills them, PostListDataAdd appends at index
    ''' ListCount, PostDeleteDisplay shifts down, and CalcAnapplication writes the whole copy back
    ''' to the document.
    ''' </summary>
    Private postdata As CommonTypeDef.PostExpressInfo

    ''' <summary>
    ''' Public fields read and written around the modal dialogs. scrpara1 is the result code read
    ''' after ShowDialog: Ratio1 and Ratio2 add an item only when it is 0, while ManualCalc and
    ''' CalcEdit act only when it is 1. Before the ratio dialog it is preset as a sum: 1 when
    ''' GetJigenSuu(3) is not 1, plus 4 (Ratio1) or 2 (Ratio2) when GetJigenSuu(1)+GetJigenSuu(2) is
    ''' not 1, or -1 when both checks pass.
    ''' </summary>
    Public scrpara1 As Integer
    Public scrpara2 As String
    Public scrpara3 As String
    Public scrpara4 As String
    Public scrpara5 As Integer
    Public scrpara6 As Integer
    Public scrpara7 As Integer


    ''' <summary>
    ''' InitializeComponent must run first so the controls exist for FormOpacity and the Load steps,
    ''' and appclass must be stored before the DataPatternUtility is built from it.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)
        InitializeComponent()

        Me.appclass = app
        appclass.frmUtility.FormOpacity(Me)

        dataUtility = New DataPatternUtility(appclass)
    End Sub

    ''' <summary>
    ''' Initform must run before InitCalc, because InitCalc reads postdata.ListCount and PostList,
    ''' which Initform fills from the document.
    ''' </summary>
    Private Sub ExpansionItemDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Initform()
        Call InitCalc()
    End Sub

    ''' <summary>
    ''' Tells the item list dialog, when it is open, to reload the document so it shows what this
    ''' dialog changed.
    ''' </summary>
    Private Sub ExpansionItemDialog_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If appclass.frmItemListDialog IsNot Nothing Then
            appclass.frmItemListDialog.DocumentLoad()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the outside page from the document each time it runs. The three boxes are cleared
    ''' first so that no stale server, database or table name remains when nothing is stored.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        'clear page 1 data
        TextBox_Outside_Server.Clear()
        TextBox_Outside_DataBase.Clear()
        TextBox_Outside_Table.Clear()

        'guide outside data if having define
        Dim data As String = appclass.cNowDoc.GetExtItemInfo()
        ' The stored info is split on "*@/-*" and element 1 is the first record, whose tab fields
        ' 2, 3 and 4 are server, database and table. The length test skips a bare count such as
        ' "0", which Button_Cancellation stores, or a count with no records.
        If data.Length > 5 Then
            Dim sp1() As String = Split(data, "*@/-*")
            Dim sp2() As String = Split(sp1(1), vbTab)
            TextBox_Outside_Server.Text = sp2(2)
            TextBox_Outside_DataBase.Text = sp2(3)
            TextBox_Outside_Table.Text = sp2(4)
            Call CreateOutSideItemList()
        End If

        ' Each stored flag is 0 for off; any other value turns the checkbox on.
        If appclass.cNowDoc.GetExtRightJoin() = 0 Then
            CheckBox_RightJoin.Checked = False
        Else
            CheckBox_RightJoin.Checked = True
        End If

        ' AllWith is enabled only while With is checked, the same rule
        ' CheckBox_ExtSearchInfoWith_CheckedChanged keeps.
        If appclass.cNowDoc.GetExtSearchInfoWith() = 0 Then
            CheckBox_ExtSearchInfoWith.Checked = False
            CheckBox_ExtSearchInfoAllWith.Enabled = False
        Else
            CheckBox_ExtSearchInfoWith.Checked = True
            CheckBox_ExtSearchInfoAllWith.Enabled = True
        End If
        If appclass.cNowDoc.GetExtSearchInfoAllWith() = 0 Then
            CheckBox_ExtSearchInfoAllWith.Checked = False
        Else
            CheckBox_ExtSearchInfoAllWith.Checked = True
        End If

        TextBox_ExtSearchSQL.Text = appclass.cNowDoc.GetExtSearchSQL()

    End Sub

    Private Sub Button_Anapplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Anapplication.Click
        Call OutsideAnapplication()
    End Sub
    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub
    Private Sub ToolStrip_Calc1_Ratio1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Calc1_Ratio1.Click
        Call Ratio1()
    End Sub

    Private Sub ToolStrip_Calc1_Ratio2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Calc1_Ratio2.Click
        Call Ratio2()
    End Sub

    Private Sub ToolStrip_Calc1_Manual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Calc1_Manual.Click
        Call ManualCalc()
    End Sub

    Private Sub ToolStrip_Calc1_Expansion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Calc1_Expansion.Click
        Call ExpansionCalc(0, 0)
    End Sub

    ''' <summary>
    ''' The Tag is "kind*@/-*id": kind "1" marks an expansion item, whose stored id is passed to
    ''' ExpansionCalc in edit mode (type 1); any other kind goes to CalcEdit, which works on the
    ''' selected list index.
    ''' </summary>
    Private Sub ToolStrip_Calc1_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Calc1_Edit.Click, Context_Calc_Edit.Click
        If ListView_Calc.SelectedItems.Count < 1 Then Exit Sub

        Dim lvi As ListViewItem = ListView_Calc.SelectedItems(0)
        Dim sp() As String = Split(CType(lvi.Tag, String), "*@/-*")
        If sp(0).Equals("1") Then
            Call ExpansionCalc(1, Integer.Parse(sp(1)))
        Else
            Call CalcEdit()
        End If
    End Sub
    ''' <summary>
    ''' Same Tag dispatch as edit: expansion items are deleted by their stored id, and local items
    ''' by their position in postdata.
    ''' </summary>
    Private Sub ToolStrip_Calc1_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Calc1_Del.Click, Context_Calc_Del.Click
        If ListView_Calc.SelectedItems.Count < 1 Then Exit Sub

        Dim lvi As ListViewItem = ListView_Calc.SelectedItems(0)
        Dim sp() As String = Split(CType(lvi.Tag, String), "*@/-*")
        If sp(0).Equals("1") Then
            Call ExpansionCalcDel(lvi, Integer.Parse(sp(1)))
        Else
            Call CalcDel()
        End If
    End Sub

    Private Sub ListView_Calc_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView_Calc.DoubleClick
        If ListView_Calc.SelectedItems.Count < 1 Then Exit Sub
        Dim lvi As ListViewItem = ListView_Calc.SelectedItems(0)
        Dim sp() As String = Split(CType(lvi.Tag, String), "*@/-*")
        If sp(0).Equals("1") Then
            Call ExpansionCalc(1, Integer.Parse(sp(1)))
        Else
            Call CalcEdit()
        End If
    End Sub
    ''' <summary>
    ''' The context menu opens only when the right click lands on an item, so it is never shown over
    ''' empty space.
    ''' </summary>
    Private Sub ListView_Calc_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView_Calc.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Dim p As Point = ListView_Calc.PointToClient(Cursor.Position)
            Dim lvi As ListViewItem = ListView_Calc.GetItemAt(p.X, p.Y)
            If IsNothing(lvi) Then Exit Sub

            Context_Calc.Show(ListView_Calc, p)
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form: colors, express-mode trimming, the postdata copy of the document's list
    ''' and the outside-page state.
    ''' </summary>
    Private Sub Initform()

        appclass.frmColorSetting.ColorSetting(Me)

        'if express version, tab hide and expansion command hide
        If appclass.cSub.IsDatalizerExpress() Then
            Me.TabPage_Outside.Dispose()
            ToolStrip_Calc1_Expansion.Visible = False
            ToolStrip_Calc1_Separator2.Visible = False
            Me.Text = appclass.cSub.GetDrsumString("RIBBON_033")
        End If

        ' Every slot is blanked before the document's entries are copied in, so slots past
        ' ListCount hold empty values when PostListDataAdd later writes into them.
        postdata.ListCount = 0
        ReDim postdata.PostList(32)
        For i As Integer = 0 To 31
            postdata.PostList(i).ListId = 0
            postdata.PostList(i).ListName = ""
            postdata.PostList(i).ListUseJId = ""
            postdata.PostList(i).ListShiki = ""
            postdata.PostList(i).ListCal = ""
            postdata.PostList(i).ListScript = ""
        Next

        ' Copies the document's entries into slots 0 to ListCount-1 in document order; with a
        ' count of 0 the loop does not run.
        postdata.ListCount = appclass.cNowDoc.GetPostListCount()
        For i As Integer = 0 To postdata.ListCount - 1
            postdata.PostList(i) = appclass.cNowDoc.GetPostListData(i)
        Next

        ' Keeps the AllWith checkbox enabled only while the With checkbox is checked.
        If CheckBox_ExtSearchInfoWith.Checked = False Then
            CheckBox_ExtSearchInfoAllWith.Enabled = False
        Else
            CheckBox_ExtSearchInfoAllWith.Enabled = True
        End If

        ' Drops the tab page at index 1 from the tab control.
        TabControl1.TabPages(1).Dispose()
        ' Mono raises no SelectedIndexChanged for the page left selected, so the stored join is shown here.
        Call TabControl1_SelectedIndexChanged(TabControl1, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Rebuilds ListView_Calc from scratch. Local items from postdata come first in group 0, so
    ''' their list indices equal their postdata indices, which CalcDel, CalcEdit and the ratio
    ''' inserts depend on; expansion items follow in group 1. BeginUpdate and EndUpdate wrap the
    ''' rebuild so the list repaints once.
    ''' </summary>
    Private Sub InitCalc()
        With ListView_Calc
            .BeginUpdate()
            .Items.Clear()
            .Groups.Item(0).Header = appclass.cSub.GetDrsumString("COMMON_082")
            .Groups.Item(1).Header = appclass.cSub.GetDrsumString("COMMON_083")
            Dim addData As String
            Dim addItem As ListViewItem

            For i As Integer = 0 To postdata.ListCount - 1
                addData = postdata.PostList(i).ListName
                addItem = New ListViewItem(addData)
                addItem.ImageIndex = 0
                addItem.Group = .Groups.Item(0)
                addItem.Tag = "0" & "*@/-*"
                .Items.Add(addItem)
            Next

            ' Element 0 of the ext post info, before the first separator, is skipped; each later
            ' element is "id<tab>name...". For "n*@/-*5<tab>A*@/-*7<tab>B" this adds A tagged
            ' "1*@/-*5" and B tagged "1*@/-*7".
            addData = appclass.cNowDoc.GetExtPostInfo()
            Dim sp() As String = Split(addData, "*@/-*")
            Dim sp2() As String
            For i As Integer = 1 To UBound(sp)
                sp2 = Split(sp(i), vbTab)
                addItem = New ListViewItem(sp2(1))
                addItem.ImageIndex = 0
                addItem.Group = .Groups.Item(1)
                addItem.Tag = "1" & "*@/-*" & sp2(0)
                .Items.Add(addItem)
            Next

            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Creates a ratio item through AfterCaclRatioDialog with comType 1 and, when its result code
    ''' is 0, appends it to postdata and to the list.
    ''' </summary>
    Private Sub Ratio1()
        If CheckCalcShow() = True Then
            Exit Sub
        End If

        'data Return code is 0 is Sucess
        scrpara1 = 0
        scrpara2 = ""
        scrpara3 = ""
        scrpara4 = ""
        scrpara5 = 0
        scrpara7 = 0

        Dim scrStep As String
        ' When GetJigenSuu(3) is 1, scrpara2 is preloaded with the SCRIPTM_029 string and scrpara5
        ' is set; otherwise 1 is added to the code.
        If appclass.cNowDoc.GetJigenSuu(3) = 1 Then
            scrStep = appclass.cSub.GetDrsumString("SCRIPTM_029")
            scrpara2 = scrStep
            scrpara5 = 1
        Else
            scrpara1 = 1
        End If
        ' This part passes only when exactly one of GetJigenSuu(1) and GetJigenSuu(2) accounts for
        ' a sum of 1; the key is then chosen by which one is 1, and scrpara7 is set. For example,
        ' GetJigenSuu(3)=2 with a sum of 1 gives scrpara1=1; failing both checks gives 5.
        If appclass.cNowDoc.GetJigenSuu(1) + appclass.cNowDoc.GetJigenSuu(2) = 1 Then
            If appclass.cNowDoc.GetJigenSuu(1) = 1 Then
                scrStep = appclass.cSub.GetDrsumString("SCRIPTM_033")
            Else
                scrStep = appclass.cSub.GetDrsumString("SCRIPTM_034")
            End If
            scrpara3 = scrStep
            scrpara7 = 1
        Else
            scrpara1 = scrpara1 + 4
        End If
        ' A code of 0 here means both checks passed; it becomes -1, so 0 after the dialog comes
        ' only from the dialog.
        If scrpara1 = 0 Then
            scrpara1 = -1
        End If
        ' The dialog is always disposed in Finally, even when ShowDialog throws.
        Dim frm As AfterCaclRatioDialog = New AfterCaclRatioDialog(appclass)
        frm.Text = appclass.cSub.GetDrsumString("SCRIPTP_004")
        frm.TextBox_ItemName.Text = appclass.cSub.GetDrsumString("SCRIPTM_032")
        frm.Label3.Text = appclass.cSub.GetDrsumString("SCRIPTP_005")
        frm.comType = 1
        Try
            frm.ShowDialog()
        Finally
            If frm IsNot Nothing Then
                frm.Dispose()
            End If
        End Try


        ' This local variable hides the postdata field of the same name, so the field is reached
        ' through Me.postdata below.
        Dim postdata As CommonTypeDef.PostExpressList
        ' The display expression is scrpara2 & "*100/" & scrpara3, for example "[X]*100/[Y]", and
        ' DisplayToShiki converts each bracketed part to its code form before the entry is stored.
        If scrpara1 = 0 Then
            scrStep = scrpara2
            scrStep = scrStep & "*100/"
            scrStep = scrStep & scrpara3
            postdata.ListId = 0
            postdata.ListName = scrpara4
            postdata.ListUseJId = ""
            postdata.ListShiki = DisplayToShiki(scrStep)
            postdata.ListCal = ""
            postdata.ListScript = ""
            PostListDataAdd(postdata)
            Dim lvi As New ListViewItem(postdata.ListName, 0)
            lvi.ImageIndex = 0
            lvi.Group = ListView_Calc.Groups.Item(0)
            ' Inserting at ListCount-1 after the append puts the new row at the end of the local
            ' items, keeping list index equal to postdata index.
            ListView_Calc.Items.Insert(Me.postdata.ListCount - 1, lvi)
            lvi.Selected = True
            ListView_Calc.Focus()
        End If
        ' Runs even when nothing was added, rewriting the document's list from postdata either
        ' way.
        Call CalcAnapplication()

    End Sub

    ''' <summary>
    ''' Same flow as Ratio1, but it uses comType 0, its own string keys, adds 2 instead of 4 for the
    ''' second check, and records scrpara6 instead of scrpara7.
    ''' </summary>
    Private Sub Ratio2()
        If CheckCalcShow() = True Then
            Exit Sub
        End If

        scrpara1 = 0
        scrpara2 = ""
        scrpara3 = ""
        scrpara4 = ""
        scrpara5 = 0
        scrpara6 = 0

        Dim scrStep As String
        If appclass.cNowDoc.GetJigenSuu(3) = 1 Then
            scrStep = appclass.cSub.GetDrsumString("SCRIPTM_029")
            scrpara2 = scrStep
            scrpara5 = 1
        Else
            scrpara1 = 1
        End If
        ' scrpara6 records which one was 1: 1 for GetJigenSuu(1) and 2 for GetJigenSuu(2).
        If appclass.cNowDoc.GetJigenSuu(1) + appclass.cNowDoc.GetJigenSuu(2) = 1 Then
            If appclass.cNowDoc.GetJigenSuu(1) = 1 Then
                scrStep = appclass.cSub.GetDrsumString("SCRIPTM_030")
                scrpara6 = 1
            Else
                scrStep = appclass.cSub.GetDrsumString("SCRIPTM_031")
                scrpara6 = 2
            End If
            scrpara3 = scrStep
        Else
            scrpara1 = scrpara1 + 2
        End If
        If scrpara1 = 0 Then
            scrpara1 = -1
        End If
        Dim frm As AfterCaclRatioDialog = New AfterCaclRatioDialog(appclass)
        frm.Text = appclass.cSub.GetDrsumString("SCRIPTP_002")
        frm.TextBox_ItemName.Text = appclass.cSub.GetDrsumString("SCRIPTM_028")
        frm.Label3.Text = appclass.cSub.GetDrsumString("SCRIPTP_003")
        frm.comType = 0
        Try
            frm.ShowDialog()
        Finally
            If frm IsNot Nothing Then
                frm.Dispose()
            End If
        End Try


        'data Return code is 0 is Sucess
        Dim postdata As CommonTypeDef.PostExpressList
        ' The same code-0 test, expression build and insert at the end of the local items as in
        ' Ratio1.
        If scrpara1 = 0 Then
            scrStep = scrpara2
            scrStep = scrStep & "*100/"
            scrStep = scrStep & scrpara3
            postdata.ListId = 0
            postdata.ListName = scrpara4
            postdata.ListUseJId = ""
            postdata.ListShiki = DisplayToShiki(scrStep)
            postdata.ListCal = ""
            postdata.ListScript = ""
            PostListDataAdd(postdata)
            Dim lvi As New ListViewItem(postdata.ListName)
            lvi.ImageIndex = 0
            lvi.Group = ListView_Calc.Groups.Item(0)
            ListView_Calc.Items.Insert(Me.postdata.ListCount - 1, lvi)
            lvi.Selected = True
            ListView_Calc.Focus()
        End If

        Call CalcAnapplication()

    End Sub

    ''' <summary>
    ''' The dialog is created before the check, so the early exit disposes it itself.
    ''' </summary>
    Private Sub ManualCalc()
        Dim frm As AfterCalcManualDialog = New AfterCalcManualDialog(appclass)

        If CheckCalcShow() = True Then
            frm.Dispose()
            Exit Sub
        End If

        ' -1 means nothing was done; a result of 1 means an item named scrpara2 was created.
        scrpara1 = -1

        Try
            frm.ShowDialog()
        Finally
            If frm IsNot Nothing Then
                frm.Dispose()
            End If
        End Try

        ' The new row is appended at the end of the list and selected.
        If scrpara1 = 1 Then
            Dim lvi As New ListViewItem(scrpara2, 0)
            lvi.ImageIndex = 0
            lvi.Group = ListView_Calc.Groups.Item(0)
            ListView_Calc.Items.Add(lvi)
            ListView_Calc.Items(ListView_Calc.Items.Count - 1).Selected = True

        Else
            ' Re-selects the current selection so the highlight stays after the dialog closes.
            If ListView_Calc.SelectedItems.Count > 0 Then
                ListView_Calc.Items(ListView_Calc.SelectedItems(0).Index).Selected = True
            End If
        End If
        ' Called on both paths, so the document is rewritten from postdata even when the dialog
        ' was cancelled.
        Call CalcAnapplication()
        ListView_Calc.Focus()

    End Sub

    ''' <summary>
    ''' type is 0 from the expansion command and 1 from edit or double-click, with cid the stored
    ''' expansion id; the list is rebuilt afterwards because the ext post info may have changed.
    ''' </summary>
    Private Sub ExpansionCalc(ByVal type As Integer, ByVal cid As Integer)
        appclass.frmUtility.ShowAfterCalcExpansionDialog(0, type, cid)
        Call InitCalc()
    End Sub
    ''' <summary>
    ''' Looks up the display name for cid in the ext post info: each record after element 0 is
    ''' "id&lt;tab&gt;name...". When no id matches, str stays empty.
    ''' </summary>
    Private Sub ExpansionCalcDel(ByVal lvi As ListViewItem, ByVal cid As Integer)
        Dim str As String = String.Empty
        Dim strs() As String = Split(appclass.cNowDoc.GetExtPostInfo(), "*@/-*")
        If strs.Length > 1 Then
            Dim sp() As String
            For i As Integer = 1 To UBound(strs)
                If strs.Length < 1 Then Continue For
                sp = Split(strs(i), vbTab)
                If cid = Integer.Parse(sp(0)) Then
                    str = sp(1)
                    Exit For
                End If
            Next
        End If

        ' Deletion goes ahead only when ItemIdSumConditionAndLayoutCheck returns 0 for this id;
        ' any other value leaves the item untouched and shows no message.
        If appclass.cSub.ItemIdSumConditionAndLayoutCheck(1, cid, str) = 0 Then
            ' DefaultButton2 makes No the default, so pressing Enter does not delete.
            Dim msgchk As Integer = MsgBox(appclass.cSub.GetDrsumString("MSG_076") + str + appclass.cSub.GetDrsumString("MSG_056"), MsgBoxStyle.Information Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
            If msgchk = MsgBoxResult.Yes Then
                ' Operation code 2 with the id removes the record from the document; the list is
                ' then rebuilt so the expansion group matches.
                appclass.cNowDoc.SetExtPostInfoUpdate(2, cid, "")
                lvi.Remove()
                Call InitCalc()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Pushes postdata into the document: it clears the document list, then for each slot in index
    ''' order it lets GetMakePostShiki compute the entry, stores the result back into postdata, and
    ''' adds it to the document. SetUpDateSyuukeiId runs once after all entries are added.
    ''' </summary>
    Private Sub CalcAnapplication()
        Dim rec As CommonTypeDef.PostExpressList
        appclass.cNowDoc.ClearPostListData()
        For i As Integer = 0 To postdata.ListCount - 1
            rec = postdata.PostList(i)
            postdata.PostList(i) = appclass.cNowDoc.GetMakePostShiki(i, rec)
            appclass.cNowDoc.AddPostListData(postdata.PostList(i))
        Next
        appclass.cNowDoc.SetUpDateSyuukeiId()
    End Sub

    ''' <summary>
    ''' Overwrites a slot of the working copy by index; ListCount is not changed.
    ''' </summary>
    Public Sub PostListDataSet(ByVal index As Integer, ByVal Data As CommonTypeDef.PostExpressList)
        postdata.PostList(index) = Data
    End Sub

    ''' <summary>
    ''' Appends into the next free slot of the array preallocated in Initform and then increments
    ''' ListCount.
    ''' </summary>
    Public Sub PostListDataAdd(ByVal Data As CommonTypeDef.PostExpressList)
        postdata.PostList(postdata.ListCount) = Data
        postdata.ListCount = postdata.ListCount + 1
    End Sub

    ''' <summary>
    ''' Returns the number of used slots in the working copy.
    ''' </summary>
    Public Function PostListCounrGet() As Integer
        Return postdata.ListCount
    End Function

    Public Function PostListDataGet(ByVal index As Integer) As CommonTypeDef.PostExpressList
        Return postdata.PostList(index)
    End Function

    Public Function PostListNameGet(ByVal index As Integer) As String
        Return postdata.PostList(index).ListName
    End Function

    ''' <summary>
    ''' Removes slot index by shifting the later slots down one place and blanking the freed last
    ''' slot. For example, with ListCount 3 and index 0, slots 1 and 2 move to 0 and 1, slot 2 is
    ''' cleared and ListCount becomes 2.
    ''' </summary>
    Private Sub PostDeleteDisplay(ByVal index As Integer)

        Dim i As Integer
        For i = index To postdata.ListCount - 2
            postdata.PostList(i) = postdata.PostList(i + 1)
        Next i
        i = postdata.ListCount - 1
        postdata.ListCount = i
        postdata.PostList(i).ListId = 0
        postdata.PostList(i).ListName = ""
        postdata.PostList(i).ListUseJId = ""
        postdata.PostList(i).ListShiki = ""
        postdata.PostList(i).ListCal = ""
        postdata.PostList(i).ListScript = ""

    End Sub

    ''' <summary>
    ''' Scans Data one character at a time; Mid from position i followed by Left 1 yields character
    ''' i. Text outside brackets is copied unchanged. Text between "[" and "]" is collected and
    ''' replaced by ShikiToDisplayData, and the brackets themselves are kept. For "[D3]*100/[GT2]"
    ''' the output is "[" + converted "D3" + "]*100/[" + converted "GT2" + "]". Text after a "["
    ''' that is never closed is dropped.
    ''' </summary>
    Public Function ShikiToDisplay(ByVal Data As String) As String

        Dim sRightA As String
        Dim sResult As String
        Dim sScript As String
        Dim bDF As Boolean

        sRightA = ""
        sResult = ""
        sScript = ""
        bDF = False

        For i As Integer = 1 To Data.Length
            sScript = VBStrings.Mid(Data, i)

            If bDF = True Then
                If VBStrings.Left(sScript, 1).Equals("]") Then
                    sResult = sResult & ShikiToDisplayData(sRightA)
                    sResult = sResult & VBStrings.Left(sScript, 1)
                    bDF = False
                Else
                    sRightA = sRightA & VBStrings.Left(sScript, 1)
                End If
            Else
                If VBStrings.Left(sScript, 1).Equals("[") Then
                    sRightA = ""
                    sResult = sResult & VBStrings.Left(sScript, 1)
                    bDF = True
                Else
                    sResult = sResult & VBStrings.Left(sScript, 1)
                End If
            End If
        Next

        ShikiToDisplay = sResult

    End Function

    ''' <summary>
    ''' Mirrors ShikiToDisplay: only bracketed parts are converted, here by DisplayToShikiData, and
    ''' everything else, such as "*100/", is copied unchanged.
    ''' </summary>
    Public Function DisplayToShiki(ByVal Data As String) As String

        Dim sRightA As String
        Dim sResult As String
        Dim sScript As String
        Dim bDF As Boolean

        sRightA = ""
        sResult = ""
        sScript = ""
        bDF = False


        For i As Integer = 1 To Data.Length
            sScript = VBStrings.Mid(Data, i)

            If bDF = True Then
                If VBStrings.Left(sScript, 1).Equals("]") Then
                    sResult = sResult & DisplayToShikiData(sRightA)
                    sResult = sResult & VBStrings.Left(sScript, 1)
                    bDF = False
                Else
                    sRightA = sRightA & VBStrings.Left(sScript, 1)
                End If
            Else
                If VBStrings.Left(sScript, 1).Equals("[") Then
                    sRightA = ""
                    sResult = sResult & VBStrings.Left(sScript, 1)
                    bDF = True
                Else
                    sResult = sResult & VBStrings.Left(sScript, 1)
                End If
            End If
        Next

        DisplayToShiki = sResult

    End Function

    ''' <summary>
    ''' Converts one bracketed code to display text with resource strings around its payload. For
    ''' example, "D3" gives the SCRIPTM_001 string followed by "3", and "GT2" gives SCRIPTM_002 +
    ''' "2" + SCRIPTM_003.
    ''' </summary>
    Public Function ShikiToDisplayData(ByVal Data As String) As String

        Dim sLeftA As String
        Dim sRightA As String
        Dim sResult As String
        Dim iDfPosi As Integer

        sResult = ""

        ' Codes are checked in this fixed order: a code starting with "D" takes the first branch,
        ' and the others are matched as substrings. An unmatched code returns "".
        If VBStrings.Left(Data, 1) = "D" Then
            iDfPosi = VBStrings.InStr(Data, "D")
            sRightA = VBStrings.Mid(Data, iDfPosi + 1)
            sResult = appclass.cSub.GetDrsumString("SCRIPTM_001")
            sResult = sResult & sRightA
        ElseIf VBStrings.InStr(Data, "GT") <> 0 Then
            iDfPosi = VBStrings.InStr(Data, "GT")
            sRightA = VBStrings.Mid(Data, iDfPosi + 2)
            sResult = appclass.cSub.GetDrsumString("SCRIPTM_002")
            sResult = sResult & sRightA
            sResult = sResult & appclass.cSub.GetDrsumString("SCRIPTM_003")
        ElseIf VBStrings.InStr(Data, "RT") <> 0 Then
            iDfPosi = VBStrings.InStr(Data, "RT")
            sRightA = VBStrings.Mid(Data, iDfPosi + 2)
            sResult = appclass.cSub.GetDrsumString("SCRIPTM_004")
            sResult = sResult & sRightA
            sResult = sResult & appclass.cSub.GetDrsumString("SCRIPTM_005")
        ElseIf VBStrings.InStr(Data, "GS") <> 0 Then
            ' GS codes have the form "GS<sign><left>_<right>". For "GS+2_5", the text after the
            ' first "_" is "5", and the text from three characters after "GS", up to "_", is "2",
            ' so the result is SCRIPTM_006 + "5" + SCRIPTM_007 + "+2".
            iDfPosi = VBStrings.InStr(Data, "_")
            sRightA = VBStrings.Mid(Data, iDfPosi + 1)

            sResult = appclass.cSub.GetDrsumString("SCRIPTM_006")
            sResult = sResult & sRightA
            sResult = sResult & appclass.cSub.GetDrsumString("SCRIPTM_007")
            iDfPosi = VBStrings.InStr(Data, "GS")
            sLeftA = VBStrings.Mid(Data, iDfPosi + 3)
            sLeftA = VBStrings.Left(sLeftA, InStr(sLeftA, "_") - 1)

            ' The sign is "+" when Data contains "+" anywhere, and "-" otherwise.
            If VBStrings.InStr(Data, "+") <> 0 Then
                sResult = sResult & "+"
            Else
                sResult = sResult & "-"
            End If
            sResult = sResult & sLeftA
        ElseIf VBStrings.InStr(Data, "RS") <> 0 Then
            ' RS codes are parsed exactly like GS codes, with the SCRIPTM_008 and SCRIPTM_009
            ' strings around the payload.
            iDfPosi = VBStrings.InStr(Data, "_")
            sRightA = VBStrings.Mid(Data, iDfPosi + 1)

            sResult = appclass.cSub.GetDrsumString("SCRIPTM_008")
            sResult = sResult & sRightA
            sResult = sResult & appclass.cSub.GetDrsumString("SCRIPTM_009")
            iDfPosi = VBStrings.InStr(Data, "RS")
            sLeftA = VBStrings.Mid(Data, iDfPosi + 3)
            sLeftA = VBStrings.Left(sLeftA, InStr(sLeftA, "_") - 1)

            If VBStrings.InStr(Data, "+") <> 0 Then
                sResult = sResult & "+"
            Else
                sResult = sResult & "-"
            End If
            sResult = sResult & sLeftA
        ElseIf VBStrings.InStr(Data, "GAT") <> 0 Then
            sResult = appclass.cSub.GetDrsumString("SCRIPTM_010")
        ElseIf VBStrings.InStr(Data, "RAT") <> 0 Then
            sResult = appclass.cSub.GetDrsumString("SCRIPTM_011")
        ElseIf VBStrings.InStr(Data, "GV") <> 0 Then
            iDfPosi = VBStrings.InStr(Data, "GV")
            sRightA = VBStrings.Mid(Data, iDfPosi + 2)
            sResult = appclass.cSub.GetDrsumString("SCRIPTM_012")
            sResult = sResult & sRightA
            sResult = sResult & appclass.cSub.GetDrsumString("SCRIPTM_013")
        ElseIf VBStrings.InStr(Data, "RV") <> 0 Then
            iDfPosi = VBStrings.InStr(Data, "RV")
            sRightA = VBStrings.Mid(Data, iDfPosi + 2)
            sResult = appclass.cSub.GetDrsumString("SCRIPTM_014")
            sResult = sResult & sRightA
            sResult = sResult & appclass.cSub.GetDrsumString("SCRIPTM_015")
        End If

        ShikiToDisplayData = sResult

    End Function

    ''' <summary>
    ''' Inverse of ShikiToDisplayData: it looks for resource-string markers in the display text,
    ''' testing SCRIPTM_016, 023, 024, 019, 022 and 025 in that order, and builds the code, so the
    ''' first marker found decides. Text with no marker returns "". Each offset comes from a
    ''' SCRIPTO_ string through CInt, which throws if that string is not numeric.
    ''' </summary>
    Public Function DisplayToShikiData(ByVal Data As String) As String

        Dim sLeftA As String
        Dim sRightA As String
        Dim sResult As String
        Dim iDfPosi As Integer

        sResult = ""

        ' sLeftA is the text before the SCRIPTM_016 marker. When SCRIPTO_Edit is "1", it is
        ' instead the text before the first "-", or before the first "+" when there is no "-".
        If VBStrings.InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_016")) <> 0 Then
            iDfPosi = VBStrings.InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_016"))
            sLeftA = VBStrings.Left(Data, iDfPosi - 1)
            If appclass.cSub.GetDrsumString("SCRIPTO_Edit") = "1" Then
                iDfPosi = VBStrings.InStr(Data, "-")
                If iDfPosi = 0 Then
                    iDfPosi = VBStrings.InStr(Data, "+")
                End If
                sLeftA = VBStrings.Left(Data, iDfPosi - 1)
            End If

            ' The payload starts SCRIPTO_ValueR characters after the SCRIPTM_017 marker; with the
            ' marker at position 4 and an offset of 3, it starts at position 7. The code built is
            ' "GS", the sign, the text after the sign, "_", then the payload, which
            ' ShikiToDisplayData splits back apart at "_".
            If VBStrings.InStr(sLeftA, appclass.cSub.GetDrsumString("SCRIPTM_017")) <> 0 Then
                iDfPosi = VBStrings.InStr(sLeftA, appclass.cSub.GetDrsumString("SCRIPTM_017"))
                sRightA = VBStrings.Mid(sLeftA, iDfPosi + CInt(appclass.cSub.GetDrsumString("SCRIPTO_ValueR")))
                sResult = "GS"
                If VBStrings.InStr(Data, "+") <> 0 Then
                    sResult = sResult & "+"
                    iDfPosi = VBStrings.InStr(Data, "+")
                    sLeftA = VBStrings.Mid(Data, iDfPosi + 1)
                    sResult = sResult & sLeftA
                    sResult = sResult & "_"
                Else
                    sResult = sResult & "-"
                    iDfPosi = VBStrings.InStr(Data, "-")
                    sLeftA = VBStrings.Mid(Data, iDfPosi + 1)
                    sResult = sResult & sLeftA
                    sResult = sResult & "_"
                End If
                sResult = sResult & sRightA
            ElseIf VBStrings.InStr(sLeftA, appclass.cSub.GetDrsumString("SCRIPTM_018")) <> 0 Then
                iDfPosi = VBStrings.InStr(sLeftA, appclass.cSub.GetDrsumString("SCRIPTM_018"))
                sRightA = VBStrings.Mid(sLeftA, iDfPosi + CInt(appclass.cSub.GetDrsumString("SCRIPTO_ValueC")))
                sResult = "RS"
                If VBStrings.InStr(Data, "+") <> 0 Then
                    sResult = sResult & "+"
                    iDfPosi = VBStrings.InStr(Data, "+")
                    sLeftA = VBStrings.Mid(Data, iDfPosi + 1)
                    sResult = sResult & sLeftA
                    sResult = sResult & "_"
                Else
                    sResult = sResult & "-"
                    iDfPosi = VBStrings.InStr(Data, "-")
                    sLeftA = VBStrings.Mid(Data, iDfPosi + 1)
                    sResult = sResult & sLeftA
                    sResult = sResult & "_"
                End If
                sResult = sResult & sRightA
            End If
        ElseIf VBStrings.InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_023")) <> 0 Then
            sResult = "GAT"
        ElseIf VBStrings.InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_024")) <> 0 Then
            sResult = "RAT"
        ElseIf VBStrings.InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_019")) <> 0 Then
            iDfPosi = VBStrings.InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_019"))
            sLeftA = VBStrings.Left(Data, iDfPosi - 1)
            If appclass.cSub.GetDrsumString("SCRIPTO_Edit") = "1" Then
                sLeftA = Data
            End If
            If VBStrings.InStr(sLeftA, appclass.cSub.GetDrsumString("SCRIPTM_020")) <> 0 Then
                iDfPosi = VBStrings.InStr(sLeftA, appclass.cSub.GetDrsumString("SCRIPTM_020"))
                sRightA = VBStrings.Mid(sLeftA, iDfPosi + CInt(appclass.cSub.GetDrsumString("SCRIPTO_TotalR")))
                sResult = "GT"
                sResult = sResult & sRightA
            ElseIf VBStrings.InStr(sLeftA, appclass.cSub.GetDrsumString("SCRIPTM_021")) <> 0 Then
                iDfPosi = VBStrings.InStr(sLeftA, appclass.cSub.GetDrsumString("SCRIPTM_021"))
                sRightA = VBStrings.Mid(sLeftA, iDfPosi + CInt(appclass.cSub.GetDrsumString("SCRIPTO_TotalC")))
                sResult = "RT"
                sResult = sResult & sRightA
            End If
        ElseIf VBStrings.InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_022")) <> 0 Then
            iDfPosi = VBStrings.InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_022"))
            sRightA = VBStrings.Mid(Data, iDfPosi + CInt(appclass.cSub.GetDrsumString("SCRIPTO_Value")))
            sResult = "D"
            sResult = sResult & sRightA
        ElseIf VBStrings.InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_025")) <> 0 Then
            iDfPosi = VBStrings.InStr(Data, appclass.cSub.GetDrsumString("SCRIPTM_025"))
            sLeftA = VBStrings.Left(Data, iDfPosi - 1)
            If appclass.cSub.GetDrsumString("SCRIPTO_Edit") = "1" Then
                sLeftA = Data
            End If
            If VBStrings.InStr(sLeftA, appclass.cSub.GetDrsumString("SCRIPTM_026")) <> 0 Then
                iDfPosi = VBStrings.InStr(sLeftA, appclass.cSub.GetDrsumString("SCRIPTM_026"))
                sRightA = VBStrings.Mid(sLeftA, iDfPosi + CInt(appclass.cSub.GetDrsumString("SCRIPTO_DataR")))
                sResult = "GV"
                sResult = sResult & sRightA
            ElseIf VBStrings.InStr(sLeftA, appclass.cSub.GetDrsumString("SCRIPTM_027")) <> 0 Then
                iDfPosi = VBStrings.InStr(sLeftA, appclass.cSub.GetDrsumString("SCRIPTM_027"))
                sRightA = VBStrings.Mid(sLeftA, iDfPosi + CInt(appclass.cSub.GetDrsumString("SCRIPTO_DataC")))
                sResult = "RV"
                sResult = sResult & sRightA
            End If
        End If

        DisplayToShikiData = sResult

    End Function

    ''' <summary>
    ''' Edits the selected local item. Its list index is passed in through scrpara1, which matches
    ''' its postdata index because local items come first in the list.
    ''' </summary>
    Private Sub CalcEdit()

        If CheckCalcShow() = True Then
            Exit Sub
        End If

        If ListView_Calc.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        scrpara1 = ListView_Calc.SelectedIndices(0)

        Dim frm As AfterCalcManualDialog = New AfterCalcManualDialog(appclass)

        Try
            frm.ShowDialog()
        Finally
            If frm IsNot Nothing Then
                frm.Dispose()
            End If
        End Try

        ' A result of 1 means the item changed: the document is rewritten and the list rebuilt so
        ' the new name shows. Otherwise the selection is restored.
        If scrpara1 = 1 Then
            Call CalcAnapplication()
            Call InitCalc()
        Else
            ListView_Calc.Items(ListView_Calc.SelectedItems(0).Index).Selected = True
        End If

        ListView_Calc.Focus()

    End Sub

    ''' <summary>
    ''' Deletes the selected local item. selNo serves both as the list index and as the postdata
    ''' index, which holds because InitCalc puts local items first.
    ''' </summary>
    Private Sub CalcDel()
        Dim selNo As Integer
        Dim dfFlag As Boolean
        With ListView_Calc
            If .SelectedItems.Count > 0 Then

                selNo = .SelectedItems(0).Index
                dfFlag = True

                ' A check result of 1 for the item's id and name blocks the deletion, and no
                ' message is shown.
                If appclass.cSub.ItemIdSumConditionAndLayoutCheck(1, postdata.PostList(selNo).ListId, postdata.PostList(selNo).ListName) = 1 Then
                    dfFlag = False
                End If

                If dfFlag = True Then
                    Dim msgchk As Integer = MsgBox(appclass.cSub.GetDrsumString("MSG_076") & .SelectedItems(0).Text & appclass.cSub.GetDrsumString("MSG_056"), MsgBoxStyle.Information Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
                    If msgchk = MsgBoxResult.Yes Then
                        Call PostDeleteDisplay(selNo)
                        .Items(selNo).Remove()
                        ' After removal, the item now at the same index is selected, or the one
                        ' before it when the last item was removed. For example, deleting index 2
                        ' of 3 leaves 2 items, and since 1 is less than 2, index 1 is selected.
                        If .Items.Count <> 0 Then
                            If .Items.Count - 1 < selNo Then selNo = selNo - 1
                            .Focus()
                            .Items(selNo).Selected = True
                            .Items(selNo).Focused = True
                        End If
                    End If
                End If

                ' Runs whether or not the user confirmed, so the document always matches postdata
                ' afterwards.
                Call CalcAnapplication()

            End If
        End With
    End Sub
    ''' <summary>
    ''' Returns True, and shows MSG_136, when calculation editing must be blocked: that is unless
    ''' RunCheck(0) returns 1 or the document already holds post items. The function's default of
    ''' False means editing is allowed.
    ''' </summary>
    Private Function CheckCalcShow() As Boolean
        Dim retCode As Integer = appclass.cNowDoc.RunCheck(0)
        If appclass.cNowDoc.GetPostListCount() <> 0 Then
            retCode = 1
        End If
        If retCode <> 1 Then
            CheckCalcShow = True
            MsgBox(appclass.cSub.GetDrsumString("MSG_136"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
        End If
    End Function

    ''' <summary>
    ''' Refused while any stored outside item is in use; otherwise it clears the page and stores
    ''' "0", a count with no records.
    ''' </summary>
    Private Sub Button_Cancellation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancellation.Click

        If CancellationCheck() = True Then
            Exit Sub
        End If
        TextBox_Outside_Server.Clear()
        TextBox_Outside_DataBase.Clear()
        TextBox_Outside_Table.Clear()
        ListView_Outside.Items.Clear()
        appclass.cNowDoc.SetExtItemInfo("0")
    End Sub

    Private Sub Button_Outside_tableChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Outside_tableChange.Click
        If CancellationCheck() Then
            Exit Sub
        End If
        Call GuideTable()
    End Sub

    Private Sub ToolStrip_Outside1_Allcheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Outside1_Allcheck.Click
        Call ListviewAllCheck(ListView_Outside)
    End Sub

    Private Sub ToolStrip_Outside1_Alluncheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Outside1_Alluncheck.Click
        Call ListviewAllUnCheck(ListView_Outside)
    End Sub

    ''' <summary>
    ''' Opens the total-type dialog for the first selected outside item.
    ''' </summary>
    Private Sub Context_Outside_TotalType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Context_Outside_TotalType.Click
        Call OutsideTotaltypeShow(ListView_Outside, ListView_Outside.SelectedItems(0))
    End Sub

    ''' <summary>
    ''' Unchecking With also unchecks AllWith, so AllWith can never remain on by itself.
    ''' </summary>
    Private Sub CheckBox_ExtSearchInfoWith_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_ExtSearchInfoWith.CheckedChanged
        If CheckBox_ExtSearchInfoWith.Checked = True Then
            CheckBox_ExtSearchInfoAllWith.Enabled = True
        Else
            CheckBox_ExtSearchInfoAllWith.Enabled = False
            CheckBox_ExtSearchInfoAllWith.Checked = False
        End If
    End Sub

    Private Sub ListView_Outside_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView_Outside.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim p As Point = ListView_Outside.PointToClient(Cursor.Position)
            Dim lvi As ListViewItem = ListView_Outside.GetItemAt(p.X, p.Y)
            If IsNothing(lvi) Then Exit Sub
            ' The outside Tag sections are split on "*@/-*-*": section 2 holds field 1 from the
            ' API row, and no menu is offered when it is "VARCHAR".
            Dim sp() As String = Split(CType(lvi.Tag, String), "*@/-*-*")
            If sp(2).Equals("VARCHAR") Then Exit Sub
            Context_Outside.Show(ListView_Outside, p)
        End If
    End Sub

    Private Sub ListView_Outside_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView_Outside.KeyDown
        ' Ctrl+A checks every outside item and Ctrl+R unchecks them all.
        If e.Control = True And e.KeyCode = System.Windows.Forms.Keys.A Then
            Call ListviewAllCheck(ListView_Outside)
            Exit Sub
        End If
        If e.Control = True And e.KeyCode = System.Windows.Forms.Keys.R Then
            Call ListviewAllUnCheck(ListView_Outside)
            Exit Sub
        End If
    End Sub

    Private Sub TextBox_Outside_Table_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox_Outside_Table.KeyDown
        ' AndAlso calls CancellationCheck only after Enter is pressed; an empty table name loads
        ' nothing.
        If e.KeyCode = System.Windows.Forms.Keys.Enter AndAlso Not CancellationCheck() Then
            If TextBox_Outside_Table.Text.Length > 0 Then
                Call CreateOutSideItemList()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the table picker with this form as owner argument, then reloads the field list from
    ''' whatever the table box holds once the picker closes.
    ''' </summary>
    Private Sub GuideTable()

        Dim frm As ExtlistDialog = New ExtlistDialog(appclass, Me)
        Try
            frm.ShowDialog()
        Finally
            If frm IsNot Nothing Then
                frm.Dispose()
            End If
        End Try

        If TextBox_Outside_Table.Text.Length > 0 Then
            Call CreateOutSideItemList()
        End If
    End Sub

    ''' <summary>
    ''' Lists the table's fields and marks the ones stored in the document. Each API line is
    ''' tab-separated: field 0 is the name, field 1 is compared with "VARCHAR", and field 3 equal to
    ''' "0" gives type 5 with the Outside_005 label, while any other value gives type 1 with the
    ''' Outside_001 label. Empty lines are skipped.
    ''' </summary>
    Private Sub CreateOutSideItemList()
        Dim rowData() As String = New String(6) {}
        ListView_Outside.Items.Clear()

        Dim sv As String = TextBox_Outside_Server.Text
        Dim db As String = TextBox_Outside_DataBase.Text
        Dim tb As String = TextBox_Outside_Table.Text

        Dim rsapi As DatalizerApi = New DatalizerApi(appclass, appclass.cNowDoc)
        Dim res As String = rsapi.RsGetExFiledList(sv, db, tb)
        rsapi.Dispose()

        Dim type As String
        Dim sp2() As String
        Dim sp() As String = Split(res, Environment.NewLine)
        For i As Integer = 0 To UBound(sp)
            If sp(i).Length < 1 Then Continue For
            sp2 = Split(sp(i), vbTab)
            Dim lvi As New ListViewItem(sp2(0))

            If sp2(3).Equals("0") Then
                lvi.SubItems.Add(appclass.cSub.GetDrsumString("Outside_005"))
                type = 5
            Else
                lvi.SubItems.Add(appclass.cSub.GetDrsumString("Outside_001"))
                type = 1
            End If

            rowData(0) = ""
            rowData(1) = sp2(0)
            rowData(2) = sv
            rowData(3) = db
            rowData(4) = tb
            rowData(5) = ""
            rowData(6) = ""
            ' The Tag is the seven tab fields (blank, name, server, database, table, blank,
            ' blank), "*@/-*-*", the type, "*@/-*-*", and API field 1. A fourth section is added
            ' below.
            lvi.Tag = String.Join(vbTab, rowData) & "*@/-*-*" & type & "*@/-*-*" & sp2(1)
            ListView_Outside.Items.Add(lvi)
        Next

        Dim tempName As String = ""
        Dim sp3() As String
        ' Each stored record after element 0 marks the first list item whose name equals its field
        ' 1, and appends "<field 5>*-/@*<field 0>" as the Tag's fourth section. When the previous
        ' record had the same name, the entry is joined to that section with a comma instead, so
        ' only consecutive records are merged onto one item.
        Dim getItemInfo As String = appclass.cNowDoc.GetExtItemInfo()
        If getItemInfo.Length > 0 Then
            sp = Split(getItemInfo, "*@/-*")
            For i As Integer = 1 To UBound(sp)
                sp2 = Split(sp(i), vbTab)
                For Each lvi As ListViewItem In ListView_Outside.Items
                    If lvi.Text.Equals(sp2(1)) Then
                        lvi.Checked = True
                        sp3 = Split(CType(lvi.Tag, String), "*@/-*-*")
                        If tempName.Equals(sp2(1)) Then
                            lvi.Tag += "," & sp2(5) & "*-/@*" & sp2(0)
                            ' The label key is "Outside_00" followed by field 5 as an integer; for
                            ' example, "3" gives "Outside_003".
                            lvi.SubItems(1).Text += "," & appclass.cSub.GetDrsumString("Outside_00" & Integer.Parse(sp2(5)))
                        Else
                            lvi.Tag += "*@/-*-*" & sp2(5) & "*-/@*" & sp2(0)
                            lvi.SubItems(1).Text = appclass.cSub.GetDrsumString("Outside_00" & Integer.Parse(sp2(5)))
                        End If
                        tempName = sp2(1)
                        Exit For
                    End If
                Next
            Next
        End If

        ' Items with no stored record have only three sections; each gets its type as the fourth
        ' section, so an unchecked type-5 item ends in "*@/-*-*5".
        For Each lvi As ListViewItem In ListView_Outside.Items
            sp = Split(CType(lvi.Tag, String), "*@/-*-*")
            If sp.Length < 4 Then
                lvi.Tag += "*@/-*-*" & sp(1)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Refused while any stored outside item is in use. Each comma-separated entry in a checked
    ''' item's fourth section becomes one record: the tab fields from section 0, with field 5 set to
    ''' the entry's type and field 0 set to its id when one is present. The records are joined with
    ''' "*@/-*" after a leading count.
    ''' </summary>
    Private Sub OutsideAnapplication()

        If CancellationCheck() = True Then
            Exit Sub
        End If
        Dim tempData As String = String.Empty
        Dim sp(), sp2(), sp3() As String
        Dim c As Integer

        For Each lvi As ListViewItem In ListView_Outside.CheckedItems
            sp = Split(CType(lvi.Tag, String), "*@/-*-*")
            sp2 = Split(sp(0), vbTab)
            sp3 = Split(sp(3), ",")
            For i As Integer = 0 To UBound(sp3)
                Dim sp4() As String = Split(sp3(i), "*-/@*")
                If sp4.Length > 1 Then
                    sp2(0) = sp4(1)
                End If
                sp2(5) = sp4(0)
                If tempData.Length < 1 Then
                    tempData = String.Join(vbTab, sp2)
                Else
                    tempData += "*@/-*" & String.Join(vbTab, sp2)
                End If
                c += 1
            Next
        Next

        ' For one newly checked type-1 item the result is
        ' "1*@/-*<tab>name<tab>server<tab>db<tab>table<tab>1<tab>"; with nothing checked it is
        ' just "0".
        If tempData.Length > 0 Then
            tempData = c & "*@/-*" & tempData
        Else
            tempData = c
        End If

        If CheckBox_RightJoin.Checked = True Then
            appclass.cNowDoc.SetExtRightJoin(1)
        Else
            appclass.cNowDoc.SetExtRightJoin(0)
        End If

        If CheckBox_ExtSearchInfoWith.Checked = True Then
            appclass.cNowDoc.SetExtSearchInfoWith(1)
        Else
            appclass.cNowDoc.SetExtSearchInfoWith(0)
        End If

        If CheckBox_ExtSearchInfoAllWith.Checked = True Then
            appclass.cNowDoc.SetExtSearchInfoAllWith(1)
        Else
            appclass.cNowDoc.SetExtSearchInfoAllWith(0)
        End If

        appclass.cNowDoc.SetExtSearchSQL(TextBox_ExtSearchSQL.Text)

        ' The item info is saved last, after the flags and the SQL, and the list is then rebuilt
        ' so each Tag carries the ids now stored; the item list dialog is refreshed if it is open.
        appclass.cNowDoc.SetExtItemInfo(tempData)

        Call CreateOutSideItemList()

        If appclass.frmItemListDialog IsNot Nothing Then
            appclass.frmItemListDialog.DocumentLoad()
        End If
    End Sub

    ''' <summary>
    ''' Returns True as soon as any stored record's id (field 0) gets a check result of 1. An empty
    ''' or count-only info string returns False.
    ''' </summary>
    Private Function CancellationCheck() As Boolean
        Dim getItemInfo As String = appclass.cNowDoc.GetExtItemInfo()
        If getItemInfo.Length > 0 Then
            Dim sp() As String = Split(getItemInfo, "*@/-*")
            For i As Integer = 1 To UBound(sp)
                If sp(i).Length < 1 Then
                    Continue For
                End If
                Dim sp2() As String = Split(sp(i), vbTab)
                If appclass.cSub.ItemIdSumConditionAndLayoutCheck(1, Integer.Parse(sp2(0)), "") = 1 Then
                    CancellationCheck = True
                    Exit For
                End If
            Next
        End If
    End Function

    Private Sub OutsideTotaltypeShow(ByVal lv As ListView, ByVal lvi As ListViewItem)

        ' Positions the dialog near the cursor: the cursor's point within the list view, offset by
        ' 20 and 80 from the form's location. The item is passed in through comListViewitem.
        Dim p As Point = lv.PointToClient(Cursor.Position)
        Dim frm As OutsideTotaldialog = New OutsideTotaldialog(appclass)
        frm.Location = New Point(Me.Location.X + p.X + 20, Me.Location.Y + p.Y + 80)
        frm.comListViewitem = lvi
        Try
            frm.ShowDialog()
        Finally
            If frm IsNot Nothing Then
                frm.Dispose()
            End If
        End Try

    End Sub

    Private Sub ListviewAllCheck(ByVal lv As ListView)
        For Each lvi As ListViewItem In lv.Items
            lvi.Checked = True
        Next
    End Sub

    Private Sub ListviewAllUnCheck(ByVal lv As ListView)
        For Each lvi As ListViewItem In lv.Items
            lvi.Checked = False
        Next
    End Sub


End Class
