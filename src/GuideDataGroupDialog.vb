' Shows the current document's data groups in a single-check list and returns the chosen group's
' name through commonData. On load it applies the utility opacity and color settings, then parses
' the delimited string from cNowDoc.GetDataGroup into list items, keeping each raw record in the
' item's Tag. OK reads the checked item's Tag back into commonData, while Cancel leaves commonData
' as it was. A right-click menu runs the data group command and reloads the list.
Imports Microsoft.Office.Interop
Public Class GuideDataGroupDialog

    Dim appclass As AddinDatalizerClass
    ''' <summary>
    ''' Backing field for commonData; it stays Nothing until OK is pressed, and OK with nothing
    ''' checked sets it to an empty string.
    ''' </summary>
    Dim comData As String

#Region " Initialize "

    Public Sub New(ByVal app As AddinDatalizerClass)

        ' 디자이너에서 이 호출이 필요합니다.
        Me.InitializeComponent()
        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하십시오.
        appclass = app

    End Sub

    Private Sub GuideDataGroupDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call InitializeCtrl()
        Call InitializeLoad()

    End Sub

#End Region

#Region " Button "

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click

        Call CreateData()
        Me.Close()

    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click

        Me.Close()

    End Sub

#End Region

#Region " ListView "

    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck

        ' ItemCheck fires before the new state is applied, so CheckedItems still holds the
        ' previously checked item; unchecking it keeps at most one item checked while MultiSelect
        ' is False, which InitializeCtrl sets.
        If Not ListView1.MultiSelect And e.NewValue <> CheckState.Unchecked Then
            If (ListView1.CheckedItems.Count > 0) Then
                ListView1.CheckedItems.Item(0).Checked = False
            End If
        End If

    End Sub

#End Region

#Region " Private Sub "

    Private Sub InitializeCtrl()

        appclass.frmUtility.FormOpacity(Me)
        appclass.frmColorSetting.ColorSetting(Me)
        ListView1.MultiSelect = False

    End Sub

    Private Sub InitializeLoad()

        Call DocumentLoad()

    End Sub

    Private Sub DocumentLoad()

        With ListView1
            .Items.Clear()
            Dim nIndex, imgIndex As Integer
            Dim dName, data As String()
            Dim dValue As String
            Dim arrItem As ListViewItem
            Dim temp As String = appclass.cNowDoc.GetDataGroup
            ' An empty group string leaves the list cleared and returns before BeginUpdate, so no
            ' EndUpdate is left unmatched.
            If temp.Length < 1 Then Exit Sub
            .BeginUpdate()
            ' Records are split on "*@/-*-*"; the part of each record before "*@/-*" plus a tab is
            ' then split on "*@/-*" into name, optional suffix and type code, e.g.
            ' "Sales*@/-*Q1*@/-*2" shows "Sales(Q1)" with image 1.
            Dim arrList As String() = Split(temp, "*@/-*-*")
            For nIndex = 0 To UBound(arrList)
                If arrList(nIndex).Length >= 1 Then
                    data = Split(arrList(nIndex), "*@/-*" & vbTab)
                    dName = Split(data(0), "*@/-*")
                    Dim temp1, temp2 As String
                    temp1 = ""
                    temp2 = ""
                    ' The header must yield at least three fields; an empty second field shows the
                    ' name alone.
                    If dName(1).Length < 1 Then
                        temp1 = dName(0) : 
                    Else
                        temp1 = dName(0) & "(" & dName(1) & ")" : 
                    End If
                    arrItem = New ListViewItem(temp1)
                    dValue = dName(2)

                    ' Codes 1 to 3 and 8 to 10 map pairwise to images 0 to 2, and 8 to 10 all
                    ' share the COMMON_120 label; any other code keeps the default image and an
                    ' empty type column.
                    Select Case dValue
                        Case "1" : arrItem.ImageIndex = 0 : temp2 = appclass.cSub.GetDrsumString("COMMON_121")
                        Case "2" : arrItem.ImageIndex = 1 : temp2 = appclass.cSub.GetDrsumString("COMMON_122")
                        Case "3" : arrItem.ImageIndex = 2 : temp2 = appclass.cSub.GetDrsumString("COMMON_123")
                        Case "8" : arrItem.ImageIndex = 0 : temp2 = appclass.cSub.GetDrsumString("COMMON_120")
                        Case "9" : arrItem.ImageIndex = 1 : temp2 = appclass.cSub.GetDrsumString("COMMON_120")
                        Case "10" : arrItem.ImageIndex = 2 : temp2 = appclass.cSub.GetDrsumString("COMMON_120")
                        Case Else
                    End Select
                    arrItem.SubItems.Add(temp2)
                    ' The raw record is kept so CreateData can re-split it without another
                    ' document call.
                    arrItem.Tag = arrList(nIndex)
                    .Items.Add(arrItem)
                End If
            Next
            .EndUpdate()
        End With

    End Sub

#End Region

#Region " Data "

    Private Sub CreateData()

        Dim dValue, data As String()
        Dim sArrInfo As String = String.Empty
        If ListView1.CheckedItems.Count < 1 Then commonData = sArrInfo : Exit Sub
        Dim tempName, tempType As String
        Dim item As ListViewItem
        For Each item In ListView1.CheckedItems
            ' Only the first checked item is read.
            sArrInfo = item.Tag : Exit For
        Next
        data = Split(sArrInfo, "*@/-*" & vbTab)
        dValue = Split(data(0), "*@/-*") : tempName = dValue(0) : tempType = dValue(2)
        ' Only the bare name is returned, without the bracketed suffix or the type code.
        commonData = tempName

    End Sub

#End Region

#Region " Property "

    Public Property commonData() As String
        Get
            Return comData
        End Get
        Set(ByVal Value As String)
            comData = Value
        End Set
    End Property

#End Region

#Region " ContextMenu "

    Private Sub ToolStripMenuItem_Datagroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_Datagroup.Click
        appclass.cmdutil.DataGroup()
        ' Reloading after the command lets the list show any groups the command changed.
        Call DocumentLoad()
    End Sub

    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        Dim CursorPos As Point
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Converts the screen cursor position to list coordinates, because Show places the
            ' menu relative to ListView1.
            CursorPos = Me.ListView1.PointToClient(Cursor.Position)
            Me.ContextMenuStrip1.Show(Me.ListView1, CursorPos)
        End If
    End Sub

#End Region

End Class
