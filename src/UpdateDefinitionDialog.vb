''' <summary>
''' A dialog that edits which candidate item each update-definition row maps to. It reads three item
''' sets from the document: the original definition, the user's working copy and the candidates for
''' a combo box. Each list row is labelled with the original item name plus the working copy's type
''' and master name. Rows can be reassigned from the combo box or reset to the originals. OK writes
''' the working copy back and sets the input flag to 1, while Cancel sets it to 0 without writing.
''' </summary>
Public Class UpdateDefinitionDialog

    Private cDoc As Document
    Private cApp As AddinDatalizerClass

    ''' <summary>
    ''' Set 1 from the document: the original items, used for row labels and for resetting.
    ''' </summary>
    Private upf As CommonTypeDef.FormatUpDateInfo
    ''' <summary>
    ''' Set 2: the working copy shown in the list box and written back on OK. Its indexes line up
    ''' with ListBox1 rows.
    ''' </summary>
    Private upu As CommonTypeDef.FormatUpDateInfo
    ''' <summary>
    ''' Set 3: the candidates. Its indexes line up with ComboBox1 entries.
    ''' </summary>
    Private upm As CommonTypeDef.FormatUpDateInfo

    Public Sub New(ByVal app As AddinDatalizerClass, ByVal doc As Document)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        cApp = app
        cDoc = doc
        cApp.frmUtility.FormOpacity(Me)

    End Sub

    '******************************************************************************************
    '* 機能: 「ＯＫ」ボタン押下時の処理を行うためのイベントメソッド
    '******************************************************************************************
    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        ' Only the working copy goes back to the document; the originals and candidates are not
        ' written.
        cDoc.SetUpDateItemsInfo(2, upu)
        cDoc.SetUpInpPara(1)
        Me.Close()

    End Sub

    '******************************************************************************************
    '* 機能: 「ｷｬﾝｾﾙ」ボタン押下時の処理を行うためのイベントメソッド
    '******************************************************************************************
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        ' Cancel records flag 0 and leaves set 2 in the document unchanged.
        cDoc.SetUpInpPara(0)
        Me.Close()

    End Sub

    '******************************************************************************************
    '* 機能: 「初期値に戻す」ボタン押下時の処理を行うためのイベントメソッド
    '******************************************************************************************
    Private Sub Button_Init_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Init.Click
        Dim i As Integer
        Dim ss As String

        ' Copies the count and four fields per row from the originals into the working copy, then
        ' rebuilds the list. The combo box is left as it is.
        upu.FormatUpCount = upf.FormatUpCount

        For i = 0 To upf.FormatUpCount - 1
            upu.FormatUpdate(i).itemid = upf.FormatUpdate(i).itemid
            upu.FormatUpdate(i).ItemKata = upf.FormatUpdate(i).ItemKata
            upu.FormatUpdate(i).ItemName = upf.FormatUpdate(i).ItemName
            upu.FormatUpdate(i).MasterName = upf.FormatUpdate(i).MasterName
        Next

        ListBox1.Items.Clear()
        For i = 0 To upu.FormatUpCount - 1
            ' Every label starts with the original name, so a row keeps its identity after
            ' reassignment.
            ss = upf.FormatUpdate(i).ItemName
            ss = ss + "  [" + upu.FormatUpdate(i).ItemKata + "]"
            ' The master name is shown in angle brackets only when it is not empty.
            If upu.FormatUpdate(i).MasterName.Length > 0 Then
                ss = ss + "  <" + upu.FormatUpdate(i).MasterName + ">"
            End If
            ListBox1.Items.Add(ss)
        Next i
        If ListBox1.Items.Count <> 0 Then
            ListBox1.SelectedIndex = 0
        End If

    End Sub

    '******************************************************************************************
    '* 機能: 「項目変更」ボタン押下時の処理を行うためのイベントメソッド
    '******************************************************************************************
    Private Sub Button_ItemChang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ItemChange.Click
        Dim j As Integer
        Dim i As Integer
        Dim ss As String
        Dim mf As Boolean

        ' Both a row and a candidate must be selected; otherwise nothing happens.
        If ListBox1.SelectedIndex = (-1) Or ComboBox1.SelectedIndex = (-1) Then
            Exit Sub
        End If

        i = ListBox1.SelectedIndex
        j = ComboBox1.SelectedIndex

        mf = True
        ' Rejects the candidate if any other row already matches it on id, type, name and master
        ' name. The selected row itself is skipped, so assigning the same candidate to it again is
        ' allowed.
        For k As Integer = 0 To upu.FormatUpCount - 1
            If k <> i Then
                If upu.FormatUpdate(k).itemid = upm.FormatUpdate(j).itemid Then
                    If upu.FormatUpdate(k).ItemKata = upm.FormatUpdate(j).ItemKata Then
                        If upu.FormatUpdate(k).ItemName = upm.FormatUpdate(j).ItemName Then
                            If upu.FormatUpdate(k).MasterName = upm.FormatUpdate(j).MasterName Then
                                mf = False
                                Exit For
                            End If
                        End If
                    End If
                End If
            End If
        Next k

        If mf Then
            ' Replaces the whole row entry with the candidate, then refreshes only that list
            ' item's text.
            upu.FormatUpdate(i) = upm.FormatUpdate(j)

            ss = upf.FormatUpdate(i).ItemName
            ss = ss + "  [" + upu.FormatUpdate(i).ItemKata + "]"
            If upu.FormatUpdate(i).MasterName.Length > 0 Then
                ss = ss + "  <" + upu.FormatUpdate(i).MasterName + ">"
            End If

            ListBox1.Items(i) = ss
        Else
            ' Shown when the candidate is already in use by another row.
            MsgBox(cApp.cSub.GetDrsumString("MSG_042"), MsgBoxStyle.Exclamation, cApp.cSub.GetDrsumString("MSG_000"))

        End If

    End Sub

    '******************************************************************************************
    '* 機能: ﾛｰﾄﾞイベント時の処理を行うためのイベントメソッド
    '******************************************************************************************
    Private Sub UpDispInitialize()
        ' Fills both lists from the document's three sets. The list box is not cleared first, so
        ' this relies on running once, from Load.
        Dim i As Integer
        Dim ss As String

        upf = cDoc.GetUpDateItemsInfo(1)
        upu = cDoc.GetUpDateItemsInfo(2)
        upm = cDoc.GetUpDateItemsInfo(3)

        For i = 0 To upu.FormatUpCount - 1
            ss = upf.FormatUpdate(i).ItemName
            ss = ss + "  [" + upu.FormatUpdate(i).ItemKata + "]"
            If upu.FormatUpdate(i).MasterName.Length > 0 Then
                ss = ss + "  <" + upu.FormatUpdate(i).MasterName + ">"
            End If
            ListBox1.Items.Add(ss)
        Next i
        If ListBox1.Items.Count <> 0 Then
            ListBox1.SelectedIndex = 0
        End If

        For i = 0 To upm.FormatUpCount - 1
            ss = upm.FormatUpdate(i).ItemName
            ss = ss + "  [" + upm.FormatUpdate(i).ItemKata + "]"
            If upm.FormatUpdate(i).MasterName.Length > 0 Then
                ss = ss + "  <" + upm.FormatUpdate(i).MasterName + ">"
            End If
            ComboBox1.Items.Add(ss)
        Next i
        If ComboBox1.Items.Count <> 0 Then
            ComboBox1.SelectedIndex = 0
        End If

    End Sub

    '******************************************************************************************
    '* 機能: ﾛｰﾄﾞイベント時の処理を行うためのイベントメソッド
    '******************************************************************************************
    Private Sub fUpdatedsi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Colours are applied before the lists are filled.
        cApp.frmColorSetting.ColorSetting(Me)
        UpDispInitialize()

    End Sub

End Class
