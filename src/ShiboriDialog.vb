''' <summary>
''' Narrowing dialog: a checked list of an item's values whose checked values become the item's
''' search condition ("[id]=value" terms joined by the condition delimiter and "|").
''' Mode 0 (item menu Shibori/ShiboriSet): the item at cSub.InpPara1/InpPara2, whose values the
''' caller fetched into cSub.InpPara5 ("dAdBd", d = delimiter). OK writes its key search condition
''' (its default one when the item's control is not 0) and sets cSub.OutPara3 to 1 if it changed.
''' Mode 1 (drill-down key value list): the data item at cSub.DrDispIndex, whose values are read
''' through the given DatalizerApi under the clicked cell's condition (cSub.InpPara6). OK writes
''' its default search condition and sets OutPara3 to 1 and OutPara4 to the item's index.
''' Cancel leaves OutPara3 at 0.
''' </summary>
Public Class ShiboriDialog
    Private AppClass As AddinDatalizerClass
    Private DocClass As Document
    Private DBClass As DatalizerApi
    Private comMode As Integer
    ' The item's list and position, its id, and its condition when the dialog opened.
    Private itemList As Integer
    Private itemPos As Integer
    Private itemId As Integer
    Private oldCond As String

    Public Sub New(ByVal app As AddinDatalizerClass, ByVal doc As Document, ByVal api As DatalizerApi, ByVal mode As Integer)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        AppClass = app
        DocClass = doc
        DBClass = api
        comMode = mode
        AppClass.cSub.OutPara3 = 0
        AppClass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub ShiboriDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim delim As String = AppClass.cSub.GetSystemCondDelmit()
        Dim values As String = ""
        Dim chosen As String = delim
        Dim lvi As ListViewItem

        AppClass.frmColorSetting.ColorSetting(Me)
        If comMode = 1 Then
            itemList = 0
            itemPos = AppClass.cSub.DrDispIndex
            itemId = DocClass.GetJigenId(itemList, itemPos)
            oldCond = DocClass.GetDSearchId(itemList, itemPos)
            DocClass.SetJDataJigenId(itemId)
            DocClass.SetJDataSearchId(AppClass.cSub.InpPara6)
            ' A failed read leaves the list empty; the caller checks RsApiReturn after Cancel.
            If DBClass.RsColumnData() = 0 Then
                For i As Integer = 0 To DocClass.GetJDataSuu() - 1
                    values = values & delim & DocClass.GetJDataList(i)
                Next
                If values.Length <> 0 Then values = values & delim
            End If
        Else
            itemList = AppClass.cSub.InpPara1
            itemPos = AppClass.cSub.InpPara2
            itemId = DocClass.GetJigenId(itemList, itemPos)
            If DocClass.GetJigenCtl(itemList, itemPos) = 0 Then
                oldCond = DocClass.GetKSearchId(itemList, itemPos)
            Else
                oldCond = DocClass.GetDSearchId(itemList, itemPos)
            End If
            values = AppClass.cSub.InpPara5
        End If
        Me.Text = Me.Text & " - [" & DocClass.GetJigen2(itemId) & "]"

        ' Values named in the current condition start checked.
        If oldCond.Length <> 0 Then
            For Each cond As String In Split(oldCond, delim)
                chosen = chosen & ConditionValue(cond) & delim
            Next
        End If
        ' The list has a delimiter before every value and one after the last, so the first and
        ' last pieces of the split are not values; an empty piece between two delimiters is.
        Dim v() As String = Split(values, delim)
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        For i As Integer = 1 To UBound(v) - 1
            lvi = ListView1.Items.Add(v(i))
            lvi.Checked = oldCond.Length <> 0 AndAlso chosen.Contains(delim & v(i) & delim)
        Next
        ListView1.EndUpdate()
        Label_Count.Text = ListView1.Items.Count & "/" & DocClass.GetJDataTotalSuu()
    End Sub

    Private Sub ShiboriDialog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ListView1.Columns(0).Width = ListView1.Width - 22
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim delim As String = AppClass.cSub.GetSystemCondDelmit()
        Dim kata As String = DocClass.GetJigenKata2(itemId)
        Dim cond As String = ""
        Dim v As String

        For Each lvi As ListViewItem In ListView1.CheckedItems
            v = lvi.Text
            ' As in WorkBookEvent.DCondAddSub, an empty value of a type other than CHAR and
            ' VARCHAR is written as two quote characters.
            If v.Length = 0 AndAlso Not kata.Equals("CHAR") AndAlso Not kata.Equals("VARCHAR") Then
                v = """"""
            End If
            If cond.Length <> 0 Then
                cond = cond & delim & "|"
            End If
            cond = cond & "[" & Format(itemId, "0#") & "]=" & v
        Next

        If comMode = 1 Then
            DocClass.SetDSearchId(itemList, itemPos, cond)
            AppClass.cSub.OutPara4 = itemPos
            AppClass.cSub.OutPara3 = 1
        ElseIf Not cond.Equals(oldCond) Then
            If DocClass.GetJigenCtl(itemList, itemPos) = 0 Then
                DocClass.SetKSearchId(itemList, itemPos, cond)
            Else
                DocClass.SetDSearchId(itemList, itemPos, cond)
            End If
            AppClass.cSub.OutPara3 = 1
        End If
        Me.Close()
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    Private Sub Button_AllCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_AllCheck.Click
        For Each lvi As ListViewItem In ListView1.Items
            lvi.Checked = True
        Next
    End Sub

    Private Sub Button_AllClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_AllClear.Click
        For Each lvi As ListViewItem In ListView1.Items
            lvi.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' The value of one condition term, as DCondCopy reads it: the text after "]=", without
    ''' surrounding quotes. For example, |[05]="AB" gives AB.
    ''' </summary>
    Private Function ConditionValue(ByVal cond As String) As String
        Dim v As String = Mid(cond, InStr(cond, "]=") + 2)
        If v.Length >= 2 AndAlso v.StartsWith("""") Then
            v = Mid(v, 2, v.Length - 2)
        End If
        Return v
    End Function
End Class
