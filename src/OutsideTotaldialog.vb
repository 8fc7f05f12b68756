' Lets the user choose which totals apply to a column, reading and writing the choice through a
' ListViewItem the caller passes in comListViewitem; that item must be set before the form loads.
' Its Tag is a string of four fields joined by "*@/-*-*". Load builds the options from field 1 and
' ticks those listed in field 3, and closing writes the ticked numbers back into field 3 and their
' texts into the second subitem.
#Region "Imports"
Imports System.Windows.Forms
Imports System.ComponentModel
#End Region

Public Class OutsideTotaldialog

#Region "フィールド"
    Dim appclass As AddinDatalizerClass
#End Region

#Region "コンストラクタ"
    Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        appclass = app
        appclass.frmUtility.FormOpacity(Me)

    End Sub
#End Region

#Region "Dispose"
#End Region

#Region "イベント"
    Private Sub OutsideTotaldialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim lvitem As ListViewItem
        Dim i As Integer
        Dim itemno As Integer

        Dim workstr() As String
        Dim workstr2() As String

        workstr = Split(CType(comListViewitem.Tag, String), "*@/-*-*")
        ' When field 1 is "0", only option 5 is offered; otherwise options 1 to 5 are offered,
        ' using text keys Outside_001 to Outside_005 and the option number as the Tag.
        If workstr(1).Equals("0") Then
            lvitem = New ListViewItem(appclass.cSub.GetDrsumString("Outside_005"))
            lvitem.Tag = 5
            ListView1.Items.Add(lvitem)
        Else
            For i = 1 To 5
                lvitem = New ListViewItem(appclass.cSub.GetDrsumString("Outside_00" & i))
                lvitem.Tag = i
                ListView1.Items.Add(lvitem)
            Next
        End If

        ' Field 3 holds comma-separated option numbers, so "2,4" ticks options 2 and 4. Numbers
        ' not offered are skipped, and Integer.Parse throws on any non-numeric entry.
        workstr2 = Split(workstr(3), ",")

        For i = 0 To UBound(workstr2)
            itemno = Integer.Parse(workstr2(i))

            For Each lvitem In ListView1.Items
                If lvitem.Tag = itemno Then
                    lvitem.Checked = True
                    Exit For
                End If
            Next
        Next

    End Sub
    Private Sub OutsideTotaldialog_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        Dim Strtitle As String = ""
        Dim tag As String = ""
        Dim lvitem As ListViewItem

        ' Any exception while writing back is swallowed, so the dialog still closes.
        Try

            ' With nothing ticked, the item is left untouched and keeps its earlier selection.
            If ListView1.CheckedItems.Count > 0 Then
                For Each lvitem In ListView1.CheckedItems
                    If tag.Length < 1 Then
                        tag = CType(lvitem.Tag, String)
                        Strtitle = appclass.cSub.GetDrsumString("Outside_00" & lvitem.Tag)
                    Else
                        ' For example, ticking 2 and 4 gives a tag of "2,4" and a title made of
                        ' both texts joined by a comma.
                        tag = CType(tag + ("," & lvitem.Tag), String)
                        Strtitle = CType(Strtitle & "," & appclass.cSub.GetDrsumString("Outside_00" & lvitem.Tag), String)
                    End If
                Next

                Dim workstr() As String
                workstr = Split(CType(comListViewitem.Tag, String), "*@/-*-*")

                comListViewitem.SubItems.Item(1).Text = Strtitle
                ' Fields 0 to 2 are copied back unchanged; only field 3 is replaced.
                comListViewitem.Tag = CType(workstr(0) & "*@/-*-*" & workstr(1) & "*@/-*-*" & workstr(2) & "*@/-*-*" & tag, String)

            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "プロパティ"
    Private comlvitem As ListViewItem
    Public Property comListViewitem() As ListViewItem
        Get
            Return comlvitem
        End Get
        Set(ByVal value As ListViewItem)
            comlvitem = value
        End Set
    End Property
#End Region

#Region "パブリックメソッド"
#End Region

#Region "プライベートメソッド"
#End Region

End Class
