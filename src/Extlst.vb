' Fills a TreeView and ListViews for browsing an external data source level by level: servers,
' then the databases under a chosen server node, then tables, then fields. Each method creates a
' DatalizerApi, reads a newline-separated list whose lines carry tab-separated fields, and
' disposes the API in Finally even when a step throws. Every node or item Tag starts with its
' level, 0 to 3, followed by "*@/-*" and record fields joined by that separator, so handlers can
' tell the levels apart.
Imports System
Imports System.Windows.Forms
Imports System.Collections.Generic

Public Class Extlst
    Dim appclass As AddinDatalizerClass

    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
    End Sub

    '<summary>
    'T[oXg쐬
    '</summary>
    '<param name="tv">X^lXg</param>
    '<remarks></remarks>
    Public Sub CreateServerList(ByVal tv As TreeView, ByVal type As Integer)

        Dim w() As String
        Dim dsql As String
        Dim p() As String
        Dim ts As TreeNode = Nothing
        Dim tsd As TreeNode

        tv.Nodes.Clear()
        '۰
        Dim wk As New DatalizerApi(appclass, appclass.cNowDoc)
        Try
        dsql = wk.RsGetExServerList(type)
        p = Split(dsql, System.Environment.NewLine)

        For i As Integer = 0 To UBound(p)

            If p(i).Length < 1 Then
                Continue For
            End If

            '*@/-**@/-*+٥+*@/-*\
            w = Split(p(i), vbTab)

            ' Ȃc
            If w(1).Equals("0") Then

                ts = New TreeNode(w(0))

                If w(2).Equals("0") Then
                    ts.ImageIndex = 0                               ' T[oC[W
                    ts.SelectedImageIndex = 0
                Else
                    ts.ImageIndex = 11                              ' g[J~C[W
                    ts.SelectedImageIndex = 11
                End If

                ' Example: the line "S1" + Tab + "0" + Tab + "0" gives the text "S1" and the Tag
                ' "0*@/-*S1*@/-*0*@/-*0".
                ts.Tag = "0*@/-*" & String.Join("*@/-*", w)
                tv.Nodes.Add(ts)

                ' A placeholder child makes the tree show an expand sign before any databases are
                ' fetched; CreateDataBaseTree removes it.
                tsd = New TreeNode("DUMMY")
                ts.Nodes.Add(tsd)

            End If

        Next

        Finally
            wk.Dispose()
        End Try

    End Sub

    '<summary>
    'ް°ؽĂ쐬
    '</summary>
    '<param name="pnd">e߰</param>
    '<param name="svr">T[oID</param>
    '<remarks></remarks>
    Public Sub CreateDataBaseTree(ByVal pnd As TreeNode, ByVal svr As String)

        Dim w() As String
        Dim dsql As String
        Dim p() As String
        Dim ts As TreeNode

        Dim wk As New DatalizerApi(appclass, appclass.cNowDoc)
        Try
        dsql = wk.RsGetExDataBaseList(svr)

        p = Split(dsql, System.Environment.NewLine)

        ' The count is taken once before the loop and Nodes(0) is removed on each pass, so all
        ' existing children, the DUMMY placeholder included, are cleared.
        For n As Integer = 0 To pnd.GetNodeCount(False) - 1
            pnd.Nodes(0).Remove()
        Next

        For i As Integer = 0 To UBound(p)

            If p(i).Length < 1 Then
                Continue For
            End If

            '*@/-**@/-*+\
            w = Split(p(i), vbTab)

            ' pho
            ts = New TreeNode(w(1))
            ' A database node shows field 1, and its Tag keeps only fields 0 and 1.
            ts.ImageIndex = 1                                       ' ް°źׯ
            ts.SelectedImageIndex = 1
            ts.Tag = "1*@/-*" & w(0) & "*@/-*" & w(1)
            pnd.Nodes.Add(ts)

        Next

        Finally
            wk.Dispose()
        End Try

    End Sub
    '<summary>
    'ð
    '</summary>
    '<param name="lv"></param>
    '<remarks></remarks>
    Public Sub CreateTableList(ByVal lv As ListView, ByVal svr As String, ByVal db As String)

        Dim w() As String
        Dim dsql As String
        Dim p() As String
        Dim lvi As ListViewItem

        Dim wk As New DatalizerApi(appclass, appclass.cNowDoc)
        Try
        dsql = wk.RsGetExTableList(svr, db)

        p = Split(dsql, System.Environment.NewLine)

        ' Items are cleared only after the query has returned, so if the query throws, the old
        ' list stays.
        lv.BeginUpdate()
        lv.Items.Clear()
        For i As Integer = 0 To UBound(p)
            If p(i).Length < 1 Then
                Continue For
            End If

            w = Split(p(i), vbTab)
            ' The table list shows the third field of each line and keeps every field in Tag under
            ' level 2.
            lvi = New ListViewItem((w(2)))
            lvi.ImageIndex = 2
            lvi.Tag = "2*@/-*" & String.Join("*@/-*", w)
            lv.Items.Add(lvi)
        Next

        lv.EndUpdate()


        Finally
            wk.Dispose()
        End Try

    End Sub
    '<summary>
    'ð
    '</summary>
    '<param name="lv"></param>
    '<remarks></remarks>
    Public Sub CreateFieldList(ByVal lv As ListView, ByVal svr As String, ByVal db As String, ByVal tbl As String)

        Dim w() As String
        Dim dsql As String
        Dim p() As String
        Dim lvi As ListViewItem

        Dim wk As New DatalizerApi(appclass, appclass.cNowDoc)
        Try
        dsql = wk.RsGetExFiledList(svr, db, tbl)

        p = Split(dsql, System.Environment.NewLine)

        lv.BeginUpdate()
        lv.Items.Clear()
        For i As Integer = 0 To UBound(p)
            If p(i).Length < 1 Then
                Continue For
            End If

            w = Split(p(i), vbTab)
            ' The field list shows the first field of each line and keeps every field in Tag under
            ' level 3.
            lvi = New ListViewItem((w(0)))
            lvi.ImageIndex = 2
            lvi.Tag = "3*@/-*" & String.Join("*@/-*", w)
            lv.Items.Add(lvi)
        Next

        lv.EndUpdate()


        Finally
            wk.Dispose()
        End Try

    End Sub

End Class
