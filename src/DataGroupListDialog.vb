''' <summary>
''' Lists the data groups of the add-in's current document in ListView1 and routes toolbar and
''' context-menu commands to dialogs that create, edit, preview or delete them. DocumentLoad reads
''' one delimited string from appclass.cNowDoc, turns each record into a row, and stores the raw
''' record in that row's Tag. Every later handler splits the Tag again to find the title and type
''' code. Each dialog helper shows its dialog modally and then calls DocumentLoad, so the list is
''' rebuilt after every change. Rows with type codes 8, 9 or 10 can be previewed and deleted but not
''' edited.
''' </summary>
Public Class DataGroupListDialog

    '''--------------------------------------------------------------------------
    ''' <summary>
    '''     Datalizerクラス定義 </summary>
    '''--------------------------------------------------------------------------
    Private appclass As AddinDatalizerClass

    '''--------------------------------------------------------------------------
    ''' <summary>
    '''     コンストラクタ </summary>
    '''--------------------------------------------------------------------------
    Public Sub New(ByVal app As Datalizer.AddinDatalizerClass)

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app

    End Sub

    Private Sub DataGroupListDialog_Load(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles MyBase.Load
        ' InitializeCtrl has an empty body, so the list contents come entirely from the
        ' DocumentLoad call inside InitializeLoad.
        InitializeCtrl()
        InitializeLoad()

    End Sub

    Private Sub ToolStripButton_DataGroup_Click(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) _
                                                Handles ToolStripButton_DataGroup.Click
        ' The toolbar passes id 1 with empty data; DataGroupEdit passes id 2 together with the
        ' selected record.
        DataGroupSetting(1, "")
    End Sub

    Private Sub ToolStripButton_DataGroupDate_Click(ByVal sender As System.Object, _
                                                    ByVal e As System.EventArgs) _
                                                    Handles ToolStripButton_DataGroupDate.Click
        ' The first argument picks the dialog variant: 0 here and for edits of type-2 rows, 1 for
        ' the numeric button and for type-3 rows.
        DataGroupDateSetting(0, 1, "")
    End Sub

    Private Sub ToolStripButton_DataGroupNumeric_Click(ByVal sender As System.Object, _
                                                       ByVal e As System.EventArgs) _
                                                       Handles ToolStripButton_DataGroupNumeric.Click
        DataGroupDateSetting(1, 1, "")
    End Sub

    Private Sub ToolStripButton_CommonDataGroup_Click(ByVal sender As System.Object, _
                                                      ByVal e As System.EventArgs) _
                                                      Handles ToolStripButton_CommonDataGroup.Click
        ' The common pattern dialog gets a fixed 1, and the list is reloaded after it closes, like
        ' the other dialog helpers.
        DataCommonShow()
    End Sub

    Private Sub ToolStripButton_Reference_Click(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) _
                                                Handles ToolStripButton_Reference.Click
        ' Reference, Edit and Delete, on the toolbar and the context menu alike, act only on the
        ' first selected row and do nothing when no row is selected.
        If ListView1.SelectedItems.Count > 0 Then
            DataGroupReference(ListView1.SelectedItems(0).Tag)
        End If
    End Sub

    Private Sub ToolStripButton_Edit_Click(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) _
                                           Handles ToolStripButton_Edit.Click
        If ListView1.SelectedItems.Count > 0 Then
            DataGroupEdit(ListView1.SelectedItems(0).Tag)
        End If
    End Sub

    Private Sub ToolStripButton_Delete_Click(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) _
                                             Handles ToolStripButton_Delete.Click
        If ListView1.SelectedItems.Count > 0 Then
            DataGroupDelete(ListView1.SelectedItems(0).Tag)
        End If
    End Sub

    Private Sub ContextMenuStrip_Reference_Click(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) _
                                                 Handles ContextMenuStrip_Reference.Click
        If ListView1.SelectedItems.Count > 0 Then
            DataGroupReference(ListView1.SelectedItems(0).Tag)
        End If
    End Sub

    Private Sub ContextMenuStrip_Edit_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
                                            Handles ContextMenuStrip_Edit.Click
        If ListView1.SelectedItems.Count > 0 Then
            DataGroupEdit(ListView1.SelectedItems(0).Tag)
        End If
    End Sub

    Private Sub ContextMenuStrip_Delete_Click(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) _
                                              Handles ContextMenuStrip_Delete.Click
        If ListView1.SelectedItems.Count > 0 Then
            DataGroupDelete(ListView1.SelectedItems(0).Tag)
        End If
    End Sub

    Private Sub ListView1_MouseUp(ByVal sender As System.Object, _
                              ByVal e As System.Windows.Forms.MouseEventArgs) _
                              Handles ListView1.MouseUp
        Dim StrWork2 As String()
        Dim StrWork As String()

        ' Only a right-click is handled here. The menu's Edit entry follows the row under the
        ' cursor, while the menu commands themselves act on ListView1.SelectedItems(0).
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim item As ListViewItem
            Dim pos As Point

            ' Cursor.Position is in screen coordinates, so it is converted to ListView1 client
            ' coordinates for both the hit test and the menu position.
            pos = ListView1.PointToClient(System.Windows.Forms.Cursor.Position)
            item = ListView1.GetItemAt(pos.X, pos.Y)
            ' Clicking empty space shows no menu at all.
            If item Is Nothing Then
                Exit Sub
            End If
            ' The Tag holds header fields, then '*@/-*' plus a tab, then the value part. The
            ' header splits on '*@/-*' into title, qualifier and type code (index 2).
            StrWork = Split(item.Tag, "*@/-*" & vbTab)
            StrWork2 = Split(StrWork(0), "*@/-*")

            ' DataGroupEdit has no path for codes 8, 9 and 10, so Edit is disabled for them; the
            ' same test is repeated in ListView1_SelectedIndexChanged for the toolbar button.
            If "8".Equals(StrWork2(2)) _
                Or "9".Equals(StrWork2(2)) _
                Or "10".Equals(StrWork2(2)) _
            Then
                ContextMenuStrip_Edit.Enabled = False
            Else
                ContextMenuStrip_Edit.Enabled = True
            End If
            ContextMenuStrip1.Show(ListView1, pos)
        End If
    End Sub

    Private Sub InitializeCtrl()

    End Sub

    Private Sub InitializeLoad()
        DocumentLoad()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole list from cNowDoc.GetDataGroup(). It runs at load and after each dialog
    ''' or deletion, so changes to the document's groups appear only after one of those calls.
    ''' </summary>
    Private Sub DocumentLoad()
        Dim StrGroup As String
        Dim StrWork3 As String()
        Dim StrWork2 As String()
        Dim StrWork As String()

        With ListView1
            Dim item As ListViewItem
            Dim StrType As String
            Dim StrName As String
            ' Clearing comes before the empty check, so an empty group string leaves an empty list
            ' rather than stale rows.
            .Items.Clear()
            StrGroup = appclass.cNowDoc.GetDataGroup()
            If StrGroup.Length < 1 Then
                Exit Sub
            End If
            .BeginUpdate()

            ' Records are separated by '*@/-*-*'. Empty pieces, such as the one after a trailing
            ' separator, are skipped by the length check below.
            StrWork = Split(StrGroup, "*@/-*-*")


            For ii = 0 To UBound(StrWork)

                If StrWork(ii).Length >= 1 Then
                    StrWork2 = Split(StrWork(ii), "*@/-*" & vbTab)
                    StrWork3 = Split(StrWork2(0), "*@/-*")
                    StrType = String.Empty
                    StrName = String.Empty

                    ' For example, the header 'Sales*@/-*Q1*@/-*2' shows as 'Sales(Q1)' with image
                    ' 1 and the COMMON_122 label; with an empty qualifier it shows just 'Sales'.
                    If StrWork3(1).Length < 1 Then
                        StrType = StrWork3(0)
                    Else
                        StrType = StrWork3(0) & "(" & StrWork3(1) & ")"
                    End If

                    item = New ListViewItem(StrType)

                    ' Codes 8, 9 and 10 reuse the images 0, 1 and 2 of codes 1, 2 and 3 but share
                    ' the COMMON_120 label. Any other code gets an empty second column and the
                    ' default image index.
                    Select Case StrWork3(2)
                        Case "1"
                            item.ImageIndex = 0
                            StrName = appclass.cSub.GetDrsumString("COMMON_121")
                        Case "2"
                            item.ImageIndex = 1
                            StrName = appclass.cSub.GetDrsumString("COMMON_122")
                        Case "3"
                            item.ImageIndex = 2
                            StrName = appclass.cSub.GetDrsumString("COMMON_123")
                        Case "8"
                            item.ImageIndex = 0
                            StrName = appclass.cSub.GetDrsumString("COMMON_120")
                        Case "9"
                            item.ImageIndex = 1
                            StrName = appclass.cSub.GetDrsumString("COMMON_120")
                        Case "10"
                            item.ImageIndex = 2
                            StrName = appclass.cSub.GetDrsumString("COMMON_120")
                    End Select
                    item.SubItems.Add(StrName)
                    ' The full record, value part included, is kept in Tag for reference, edit and
                    ' delete.
                    item.Tag = StrWork(ii)
                    .Items.Add(item)
                End If
            Next ii
            .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' The dialog is shown modally and the list is reloaded however it closes. An exception from
    ''' either step is caught without action, and Finally disposes the dialog.
    ''' </summary>
    Private Sub DataGroupSetting(ByVal id As Integer, ByVal data As String)
        Dim Dialog As DataGroupDialog

        Dialog = New DataGroupDialog(appclass, id, data)

        Try
            Dialog.ShowDialog()
            DocumentLoad()
        Catch ex As Exception
        Finally
            If Dialog IsNot Nothing Then
                Dialog.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same pattern as DataGroupSetting; type and id are passed through to
    ''' DataGroupDateDialog unchanged.
    ''' </summary>
    Private Sub DataGroupDateSetting(ByVal type As Integer, ByVal id As Integer, ByVal data As String)
        Dim Dialog As DataGroupDateDialog

        Dialog = New DataGroupDateDialog(appclass, type, id, data)

        Try
            Dialog.ShowDialog()
            DocumentLoad()
        Catch ex As Exception
        Finally
            If Dialog IsNot Nothing Then
                Dialog.Dispose()
            End If
        End Try

    End Sub

    Private Sub DataCommonShow()
        Dim Dialog As DataCommonPatternDialog

        Dialog = New DataCommonPatternDialog(appclass, 1)

        Try
            Dialog.ShowDialog()
            DocumentLoad()
        Catch ex As Exception
        Finally
            If Dialog IsNot Nothing Then
                Dialog.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Builds preview data from a record and shows it in DataGroupPreviewdialog. Codes 1 to 3
    ''' preview the stored value part with comID "1", while codes 8 to 10 fetch their data from
    ''' DatalizerApi.RsDataPattern with comID "0".
    ''' </summary>
    Private Sub DataGroupReference(ByVal value As String)
        Dim StrWork2 As String()
        Dim StrWork3 As String()
        Dim StrValue As String = String.Empty
        Dim StrTitle As String
        Dim StrID As String = String.Empty

        StrWork2 = Split(value, "*@/-*" & vbTab)
        StrWork3 = Split(StrWork2(0), "*@/-*")
        StrTitle = StrWork3(0)
        Select Case StrWork3(2)
            Case "1"
                StrID = "1"
                StrValue = StrWork2(1)
            Case "2"
                StrID = "1"
                StrValue = StrWork2(1)
            Case "3"
                StrID = "1"
                StrValue = StrWork2(1)
            Case "8", "9", "10"
                Dim id As Integer
                StrID = "0"

                ' The id passed to RsDataPattern depends on the code: 8 gives 6, 9 gives 4 and 10
                ' gives 8, each call with the title and two zero arguments.
                Select Case StrWork3(2)
                    Case "8"
                        id = 6
                    Case "9"
                        id = 4
                    Case "10"
                        id = 8
                End Select

                ' A fresh DatalizerApi on the current document is created for each preview and
                ' disposed straight after the call.
                Dim Dapi As New DatalizerApi(appclass, appclass.cNowDoc)
                StrValue = Dapi.RsDataPattern(id, StrTitle, 0, 0)
                Dapi.Dispose()
        End Select

        ' An empty value, whether from either source or from an unlisted code, shows nothing. The
        ' preview opens 250 pixels right of and 80 pixels below this form's location and is owned
        ' by this form.
        If StrValue.Length > 0 Then
            Dim dialog As New DataGroupPreviewdialog(appclass)

            dialog.comTitle = StrTitle
            dialog.comID = StrID
            dialog.comType = StrWork3(2)
            dialog.comData = StrValue
            dialog.Location = New Point(Me.Location.X + 250, Me.Location.Y + 80)
            dialog.Owner = Me
            Try
                dialog.ShowDialog()
            Catch ex As Exception
            Finally
                If dialog IsNot Nothing Then
                    dialog.Dispose()
                End If
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Maps a record's type code to its edit dialog with id 2 and the full record. Code 1 goes to
    ''' DataGroupSetting; codes 2 and 3 go to DataGroupDateDialog with type 0 and 1, matching the
    ''' Date and Numeric toolbar buttons. Other codes, including 8 to 10, do nothing.
    ''' </summary>
    Private Sub DataGroupEdit(ByVal data As String)
        Dim StrWork As String()
        Dim StrWork2 As String()

        StrWork = Split(data, "*@/-*" & vbTab)
        StrWork2 = Split(StrWork(0), "*@/-*")

        If StrWork2.Length > 1 Then
            Select Case StrWork2(2)
                Case "1"
                    DataGroupSetting(2, data)
                Case "2"
                    DataGroupDateSetting(0, 2, data)
                Case "3"
                    DataGroupDateSetting(1, 2, data)
                Case Else
                    ' Nothing to do
            End Select
        End If

    End Sub

    Private Sub DataGroupDelete(ByVal data As String)
        Dim StrWork As String()
        Dim StrWork2 As String()

        StrWork = Split(data, "*@/-*" & vbTab)
        StrWork2 = Split(StrWork(0), "*@/-*")
        ' The prompt is the title followed by the MSG_056 text. DefaultButton2 makes Cancel the
        ' default, so pressing Enter does not go ahead.
        Dim Result As Integer = MsgBox(StrWork2(0) & " " & appclass.cSub.GetDrsumString("MSG_056"), _
                                       MsgBoxStyle.OkCancel Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, _
                                       appclass.cSub.GetDrsumString("MSG_000"))

        ' 1 is the OK result. The title is passed to SetDataGroupUpdate with 2 and empty data, and
        ' the list is then reloaded.
        If Result = 1 Then
            appclass.cNowDoc.SetDataGroupUpdate(2, StrWork2(0), "")
            DocumentLoad()
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, _
                                               ByVal e As System.EventArgs) _
                                               Handles ListView1.SelectedIndexChanged
        Dim StrWork As String()
        Dim StrWork2 As String()

        ' With no selection, the Edit button keeps whatever state it last had.
        If ListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        StrWork = Split(ListView1.SelectedItems(0).Tag, "*@/-*" & vbTab)
        StrWork2 = Split(StrWork(0), "*@/-*")

        If "8".Equals(StrWork2(2)) _
            Or "9".Equals(StrWork2(2)) _
            Or "10".Equals(StrWork2(2)) _
        Then
            ToolStripButton_Edit.Enabled = False
        Else
            ToolStripButton_Edit.Enabled = True
        End If
    End Sub
End Class
