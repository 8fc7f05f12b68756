' Fills a ListView with master pattern entries fetched through DatalizerApi for the current
' document. Each entry becomes one row showing title, server, database, table, the selected field
' names and the first where item, with search data in its own column, and the row's Tag holds the
' entry.
Option Explicit On 
Option Strict On

Imports DLZHANYO
''' <summary>
''' マスターパターン
''' </summary>
Public Class Masterptn
	Private appclass As AddinDatalizerClass

	''' <summary>
	''' コンストラクタ
	''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
    End Sub

    ''' <summary>
    ''' マスターパターンリスト
    ''' </summary>
    ''' <param name="lv">リストビュー</param>
    Public Sub CreateMasterPatternList(ByVal lv As ListView)

        ' The API object is disposed only after the list is filled; an exception before then skips
        ' the Dispose call.
        Dim api As New DatalizerApi(appclass, appclass.cNowDoc)
        Dim arr As ArrayList = api.RsMasterPatternList()
        Dim lvNewItem As ListViewItem
        Dim sfName As String
        Dim st As String
        Dim wh() As String
        Dim mp As CommonTypeDef.ExtMasterPatternInfo
        lv.BeginUpdate()
        lv.Items.Clear()
        For mcnt As Integer = 0 To arr.Count - 1
            mp = CType(arr(mcnt), CommonTypeDef.ExtMasterPatternInfo)
            lvNewItem = New ListViewItem(mp.Title)
            lvNewItem.SubItems.Add(mp.ServerName)
            lvNewItem.SubItems.Add(mp.DataBaseName)
            lvNewItem.SubItems.Add(mp.TableName)
            sfName = String.Empty
            ' Each SelectItems entry is comma separated and only its first part is kept. For
            ' example, "A,x" and "B,y" produce "A,B".
            For i As Integer = 0 To mp.SelectItems.Count - 1
                wh = Split(CStr(mp.SelectItems(i)), ",")
                If sfName.Length < 1 Then
                    sfName = wh(0)
                Else
                    sfName = sfName & "," & wh(0)
                End If
            Next
            lvNewItem.SubItems.Add(sfName)
            ' Only the first comma-separated part of WhereItems is shown. VB's Split returns one
            ' empty element for empty input, so wh(0) exists in that case.
            wh = Split(mp.WhereItems, ",")
            lvNewItem.SubItems.Add(wh(0))
            lvNewItem.SubItems.Add(mp.SearchData)
            ' The Tag keeps the full pattern info so a selected row can be traced back to its
            ' entry.
            lvNewItem.Tag = mp
            lvNewItem.ImageIndex = 0
            lv.Items.Add(lvNewItem)
        Next
        lv.EndUpdate()
        api.Dispose()

    End Sub

End Class
