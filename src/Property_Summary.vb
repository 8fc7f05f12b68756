' Presents one summary item's settings in the property grid: a display name, a display choice, a
' summary method and a summary sort. The shared pid, which starts at 3, and pps select the entry
' in appclass.cNowDoc, and setters require frmUtility.ItemArrangementCheck(3). The display name
' and display choice are stored directly. The summary method and summary sort setters do not read
' the assigned Value; after their checks, they open a dialog. Every setter path that writes or
' opens a dialog ends by refreshing the layout list, except the sort setter, which only opens its
' dialog.
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.ComponentModel
Imports System.Drawing.Design

<TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_Summary
    Inherits StringConverter
    Private appclass As AddinDatalizerClass
    Private _strWork As String()
    ''' <summary>
    ''' Shared selectors passed to every cNowDoc call; pid defaults to 3, unlike the row classes' 1.
    ''' </summary>
    Public Shared pid As Integer = 3
    Public Shared pps As Integer = 0

    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
    End Sub

    <PropertyDisplayName("A Indication name"), Category("1.Name Settings"), [ReadOnly](False), _
    Description("Name displayed in spreadsheet")> _
            Public Property DisplayName() As String
        Get
            Dim str As String = String.Empty
            ' The name is field 1 of the tab-separated GetJigen entry; an entry with no tab shows
            ' as empty.
            Me._strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            If (Me._strWork.Length > 1) Then
                str = Me._strWork(1)
            End If
            Return str
        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(3) Then Exit Property
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then
                Return
            End If
            Me._strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            ' An empty name stores field 0 alone; otherwise field 0, a tab and the name are
            ' stored.
            If (Value.Length < 1) Then
                appclass.cNowDoc.SetJigen(pid, pps, Me._strWork(0))
            Else
                appclass.cNowDoc.SetJigen(pid, pps, Me._strWork(0) & vbTab & Value)
            End If
            UpDateListViewItem()
        End Set
    End Property
    <[ReadOnly](False), TypeConverter(GetType(TypeConverter03summary)), Description("Display or hide?"), Category("2.Attribute Settings"), PropertyDisplayName("A Display Items")> _
            Public Property FiledDisplay() As String
        Get
            ' For summary items, slot 2 holds the display choice and slot 1 holds the summary
            ' method.
            Return GetDisplayName(appclass.cNowDoc.GetSortId(pid, 2, pps))
        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(3) Then Exit Property
            appclass.cNowDoc.SetSortId(pid, 2, pps, GetDisplayIndex(Value))
            UpDateListViewItem()
        End Set
    End Property

    <Category("2.Attribute Settings"), Description("Data summary method settings"), [ReadOnly](False), TypeConverter(GetType(TypeConverter18)), PropertyDisplayName("B Summary Method")> _
            Public Property TotalClassification() As String
        Get
            Dim pjigen As Integer
            Dim _str As String = String.Empty
            pjigen = appclass.cNowDoc.GetJigenId(pid, pps)
            ' When CheckExItem is True for the entry's id, the method is shown as empty. Otherwise
            ' slot 1 is converted by SyuukeiDispIdConvert and shifted down by one: a converted
            ' value of 1 becomes index 0, which is PMENU_032.
            If Not appclass.frmUtility.CheckExItem(pjigen) Then
                _str = GetSumTypeName(appclass.cSub.SyuukeiDispIdConvert(0, appclass.cNowDoc.GetSortId(pid, 1, pps)) - 1)
            End If
            Return _str
        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(3) Then Exit Property
            Dim pjigen As Integer = appclass.cNowDoc.GetJigenId(pid, pps)
            ' Shows the MSG_199 notice and stops when CheckExItem is True for the entry, so the
            ' dialog never opens for such items.
            If appclass.frmUtility.CheckExItem(pjigen) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_199"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            Dim frm As New TotalClassificationDialog(appclass)
            Dim xyz As Integer() = New Integer(1) {}
            xyz = GetFormLocation(frm)
            frm.Location = New Point(xyz(0), xyz(1))
            ' The dialog receives the current pid and pps before it is shown, so it works on the
            ' same entry as this grid object.
            frm.CommonID = pid
            frm.CommonPS = pps
            Try
                frm.ShowDialog()
            Finally
                If Not frm Is Nothing Then
                    frm.Dispose()
                End If
            End Try
            UpDateListViewItem()
        End Set
    End Property
    <Category("2.Attribute Settings"), Description("Sort settings"), [ReadOnly](False), TypeConverter(GetType(TypeConverter18)), PropertyDisplayName("C Summary Sort")> _
        Public Property TotalSort() As String
        Get
            Dim str As String = appclass.cNowDoc.GetTotalSyuukeiSortSet
            Dim strWork As String
            Dim _strResult As String
            ' The sort setting is a comma-separated list whose sixth field, index 5, is compared
            ' numerically with pps. For example, "...,2" with pps 2 returns the GetTotalSortString
            ' text, and with pps 0 returns an empty string. Fewer than six fields or a non-numeric
            ' sixth field makes this getter throw.
            Dim str2 As String() = str.Split(New Char() {","c})
            strWork = str2(5)
            If CDbl(strWork) = pps Then
                _strResult = appclass.frmUtility.GetTotalSortString(str2)
            Else
                _strResult = String.Empty
            End If
            Return _strResult
        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(3) Then Exit Property
            ' Entries whose GetJigenId is 2000 or more get the MSG_231 notice instead of the sort
            ' dialog.
            If appclass.cNowDoc.GetJigenId(pid, pps) >= 2000 Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_231"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            appclass.frmUtility.ShowTotalSortDialog()
        End Set
    End Property

    Private Function GetSumTypeIndex(ByVal _type As String) As Integer
        ' Looks for the text among the twelve keys PMENU_032 to PMENU_043; with no match, it
        ' yields 0.
        For i As Integer = 0 To 11
            If _type.Equals(appclass.cSub.GetDrsumString("PMENU_0" & (32 + i))) Then
                Return i
            End If
        Next
    End Function
    Private Function GetSumTypeName(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PMENU_0" & (32 + _index))
    End Function

    Private Function GetDisplayIndex(ByVal _type As String) As Integer
        ' The cases are compared in order and the first match wins; unknown text returns 0, the
        ' same as PROP_003.
        Select Case _type
            Case appclass.cSub.GetDrsumString("PROP_003")
                Return 0
            Case appclass.cSub.GetDrsumString("PROP_004")
                Return 1
            Case appclass.cSub.GetDrsumString("PROP_084")
                Return 2
            Case appclass.cSub.GetDrsumString("PROP_085")
                Return 3
            Case appclass.cSub.GetDrsumString("PROP_086")
                Return 4
            Case Else
                Return 0
        End Select
    End Function
    Private Function GetDisplayName(ByVal _index As Integer) As String
        Dim _str As String = ""
        ' Indexes outside 0 to 4 fall through every case and return an empty string.
        Select Case _index
            Case 0
                _str = appclass.cSub.GetDrsumString("PROP_003")
            Case 1
                _str = appclass.cSub.GetDrsumString("PROP_004")
            Case 2
                _str = appclass.cSub.GetDrsumString("PROP_084")
            Case 3
                _str = appclass.cSub.GetDrsumString("PROP_085")
            Case 4
                _str = appclass.cSub.GetDrsumString("PROP_086")
        End Select
        Return _str
    End Function

    Private Sub UpDateListViewItem()
        If appclass.frmLayoutDialog Is Nothing Then Exit Sub
        appclass.frmActiveLayoutBase.UpDateListViewItem(pid, pps)
    End Sub

    Private Function GetFormLocation(ByVal frm As Form) As Integer()
        Dim _ary As Integer() = New Integer(1) {}
        Dim myPoint As Point
        ' The cursor is converted to PropertyGrid0 client coordinates and then offset by the
        ' property dialog's location to place the new form.
        myPoint = appclass.frmPropertyDialog.PropertyGrid0.PointToClient(Cursor.Position)
        Dim _formLeft As Integer = appclass.frmPropertyDialog.Location.X
        Dim _formTop As Integer = appclass.frmPropertyDialog.Location.Y
        Dim _cursorX As Integer = myPoint.X
        Dim _cursorY As Integer = myPoint.Y
        ' A negative result means the form would pass the right screen edge, and that overflow
        ' shifts it left; if it fits, the shift is 0. For example, width 1920, left 1500, cursor
        ' 200 and form width 400 give -180, so x becomes 1520.
        Dim _right As Integer = appclass.cSub.PrimaryScreenWidth - (_formLeft + _cursorX + frm.Width)
        If _right > 0 Then _right = 0
        Dim _bottom As Integer = appclass.cSub.PrimaryScreenHeight - (_formTop + _cursorY + frm.Height)
        ' A form that fits vertically is not moved. Otherwise, including an exact fit of 0, it
        ' moves up by the overflow plus 35 more. For example, height 1080, top 700, cursor 300 and
        ' form height 200 give -120, then -155, so y becomes 845.
        If _bottom > 0 Then
            _bottom = 0
        Else
            _bottom = _bottom - 35
        End If
        ' Element 0 is the x and element 1 is the y for the form's Location.
        _ary(0) = _formLeft + _cursorX + _right
        _ary(1) = _formTop + _cursorY + _bottom
        Return _ary
    End Function
End Class
