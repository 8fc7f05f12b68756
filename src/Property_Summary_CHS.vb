' Binds one summary item of the current document to a PropertyGrid as four properties: display
' name, display mode, summary method and total sort. Getters read the item addressed by the shared
' pid and pps through appclass.cNowDoc. Each setter first requires
' appclass.frmUtility.ItemArrangementCheck(3), then writes the value or opens a dialog. All
' setters except TotalSort's then redraw the item's layout row through UpDateListViewItem. Private
' helpers turn localized GetDrsumString text into stored indexes and back.
Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

<TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_Summary_CHS
    Inherits StringConverter
    Private appclass As AddinDatalizerClass
    Private _strWork As String()
    ''' <summary>
    ''' These are Shared, so every instance edits the same item, and assigning pid or pps retargets
    ''' all of them at once.
    ''' </summary>
    Public Shared pid As Integer = 3
    Public Shared pps As Integer = 0

    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
    End Sub

#Region "名称"
    <PropertyDisplayName("A 显示名")> _
    <[ReadOnly](False)> _
    <Description("在统计表中显示的名称")> _
    <Category("1.名称")> _
    Public Property DisplayName() As String
        Get
            Dim value As String = String.Empty
            ' The entry has the form "<first field><Tab><name>", and with no tab there is no
            ' custom name, so the getter returns an empty string.
            _strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            If _strWork.Length > 1 Then
                value = _strWork(1)
            End If

            Return value
        End Get
        Set(ByVal value As String)

            ' A failed check drops the edit silently, and every setter in this class starts with
            ' it.
            If Not (appclass.frmUtility.ItemArrangementCheck(3)) Then
                Exit Property
            End If

            If appclass.frmUtility.CheckInputDisplayName(1, value) Then Exit Property
            ' The entry is re-read so that its first field survives. "X" with value "Sales" is
            ' stored as "X<Tab>Sales", while an empty value writes back just "X" and so removes
            ' the name.
            _strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            If value.Length < 1 Then
                appclass.cNowDoc.SetJigen(pid, pps, _strWork(0))
            Else
                appclass.cNowDoc.SetJigen(pid, pps, _strWork(0) & vbTab & value)
            End If
            UpDateListViewItem()
        End Set
    End Property
#End Region

#Region "属性设置"
    <PropertyDisplayName("A 项目的显示")> _
    <[ReadOnly](False)> _
    <Description("是否显示")> _
    <Category("2.属性设置")> _
    <TypeConverter(GetType(TypeConverter03summary))> _
    Public Property FiledDisplay() As String
        Get
            ' Display mode is kept in sort slot 2 as an index from 0 to 4, which GetDisplayName
            ' and GetDisplayIndex translate.
            Return GetDisplayName(appclass.cNowDoc.GetSortId(pid, 2, pps))
        End Get
        Set(ByVal value As String)
            If Not (appclass.frmUtility.ItemArrangementCheck(3)) Then
                Exit Property
            End If
            appclass.cNowDoc.SetSortId(pid, 2, pps, GetDisplayIndex(value))
            UpDateListViewItem()
        End Set
    End Property

    <Category("2.属性设置")> _
       <[ReadOnly](False)> _
       <TypeConverter(GetType(TypeConverter18))> _
       <Description("数据统计方法的设置")> _
    <PropertyDisplayName("B 统计方法")> _
    Public Property TotalClassification() As String
        Get
            Dim value As String = String.Empty
            Dim Index As Integer = appclass.cNowDoc.GetJigenId(pid, pps)
            ' Items for which CheckExItem is True show no summary method, and the setter refuses
            ' them with MSG_199.
            If appclass.frmUtility.CheckExItem(Index) Then
                Return value
            End If
            ' Slot 1 goes through SyuukeiDispIdConvert and is then made zero-based, so a converted
            ' 1 gives index 0, the PMENU_032 text.
            value = GetSumTypeName((appclass.cSub.SyuukeiDispIdConvert(0, appclass.cNowDoc.GetSortId(pid, 1, pps)) - 1))
            Return value
        End Get
        Set(ByVal value As String)
            If Not (appclass.frmUtility.ItemArrangementCheck(3)) Then
                Exit Property
            End If
            Dim Index As Integer = appclass.cNowDoc.GetJigenId(pid, pps)
            If appclass.frmUtility.CheckExItem(Index) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_199"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' The entered value is not stored. The modal dialog edits the item named by CommonID
            ' and CommonPS, and it is disposed in Finally even if ShowDialog throws.
            Dim frmDialog As New TotalClassificationDialog(appclass)
            Dim _pos As Integer() = New Integer(1) {}
            _pos = GetFormLocation(frmDialog)
            frmDialog.Location = New Point(_pos(0), _pos(1))
            frmDialog.CommonID = pid
            frmDialog.CommonPS = pps
            Try
                frmDialog.ShowDialog()
            Finally
                If Not (frmDialog Is Nothing) Then frmDialog.Dispose()
            End Try

            UpDateListViewItem()
        End Set
    End Property
    <TypeConverter(GetType(TypeConverter18))> _
    <PropertyDisplayName("C 统计排序")> _
    <Category("2.属性设置")> _
    <Description("排序设置")> _
    <[ReadOnly](False)> _
    Public Property TotalSort() As String
        Get
            Dim nowSet As String = appclass.cNowDoc.GetTotalSyuukeiSortSet()
            Dim nowNo As String = String.Empty
            Dim retStr As String = String.Empty
            ' Field 5 of the comma-separated setting names the one item position the sort applies
            ' to, and every other item shows empty. Fewer than six fields, or a non-numeric field
            ' 5, makes this getter throw.
            Dim strWork() As String = nowSet.Split(New Char() {","c})
            nowNo = strWork(5)
            If CDbl(nowNo) = pps Then
                retStr = appclass.frmUtility.GetTotalSortString(strWork)
            Else
                retStr = String.Empty
            End If
            Return retStr

        End Get
        Set(ByVal value As String)
            If Not (appclass.frmUtility.ItemArrangementCheck(3)) Then
                Exit Property
            End If
            ' Dimension ids of 2000 or more cannot take a total sort. The sort dialog receives no
            ' pid or pps, and no row refresh follows it.
            If appclass.cNowDoc.GetJigenId(pid, pps) >= 2000 Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_231"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            appclass.frmUtility.ShowTotalSortDialog()
        End Set
    End Property

    ''' <summary>
    ''' Looks up the index for a name among PMENU_032 to PMENU_043. With no match the loop ends and
    ''' the Integer default 0 is returned, the same value as for the first name.
    ''' </summary>
    Private Function GetSumTypeIndex(ByVal _type As String) As Integer
        For i As Integer = 0 To 11
            If _type.Equals(appclass.cSub.GetDrsumString("PMENU_0" & CStr(32 + i))) Then
                Return i
            End If
        Next
    End Function

    Private Function GetSumTypeName(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PMENU_0" & CStr(32 + _index))
    End Function

    ''' <summary>
    ''' Unknown text falls to Case Else and is stored as 0, the same as PROP_003.
    ''' </summary>
    Private Function GetDisplayIndex(ByVal _type As String) As Integer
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

    ''' <summary>
    ''' An index outside 0 to 4 returns an empty string.
    ''' </summary>
    Private Function GetDisplayName(ByVal _index As Integer) As String
        Dim _str As String = ""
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
#End Region



    Private Sub UpDateListViewItem()
        If appclass.frmLayoutDialog Is Nothing Then Exit Sub
        appclass.frmActiveLayoutBase.UpDateListViewItem(pid, pps)
    End Sub
    ''' <summary>
    ''' Returns {x, y}: the property dialog's location plus the cursor position in PropertyGrid0
    ''' client coordinates. The result is moved left or up by the amount the form would pass the
    ''' primary screen's right or bottom edge.
    ''' </summary>
    Private Function GetFormLocation(ByVal frm As Form) As Integer()
        Dim _pos As Integer() = New Integer(1) {}
        Dim _formpos As Point = appclass.frmPropertyDialog.PropertyGrid0.PointToClient(Cursor.Position)
        Dim _variousUi As Integer = appclass.frmPropertyDialog.Location.X
        Dim _offsetMargin As Integer = 0
        Dim _variousUiH As Integer = appclass.frmPropertyDialog.Location.Y
        Dim _cursorLeft As Integer = _formpos.X
        Dim _offsetMarginH As Integer = 0
        Dim _cursorTop As Integer = _formpos.Y

        ' Example: width 1920, dialog X 1500, cursor X 200 and form 400 give -180, so x is 1520
        ' and the right edge meets 1920. A positive margin means the form fits, and it becomes 0.
        _offsetMargin = appclass.cSub.PrimaryScreenWidth - (_variousUi + _cursorLeft + frm.Width)
        If _offsetMargin > 0 Then _offsetMargin = 0

        ' Vertically, an overflow or a margin of exactly 0 moves 35 pixels further. Height 1080, Y
        ' 600, cursor 300 and form 300 give -120, then -155, so y is 745.
        _offsetMarginH = appclass.cSub.PrimaryScreenHeight - (_variousUiH + _cursorTop + frm.Height)
        If _offsetMarginH > 0 Then
            _offsetMarginH = 0
        Else
            _offsetMarginH = _offsetMarginH - 35
        End If

        _pos(0) = _variousUi + _cursorLeft + _offsetMargin
        _pos(1) = _variousUiH + _cursorTop + _offsetMarginH
        Return _pos
    End Function
End Class
