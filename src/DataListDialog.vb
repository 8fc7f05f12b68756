' Lets the user create (id 1) or edit (id 2) a data pattern, which is an id, a title and a list of
' text lines. On load the fields are filled; in edit mode they come from the passed string, or,
' when that string has no list part, from DatalizerApi. OK joins the id, the title, a "0" flag and
' the non-empty lines into one "*@/-*"-delimited string and passes it to the current document. New
' patterns must first pass an input check and a duplicate check.
Option Compare Text

Public Class DataListDialog
    Private appclass As AddinDatalizerClass
    Private dataUtility As DataPatternUtility
    ''' <summary>
    ''' 1 selects new mode and 2 selects edit mode; any other value leaves the Id box at
    ''' "DataPattern" and saves without the new-pattern checks.
    ''' </summary>
    Private comId As Integer
    ''' <summary>
    ''' In edit mode this is parsed by InitializeCtrl in the same layout that Decision builds.
    ''' </summary>
    Private comData As String

    Sub New(ByVal app As AddinDatalizerClass, ByVal id As Integer, ByVal data As String)
        ' この呼び出しはデザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        comId = id
        comData = data
        appclass.frmUtility.FormOpacity(Me)
        dataUtility = New DataPatternUtility(appclass)
    End Sub

    Private Sub DataListDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitializeCtrl()
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Decision()
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    Private Sub ToolStrip_Calc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip_Calc.Click
        FormAutoCalcListShow()
    End Sub

    Private Sub ToolStrip_Del_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip_Del.Click
        Me.TextBox_Datalist.Text = ""
    End Sub

    Private Sub ToolStrip_DataLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip_DataLink.Click
        ' The dialog receives this form as well as the add-in, so it can act on this dialog's
        ' fields.
        Using Ref As New DataReferenceDialog(appclass, Me)
            Ref.ShowDialog()
        End Using
    End Sub

    Private Sub InitializeCtrl()
        '色設定
        appclass.frmColorSetting.ColorSetting(Me)

        Dim strBuf As String()
        Dim copyBuf As String
        Me.TextBox_Id.Text = "DataPattern"

        If comId = 1 Then
            '新規
            Me.Text += " - [" & appclass.cSub.GetDrsumString("COMMON_048") & "]"
        ElseIf comId = 2 Then
            '更新
            Me.Text += " - [" & appclass.cSub.GetDrsumString("COMMON_070") & "]"
            Me.TextBox_Id.ReadOnly = True

            ' For "P1*@/-*Sales*@/-*0*@/-*" & vbTab & "A*@/-*B", retdatas(0) is
            ' "P1*@/-*Sales*@/-*0" and retdatas(1) is "A*@/-*B", which shows as the lines A and B.
            Dim retdatas As String() = Split(comData, "*@/-*" & vbTab, -1, CompareMethod.Binary)
            strBuf = Split(retdatas(0), "*@/-*", -1, CompareMethod.Binary)
            Me.TextBox_Id.Text = strBuf(0)
            Me.TextBox_Title.Text = strBuf(1)
            ' If the string has no tab-marked list part, the stored list is read through the API
            ' instead.
            If retdatas.Length < 2 Then
                Dim api As New DatalizerApi(appclass, appclass.cNowDoc)
                copyBuf = api.RsDataPattern(1, strBuf(0), 0, 0)
                api.Dispose()
                Me.TextBox_Datalist.Text = copyBuf
            Else
                Me.TextBox_Datalist.Text = Replace(retdatas(1), "*@/-*", System.Environment.NewLine)
            End If
        End If

    End Sub

    Private Sub Decision()
        Dim params As String
        Dim strId As String = Me.TextBox_Id.Text
        Dim strTitle As String = Me.TextBox_Title.Text
        Dim scalcFlg As String = "0"
        Dim buf As String
        Dim sname As String
        'データ更新処理
        params = ""

        For Each buf In Me.TextBox_Datalist.Lines
            ' Blank lines are dropped, so they are never saved.
            If buf.Length >= 1 Then
                If params.Length < 1 Then
                    params += buf
                Else
                    params += "*@/-*" & buf
                End If
            End If
        Next

        ' The tab after the third field separates the header fields from the list.
        params = strId & "*@/-*" _
               & strTitle & "*@/-*" _
               & scalcFlg & "*@/-*" & vbTab & params

        If strTitle.Length < 1 Then
            sname = strId
        Else
            sname = strId & "(" & strTitle & ")"
        End If


        If comId = 1 Then

            ' A True result from either check stops the save and leaves the dialog open.
            If Me.dataUtility.DataPatternInputCheck(1, 0, strId) = True Then
                Exit Sub
            End If

            '新規データは重複チェック
            If Me.dataUtility.DataPatternRepetitionCheck(strId) = True Then
                Exit Sub
            End If

            Me.appclass.cNowDoc.SetDataPatternListUpdate(1, strId, params)
        Else
            ' Edit mode saves without checks because the id box is read-only here.
            Me.appclass.cNowDoc.SetDataPatternListUpdate(1, strId, params)
        End If

        Me.Close()
    End Sub

    Private Sub FormAutoCalcListShow()

        Using f As New AutoCalcListDialog(Me.appclass)
            '共通設定
            f.CommonType = 2
            ' The auto-calc dialog writes its result into the list box.
            f.CommonTextBox_Start = Me.TextBox_Datalist
            f.CommonTextBox_End = Nothing
            f.ShowDialog()
        End Using

    End Sub

End Class
