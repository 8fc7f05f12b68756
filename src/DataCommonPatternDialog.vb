''' <summary>
''' Shows either the document's data patterns (mode 0) or its data groups (mode 1) in a checkable
''' list, and writes the checked entries back to the current document. The mode given to the
''' constructor decides three things: the column headers set on load, which list builder fills
''' ListView1, and which update call runs on OK. Records come from DatalizerApi.RsDataPattern as
''' newline-separated lines whose fields are split by "*@/-*". Each row keeps its raw line in Tag so
''' that ItemSelect can split it again. Search calls the same builders with a substring filter.
''' </summary>
Public Class DataCommonPatternDialog

    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Mode selector; any value other than 0 or 1 leaves the headers untouched, the list empty, and
    ''' OK a no-op.
    ''' </summary>
    Private comId As Integer

    Public Sub New(ByVal app As AddinDatalizerClass, ByVal id As Integer)
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化処理をここに追加します。
        appclass = app
        comId = id
    End Sub

#Region "ロード処理"

    Private Sub DataCommonPatternDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        InitializeCtrl()
        InitializeLoad()

    End Sub

#End Region

#Region "ボタン処理"

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click

        ItemSelect()

    End Sub

    Private Sub Button_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Search.Click

        SearchItemlist(True, TextBox_SearchValue.Text)

    End Sub

#End Region

    ''' <summary>
    ''' ItemCheck fires before the new state applies, so CheckedItems still holds the previously
    ''' checked row. Unchecking that row here keeps at most one row checked when MultiSelect is off.
    ''' A NewValue other than 0 means the row is being checked or set to indeterminate.
    ''' </summary>
    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        If ListView1.MultiSelect = False Then
            If e.NewValue <> 0 Then
                If ListView1.CheckedItems.Count > 0 Then
                    ListView1.CheckedItems.Item(0).Checked = False
                End If
            End If
        End If
    End Sub

    Private Sub InitializeCtrl()

        Select Case comId
            Case 0
                Me.ListView1.Columns(0).Text = appclass.cSub.GetDrsumString("COMMON_066")
                Me.ListView1.Columns(1).Text = appclass.cSub.GetDrsumString("COMMON_142")
            Case 1
                Me.ListView1.Columns(0).Text = appclass.cSub.GetDrsumString("COMMON_141")
                Me.ListView1.Columns(1).Text = appclass.cSub.GetDrsumString("COMMON_142")
        End Select

    End Sub

    Private Sub InitializeLoad()

        Select Case comId
            Case 0
                Call CreateDataPatternList(False, "")
            Case 1
                Call CreateDataGroupList(False, "")
        End Select

    End Sub

    ''' <summary>
    ''' Kind 0 requests patterns. Every nonempty line must have at least three fields, or the
    ''' indexing into datalist fails. An empty result returns before Clear, so a search with no data
    ''' leaves the current rows shown.
    ''' </summary>
    Private Sub CreateDataPatternList(ByVal search As Boolean, ByVal value As String)

        Dim api As New DatalizerApi(appclass, appclass.cNowDoc)
        Dim data As String = api.RsDataPattern(0, "", 0, 0)
        api.Dispose()

        If data.Length < 1 Then
            Exit Sub
        End If

        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        Dim buff() As String = Split(data, Environment.NewLine)
        For idx1 As Integer = 0 To UBound(buff)
            If buff(idx1).Length < 1 Then Continue For
            Dim datalist() As String = Split(buff(idx1), "*@/-*")
            Dim dataname As String = String.Empty
            ' The display name adds the second field in parentheses when it is present, e.g.
            ' fields "A" and "B" show as "A(B)".
            If datalist(1).Length < 1 Then
                dataname = datalist(0)
            Else
                dataname = datalist(0) & "(" & datalist(1) & ")"
            End If
            ' InStr returns a 1-based position, or 0 when value is absent, so non-matching names
            ' are skipped; the match runs against the combined display name.
            If search AndAlso value.Length > 0 Then
                If VBStrings.InStr(dataname, value) < 1 Then Continue For
            End If
            Dim item As New ListViewItem(dataname)
            Dim item2 As String = String.Empty
            ' Type code "0" or "1" picks image 0 or 1 and its caption; any other code gets image 0
            ' and a blank caption.
            Select Case datalist(2)
                Case "0"
                    item.ImageIndex = 0
                    item2 = appclass.cSub.GetDrsumString("COMMON_118")
                Case "1"
                    item.ImageIndex = 1
                    item2 = appclass.cSub.GetDrsumString("COMMON_119")
                Case Else
                    item.ImageIndex = 0
                    item2 = String.Empty
            End Select
            item.SubItems.Add(item2)
            item.Tag = buff(idx1)
            ListView1.Items.Add(item)
        Next
        ListView1.EndUpdate()

    End Sub

    ''' <summary>
    ''' Same parsing as CreateDataPatternList, except it requests kind 2 (groups) and maps type
    ''' codes "1", "2" and "3" to images 2, 3 and 4.
    ''' </summary>
    Private Sub CreateDataGroupList(ByVal search As Boolean, ByVal value As String)

        Dim api As New DatalizerApi(appclass, appclass.cNowDoc)
        Dim data As String = api.RsDataPattern(2, "", 0, 0)
        api.Dispose()

        If data.Length < 1 Then
            Exit Sub
        End If

        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        Dim buff() As String = Split(data, Environment.NewLine)
        For idx1 As Integer = 0 To UBound(buff)
            If buff(idx1).Length < 1 Then Continue For
            Dim datalist() As String = Split(buff(idx1), "*@/-*")
            Dim dataname As String = String.Empty
            If datalist(1).Length < 1 Then
                dataname = datalist(0)
            Else
                dataname = datalist(0) & "(" & datalist(1) & ")"
            End If
            If search AndAlso value.Length > 0 Then
                If VBStrings.InStr(dataname, value) < 1 Then Continue For
            End If
            Dim item As New ListViewItem(dataname)
            Dim item2 As String = String.Empty
            Select Case datalist(2)
                Case "1"
                    item.ImageIndex = 2
                    item2 = appclass.cSub.GetDrsumString("COMMON_121")
                Case "2"
                    item.ImageIndex = 3
                    item2 = appclass.cSub.GetDrsumString("COMMON_122")
                Case "3"
                    item.ImageIndex = 4
                    item2 = appclass.cSub.GetDrsumString("COMMON_123")
                Case Else
                    item.ImageIndex = 2
                    item2 = String.Empty
            End Select
            item.SubItems.Add(item2)
            item.Tag = buff(idx1)
            ListView1.Items.Add(item)
        Next
        ListView1.EndUpdate()

    End Sub

    ''' <summary>
    ''' Nothing checked means the method returns without closing the dialog.
    ''' </summary>
    Private Sub ItemSelect()

        If ListView1.CheckedItems.Count < 1 Then Exit Sub
        Dim datalist() As String
        Dim last As String = String.Empty
        Dim lines As String = String.Empty
        For Each item As ListViewItem In ListView1.CheckedItems
            datalist = Split(CStr(item.Tag), "*@/-*")
            Select Case comId
                Case 0
                    ' Exit Select in Case Else leaves only this inner Select, so the check below
                    ' is what actually skips unknown codes. Without that check, the value of last
                    ' left over from an earlier row would be reused.
                    Select Case datalist(2)
                        Case "0"
                            last = "8"
                        Case "1"
                            last = "9"
                        Case Else
                            Exit Select
                    End Select
                    If datalist(2) <> "0" AndAlso datalist(2) <> "1" Then Exit Select
                    ' Rebuilds the record with the mapped code in the third field, e.g. pattern
                    ' code "1" becomes "name*@/-*sub*@/-*9*@/-*" followed by a tab. The first
                    ' field is passed as the key.
                    lines = datalist(0) & "*@/-*" & datalist(1) & "*@/-*" & last & "*@/-*" & vbTab
                    appclass.cNowDoc.SetDataPatternListUpdate(1, datalist(0), lines)
                Case 1
                    ' Group codes map as "1"→"8", "2"→"9" and "3"→"10". The check below skips any
                    ' other code, for the same reason as in the pattern case.
                    Select Case datalist(2)
                        Case "1"
                            last = "8"
                        Case "2"
                            last = "9"
                        Case "3"
                            last = "10"
                        Case Else
                            Exit Select
                    End Select
                    If datalist(2) <> "1" AndAlso datalist(2) <> "2" AndAlso datalist(2) <> "3" Then Exit Select
                    lines = datalist(0) & "*@/-*" & datalist(1) & "*@/-*" & last & "*@/-*" & vbTab
                    appclass.cNowDoc.SetDataGroupUpdate(1, datalist(0), lines)
            End Select
        Next

        Me.Close()

    End Sub

    ''' <summary>
    ''' Dispatches on comId so the Search button reuses the builder that filled the list on load.
    ''' </summary>
    Private Sub SearchItemlist(ByVal search As Boolean, ByVal value As String)

        Select Case comId
            Case 0
                Call CreateDataPatternList(search, value)
            Case 1
                Call CreateDataGroupList(search, value)
        End Select

    End Sub

End Class
