''' <summary>
''' Dialog for editing one data-link pattern: a database source described by server, database,
''' table, fields, sort, filter SQL, row count, cache settings and a top-target choice. The
''' constructor stores the mode and packed data. Load fills defaults and, for mode 2, refills the
''' controls from that data through SetDocument. OK runs InputCheck, then Decision packs every
''' control into one "*@/-*"-delimited string and hands it to the current document's pattern list.
''' Preview runs the same check, sends the values to DataPatternUtility.GetDataLink and opens a
''' modeless preview owned by this dialog.
''' </summary>
Public Class DataLinkDialog
    Private appclass As AddinDatalizerClass
    Private dataUtility As DataPatternUtility
    ''' <summary>
    ''' Load and Decision branch on this value. Only 1 runs the id and duplicate checks before
    ''' saving, and only 2 makes SetDocument parse comData.
    ''' </summary>
    Private comid As Integer    '0=바로만들기, 1=루트생성, 2=정보후수정
    ''' <summary>
    ''' SetDocument reads it as key and title joined by the delimiter, then delimiter plus tab, then
    ''' up to eleven settings in the order Decision writes them.
    ''' </summary>
    Private comData As String   '창별 필수 정보 예.. key*@/-*rowdata*@/-*

    Public Sub New(ByVal app As AddinDatalizerClass, ByVal id As Integer, ByVal data As String)

        InitializeComponent()
        appclass = app
        comid = id
        comData = data
        ' The utility shares the add-in instance and serves both the preview query and the
        ' create-mode id checks.
        dataUtility = New DataPatternUtility(appclass)
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub DataLinkDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        appclass.frmColorSetting.ColorSetting(Me)

        ' This default id stays in mode 0 and 1 but is replaced by the stored key in mode 2.
        TextBox_Id.Text = "DataLink"

        ' The item order fixes the index that is saved as the last packed field and passed to
        ' GetDataLink, so reordering these items changes the meaning of stored patterns.
        ComboBox_TopTarget.Items.Add(appclass.cSub.GetDrsumString("PROP_073"))
        ComboBox_TopTarget.Items.Add(appclass.cSub.GetDrsumString("PROP_071"))
        ComboBox_TopTarget.Items.Add(appclass.cSub.GetDrsumString("PROP_072"))
        ComboBox_TopTarget.SelectedIndex = 0

        ' A stored count below 1 counts as unset: it becomes 10, and 10 is written back to the
        ' shared settings so later dialogs also start at 10.
        If cClientSettings.Instance.SysDataLinkCount < 1 Then   'Top:10
            TextBox_GetCol.Text = "10"
            cClientSettings.Instance.SysDataLinkCount = 10
        Else
            TextBox_GetCol.Text = CStr(cClientSettings.Instance.SysDataLinkCount)
        End If

        If comid = 1 Then       '루트 생성
            Me.Text &= " - [" & appclass.cSub.GetDrsumString("COMMON_048") & "]"
        ElseIf comid = 0 Or comid = 2 Then      '정보 후 수정 시
            Me.Text &= " - [" & appclass.cSub.GetDrsumString("COMMON_070") & "]"
            SetDocument()
        End If

        ' With the flag off the cache controls are hidden, yet Decision still packs their values:
        ' cache "0" unless Yes was checked, and whatever the limit box holds.
        If appclass.cSub.GetDatalizerSystemPara(APPLIC_INI_PARAFLAG_2) = False Then
            Label11.Visible = False
            RadioButton_Cache_Yes.Visible = False
            RadioButton_Cache_No.Visible = False
            TextBox_CacheLimit.Visible = False
            Button_CacheLimit.Visible = False
        End If
    End Sub

    '선택
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Decision()
    End Sub

    '취소
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    'Table선택
    Private Sub Button_Table_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Table.Click
        ' The child gets this form as a parameter; Using disposes it after the modal call returns.
        Using frm As New ExtlistDialog(appclass, Me)
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub Button_Field_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Field.Click
        Using frm As New GuideItemDialog(appclass, Me)
            ' The same dialog serves both buttons; 0 is set here and 1 from the sort-field button.
            frm.comType = 0
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub Button_SorField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_SorField.Click
        Using frm As New GuideItemDialog(appclass, Me)
            frm.comType = 1
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub Button_CacheLimit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_CacheLimit.Click
        Dim strCacheLimit As String = String.Empty
        ' The box's current text goes through cmdutil.CacheLimit, and the returned string replaces
        ' it.
        strCacheLimit = appclass.cmdutil.CacheLimit(Me.TextBox_CacheLimit.Text)
        Me.TextBox_CacheLimit.Text = strCacheLimit
    End Sub

    '미리보기
    Private Sub Button_View_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_View.Click
        DataPreView()
    End Sub

    Private Sub Decision()
        ' InputCheck has already shown its message, so a non-empty result just leaves the dialog
        ' open.
        If (InputCheck().Length > 0) Then Return

        Dim isdb As String = TextBox_Id.Text
        Dim istitle As String = TextBox_Title.Text
        ' The loading flag is always written as "1".
        Dim isloading As String = "1"
        Dim isserver As String = TextBox_Server.Text
        Dim isdatabase As String = TextBox_DataBase.Text
        Dim istable As String = TextBox_Table.Text
        Dim isfield As String = TextBox_Field.Text
        Dim issortfield As String = TextBox_SortField.Text
        Dim issortway As String
        If RadioButton_Sort1.Checked = True Then
            issortway = "ASC"
        Else
            issortway = "DESC"
        End If
        Dim issql As String = TextBox_SQL.Text
        Dim isgetcol As String = TextBox_GetCol.Text
        Dim istoptarget As String = CStr(ComboBox_TopTarget.SelectedIndex)
        Dim iscache As String
        If RadioButton_Cache_Yes.Checked = False Then
            iscache = "0"
        Else
            iscache = "1"
        End If
        Dim iscachelimit As String = TextBox_CacheLimit.Text

        ' Header fields (id, title, loading) come first, then a tab starts the settings, so
        ' "*@/-*" plus tab is the boundary SetDocument splits on. Settings then follow
        ' SetDocument's cases 0 to 10, e.g. "DataLink*@/-*Sales*@/-*1*@/-*" & vbTab &
        ' "srv*@/-*db*@/-*...*@/-*0".
        Dim data As String = isdb & "*@/-*" & istitle & "*@/-*" & isloading & "*@/-*" & vbTab & isserver & "*@/-*" & isdatabase _
                                  & "*@/-*" & istable & "*@/-*" & isfield & "*@/-*" & issortfield & "*@/-*" & issortway _
                                  & "*@/-*" & issql & "*@/-*" & isgetcol & "*@/-*" & iscache & "*@/-*" & iscachelimit _
                                  & "*@/-*" & istoptarget

        Dim view As String
        If istitle.Length < 1 Then
            view = isdb
        Else
            view = isdb & "(" & istitle & ")"
        End If

        ' Only create mode validates the id and checks for a repeat; either check returning True
        ' stops before saving and keeps the dialog open.
        If comid = 1 Then
            If (dataUtility.DataPatternInputCheck(1, 0, isdb)) Then Return
            If (dataUtility.DataPatternRepetitionCheck(isdb)) Then Return

            ' The leading 1 is the same pattern-kind code this dialog passes to
            ' DataPatternInputCheck and RsDataPattern.
            appclass.cNowDoc.SetDataPatternListUpdate(1, isdb, data)
        Else
            appclass.cNowDoc.SetDataPatternListUpdate(1, isdb, data)
        End If
        Me.Close()
    End Sub

    '미리보기
    Private Sub DataPreView()
        If (InputCheck().Length > 0) Then Return

        Dim issortway As String
        If RadioButton_Sort1.Checked = True Then
            issortway = "ASC"
        Else
            issortway = "DESC"
        End If

        ' The row count must parse as an integer, or no preview is shown; InputCheck only checks
        ' that it is a number.
        Dim getCol As Integer
        Try
            getCol = CInt(TextBox_GetCol.Text)
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            MsgBox(appclass.cSub.GetDrsumString("DataDialog_002") & " " & appclass.cSub.GetDrsumString("MSG_257"), MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
            Return
        End Try
        ' An empty string goes in the ninth position, and the combo index is passed as an integer;
        ' an empty result array means no preview window opens.
        Dim strReturn() As String = dataUtility.GetDataLink(TextBox_Server.Text, TextBox_DataBase.Text, TextBox_Table.Text, TextBox_Field.Text, _
                                                            TextBox_SortField.Text, issortway, TextBox_SQL.Text, getCol, _
                                                            "", ComboBox_TopTarget.SelectedIndex)

        If strReturn.Length > 0 Then
            ' The preview is shown modeless with this dialog as Owner, so Windows Forms keeps it
            ' above this dialog and closes it when this dialog closes.
            Dim frm As New DataPatternPreviewDialog(appclass)
            frm.comID = Me.TextBox_Id.Text
            frm.comData = strReturn
            frm.Owner = Me          '연결된 폼을 Owner 지정.
            frm.Show()
        End If
    End Sub

    Private Sub SetDocument()
        If comid = 2 Then
            TextBox_Id.ReadOnly = True
            ' Without a tab section the split yields one element, and the API branch below is
            ' taken.
            Dim totalarr() As String = Split(comData, ("*@/-*" & vbTab))    'key*@/-*name*@/-*구문
            Dim fisrtarr() As String = Split(totalarr(0), "*@/-*")          'key*@/-*name
            TextBox_Id.Text = fisrtarr(0)
            ' comData must hold at least key and title, or indexing element 1 fails.
            TextBox_Title.Text = fisrtarr(1)

            ' The API reply is split into lines, and ReDim Preserve drops the last element, which
            ' is empty when the reply ends with a newline: "a" & vbCrLf & "b" & vbCrLf gives
            ' {"a","b",""}, which becomes {"a","b"}.
            If totalarr.Length < 2 Then
                Dim api As New DatalizerApi(appclass, appclass.cNowDoc)
                Dim rowdata As String = api.RsDataPattern(1, fisrtarr(0), 0, 0)
                totalarr = Split(rowdata, Environment.NewLine)
                ReDim Preserve totalarr(totalarr.Length - 2)
            Else
                ' Settings are matched by position, so missing trailing fields leave controls at
                ' their defaults and any past index 10 are ignored.
                fisrtarr = Split(totalarr(1), "*@/-*")
                Dim i As Integer
                For i = 0 To UBound(fisrtarr)
                    Select Case i
                        Case 0
                            TextBox_Server.Text = fisrtarr(i)
                        Case 1
                            TextBox_DataBase.Text = fisrtarr(i)
                        Case 2
                            TextBox_Table.Text = fisrtarr(i)
                        Case 3
                            TextBox_Field.Text = fisrtarr(i)
                        Case 4
                            TextBox_SortField.Text = fisrtarr(i)
                        Case 5
                            ' Any value other than exactly "ASC" selects descending, mirroring
                            ' Decision.
                            If fisrtarr(i).Equals("ASC") Then
                                RadioButton_Sort1.Checked = True
                            Else
                                RadioButton_Sort2.Checked = True
                            End If
                        Case 6
                            TextBox_SQL.Text = fisrtarr(i)
                        Case 7
                            TextBox_GetCol.Text = fisrtarr(i)
                        Case 8
                            ' Only "0" selects No; any other text selects Yes.
                            If fisrtarr(i).Equals("0") Then
                                RadioButton_Cache_No.Checked = True
                            Else
                                RadioButton_Cache_Yes.Checked = True
                            End If
                        Case 9
                            TextBox_CacheLimit.Text = fisrtarr(i)
                        Case 10
                            ' Integer.Parse throws on non-numeric text, and the index must fall
                            ' within the three combo items, 0 to 2.
                            ComboBox_TopTarget.SelectedIndex = Integer.Parse(fisrtarr(i))
                    End Select
                Next i
            End If
        End If
    End Sub

    ''' <summary>
    ''' Collects one message per empty required field or a count that is not a number, so all
    ''' missing inputs appear in a single box; server, title, sort field and filter are optional.
    ''' </summary>
    Private Function InputCheck() As String
        Dim errMsg As String = String.Empty

        ' Only length is tested, so an id of spaces passes.
        If TextBox_Id.Text.Length < 1 Then
            errMsg &= appclass.cSub.GetDrsumString("DataDialog_001") & " "
        End If
        ' IsNumeric also accepts text such as "1.5", which Decision stores unchanged.
        If Not IsNumeric(TextBox_GetCol.Text) Then
            errMsg &= appclass.cSub.GetDrsumString("DataDialog_002") & " "
        End If
        If TextBox_DataBase.Text.Length < 1 Then
            errMsg &= appclass.cSub.GetDrsumString("DataDialog_003") & " "
        End If
        If TextBox_Table.Text.Length < 1 Then
            errMsg &= appclass.cSub.GetDrsumString("DataDialog_004") & " "
        End If
        If TextBox_Field.Text.Length < 1 Then
            errMsg &= appclass.cSub.GetDrsumString("DataDialog_005") & " "
        End If

        ' The message is shown here, so callers only test the returned length.
        If errMsg.Length > 0 Then
            MsgBox(errMsg & appclass.cSub.GetDrsumString("MSG_257"), MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End If
        Return errMsg
    End Function

End Class
