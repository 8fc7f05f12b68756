' Shows the available groups as a checklist and returns the checked group names as one
' colon-separated string through CommonData. The caller sets CommonData before the form loads so
' the matching rows start checked, then reads it after the dialog closes. Rows are built from the
' tab-separated lines of appclass.cSub.GroupNameList; when that list is empty, cApi.RsGetGroupList
' is called first. Refresh and F5 call the API again before rebuilding the rows, and the cApi
' created in the constructor is disposed when the form closes.
Option Strict On
Option Explicit On

Public Class GroupListDialog
    Private appclass As AddinDatalizerClass
    Private cApi As DatalizerApi
    ''' <summary>
    ''' Colon-separated group names backing CommonData: the preselection on the way in and the
    ''' checked result after OK.
    ''' </summary>
    Private comData As String

    Public Sub New(ByVal app As AddinDatalizerClass)
        InitializeComponent()
        Me.appclass = app
        appclass.frmUtility.FormOpacity(Me)
        ' Bound to the document current at construction; it lives until FormClosed disposes it.
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
    End Sub

    Private Sub fGroupList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        appclass.frmColorSetting.ColorSetting(Me)
        Call Me.ListViewItemReLoad()
    End Sub

    Private Sub GroupListDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        cApi.Dispose()
    End Sub

    Private Sub GroupListDialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.F5 Then
            ' The API call comes before the rebuild so that the rows show the newly requested list
            ' rather than the old one.
            Call Me.GroupListReLoad()
            Call Me.ListViewItemReLoad()
            Return
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim menuList As String = String.Empty

        'クリックしたアイテムをリストアップ
        For Each itm As ListViewItem In Me.ListView1.CheckedItems
            ' SubItems(0) is the item's own text, the group name from the first tab field.
            menuList &= itm.SubItems(0).Text & ":"
        Next

        ' Checked groups A and C give "A:C:", trimmed here to "A:C"; with nothing checked the
        ' result stays an empty string.
        If menuList.Length > 0 Then
            '最後の":"を取る
            menuList = menuList.Substring(0, menuList.Length - 1)
        End If

        Me.comData = menuList
        Me.Close()
    End Sub


    Private Sub Button_AllSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_AllSelect.Click
        Call Me.ListViewItemAllSelect()
    End Sub

    Private Sub Button_AllRelease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_AllRelease.Click
        Call Me.ListViewItemAllRelease()
    End Sub

    Private Sub Button_ReLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_ReLoad.Click
        Call Me.ListViewItemReLoad()
    End Sub
    Private Sub ToolStripButton_Reflash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Reflash.Click
        Call Me.GroupListReLoad()
        Call Me.ListViewItemReLoad()
    End Sub

    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        'Ctrl+A ListView全てのチェックフラグを付ける
        If e.Control And (e.KeyCode = Keys.A) Then
            Call Me.ListViewItemAllSelect()
            Return
        End If

        'Ctrl+R ListView全てのチェックフラグを外す
        If e.Control And (e.KeyCode = Keys.R) Then
            Call Me.ListViewItemAllRelease()
            Return
        End If

        'Ctrl+I ListView全てのチェックフラグを反転する
        If e.Control And (e.KeyCode = Keys.I) Then
            Call Me.ListViewItemAllReversal()
            Return
        End If
    End Sub

    Private Sub ListViewItemAllSelect()
        For Each itm As ListViewItem In Me.ListView1.Items
            itm.Checked = True
        Next
    End Sub

    Private Sub ListViewItemAllRelease()
        For Each itm As ListViewItem In Me.ListView1.CheckedItems
            itm.Checked = False
        Next
    End Sub

    Private Sub ListViewItemAllReversal()
        For Each itm As ListViewItem In Me.ListView1.Items
            If itm.Checked = True Then
                itm.Checked = False
            Else
                itm.Checked = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Cleared first so that repeated reloads never duplicate rows.
    ''' </summary>
    Private Sub ListViewItemReLoad()
        Me.ListView1.Items.Clear()

        'ListViewの表示
        Try

            ' The API is only called when no list is cached, so a reload can reuse a list fetched
            ' earlier.
            If Me.appclass.cSub.GroupNameList.Length = 0 Then
                If Me.cApi.RsGetGroupList("") < 0 Then
                    Return
                End If

                ' A return code of "P0040" closes the dialog.
                If Me.cApi.RsApiReturn.Equals("P0040") Then
                    Close()
                End If

            End If
            ' Each line is "name<Tab>description" and ends with a newline, so the split leaves one
            ' empty trailing element.
            Dim groupList() As String = Split(Me.appclass.cSub.GroupNameList, Environment.NewLine)
            Dim cmdList() As String = Split(Me.CommonData, ":")

            ' Stopping at Length - 2 skips that trailing element: for "A<Tab>x" & NewLine &
            ' "B<Tab>y" & NewLine the split yields three elements and rows are built for indices 0
            ' and 1.
            For groupLoop As Integer = 0 To groupList.Length - 2
                Dim DataList() As String = Split(groupList(groupLoop), vbTab)

                Dim itm As New ListViewItem(DataList(0))
                Me.ListView1.Items.Add(itm)

                ' A line without a tab makes DataList(1) throw; the catch below then ends loading,
                ' and rows added earlier stay.
                itm.SubItems.Add(DataList(1))

                ' A row is checked when its name equals any entry of the preselection string.
                For cmdLoop As Integer = 0 To cmdList.Length - 1
                    If DataList(0).Equals(cmdList(cmdLoop)) Then
                        itm.Checked = True
                    End If
                Next
            Next
        Catch ex As Exception
            'エラーの時は無視する
        End Try
    End Sub

    ''' <summary>
    ''' Alternates row backgrounds starting with GhostWhite, because lineFlag starts False: rows 1,
    ''' 3, 5 are GhostWhite and rows 2, 4 are Lavender.
    ''' </summary>
    Private Sub ListViewColorChange()
        Dim lineFlag As Boolean

        For Each oItem As ListViewItem In Me.ListView1.Items
            If lineFlag Then
                oItem.BackColor = Color.Lavender
                lineFlag = False
            Else
                oItem.BackColor = Color.GhostWhite
                lineFlag = True
            End If
        Next
    End Sub

    Private Sub GroupListDialog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim cr As Rectangle = Me.ListView1.ClientRectangle
        ' The description column takes the client width minus 218, so a 600-pixel-wide list gives
        ' it 382.
        Me.ListView1.Columns.Item(1).Width = cr.Width - 200 - 18
    End Sub

    Private Sub GroupListReLoad()

        Try
            If Me.cApi.RsGetGroupList("") < 0 Then
                Return
            End If

            If Me.cApi.RsApiReturn.Equals("P0040") Then
                Close()
            End If
        Catch ex As Exception
            'エラーの時は通知する
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    Public Property CommonData() As String
        Get
            Return Me.comData
        End Get

        Set(ByVal value As String)
            Me.comData = value
        End Set
    End Property

End Class
