' A dialog where the user names a post-calculation item and picks its total and sum-total
' references from lists built from the current document's dimensions. The constructor keeps the
' shared add-in object. On Load, InitializeCtrl sets the title and icon from comType, and
' InitializeLoad fills ListView3, ListView1 and ListView2 according to the mode values in calcCtl.
' Selecting a row copies its label into TextBox_Total or TextBox_SumTotal. OK cuts the label at
' its first "(", brackets the rest and writes it to calcCtl.scrpara2 and scrpara3. comType must be
' set before the form loads, because Load reads it.
Imports Datalizer.AddinDatalizerClass

Public Class AfterCaclRatioDialog
    ''' <summary>
    ''' Shared add-in object; every calculation setting this dialog reads or writes goes through its
    ''' calcCtl.
    ''' </summary>
    Dim appclass As AddinDatalizerClass
    Private comtypex As Integer

    Public Sub New(ByVal app As AddinDatalizerClass)
        ' この呼び出しは、Windows フォーム デザイナに必要です。
        InitializeComponent()
        appclass = app
        ' すべての初期化が InitializeComponent 呼び出しの後に行われ得ます。
        appclass.frmUtility.FormOpacity(Me)

    End Sub
    ''' <summary>
    ''' Order matters: controls and title are set up before the lists are filled and any row is
    ''' auto-selected.
    ''' </summary>
    Private Sub fAfterCalculation2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitializeCtrl()
        InitializeLoad()
    End Sub
    '-----------------------------------------------
    'OKボタン
    '-----------------------------------------------
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim msg As String
        ' Despite its name, bError True means "still valid, keep going"; each failed check sets it
        ' False so later checks and the close are skipped.
        Dim bError As Boolean = True
        Dim inspos As Integer
        Dim ret As Boolean

        ' The name is stored before any validation, so it is kept even when the dialog stays open.
        appclass.calcCtl.scrpara4 = TextBox_ItemName.Text

        ' A True result from the name check stops the OK path, leaving the dialog open.
        ret = appclass.calcCtl.PostCalcNameCheck(1, TextBox_ItemName.Text, -1, -1)
        If ret = True Then
            bError = False
        End If


        If bError = True Then
            ' The total is only required when ListView3 was filled, which depends on the mode in
            ' InitializeLoad.
            If ListView3.Items.Count <> 0 Then
                If TextBox_Total.Text.Length > 0 Then
                    msg = TextBox_Total.Text
                    ' Labels are built as prefix, number, then "(name)"; keeping the text before
                    ' the first "(" gives e.g. "[X1]" for "X1(Sales)".
                    inspos = InStr(msg, "(")
                    If inspos <> 0 Then
                        msg = Strings.Left(msg, inspos - 1)
                    End If
                    appclass.calcCtl.scrpara2 = "["
                    appclass.calcCtl.scrpara2 = appclass.calcCtl.scrpara2 & msg
                    appclass.calcCtl.scrpara2 = appclass.calcCtl.scrpara2 & "]"
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_080"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                    bError = False
                End If
            End If
        End If

        If bError = True Then
            ' One sum-total text serves both lists, since selecting in either list writes the same
            ' text box.
            If ListView1.Items.Count <> 0 Or ListView2.Items.Count <> 0 Then
                If TextBox_SumTotal.Text.Length > 0 Then
                    msg = TextBox_SumTotal.Text
                    inspos = InStr(msg, "(")
                    If inspos <> 0 Then
                        msg = Strings.Left(msg, inspos - 1)
                    End If
                    appclass.calcCtl.scrpara3 = "["
                    appclass.calcCtl.scrpara3 = appclass.calcCtl.scrpara3 & msg
                    ' Same condition under which InitializeLoad lists every dimension item; here
                    ' the reference gets "-1", e.g. "Y2(Area)" becomes "[Y2-1]".
                    If appclass.calcCtl.scrpara1 = 4 Or appclass.calcCtl.scrpara1 = 5 Or appclass.calcCtl.scrpara7 = 1 Then
                        appclass.calcCtl.scrpara3 = appclass.calcCtl.scrpara3 & "-1"
                    End If
                    appclass.calcCtl.scrpara3 = appclass.calcCtl.scrpara3 & "]"
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_080"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                    bError = False
                End If
            End If
        End If

        If bError = True Then
            ' scrpara1 is reset to 0 only on this success path.
            appclass.calcCtl.scrpara1 = 0
            Me.Close()
        End If

    End Sub
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Clearing the other list's selection raises this event with nothing selected; this guard
        ' makes that a no-op.
        If ListView1.SelectedItems.Count < 1 Then Return
        Dim lvi As ListViewItem
        lvi = ListView1.SelectedItems.Item(0)

        TextBox_SumTotal.Text = lvi.Text
        ' Keeps at most one of ListView1 and ListView2 selected, so the text box always matches
        ' the visible selection.
        ListView2.SelectedItems.Clear()

    End Sub
    Private Sub ListView2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        If ListView2.SelectedItems.Count < 1 Then Return
        Dim lvi As ListViewItem
        lvi = ListView2.SelectedItems.Item(0)

        TextBox_SumTotal.Text = lvi.Text
        ListView1.SelectedItems.Clear()

    End Sub
    Private Sub ListView3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView3.SelectedIndexChanged
        If ListView3.SelectedItems.Count < 1 Then Return
        Dim lvi As ListViewItem
        lvi = ListView3.SelectedItems.Item(0)

        TextBox_Total.Text = lvi.Text

    End Sub
    Private Sub InitializeCtrl()
        appclass.frmColorSetting.ColorSetting(Me)

        ' An empty ContextMenu replaces the text boxes' default right-click edit menu.
        TextBox_ItemName.ContextMenu = New ContextMenu
        TextBox_Total.ContextMenu = New ContextMenu
        TextBox_SumTotal.ContextMenu = New ContextMenu

        ' comType 0 picks one title and icon pair; any other value picks the second.
        If comType = 0 Then
            Me.Text = appclass.cSub.GetDrsumString("SCRIPTP_002")
            Me.Icon = My.Resources.kousei
        Else
            Me.Text = appclass.cSub.GetDrsumString("SCRIPTP_004")
            Me.Icon = My.Resources.zenkou
        End If

    End Sub
    Private Sub InitializeLoad()
        Dim lvi As ListViewItem
        Dim msg1 As String
        Dim msg2 As String
        Dim i As Integer
        Dim j As Integer
        Dim s1 As Integer
        Dim para As String()

        TextBox_Total.Clear()
        TextBox_SumTotal.Clear()

        ListView3.Items.Clear()
        ' Dimension 3 items are offered when scrpara1 is 1, 3 or 5, or when scrpara5 is 1.
        If appclass.calcCtl.scrpara1 = 1 Or appclass.calcCtl.scrpara1 = 3 Or appclass.calcCtl.scrpara1 = 5 Or appclass.calcCtl.scrpara5 = 1 Then
            msg1 = appclass.cSub.GetDrsumString("SCRIPTS_002")
            j = 0
            For i = 0 To appclass.cNowDoc.GetJigenSuu(3) - 1
                ' Skipped items do not advance j, so numbering stays contiguous: with item 1 of 3
                ' skipped, the labels are 1 and 2.
                If (appclass.cSub.IsExtLinkItemOrDatalizerCalcItemId(appclass.cNowDoc.GetJigenId(3, i))) Then Continue For
                para = {msg1, CStr(j + 1), "(", appclass.cNowDoc.GetJigen3(3, i, 1), ")"}
                lvi = New ListViewItem(String.Concat(para))
                lvi.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata(3, i))
                ListView3.Items.Add(lvi)
                j = j + 1
            Next
            ' A single candidate is preselected, and the selection handler then fills
            ' TextBox_Total.
            If ListView3.Items.Count = 1 Then
                ListView3.Items(0).Selected = True
            End If
        End If

        ListView1.Items.Clear()
        If appclass.calcCtl.scrpara1 = 2 Or appclass.calcCtl.scrpara1 = 3 Then

            msg1 = appclass.cSub.GetDrsumString("SCRIPTS_003")
            msg2 = appclass.cSub.GetDrsumString("SCRIPTS_004")
            ' The upper bound stops one short, so the last item of dimension 1 is left out; with 4
            ' items, indices 0 to 2 are listed, and with none the loop does not run.
            For s1 = 0 To appclass.cNowDoc.GetJigenSuu(1) - 2
                para = {msg1, CStr(s1 + 1), msg2, "(", appclass.cNowDoc.GetJigen3(1, s1, 1), ")"}
                lvi = New ListViewItem(String.Concat(para))
                lvi.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata(1, s1))
                ListView1.Items.Add(lvi)
            Next
            msg1 = appclass.cSub.GetDrsumString("SCRIPTS_005")
            msg2 = appclass.cSub.GetDrsumString("SCRIPTS_006")
            For s1 = 0 To appclass.cNowDoc.GetJigenSuu(2) - 2
                para = {msg1, CStr(s1 + 1), msg2, "(", appclass.cNowDoc.GetJigen3(2, s1, 1), ")"}
                lvi = New ListViewItem(String.Concat(para))
                lvi.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata(2, s1))
                ListView2.Items.Add(lvi)
            Next
            ' A fixed extra entry is appended after the dimension rows of each list.
            ListView1.Items.Add(appclass.cSub.GetDrsumString("SCRIPTS_007"))
            ListView2.Items.Add(appclass.cSub.GetDrsumString("SCRIPTS_008"))

        ElseIf appclass.calcCtl.scrpara6 <> 0 Then
            ' A scrpara6 of 1 puts the single preselected entry in ListView1; any other nonzero
            ' value puts it in ListView2.
            If appclass.calcCtl.scrpara6 = 1 Then
                ListView1.Items.Add(appclass.cSub.GetDrsumString("SCRIPTS_007"))
                ListView1.Items(0).Selected = True
            Else
                ListView2.Items.Add(appclass.cSub.GetDrsumString("SCRIPTS_008"))
                ListView2.Items(0).Selected = True
            End If
        End If

        ' This block is not exclusive with the ones above, so its rows are appended to whatever
        ' those branches already added.
        If appclass.calcCtl.scrpara1 = 4 Or appclass.calcCtl.scrpara1 = 5 Or appclass.calcCtl.scrpara7 = 1 Then

            msg1 = appclass.cSub.GetDrsumString("SCRIPTS_009")
            msg2 = appclass.cSub.GetDrsumString("SCRIPTS_010")
            ' Unlike the branch for scrpara1 2 or 3, this bound includes every item of dimension
            ' 1.
            For s1 = 0 To appclass.cNowDoc.GetJigenSuu(1) - 1
                para = {msg1, CStr(s1 + 1), msg2, "(", appclass.cNowDoc.GetJigen3(1, s1, 1), ")"}
                lvi = New ListViewItem(String.Concat(para))
                lvi.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata(1, s1))
                ListView1.Items.Add(lvi)
            Next

            msg1 = appclass.cSub.GetDrsumString("SCRIPTS_011")
            msg2 = appclass.cSub.GetDrsumString("SCRIPTS_012")
            For s1 = 0 To appclass.cNowDoc.GetJigenSuu(2) - 1
                para = {msg1, CStr(s1 + 1), msg2, "(", appclass.cNowDoc.GetJigen3(2, s1, 1), ")"}
                lvi = New ListViewItem(String.Concat(para))
                lvi.ImageIndex = appclass.frmUtility.GetTypeImageIndex(appclass.cNowDoc.GetJigenKata(2, s1))
                ListView2.Items.Add(lvi)
            Next
            If ListView1.Items.Count = 1 Then
                ListView1.Items(0).Selected = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Read by InitializeCtrl during Load, so it must be assigned between construction and showing
    ''' the form.
    ''' </summary>
    Public Property comType() As Integer
        Get
            Return comtypex
        End Get
        Set(ByVal value As Integer)
            comtypex = value
        End Set
    End Property


End Class
