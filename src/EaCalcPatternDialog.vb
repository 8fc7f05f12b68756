' A dialog for adding or reloading a calculation pattern entry: it offers a list of pattern radio
' buttons and a combo box of candidate items, then writes the user's choices back as one
' tab-separated record. Load first builds both controls, then picks a default pattern or restores
' a saved record, depending on the mode number given to the constructor. The combo box and
' comSummarylist are filled together so that they share indexes, and each radio button's Tag keeps
' its parsed fields. Apply, run from OK, checks the input and stores the record.
Option Strict Off
Option Explicit On

Public Class EaCalcPatternDialog
    Private appclass As Datalizer.AddinDatalizerClass
    ''' <summary>
    ''' Mode read by InitializeLoad: 0 preselects pattern 1, 1 restores the saved record for
    ''' comColumnID and locks the title, and 2 leaves the controls as built.
    ''' </summary>
    Private comID As Integer
    ''' <summary>
    ''' Column id as a string. It is left out of the combo box, parsed as an integer for the name
    ''' check and the record lookup, and written as the record's first field unless comID is 0.
    ''' </summary>
    Private comColumnID As String
    ''' <summary>
    ''' Item ids parallel to ComboBox_Summary.Items, so combo index i maps to comSummarylist(i).
    ''' </summary>
    Private comSummarylist As New ArrayList

    Public Sub New(ByVal app As Datalizer.AddinDatalizerClass, ByVal id As Integer, ByVal cid As String)
        MyBase.New()

        'この呼び出しはデザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        comID = id
        comColumnID = cid

        ' These fixed sizes override the designer layout after InitializeComponent has run.
        Me.Size = New Drawing.Size(736, 680)
        Me.GroupBox_Pattern.Size = New Drawing.Size(706, 446)
        Me.Panel1.Location = New Drawing.Point(1, 203)

    End Sub

    Private Sub EaCalcPatternDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles MyBase.Load

        '追加時は演算単位デフォルトから始める
        Call InitializeCtrl()
        ' Must follow InitializeCtrl, because it selects among the radio buttons and combo items
        ' that InitializeCtrl creates.
        Call InitializeLoad()

    End Sub

    Private Sub Button_Ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles Button_Ok.Click

        Dim flg As Boolean

        ' Apply returns the default False when any check fails, so the dialog stays open.
        flg = Apply
        If flg = True Then
            Me.Close()
        End If

    End Sub

    Private Sub InitializeCtrl()

        Call CreateSummaryComboBox()
        Call CreateEaCalcPatternList()

        TextBox_Title.Focus()

    End Sub

    Private Sub InitializeLoad()
        Select Case comID

            Case 0
                Call SetSelectCalcPattern(1)
            Case 1
                Me.TextBox_Title.Enabled = False
                Call Reconstruction()
            Case 2

        End Select


    End Sub

    Private Sub CreateSummaryComboBox()
        Dim cid As String = String.Empty
        Dim flg As Integer
        Dim i As Integer

        Me.ComboBox_Summary.Items.Clear()
        For i = 0 To appclass.cNowDoc.GetJigenSuu(3) - 1
            cid = appclass.cNowDoc.GetJigenId(3, i)

            flg = appclass.cSub.IsItemListId(cid)
            ' Any other code passes, so only items without the skipped codes can be chosen.
            If flg = 1 Or flg = 2 Or flg = 5 Or flg = 6 Then
                '数値型、自由形式型
                Continue For
            End If
            ' The edited column itself is excluded, so it cannot be picked as its own item.
            If comColumnID.Equals(cid) Then
                Continue For
            End If
            ' The combo item and its id are added in the same step to keep their indexes aligned
            ' for Apply and Reconstruction.
            Me.ComboBox_Summary.Items.Add(appclass.cNowDoc.GetJigen(3, i))
            comSummarylist.Add(cid)
        Next

        If Me.ComboBox_Summary.Items.Count > 0 Then
            ' Preselecting the first item means Apply only sees index -1 when the list is empty.
            Me.ComboBox_Summary.SelectedIndex = 0
        Else
            '単位リストなし
        End If

        Exit Sub

    End Sub

    Private Sub CreateEaCalcPatternList()
        Dim eaApi As Datalizer.DatalizerApi = Nothing
        Dim buff As String
        Dim dataArray() As String
        Dim clmArray() As String
        Dim rb As System.Windows.Forms.RadioButton

        Dim count As Integer
        Dim xpos As Integer
        Dim ypos As Integer
        Dim i As Integer

        '座標については後で考慮
        Dim rb_x11 As Integer
        Dim rb_y11 As Integer
        Dim rb_x10 As Integer
        Dim rb_y10 As Integer
        Dim rb_x01 As Integer
        Dim rb_y01 As Integer
        Dim rb_x00 As Integer
        Dim rb_y00 As Integer
        Dim rb_h As Integer

        Dim count11 As Integer
        Dim count10 As Integer
        Dim count01 As Integer
        Dim count00 As Integer

        Try
            eaApi = New DatalizerApi(appclass, appclass.cNowDoc)

            ' Each line of the result holds fields separated by "*@/-*": field 0 is a numeric
            ' order key, 1 is the label, and 2 and 3 are "0"/"1" flags that choose the button's
            ' group.
            buff = eaApi.RsGetEaCalcPatternList()
            If buff.Length > 0 Then

                ' Buttons go into four groups at x 170 or 410 and y 40 or 210, and each new button
                ' in a group sits 20 pixels below the previous one.
                rb_x01 = 170
                rb_y01 = 40
                rb_x11 = 410
                rb_y11 = 40
                rb_x00 = 170
                rb_y00 = 210
                rb_x10 = 410
                rb_y10 = 210
                rb_h = 20

                Dim w As Integer

                Dim h As Integer
                w = 180
                h = 16
                Dim calcArray() As String
                xpos = 0
                ypos = 0

                'ソートして仮にする
                calcArray = Strings.Split(buff, System.Environment.NewLine)
                ' Holds one slot per split piece. Empty pieces, such as the one after a trailing
                ' newline, leave their slot unset and are skipped below.
                Dim sortarray(calcArray.Length - 1) As String
                For count = 0 To UBound(calcArray)
                    If calcArray(count).Length < 1 Then
                        Continue For
                    End If
                    clmArray = Strings.Split(calcArray(count), "*@/-*")
                    ' The key is zero-padded to three digits so that a string sort follows numeric
                    ' order, e.g. "7" becomes "007" and sorts before "012". A non-numeric key
                    ' throws and is reported by the Catch.
                    sortarray(count) = String.Format("{0:000}", Integer.Parse(clmArray(0))) & "*@/-*-*" & _
                                       calcArray(count)
                Next

                '優先表示をおにする
                Array.Sort(sortarray)

                For count = 0 To UBound(sortarray)

                    If String.IsNullOrEmpty(sortarray(count)) Then
                        Continue For
                    End If

                    ' Splitting on the longer prefix separator gives back the original line in
                    ' dataArray(1).
                    dataArray = Strings.Split(sortarray(count), "*@/-*-*")
                    clmArray = Strings.Split(dataArray(1), "*@/-*")

                    ' Flags 0,0 go to (170,40), 0,1 to (410,40), 1,0 to (170,210) and 1,1 to
                    ' (410,210). For example, a third 1,0 entry lands at (170, 210+20*2=250). Any
                    ' other pair gets no button.
                    If "0".Equals(clmArray(2)) _
                            AndAlso "0".Equals(clmArray(3)) Then
                        xpos = rb_x01
                        ypos = rb_y01 + (rb_h * count01)
                        count01 = count01 + 1
                    ElseIf "0".Equals(clmArray(2)) _
                            AndAlso "1".Equals(clmArray(3)) Then
                        xpos = rb_x11
                        ypos = rb_y11 + (rb_h * count11)
                        count11 = count11 + 1
                    ElseIf "1".Equals(clmArray(2)) _
                            AndAlso "0".Equals(clmArray(3)) Then
                        xpos = rb_x00
                        ypos = rb_y00 + (rb_h * count00)
                        count00 = count00 + 1
                    ElseIf "1".Equals(clmArray(2)) _
                            AndAlso "1".Equals(clmArray(3)) Then
                        xpos = rb_x10
                        ypos = rb_y10 + (rb_h * count10)
                        count10 = count10 + 1
                    Else
                        Continue For
                    End If

                    rb = New System.Windows.Forms.RadioButton

                    rb.Text = clmArray(1)
                    rb.AutoSize = True
                    rb.AutoEllipsis = True
                    rb.Location = New System.Drawing.Point(xpos, ypos)
                    ' The whole field array is kept in Tag, and the Set/GetSelectCalcPattern
                    ' methods read Tag(0) as the pattern id.
                    rb.Tag = clmArray
                    rb.ForeColor = Drawing.Color.Black

                    Me.GroupBox_Pattern.Controls.Add(rb)

                Next count

            End If
            Exit Sub
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
            Me.Button_Ok.Enabled = False
        Finally
            ' Runs even after an error. Errors are reported and saving is disabled, since the
            ' list may show only the buttons created before the failure.
            eaApi.Dispose()
        End Try

    End Sub

    Private Function Apply() As Boolean
        Dim id As Integer
        Dim eadata(5) As String
        Dim unitId As Integer
        Dim eaid As Integer
        Dim ret As Boolean

        '演算単位が入力できるか
        If appclass.frmUtility.CheckInputItemName(1, Me.TextBox_Title.Text) = True Then
            Exit Function
        End If

        ' The combo index is used both for the comSummarylist lookup and for GetSortId below.
        unitId = Me.ComboBox_Summary.SelectedIndex
        If (unitId < 0) Then
            Exit Function
        End If

        id = -1
        ' An empty column id passes -1 to the duplicate name check.
        If Me.comColumnID.Length <> 0 Then
            id = CInt(Me.comColumnID)
        End If

        '重複チェック
        If appclass.calcCtl.PostCalcNameCheck(1, Me.TextBox_Title.Text, -1, id) = True Then
            Exit Function
        End If

        If comSummarylist.Count > 0 Then
            eaid = CInt(comSummarylist.Item(Me.ComboBox_Summary.SelectedIndex))
        Else
            eaid = 0
        End If

        ' Mode 0 writes an empty id field, and the other modes reuse the column id.
        If Me.comID = 0 Then
            eadata(0) = String.Empty
        Else
            eadata(0) = comColumnID
        End If

        eadata(1) = Me.TextBox_Title.Text
        ' This is empty when no pattern button is checked.
        eadata(2) = GetSelectCalcPattern()
        eadata(3) = CStr(eaid)
        eadata(4) = appclass.cNowDoc.GetJigen2(eaid)
        eadata(5) = CStr(appclass.cNowDoc.GetSortId(3, 1, unitId))

        ' Field order is id, title, pattern id, item id, GetJigen2 of that id and sort id.
        ' Reconstruction reads fields 1 to 3 back by these positions.
        appclass.cNowDoc.AddPostCalPatterInfo(String.Join(vbTab, eadata))

        Return True

    End Function

    Private Function Reconstruction() As Boolean
        Dim data As String
        Dim datas() As String
        Dim i As Integer
        Dim st As Integer

        '削除時のカラムIDを知らないと行けない。
        If comColumnID.Length < 1 Then
            Exit Function
        End If

        '再更新演算精度の読み込み
        data = appclass.cNowDoc.GetPostCalPatterInfoData(Integer.Parse(comColumnID))
        If data.Length < 1 Then
            Exit Function
        End If

        datas = Strings.Split(data, ControlChars.Tab)

        Me.TextBox_Title.Text = datas(1)            'タイトル
        ' An empty pattern field leaves every radio button unchecked.
        If datas(2).Length > 0 Then
            SetSelectCalcPattern(Integer.Parse(datas(2)))
        End If

        '単位のセット
        st = -1
        For i = 0 To comSummarylist.Count - 1
            ' If no id matches, st stays -1 and the combo box ends up with no selection, so Apply
            ' exits until the user picks an item.
            If datas(3).Equals(comSummarylist.Item(i)) Then
                st = i
                Exit For
            End If
        Next
        Me.ComboBox_Summary.SelectedIndex = st

        Return True

    End Function

    '演算パターンの設定
    Private Function SetSelectCalcPattern(ByVal id As Integer) As Boolean
        Dim rb As System.Windows.Forms.RadioButton
        Dim cont As System.Windows.Forms.Control

        Try
            For Each cont In Me.GroupBox_Pattern.Controls
                ' The type name must be exactly RadioButton, so other controls in the group box
                ' are ignored.
                If "RadioButton".Equals(cont.GetType.Name) Then
                    rb = cont
                    If rb.Tag Is Nothing Then
                        Continue For
                    End If

                    ' Tag(0) is read late bound under Option Strict Off. A parse failure is
                    ' swallowed by the empty Catch, and the loop stops without checking any
                    ' button.
                    If id = Integer.Parse(rb.Tag(0)) Then
                        rb.Checked = True
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

    End Function

    '演算パターンの取得
    Private Function GetSelectCalcPattern() As String
        Dim rb As System.Windows.Forms.RadioButton
        Dim cont As System.Windows.Forms.Control
        Dim rs As String

        rs = String.Empty

        ' Radio buttons in one group box exclude each other, so the first checked one found is the
        ' selection, and its Tag(0) pattern id is returned.
        For Each cont In Me.GroupBox_Pattern.Controls
            If "RadioButton".Equals(cont.GetType.Name) Then
                rb = cont
                If rb.Checked = True Then
                    rs = rb.Tag(0)
                    Exit For
                End If
            End If
        Next

        Return rs
    End Function

End Class
