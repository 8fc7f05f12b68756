''' <summary>
''' Creates (id 1) or edits (id 2) a data group of kind 1: a named set of the document's data
''' patterns. The group is stored with SetDataGroupUpdate as
''' "ID*@/-*title*@/-*1*@/-*" + tab + "pattern*@/-*kind*@/-*pattern*@/-*kind...", the form
''' DataGroupPreviewdialog reads.
''' </summary>
Public Class DataGroupDialog
    Private appclass As AddinDatalizerClass
    Private dataUtility As DataPatternUtility
    Private comId As Integer
    Private comData As String

    Public Sub New(ByVal app As AddinDatalizerClass, ByVal id As Integer, ByVal data As String)
        InitializeComponent()

        'メンバー設定
        appclass = app
        comId = id
        comData = data

        'フォーム透明度設定
        appclass.frmUtility.FormOpacity(Me)
        'データパターンユーティリティ生成
        dataUtility = New DataPatternUtility(appclass)
    End Sub

    Private Sub DataGroupDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        appclass.frmColorSetting.ColorSetting(Me)
        TextBox_Id.ContextMenu = New ContextMenu
        TextBox_Title.ContextMenu = New ContextMenu
        '1:追加 2:更新
        If comId = 1 Then
            Me.Text = Me.Text & " - [" & appclass.cSub.GetDrsumString("COMMON_048") & "]"
        ElseIf comId = 2 Then
            Me.Text = Me.Text & " - [" & appclass.cSub.GetDrsumString("COMMON_070") & "]"
        End If
        TextBox_Id.Text = "DataGroup"

        'データパターン一覧 (each item's Tag is the pattern's whole record)
        dataUtility.CreateDataPatternList(ListView1, True)

        ' In update mode the stored ID and title are shown and the group's patterns checked.
        If comId = 2 AndAlso comData.Length > 0 Then
            TextBox_Id.ReadOnly = True
            Dim tmp() As String = Split(comData, "*@/-*" & vbTab)
            Dim head() As String = Split(tmp(0), "*@/-*")
            TextBox_Id.Text = head(0)
            TextBox_Title.Text = head(1)
            If tmp.Length > 1 Then
                Dim pats() As String = Split(tmp(1), "*@/-*")
                For Each item As ListViewItem In ListView1.Items
                    Dim pid As String = Split(CStr(item.Tag), "*@/-*")(0)
                    For j As Integer = 0 To UBound(pats) Step 2
                        If pats(j).Equals(pid) Then
                            item.Checked = True
                            Exit For
                        End If
                    Next
                Next
            End If
        End If
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim itemValue As String = ""
        Dim v() As String

        ' Each checked pattern adds its ID and kind, in list order.
        For Each item As ListViewItem In ListView1.CheckedItems
            v = Split(CStr(item.Tag), "*@/-*")
            If itemValue.Length > 0 Then
                itemValue = itemValue & "*@/-*"
            End If
            itemValue = itemValue & v(0) & "*@/-*" & v(2)
        Next

        ' As in DataGroupDateDialog, the ID is checked only when adding.
        If comId = 1 Then
            If dataUtility.DataPatternInputCheck(1, 1, TextBox_Id.Text) Then
                Exit Sub
            End If
            If dataUtility.DataPatternRepetitionCheck(TextBox_Id.Text) Then
                Exit Sub
            End If
        End If
        appclass.cNowDoc.SetDataGroupUpdate(1, TextBox_Id.Text, TextBox_Id.Text & "*@/-*" & TextBox_Title.Text & "*@/-*1*@/-*" & vbTab & itemValue)
        Me.Close()
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    Private Sub DataGroupDialog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ListView1.Columns(0).Width = ListView1.Width - (ListView1.Columns(1).Width + 22)
    End Sub
End Class
