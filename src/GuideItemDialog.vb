''' <summary>
''' Lists the document's fields with checkboxes and writes the checked names and ids back into
''' comTextBox, which must be set before the form loads.
''' </summary>
Public Class GuideFieldDialog
    Private appclass As AddinDatalizerClass
    Private comtext As System.Windows.Forms.TextBox
    Private comtypex As Integer

    Public Sub New(ByVal app As AddinDatalizerClass)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app

        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub GuideFieldDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call InitializeCtrl()
    End Sub

    Private Sub GuideFieldDialog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ListView1.Columns(0).Width = ListView1.Width - 22
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim txts As String = ""
        Dim vals As String = ""
        Dim lv As ListViewItem
        ' Names are joined by new lines and ids by commas, in list order. For example, checking
        ' "A" (id 3) and "B" (id 7) gives Text "A" and "B" on two lines, and Tag "3,7".
        For Each lv In ListView1.CheckedItems
            If txts.Length < 1 Then
                txts = lv.Text
                vals = lv.Tag
            Else
                txts = txts & System.Environment.NewLine & lv.Text
                vals += "," & lv.Tag
            End If
        Next
        comTextBox.Text = txts
        comTextBox.Tag = vals
        Me.Close()
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        'キャンセル
        Me.Close()
    End Sub

    ''' <summary>
    ''' Ctrl+A checks every item and Ctrl+R clears every item.
    ''' </summary>
    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        If e.Control And e.KeyCode = Keys.A Then
            'Ctrlキーが押されていた場合
            Call ListviewAllCheck(ListView1)
        ElseIf e.Control And e.KeyCode = Keys.R Then
            'Ctrlキーが押されていた場合
            Call ListviewAllUnCheck(ListView1)
        End If
    End Sub

    Private Sub InitializeCtrl()
        appclass.frmColorSetting.ColorSetting(Me)

        Dim i As Integer
        Dim kk As Integer
        Dim fl As Boolean
        Dim kid As Integer
        Dim lvx As ListViewItem
        ListView1.Items.Clear()
        ' Ids that IsItemListId reports as 1, 2, 5 or 6 are left out of the list.
        For i = 0 To appclass.cNowDoc.GetJigenSuu(99) - 1
            fl = False
            kid = appclass.cNowDoc.GetJigenId(0, i)
            Select Case appclass.cSub.IsItemListId(kid)
                Case 1, 2, 5, 6
                    Continue For
            End Select
            lvx = New ListViewItem(appclass.cNowDoc.GetJigen(0, i))
            ' Items go to the second group by default. They move to the first group if their id
            ' also appears in list 1 or list 2.
            lvx.Group = ListView1.Groups(1)
            For kk = 0 To appclass.cNowDoc.GetJigenSuu(1) - 1
                If kid.Equals(appclass.cNowDoc.GetJigenId(1, kk)) Then
                    lvx.Group = ListView1.Groups(0)
                    fl = True
                    Exit For
                End If
            Next
            ' List 2 is searched only when the id was not found in list 1.
            If fl = False Then
                For kk = 0 To appclass.cNowDoc.GetJigenSuu(2) - 1
                    If kid.Equals(appclass.cNowDoc.GetJigenId(2, kk)) Then
                        lvx.Group = ListView1.Groups(0)
                        fl = True
                        Exit For
                    End If
                Next
            End If
            If Not (lvx Is Nothing) Then
                lvx.Tag = appclass.cNowDoc.GetJigenId(0, i)
                ListView1.Items.Add(lvx)
            End If
        Next
        ' Re-checks the items whose ids are in the comma-separated Tag from an earlier OK. Each id
        ' checks at most one item.
        Dim tarr = Split(comTextBox.Tag, ",")
        Dim j As Integer
        For j = 0 To UBound(tarr)
            For Each lvx In ListView1.Items
                If tarr(j).Equals(lvx.Tag.ToString) Then
                    lvx.Checked = True
                    Exit For
                End If
            Next
        Next
    End Sub

    Private Sub ListviewAllCheck(ByVal lv As ListView)
        Dim lx As ListViewItem
        For Each lx In lv.Items
            lx.Checked = True
        Next
    End Sub

    Private Sub ListviewAllUnCheck(ByVal lv As ListView)
        Dim lx As ListViewItem
        For Each lx In lv.Items
            lx.Checked = False
        Next
    End Sub

    Public Property comTextBox() As System.Windows.Forms.TextBox
        Get
            Return comtext
        End Get
        Set(ByVal sdata As System.Windows.Forms.TextBox)
            comtext = sdata
        End Set
    End Property

    Public Property comType() As Integer
        Get
            Return comtypex
        End Get
        Set(ByVal ival As Integer)
            comtypex = ival
        End Set
    End Property

End Class
