'------------------------------------------------------------------------------
'<summary>
'ダイアログをポップアップしている最中に他のウィンドウをクリックした場合
'全てのダイアログを終了する
'</summary>
'------------------------------------------------------------------------------
''' <summary>
''' Popup listing comparison operators for one search condition node. CommonTreeView, CommonNode and
''' CommonForm must be set before the form loads, because Load reads CommonNode.Tag.
''' </summary>
Public Class OperatorDialog
    ''' <summary>
    ''' Application object giving access to the current document, shared utilities and other forms;
    ''' it is set once in the constructor.
    ''' </summary>
    Dim appclass As AddinDatalizerClass
    Private comTree As TreeView
    Private comNode As TreeNode
    ''' <summary>
    ''' Backing field for CommonForm; the value 0 makes a double-click refresh the search-condition
    ''' form's extraction display.
    ''' </summary>
    Private comForm As Integer


    ''' <summary>
    ''' Stores the application object and applies its form opacity setting after the designer
    ''' controls are built.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        '----------------------------------
        appclass = app
        'Formの透過処理
        appclass.frmUtility.FormOpacity(Me)

    End Sub

    'フォームがロードされた時の処理
    Private Sub fOperator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The caller's tree selects the node being edited; its Tag is split by the system
        ' condition delimiter, where field 2 names the dimension and field 3 holds the stored
        ' operator number.
        CommonTreeView.SelectedNode = CommonNode

        With CommonNode

            Dim kensuu As Integer
            Dim strFlag As Integer = 0


            Dim nodearrayData() As String = Split(.Tag, appclass.cSub.GetSystemCondDelmit)

            '条件:等しい、等しくないの場合は桁数、属性に関わらず全ての条件を表示する

            Dim kata As String = appclass.cNowDoc.GetJigenKata2(nodearrayData(2))

            ' Only VARCHAR and CHAR set flag 0; every other type name, including unknown ones,
            ' sets 1.
            Select Case kata

                Case "VARCHAR", "CHAR"
                    strFlag = 0

                Case "INTEGER", "INT", "NUMERIC", "DECIMAL", "REAL", "DOUBLE", "FLOAT"
                    strFlag = 1

                Case "DATE", "TIME", "TIMESTAMP"
                    strFlag = 1

                Case Else
                    strFlag = 1
            End Select

            ' Flag 0 lists 18 operators; otherwise only the first 10 are listed and the form is
            ' resized to 130 by 192.
            If strFlag = 0 Then
                kensuu = 18 'MAX

            Else
                kensuu = 10
                Me.Size = New Size(130, 192)
            End If

            Me.TreeView1.Nodes.Clear()
            'フォームに表示するノードを追加します。
            Dim node As TreeNode
            For i As Integer = 1 To kensuu

                ' Captions are looked up by key, and "0#" pads to two digits after the literal
                ' "Condition_0", so i = 3 gives "Condition_003" and i = 12 gives "Condition_012".
                node = New TreeNode(appclass.cSub.GetDrsumString("Condition_0" & Format$(i, "0#")))
                Me.TreeView1.Nodes.Add(node)

            Next

            '初期選択値の設定
            If nodearrayData(3).Equals("0") Then
                ' A stored operator number of "0" selects the first entry.
                Me.TreeView1.SelectedNode = Me.TreeView1.Nodes.Item(0)

            Else
                ' The stored number is 1-based and the tree nodes are 0-based, so "9" selects
                ' Nodes(8).
                Dim cnt As Integer = nodearrayData(3) - 1

                Me.TreeView1.SelectedNode = Me.TreeView1.Nodes.Item(cnt)

            End If

        End With

    End Sub

    'ダイアログ以外のウィンドウをアクティブにしたときの処理
    Private Sub fOperator_Deactivate(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Deactivate

        ' Any deactivation, such as clicking another window, closes the popup; exceptions raised
        ' by Close are ignored.
        Try
            Me.Close()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Node選択
    ''' </summary>
    Private Sub TreeView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick

        Try

            With Me.CommonNode


                Dim selectIndex As Integer
                Dim jigenKoumoku As String
                Dim jigenCnt As String

                ' If no operator is selected or the edited node or its Tag is missing, the method
                ' returns here; these exits come before the final Close, so the popup stays open.
                Dim SelectNode As TreeNode = Me.TreeView1.SelectedNode
                Dim nowNode As TreeNode = Me.CommonNode

                If SelectNode Is Nothing = True Then
                    Exit Sub
                End If
                If nowNode Is Nothing = True Then
                    Exit Sub
                End If
                If nowNode.Tag Is Nothing = True Then
                    Exit Sub
                End If

                '選択したインデックスを取得 　※先頭が０なのでインクリメント
                selectIndex = SelectNode.Index + 1

                '項目と桁数を分ける
                Dim nowNodearrayData() As String = Split(nowNode.Tag, appclass.cSub.GetSystemCondDelmit)


                '次元の桁数を取得
                jigenCnt = appclass.cNowDoc.GetJigen2(nowNodearrayData(2))

                '次元の型を取得
                jigenKoumoku = appclass.cNowDoc.GetJigenKata2(nowNodearrayData(2))

                '条件の値を初期化
                If nowNodearrayData(4).Length > 0 Then


                    ' The Tag is only rewritten when field 4 is non-empty; with an empty field 4
                    ' the refresh and Close below still run. clickFlag is the previously stored
                    ' operator number, converted from the Tag text.
                    Dim clickFlag As Integer = nowNodearrayData(3)

                    '選択した条件の種類(1:等しい、2:等しくない,3:前方一致,4～8:文字列一部検索,9～10日付検索)
                    Select Case selectIndex
                        '7～8(%A%...)を選択した時
                        Case 7 To 8

                            '前の条件が7～8の場合は条件の値を変更しない
                            If clickFlag = 7 Or clickFlag = 8 Then


                                ' Switching between 7 and 8 keeps field 5 as it is; only the
                                ' operator number and the node text are rebuilt.
                                nowNodearrayData(3) = selectIndex

                                ' The fields are rejoined with the same delimiter into the Tag,
                                ' and the node's visible text is rebuilt from that Tag.
                                nowNode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, nowNodearrayData)
                                '条件文作成
                                nowNode.Text = appclass.frmUtility.SearchTextMaking(nowNode.Tag)

                                '前の条件が7～8以外の場合は条件の値を初期化
                            Else


                                nowNodearrayData(3) = selectIndex
                                ' Coming from any other operator, field 5 is reset to a string of
                                ' two double-quote characters.
                                nowNodearrayData(5) = """"""


                                nowNode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, nowNodearrayData)
                                '条件文作成
                                nowNode.Text = appclass.frmUtility.SearchTextMaking(nowNode.Tag)


                            End If

                            '9～10を選択した時
                        Case 9 To 10


                            ' Both branches reset field 5 when 9 or 10 is chosen, whatever the
                            ' previous operator was.
                            If clickFlag = 9 Or clickFlag = 10 Then

                                nowNodearrayData(3) = selectIndex
                                nowNodearrayData(5) = """"""


                                nowNode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, nowNodearrayData)
                                '条件文作成
                                nowNode.Text = appclass.frmUtility.SearchTextMaking(nowNode.Tag)

                                '前の条件が9～10以外の場合は条件の値を初期化
                            Else

                                nowNodearrayData(3) = selectIndex
                                nowNodearrayData(5) = """"""


                                nowNode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, nowNodearrayData)
                                '条件文作成
                                nowNode.Text = appclass.frmUtility.SearchTextMaking(nowNode.Tag)

                            End If

                        Case Else


                            '日付項目の場合
                            If clickFlag = 9 Or clickFlag = 10 Then

                                ' Leaving operator 9 or 10 for any other number keeps only the
                                ' part of field 4 before the first comma, e.g. "A,B" becomes "A",
                                ' and field 5 is reset.
                                Dim strings() As String = Split(nowNodearrayData(4), ",")

                                nowNodearrayData(3) = selectIndex
                                nowNodearrayData(4) = strings(0)
                                nowNodearrayData(5) = """"""


                                nowNode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, nowNodearrayData)
                                '条件文作成
                                nowNode.Text = appclass.frmUtility.SearchTextMaking(nowNode.Tag)

                                '前の条件が9～10以外の場合は条件の値を初期化
                            Else

                                nowNodearrayData(3) = selectIndex
                                nowNodearrayData(5) = """"""


                                nowNode.Tag = String.Join(appclass.cSub.GetSystemCondDelmit, nowNodearrayData)
                                '条件文作成
                                nowNode.Text = appclass.frmUtility.SearchTextMaking(nowNode.Tag)

                            End If
                    End Select


                End If

                ' When CommonForm is 0, the search-condition form's extraction display is
                ' refreshed after the edit.
                If Me.CommonForm = 0 Then
                    appclass.frmSearchCondition.ExtractionConditions_Display()
                End If

            End With

        Catch ex As Exception
            ' Any exception is reported in a message box, and the popup still closes below.
            MsgBox("ERROR: " & ex.Message)

        End Try

        Me.Close()

    End Sub


    ''' <summary>
    ''' The caller's tree; Load makes CommonNode its selected node.
    ''' </summary>
    Public Property CommonTreeView() As TreeView
        Get
            Return Me.comTree
        End Get
        Set(ByVal Value As TreeView)
            Me.comTree = Value
        End Set

    End Property

    ''' <summary>
    ''' The condition node whose Tag is read on load and rewritten on double-click.
    ''' </summary>
    Public Property CommonNode() As TreeNode
        Get
            Return Me.comNode
        End Get
        Set(ByVal Value As TreeNode)
            Me.comNode = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by the caller; 0 triggers the extraction display refresh after a double-click.
    ''' </summary>
    Public Property CommonForm() As Integer
        Get
            Return Me.comForm
        End Get
        Set(ByVal Value As Integer)
            Me.comForm = Value
        End Set
    End Property

End Class
