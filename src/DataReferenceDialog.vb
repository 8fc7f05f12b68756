' Lets the user describe a database query (server, database, table, field, sort field and order, a
' count and a search string), then either preview the rows it returns or append them to the list
' text box of the owning list dialog. Both the preview and the OK paths first run InputCheck,
' which shows its own message box. Both then ask DataPatternUtility.GetDataLink for a string
' array. Modal helper dialogs for choosing a table or a field get this form passed to them.
Option Explicit On
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Excel

Public Class DataReferenceDialog
    Private appclass As AddinDatalizerClass
    Private dataUtility As DataPatternUtility
    ''' <summary>
    ''' The list dialog whose TextBox_Datalist receives the fetched items when OK is pressed.
    ''' </summary>
    Private comForm As DataListDialog

#Region " Constractor "
    '---------------------------------------------------------------------------
    'Constractor
    '---------------------------------------------------------------------------
    Public Sub New(ByVal app As AddinDatalizerClass, ByVal frm As Form)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        appclass = app
        dataUtility = New DataPatternUtility(appclass)
        appclass.frmUtility.FormOpacity(Me)
        ' frm must be a DataListDialog. CType throws for any other form type, and SetDataList
        ' needs this reference to reach the list text box.
        comForm = CType(frm, DataListDialog)

    End Sub

    Private Sub DataReferenceDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
#End Region

    Private Sub Button_Table_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Table.Click
        GuideTable()
    End Sub

    Private Sub Button_Field_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Field.Click
        GuideItem(0)
    End Sub

    Private Sub Button_SorField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_SorField.Click
        GuideItem(1)
    End Sub

    Private Sub Button_View_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_View.Click
        DataPreView()
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        ' SetDataList returns False when InputCheck rejects the inputs, so the dialog stays open
        ' after its message for the user to mend them.
        If SetDataList() Then Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without touching the list dialog.
    ''' </summary>
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    '--------------------------------------------------------------------------------
    'テーブル選択ユーティリティ
    '--------------------------------------------------------------------------------
    Private Sub GuideTable()
        ' ShowDialog blocks until the helper closes. Forms shown this way are not disposed on
        ' close, so Using disposes it here.
        Using guidetable As ExtlistDialog = New ExtlistDialog(appclass, Me)
            guidetable.ShowDialog()
        End Using
    End Sub

    '--------------------------------------------------------------------------------
    '項目選択ユーティリティ
    '--------------------------------------------------------------------------------
    Private Sub GuideItem(ByVal type As Integer)
        Using guidefield As GuideItemDialog = New GuideItemDialog(appclass, Me)
            ' Set before ShowDialog so the helper has it when it opens: 0 comes from the field
            ' button, 1 from the sort-field button.
            guidefield.comType = type
            guidefield.ShowDialog()
        End Using
    End Sub

    '--------------------------------------------------------------------------------
    'プレビュー表示
    '--------------------------------------------------------------------------------
    Private Sub DataPreView()
        ' The user has already seen the error message, so nothing else happens.
        If InputCheck.Length > 0 Then Return

        Dim selectorder As String
        ' Sort1 gives ascending order; any other choice gives descending.
        If RadioButton_Sort1.Checked = True Then
            selectorder = "ASC"
        Else
            selectorder = "DESC"
        End If

        ' InputCheck has made sure this box holds a number.
        Dim datalist() As String = dataUtility.GetDataLink(TextBox_Server.Text, TextBox_DataBase.Text, TextBox_Table.Text, TextBox_Field.Text, TextBox_SortField.Text, selectorder, "", CInt(TextBox_GetCol.Text), TextBox_StringSearch.Text, 0)
        ' An empty result opens no preview and shows nothing.
        If datalist.Length > 0 Then
            ' Shown modeless with this dialog as owner, so it stays in front of this dialog and
            ' closes with it.
            Dim previewDlg = New DataPatternPreviewDialog(appclass)
            previewDlg.comData = datalist
            previewDlg.Owner = Me
            previewDlg.Show()
        End If
    End Sub

    Private Function SetDataList() As Boolean
        If InputCheck.Length > 0 Then Return False

        Dim selectorder As String
        If RadioButton_Sort1.Checked = True Then
            selectorder = "ASC"
        Else
            selectorder = "DESC"
        End If

        ' This is the same query as the preview. IsNumeric also passes decimals such as "2.5",
        ' which CInt rounds to the even integer 2.
        Dim datalist() As String = dataUtility.GetDataLink(TextBox_Server.Text, TextBox_DataBase.Text, TextBox_Table.Text, TextBox_Field.Text, TextBox_SortField.Text, selectorder, "", CInt(TextBox_GetCol.Text), TextBox_StringSearch.Text, 0)
        ' Items are joined by line breaks and added after the existing text, with a break first
        ' when that text does not end in one; an empty result leaves the text unchanged.
        Dim addtext As String = String.Join(Environment.NewLine, datalist)
        ' Testing for vbLf also matches text that ends in CR LF. For example, existing "A" plus
        ' items {"B","C"} becomes "A", "B", "C" on three lines.
        If addtext.Length > 0 AndAlso comForm.TextBox_Datalist.Text.Length > 0 AndAlso Not comForm.TextBox_Datalist.Text.EndsWith(vbLf) Then addtext = Environment.NewLine & addtext
        comForm.TextBox_Datalist.Text &= addtext
        ' Returns True even when no items were found, so OK still closes.
        Return True
    End Function

    ''' <summary>
    ''' Returns the joined error texts. An empty string means the inputs are valid, and both callers
    ''' test only its length.
    ''' </summary>
    Private Function InputCheck() As String
        '-------------------------------------------------------------
        '入力チェック
        '-------------------------------------------------------------
        Dim errstring As String = String.Empty

        ' Every missing input, or a count that is not a number, adds its own text and a space, so
        ' all gaps are reported in one message. For example, missing table and field gives
        ' "<004> <005> <257>".
        If Not IsNumeric(TextBox_GetCol.Text) Then
            errstring &= appclass.cSub.GetDrsumString("DataDialog_002") & " "
        End If

        ' Only the database, table and field are required; the server, sort field and search text
        ' may be blank.
        If TextBox_DataBase.Text.Length < 1 Then
            errstring &= appclass.cSub.GetDrsumString("DataDialog_003") & " "
        End If

        If TextBox_Table.Text.Length < 1 Then
            errstring &= appclass.cSub.GetDrsumString("DataDialog_004") & " "
        End If

        If TextBox_Field.Text.Length < 1 Then
            errstring &= appclass.cSub.GetDrsumString("DataDialog_005") & " "
        End If

        If errstring.Length > 0 Then
            ' The error texts come first, followed by the closing message. The MSG_000 text is the
            ' caption.
            MsgBox(errstring & appclass.cSub.GetDrsumString("MSG_257"), MsgBoxStyle.Critical, appclass.cSub.GetDrsumString("MSG_000"))
        End If

        Return errstring
    End Function

End Class
