''' <summary>
''' Dialog that takes a row number typed by the user and reports the result to the sheet through
''' RsOutPara1 (0 on cancel, 1 or 2 when RsInpPara1 is 0, otherwise 3) and RsOutPara2 (the target
''' position, or 0). On load it applies colours, replaces the text box's context menu and calls
''' Init_Pro, which fills the count labels from the Document, sets the OK button's starting state
''' and resets both outputs to 0. While typing, KeyPress admits only digits and Backspace, KeyDown
''' records whether Backspace or Delete was pressed, and TextChanged reformats the number with
''' thousands separators, uses those flags to place the caret, and enables OK only for values up to
''' RowCountMax + 2.
''' </summary>
Public Class RunStatusDialog

#Region "Member(s)"

    Private AppClass As AddinDatalizerClass

    '大本
    Private DocClass As Document
    Private cSheet As SheetDisplay
    Private boolBack As Boolean
    Private boolDelete As Boolean

#End Region

    Public Sub New(ByVal app As AddinDatalizerClass, ByVal doc As Document, ByVal sh As SheetDisplay)
        InitializeComponent()

        ' AppClass must be set before the opacity call below, since that call goes through it.
        Me.AppClass = app

        '透明設定
        Me.AppClass.frmUtility.FormOpacity(Me)

        Me.DocClass = doc
        Me.cSheet = sh
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim iPos As Integer
        Dim sNum As String
        Dim max_val As Integer
        ' RsOutPara1 starts at 1 and is raised to 2 only when the offset position passes the range
        ' check; RsOutPara2 stays 0 unless that check passes.
        If cSheet.RsInpPara1 = 0 Then
            '移動する場合
            cSheet.RsOutPara1 = 1

            sNum = TextBox1.Text
            cSheet.RsOutPara2 = 0
            If sNum.Length <> 0 Then
                sNum = Replace(sNum, ",", "", 1, -1, CompareMethod.Text)
                max_val = DocClass.GetDspRsGyoSuu()
                ' CInt runs on the text with its separators removed; TextChanged disables OK
                ' whenever that text fails Integer.TryParse.
                iPos = CInt(sNum)
                If DocClass.GetSyuukeiLayout = 1 Then
                    ' Adds the same header offset that Init_Pro subtracts for Label5, e.g. entry 5
                    ' with GetJigenJituDispSuu(2) = 3 and GetSyuukeiGyoCnt = 2 gives 10; without
                    ' layout 1 it gives 5 + 3 + 1 = 9.
                    iPos = iPos + DocClass.GetJigenJituDispSuu(2) + DocClass.GetSyuukeiGyoCnt()
                Else
                    iPos = iPos + DocClass.GetJigenJituDispSuu(2) + 1
                End If

                ' 一覧の行数が画面最大表示格子数 + 1(MINT-767応急対応）より少ない場合にのみ更新する(格子数を0にすると落ちる事があるため)
                If iPos < max_val Then
                    ' Reached only when the position is strictly below GetDspRsGyoSuu, e.g. with
                    ' 20 rows a position of 20 leaves RsOutPara2 at 0 and RsOutPara1 at 1.
                    cSheet.RsOutPara2 = iPos

                    cSheet.RsOutPara1 = 2
                End If
            End If
        Else
            '移動しない場合
            cSheet.RsOutPara1 = 3

            sNum = TextBox1.Text
            cSheet.RsOutPara2 = 0
            If sNum.Length <> 0 Then
                sNum = Replace(sNum, ",", "", 1, -1, CompareMethod.Text)
                ' Here the limit is the row count minus one and the stored value is the entry plus
                ' one, e.g. with 20 rows entry 18 stores 19 and entry 19 stores nothing.
                max_val = DocClass.GetDspRsGyoSuu - 1
                iPos = CInt(sNum)

                ' 一覧の行数が画面最大表示格子数 -1(MINT-767応急対応）より少ない場合にのみ更新する(格子数を0にすると落ちる事があるため)
                If iPos < max_val Then
                    cSheet.RsOutPara2 = iPos + 1
                End If
            End If
        End If

        Me.Close()
    End Sub


    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        ' Cancel reports 0, leaving RsOutPara2 at the 0 set by Init_Pro.
        cSheet.RsOutPara1 = 0

        Me.Close()
    End Sub

    '================================================================================
    'Name       : TextBox1_KeyPress
    'Feature    : TextBox
    'Parameter  : ParaInput   - TextBox
    '             ParaOutput  - TextBox
    '================================================================================
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        '0～9とバックスペース以外の時は、イベントをキャンセルする
        If (e.KeyChar Like "[!0-9]" AndAlso e.KeyChar <> ChrW(Keys.Back)) Then
            '（押されたキーが0～9でない場合は、イベントをキャンセルする）
            e.Handled = True
            Exit Sub
        End If
    End Sub

    '================================================================================
    'Name       : TextBox1_TextChanged
    'Feature    : プレーンテキスト変更
    'Parameter  : ParaInput   - TextBox
    '             ParaOutput  - TextBox
    '================================================================================
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Dim sNum As String
        Dim iNum As Integer
        Dim iNumMax As Integer
        Dim iPosBuf As Integer
        Dim iLenBuf As Integer

        '入力文字列
        sNum = TextBox1.Text
        iNum = 0
        If sNum.Length <> 0 Then
            '文字列の","を除き数字に変換する
            sNum = Replace(sNum, ",", "", 1, -1, CompareMethod.Text)
            ' Text that does not parse, such as a number too large for Integer, disables OK and
            ' skips reformatting.
            If Not Integer.TryParse(sNum, iNum) Then
                Button_Ok.Enabled = False
                Exit Sub
            End If
        End If

        'Insert jump point
        iNumMax = AppClass.cSub.RowCountMax + 2
        AppClass.cSub.GetDispListIndexId(1, iNumMax, DocClass.GetStartkiten())

        ' Empty text leaves iNum at 0, so OK is enabled.
        If iNum <= iNumMax Then
            Button_Ok.Enabled = True
        Else
            Button_Ok.Enabled = False
        End If

        '数値が入っている場合に、自動的にカンマ区切りに設定する
        If sNum.Length <> 0 Then
            'カーソル位置
            iPosBuf = TextBox1.SelectionStart
            '文字長さ
            iLenBuf = TextBox1.TextLength

            ' e.g. 1234567 becomes "1,234,567".
            sNum = Format(iNum, "#,###,###,##0")

            ' Typing 7 at the end of "123,4567" (length 8) yields "1,234,567" (length 9), so the
            ' caret moves one extra place to 9; Backspace at the end of "1,234,567" leaves
            ' "1,234,56" (length 8), reformatted to "123,456" (length 7), and the caret moves back
            ' from 8 to 7.
            If iLenBuf <> sNum.Length Then
                If iLenBuf > sNum.Length Then
                    If boolBack Then
                        iPosBuf = iPosBuf - 1
                    Else
                        If boolDelete Then
                            iPosBuf = iPosBuf - 2
                        Else
                            iPosBuf = iPosBuf + 1
                        End If
                    End If
                Else
                    iPosBuf = iPosBuf + 1
                End If
            Else
                If boolDelete Then
                    iPosBuf = iPosBuf - 1
                End If
            End If

            '設定
            TextBox1.Text = sNum

            'カーソル位置
            If iPosBuf >= 0 Then
                ' A negative position from the Delete adjustments is never applied.
                TextBox1.Select(iPosBuf, 0)
            End If
        End If
    End Sub

    '================================================================================
    'Name       : Init_Pro
    'Feature    : 初期化
    '================================================================================
    Private Sub Init_Pro()
        Dim dCol_Count As Integer       '列カウント
        Dim iPos As Integer

        ' RsInpPara1 = 0 selects the same branch as in Button_Ok_Click, where the header offset is
        ' subtracted from the row count shown in Label5.
        If cSheet.RsInpPara1 = 0 Then
            ' Although named for columns, dCol_Count holds the column count here and the row count
            ' minus one from the next assignment on.
            dCol_Count = DocClass.GetDspRsRetuSuu() - 1
            Me.Label6.Text = Format(dCol_Count, "#,##0")
            dCol_Count = DocClass.GetDspRsGyoSuu - 1
            Me.Label4.Text = Format(dCol_Count, "#,##0")
            '時間軸処理
            If DocClass.GetSyuukeiLayout = 1 Then
                iPos = DocClass.GetJigenJituDispSuu(2) + DocClass.GetSyuukeiGyoCnt()
            Else
                iPos = DocClass.GetJigenJituDispSuu(2) + 1
            End If
            Me.Label5.Text = Format(dCol_Count - iPos, "#,##0")

            'Insert jump point
            iPos = AppClass.cSub.RowCountMax + 2
            AppClass.cSub.GetDispListIndexId(1, iPos, DocClass.GetStartkiten())

            ' OK starts disabled when the displayed row count exceeds RowCountMax + 2; TextChanged
            ' may enable it again later.
            If dCol_Count > iPos Then
                Me.Button_Ok.Enabled = False
            End If

            '時間軸処理
            If DocClass.GetSyuukeiLayout = 1 Then
                iPos = DocClass.GetJigenJituDispSuu(2) + DocClass.GetSyuukeiGyoCnt()
            Else
                iPos = DocClass.GetJigenJituDispSuu(2) + 1
            End If

            '集計モードの時に集計済みの場合、集計項目値入力行を表示する
            iPos = dCol_Count - iPos

            Dim strPosition As String = ""
            If iPos <> 0 Then
                strPosition = CStr(iPos)
            End If
        Else
            dCol_Count = DocClass.GetDspRsRetuSuu()
            Me.Label6.Text = Format(dCol_Count - 1, "#,##0")
            dCol_Count = DocClass.GetDspRsGyoSuu - 1
            '時間軸処理
            Me.Label4.Text = Format(dCol_Count, "#,##0")
            Me.Label5.Text = Format(dCol_Count - 1, "#,##0")

            'Insert jump point
            iPos = AppClass.cSub.RowCountMax + 2
            AppClass.cSub.GetDispListIndexId(1, iPos, DocClass.GetStartkiten())

            If dCol_Count > iPos Then
                Me.Button_Ok.Enabled = False
            End If
        End If

        Me.TextBox1.Text = ""
        'テキスト入力合焦
        Me.TextBox1.Focus()

        ' Resetting both outputs means a close without either button reports 0.
        cSheet.RsOutPara1 = 0
        cSheet.RsOutPara2 = 0
    End Sub

    '================================================================================
    'Name       : TextBox1_KeyDown
    'Feature    : TextBox
    'Parameter  : ParaInput   - TextBox
    '             ParaOutput  - TextBox
    '================================================================================
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Both flags are cleared on every key so TextChanged only sees the key just pressed.
        boolBack = False
        boolDelete = False

        If e.KeyCode = Keys.Back Then
            boolBack = True
            Exit Sub
        End If
        If e.KeyCode = Keys.Delete Then
            boolDelete = True
            Exit Sub
        End If
    End Sub

    Private Sub fRunStatus_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '色設定.
        AppClass.frmColorSetting.ColorSetting(Me)

        ' An empty ContextMenu replaces the text box's default right-click edit menu.
        Me.TextBox1.ContextMenu = New ContextMenu

        ' Init_Pro runs after the colour setting has been applied.
        Call Init_Pro()
    End Sub
End Class
