' Resolves the definition file behind the current selection, closes a linked definition, and sets
' toolbar and context-menu state for the multi-layout dialog. GetXmlFileFileName turns the
' selection on whichever of the three tabs is active into a row index of DataGridView1. It then
' takes that index's entry in the multi-definition file list and matches it against the open
' documents by file id to return their definition file name. LinkTeigiClose may create the layout
' dialog hidden for the duration of the call, and closes the definition only when its file id
' appears once in the list. ChangeToolBarStatus and SetAuthority only switch menu items and
' controls on or off.
Partial Public Class MultiLayoutDailog
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' 選択状態の定義書のアドレスデータを返す
    ''' </summary>
    Private Function GetXmlFileFileName() As String
        ' An empty string is returned whenever the selection cannot be resolved: no selected row,
        ' no tag, a tab other than the first three, or no matching row or document.
        GetXmlFileFileName = String.Empty
        ' -1 means no row found; each tab branch has to set this to a DataGridView1 row index, and
        ' the check after the branches stops on a negative value.
        Dim nIndex As Integer = -1
        Dim cMDFID As String

        If Me.TabControl1.SelectedIndex = 0 Then
            '多重定義ファイル一覧からの選択

            If Me.DataGridView1.SelectedRows.Count < 1 Then
                Exit Function
            End If

            ' On the first tab the grid row index is used directly as the index into the
            ' multi-definition file list, so this relies on the grid rows being in the same order
            ' as that list.
            nIndex = Me.DataGridView1.SelectedRows.Item(0).Index

        ElseIf Me.TabControl1.SelectedIndex = 1 Then
            '連結データから選択
            If Me.DataGridView2.SelectedRows.Count < 1 Then
                Exit Function
            End If

            If Me.DataGridView2.SelectedRows.Item(0).Tag Is Nothing Then
                Exit Function
            Else

                Dim strFid() As String

                ' The tag holds fields joined by "*@/-*"; the second field is the file id compared
                ' against the first cell of each DataGridView1 row, and the first equal row is
                ' taken.
                strFid = Split(Me.DataGridView2.SelectedRows.Item(0).Tag, "*@/-*")

                For Each objRow As DataGridViewRow In Me.DataGridView1.Rows

                    If strFid(1).Equals(objRow.Cells.Item(0).Value) Then
                        nIndex = objRow.Index
                        Exit For
                    End If
                Next

            End If

        ElseIf Me.TabControl1.SelectedIndex = 2 Then
            '結合項目条件

            If Me.DataGrid_JoinField.SelectedRows.Count < 1 Then
                Exit Function
            Else
                If Me.DataGrid_JoinField.SelectedRows.Item(0).Tag Is Nothing Then
                    Exit Function
                Else
                    ' The tag is a JoinFieldInfo whose Id starts with the file id; the part before
                    ' the first underscore is compared, e.g. an Id of "A1_3" is matched as "A1".
                    Dim Jys As CommonTypeDef.JoinFieldInfo = Me.DataGrid_JoinField.SelectedRows.Item(0).Tag
                    Dim strFid() As String
                    strFid = Split(Jys.Id, "_")

                    For Each objRow As DataGridViewRow In Me.DataGridView1.Rows

                        If strFid(0).Equals(objRow.Cells.Item(0).Value) Then
                            nIndex = objRow.Index
                            Exit For
                        End If
                    Next

                End If
            End If
        Else
            Exit Function
        End If

        If nIndex < 0 Then
            Exit Function
        End If

        '現在選択している多重定義ウィンドウのIDを取得
        cMDFID = Me.appclass.cMDoc.GetMultiInfoFileList(nIndex).FileName

        ' Scans the open documents for one whose file id equals the list entry's file name; the
        ' first match wins and its definition file name becomes the result.
        For SetNoDocument As Integer = 0 To Me.appclass.GetDocumentCount() - 1

            Dim cDocFID As String = Me.appclass.GetDocument(SetNoDocument).GetFileId

            If cMDFID.Equals(cDocFID) Then
                GetXmlFileFileName = Me.appclass.GetDocument(SetNoDocument).GetTeiFileName
                Exit For
            End If
        Next

    End Function


    ''' <summary>
    ''' リンク定義書が開かれないようにする
    ''' </summary>
    Public Sub LinkTeigiClose(ByVal fileId As String)

        Dim blClose As Boolean
        Dim cnt As Integer
        Dim LayoutDialogClose As Boolean = False

        ' When no layout dialog exists and the current document has at least one dimension, the
        ' dialog is created and hidden; LayoutDialogClose records that this call opened it, so it
        ' is closed again and TopMost reset at the end.
        If appclass.frmLayoutDialog Is Nothing = True Then
            If appclass.cNowDoc.GetJigenTotal > 0 Then
                ' TopMost keeps this dialog above the layout dialog while it is being shown.
                Me.TopMost = True
                '定義書一覧を表示
                appclass.frmUtility.LayoutDialogShow()
                appclass.frmLayoutDialog.Visible = False
                LayoutDialogClose = True
            End If
        End If

        '多重定義ファイル一覧数分ループする
        For i As Integer = 0 To appclass.cMDoc.GetMultiInfoFileListCount - 1 Step 1

            ' Counts list entries carrying the given file id; a second entry with the same id sets
            ' blClose, which skips the close step below.
            If fileId.Equals(appclass.cMDoc.GetMultiInfoFileList(i).FileName) Then
                cnt = cnt + 1

                If cnt > 1 Then '定義書が複数開かれている場合（最後に開いたもの以外）
                    blClose = True
                    Exit For
                End If
            End If
        Next

        If blClose = False Then
            ' Reached only when the file id occurs at most once in the list; the document is made
            ' current by file id before the close call.
            appclass.SetNowDocumentObjectFileId(fileId)
            appclass.cmdutil.MultiDefinitionClose()
        End If

        If LayoutDialogClose = True Then
            appclass.frmUtility.LayoutDialogClose()
            Me.TopMost = False
        End If

        'フォームが無くなった場合は解放
        If appclass.frmUtility.GetLayoutBaseCount() < 1 Then
            ' When no layout base form remains, all forms are closed with argument 0.
            appclass.frmUtility.AllFormClose(0)
        End If

    End Sub
    ''' <summary>
    ''' Enables the file-select toolbar item and its context-menu counterpart while
    ''' CheckMaxDocumentCount(0) returns False and disables both otherwise, so the two menus always
    ''' agree.
    ''' </summary>
    Private Sub ChangeToolBarStatus()
        '定義書ファイル上限カウントチェック
        If appclass.cSub.CheckMaxDocumentCount(0) = False Then
            Me.ToolStrip_Fileinfo_FileSelect.Enabled = True
            Me.ContextStrip_Fileinfo2_FileSelect.Enabled = True
        Else
            Me.ToolStrip_Fileinfo_FileSelect.Enabled = False
            Me.ContextStrip_Fileinfo2_FileSelect.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' セーブフラグプロパティ
    ''' </summary>
    Public Property ComSaveFlag() As Boolean
        Get
            ' Plain accessor over the saveflag field; reading and writing have no other effect.
            Return Me.saveflag
        End Get
        Set(ByVal RHS As Boolean)
            Me.saveflag = RHS
        End Set
    End Property
    ''' <summary>
    ''' メニューバーの権限(有効無効)を設定
    ''' </summary>
    Private Sub SetAuthority()
        ' Fixed layout: on the toolbar only Close, Separator3 and Extraction stay visible; every
        ' other file item is hidden.
        Me.ToolStrip_Fileinfo_FileSelect.Visible = False
        Me.ToolStrip_Fileinfo_Save.Visible = False
        Me.ToolStrip_FileInfo_Close.Visible = True
        Me.ToolStrip_Fileinfo_Separator1.Visible = False
        Me.ToolStrip_Fileinfo_Lateststate.Visible = False
        Me.ToolStrip_Fileinfo_Transparence.Visible = False
        Me.ToolStrip_Fileinfo_Separator2.Visible = False
        Me.ToolStrip_Fileinfo_Copy.Visible = False
        Me.ToolStrip_Fileinfo_Del.Visible = False
        Me.ToolStrip_Fileinfo_Up.Visible = False
        Me.ToolStrip_Fileinfo_Down.Visible = False
        Me.ToolStrip_Fileinfo_Separator3.Visible = True
        Me.ToolStrip_Extraction.Visible = True

        ' The context menus likewise keep only the Fileinfo2 Close item and Fileinfo2 Separator1
        ' visible.
        Me.ContextStrip_fileinfo_Copy.Visible = False
        Me.ContextStrip_fileinfo_Delete.Visible = False
        Me.ContextStrip_fileinfo_LayoutShow.Visible = False
        Me.ContextStrip_fileinfo_Up.Visible = False
        Me.ContextStrip_fileinfo_Down.Visible = False
        Me.ContextStrip_fileinfo_Separator1.Visible = False
        Me.ContextStrip_fileinfo_Separator2.Visible = False
        Me.ContextStrip_Fileinfo2_FileSelect.Visible = False
        Me.ContextStrip_Fileinfo2_Save.Visible = False
        Me.ContextStrip_Fileinfo2_Close.Visible = True
        Me.ContextStrip_Fileinfo2_Lateststate.Visible = False
        Me.ContextStrip_Fileinfo2_Transparence.Visible = False
        Me.ContextStrip_Fileinfo2_Separator1.Visible = True
        Me.ContextStrip_Fileinfo2_Separator2.Visible = False
        Me.ContextStrip_Fileinfo2_Separator3.Visible = False

        '*** 表示項目抽出 ***
        '一覧
        Me.DataGridView1.Enabled = False
        '演算子
        Me.GroupBox2.Enabled = False
        ' The list grid, the operator group box and both action-type radio buttons are disabled,
        ' so neither the selection nor the operator can be changed here.
        Me.RadioButton_ActionType_Multi.Enabled = False
        Me.RadioButton_ActionType_JoinSum.Enabled = False

        '表示項目
        Me.ToolStrip_Extraction_Up.Visible = False
        Me.ToolStrip_Extraction_Down.Visible = False
        Me.ToolStrip_Extraction_Separator1.Visible = False
        Me.ContextStrip_Extraction_Up.Visible = False
        Me.ContextStrip_Extraction_Down.Visible = False
        ' The extraction move items are hidden and the display-item grid is disabled as well.
        Me.DataGridView2.Enabled = False
    End Sub
End Class
