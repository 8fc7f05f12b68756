' Lets the user pick a saved master pattern from a list and copies its settings into the calling
' OutsideMasterDialog. On load the context menu is cut down to its select entry, and Masterptn
' fills ListView1. Double-click, the Select button and the context menu all call
' SelectMasterPattern. It reads the pattern stored in the chosen row's Tag, writes server,
' database, table, filter, item list and SQL into the owner's controls, then closes the form. The
' DatalizerApi made in the constructor lives until FormClosed disposes it.
#Region "Imports"
Imports System.Windows.Forms
#End Region

Public Class OutsideMasterPatternListDialog

#Region "フィールド"
    Dim appclass As AddinDatalizerClass
    Private cApi As DatalizerApi
    Private comForm As OutsideMasterDialog
    Private masterUtility As Masterptn
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' frm must be an OutsideMasterDialog, because it is assigned to a field of that type and
    ''' SelectMasterPattern writes into that form's controls.
    ''' </summary>
    Sub New(ByVal app As AddinDatalizerClass, ByVal frm As Form)
        InitializeComponent()

        appclass = app
        appclass.frmUtility.FormOpacity(Me)

        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        comForm = frm
        masterUtility = New Masterptn(appclass)
    End Sub
#End Region

#Region "イベント"
    Private Sub OutsideMasterPatternListDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        '初期設定
        InitializeCtrl()
        InitializeLoad()
    End Sub
    Private Sub OutsideMasterPatternListDialog_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        cApi.Dispose()
    End Sub
    Private Sub Button_Select_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Select.Click
        '選択処理
        SelectMasterPattern()
    End Sub
    Private Sub Button_Close_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Close.Click
        '閉じるボタン押下
        Me.Close()
    End Sub
    Private Sub ContextStrip_Select_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ContextStrip_Select.Click
        '選択処理
        SelectMasterPattern()
    End Sub
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListView1.DoubleClick
        '選択処理
        SelectMasterPattern()
    End Sub
    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView1.MouseUp
        'コンテキストメニューの表示
        If e.Button = MouseButtons.Right Then
            Dim lvitem As ListViewItem
            ' The cursor's screen position is turned into list coordinates, so the menu opens at
            ' that point only when the right-click lands on an item.
            Dim pt As System.Drawing.Point = ListView1.PointToClient(System.Windows.Forms.Cursor.Position)
            lvitem = ListView1.GetItemAt(pt.X, pt.Y)
            If lvitem IsNot Nothing Then
                ContextMenuStrip1.Show(ListView1, pt)
            End If
        End If
    End Sub
#End Region

#Region "プロパティ"
#End Region

#Region "パブリックメソッド"
#End Region

#Region "プライベートメソッド"
    '//========================================
    '// メソッド名	：InitializeCtrl()
    '// 機能			：コントロールの初期化
    '// 引数			：なし
    '// 返り値		：なし
    '// 機能説明		：
    '//========================================
    Private Sub InitializeCtrl()
        '初期設定
        ContextStrip_Separator1.Visible = False
        ' Only the select entry stays visible, so patterns cannot be renamed or deleted from this
        ' dialog.
        ContextStrip_Rename.Visible = False
        ContextStrip_Delete.Visible = False
    End Sub
    '//========================================
    '// メソッド名	：InitializeLoad()
    '// 機能			：初期読み込み
    '// 引数			：なし
    '// 返り値		：なし
    '// 機能説明		：
    '//========================================
    Private Sub InitializeLoad()
        'マスターパターンリストの作成
        masterUtility.CreateMasterPatternList(ListView1)
    End Sub
    '//========================================
    '//マスターパターンの選択制御部
    '//========================================
    Private Sub SelectMasterPattern()
        Dim comListViewitem As System.Windows.Forms.ListViewItem
        Dim extMasterPatterninfo As CommonTypeDef.ExtMasterPatternInfo
        Dim workstr() As String
        Dim i As Integer

        extMasterPatterninfo = New CommonTypeDef.ExtMasterPatternInfo

        ' Nothing happens when no row is selected; when several are selected, only the first is
        ' used.
        If ListView1.SelectedItems.Count < 1 Then Exit Sub
        comListViewitem = ListView1.SelectedItems(0)

        ' Each row's Tag is expected to hold an ExtMasterPatternInfo, placed there when the list
        ' was filled.
        extMasterPatterninfo = CType(comListViewitem.Tag, CommonTypeDef.ExtMasterPatternInfo)

        'マスターパターンの反映
        comForm.TextBox_Server.Text = extMasterPatterninfo.ServerName
        comForm.TextBox_DataBase.Text = extMasterPatterninfo.DataBaseName
        comForm.TextBox_Table.Text = extMasterPatterninfo.TableName

        ' Only the text before the first comma of WhereItems goes into the filter box; an empty
        ' WhereItems gives an empty box.
        workstr = Split(extMasterPatterninfo.WhereItems, ",")
        comForm.TextBox_Shibori.Text = workstr(0)

        ' The owner's item list is replaced, not appended to.
        comForm.ListView_Item.Items.Clear()
        For i = 0 To extMasterPatterninfo.SelectItems.Count - 1
            ' Each entry reads "first,second": second becomes the row text, and the subitem is
            ' first, or second when first is empty. For example, "Alias,Code" gives Code/Alias and
            ' ",Code" gives Code/Code; an entry without a comma makes workstr(1) throw.
            workstr = Split(CType(extMasterPatterninfo.SelectItems.Item(i), String), ",")
            comListViewitem = New System.Windows.Forms.ListViewItem(workstr(1))
            If workstr(0).Length < 1 Then
                comListViewitem.SubItems.Add(workstr(1))
            Else
                comListViewitem.SubItems.Add(workstr(0))
            End If
            comForm.ListView_Item.Items.Add(comListViewitem)
        Next

        comForm.TextBox_SQL.Text = extMasterPatterninfo.SearchData
        ' Applying a pattern always switches the owner's output option to Radio_Output1.
        comForm.Radio_Output1.Checked = True

        '画面を閉じる
        Me.Close()
    End Sub
#End Region

End Class
