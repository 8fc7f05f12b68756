' This is the same column-item property sheet as Property_Column, with Chinese category,
' description and display-name attributes over identical logic. Its shared pid and pps choose the
' item in cNowDoc that every instance reads and writes, so they must be set before a grid binds.
' Each setter returns early when ItemArrangementCheck fails, and otherwise stores the new value
' and asks the active layout to redraw that item. Choice strings come from GetDrsumString and
' convert to stored indices and back through paired private helpers.
Imports System.ComponentModel

<TypeConverterAttribute(GetType(PropertyDisplayConverter))> _
Public Class Property_Column_CHS
    ''' <summary>
    ''' These are shared across instances, so updating pps makes every existing instance edit the
    ''' newly chosen item.
    ''' </summary>
    Public Shared pid As Integer = PRINT_DIALOG_ID.KEY_DETAIL
    Public Shared pps As Integer = 0
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' DisplayName reuses this scratch array to hold the tab-split stored value.
    ''' </summary>
    Private _strWork() As String

#Region "Constructor"
    ' Constructor
    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
    End Sub
#End Region

    <CategoryAttribute("1.名称")> _
    <[ReadOnly](False)> _
    <DescriptionAttribute("在统计表中显示的名称")> _
    <PropertyDisplayName("A 表示名")> _
    Public Property DisplayName() As String
        Get
            Dim _buff As String = String.Empty
            ' The text after the first tab is the display name: K, a tab, then Cost returns Cost,
            ' and a value without a tab returns an empty string.
            _strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            If _strWork.Length > 1 Then
                _buff = _strWork(1)
            End If
            Return _buff
        End Get
        Set(ByVal value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(DIALOG_ORIGIN_CONTEXT.KET_CROSS) Then
                Exit Property
            End If
            ' 表示文字列の入力チェック
            If appclass.frmUtility.CheckInputDisplayName(STATS_ITEM_OWNER_CONTEXT.KET_USERCOLUMN, value) Then
                ' The display-name check returns True when the input is rejected, in which case
                ' nothing is written.
                Exit Property
            End If

            ' 選択されている項目内容を更新する
            _strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            ' Only the leading part is rewritten. Clearing the name stores K with no tab, and a
            ' new name stores K, a tab and the name. Anything after a second tab is dropped.
            If value.Length < 1 Then
                appclass.cNowDoc.SetJigen(pid, pps, _strWork(0))
            Else
                appclass.cNowDoc.SetJigen(pid, pps, _strWork(0) & vbTab & value)
            End If
            UpDateListViewItem()
        End Set
    End Property

    <CategoryAttribute("2.属性设置")> _
    <DescriptionAttribute("排序属性设置")> _
    <PropertyDisplayName("A 排序")> _
    <[ReadOnly](False)> _
    <TypeConverterAttribute(GetType(TypeConverter04))> _
    Public Property [Sort]() As String
        Get
            ' This reads sort slot 3, while the other attributes use slots 1, 2 and 4.
            Return Me.GetSortName(appclass.cNowDoc.GetSortId(pid, 3, pps))
        End Get
        Set(ByVal value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(DIALOG_ORIGIN_CONTEXT.KET_CROSS) Then
                Exit Property
            End If

            ' 選択されている項目内容を更新する
            appclass.cNowDoc.SetSortId(pid, 3, pps, Me.GetSortIndex(value))
            ' GetSortIndex has already turned an unrecognised string into 0, so an unexpected
            ' value is stored as the first sort choice.
            UpDateListViewItem()
        End Set
    End Property

    <CategoryAttribute("2.属性设置")> _
    <DescriptionAttribute("是否显示")> _
    <PropertyDisplayName("B 项目的表示")> _
    <TypeConverterAttribute(GetType(TypeConverter03))> _
    <[ReadOnly](False)> _
    Public Property FiledDisplay() As String
        Get
            Return Me.GetDisplayName(appclass.cNowDoc.GetSortId(pid, 1, pps))
        End Get
        Set(ByVal value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(DIALOG_ORIGIN_CONTEXT.KET_CROSS) Then
                Exit Property
            End If

            ' 選択されている項目内容を更新する
            appclass.cNowDoc.SetSortId(pid, 1, pps, Me.GetDisplayIndex(value))
            UpDateListViewItem()
        End Set
    End Property

    <CategoryAttribute("2.属性设置")> _
    <DescriptionAttribute("是否显示合计")> _
    <PropertyDisplayName("C 合计的表示")> _
    <TypeConverterAttribute(GetType(TypeConverter05))> _
    <[ReadOnly](False)> _
    Public Property TotalDisplay() As String
        Get
            Return Me.GetSumDisplayName(appclass.cNowDoc.GetSortId(pid, 2, pps))
        End Get
        Set(ByVal value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(DIALOG_ORIGIN_CONTEXT.KET_CROSS) Then
                Exit Property
            End If

            ' 選択されている項目内容を更新する
            appclass.cNowDoc.SetSortId(pid, 2, pps, Me.GetSumDisplayIndex(value))
            UpDateListViewItem()
        End Set
    End Property

    <CategoryAttribute("2.属性设置")> _
    <DescriptionAttribute("是否进行组抑制")> _
    <PropertyDisplayName("D 组抑制")> _
    <TypeConverterAttribute(GetType(TypeConverter02))> _
    <[ReadOnly](False)> _
    Public Property GroupName() As String
        Get
            Return Me.GetGroupName(appclass.cNowDoc.GetSortId(pid, 4, pps))
        End Get
        Set(ByVal value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(DIALOG_ORIGIN_CONTEXT.KET_CROSS) Then
                Exit Property
            End If

            ' 選択されている項目内容を更新する
            appclass.cNowDoc.SetSortId(pid, 4, pps, Me.GetGroupIndex(value))
            UpDateListViewItem()
        End Set
    End Property

    Private Function GetSortIndex(ByVal _type As String) As Integer
        Dim _count As Integer
        For _count = 0 To 1
            ' Addition happens before concatenation, giving the keys "PROP_005" and "PROP_006",
            ' and Equals is exact and case-sensitive.
            If _type.Equals(appclass.cSub.GetDrsumString("PROP_" & "00" & 5 + _count)) Then
                Return _count
            End If
        Next
    End Function

    Private Function GetSortName(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PROP_" & "00" & 5 + _index)
    End Function

    Private Function GetDisplayIndex(ByVal _type As String) As Integer
        Dim _count As Integer
        For _count = 0 To 1
            ' This compares against "PROP_030" and "PROP_031", and no match returns the default 0.
            If _type.Equals(appclass.cSub.GetDrsumString("PROP_0" & 30 + _count)) Then
                Return _count
            End If
        Next
    End Function

    Private Function GetDisplayName(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PROP_0" & 30 + _index)
    End Function

    Private Function GetSumDisplayIndex(ByVal _type As String) As Integer
        Dim _count As Integer
        ' Three keys are checked, "PROP_030" to "PROP_032", so total indices 0 and 1 reuse the
        ' display strings.
        For _count = 0 To 2
            If _type.Equals(appclass.cSub.GetDrsumString("PROP_0" & 30 + _count)) Then
                Return _count
            End If
        Next
    End Function

    Private Function GetSumDisplayName(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PROP_0" & 30 + _index)
    End Function

    Private Function GetGroupIndex(ByVal _type As String) As Integer
        ' Anything other than the PROP_001 string is stored as 0.
        If _type.Equals(appclass.cSub.GetDrsumString("PROP_001")) Then
            Return 1
        End If
        Return 0
    End Function

    Private Function GetGroupName(ByVal _index As Integer) As String
        ' A stored 1 shows PROP_001, and 0 or any other value shows PROP_002.
        If _index = 1 Then
            Return appclass.cSub.GetDrsumString("PROP_001")
        End If
        Return appclass.cSub.GetDrsumString("PROP_002")
    End Function

    Private Sub UpDateListViewItem()
        ' With no layout dialog open the list view is not refreshed, although the document has
        ' already been updated.
        If appclass.frmLayoutDialog Is Nothing Then
            Exit Sub
        End If
        appclass.frmActiveLayoutBase.UpDateListViewItem(pid, pps)
    End Sub

End Class
