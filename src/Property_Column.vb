' Exposes one column item of the current document to a property grid, with a name category and
' four attribute choices. Every property reads or writes cNowDoc for the item picked by the shared
' pid and pps, so callers set those before the grid reads, and all instances edit the same item.
' Each setter first calls ItemArrangementCheck and writes nothing when it fails, then updates the
' document and refreshes that item in the active layout's list view. Attribute values travel as
' display strings fetched through GetDrsumString and are mapped to stored integer indices by
' paired private helpers.
Imports System.ComponentModel

<TypeConverterAttribute(GetType(PropertyDisplayConverter))> _
Public Class Property_Column
    ''' <summary>
    ''' These are shared, so changing pid or pps retargets every instance at once.
    ''' </summary>
    Public Shared pid As Integer = PRINT_DIALOG_ID.KEY_DETAIL
    Public Shared pps As Integer = 0
    Private appclass As AddinDatalizerClass
    Private _strWork() As String

#Region "Constructor"
    ' Constructor
    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
    End Sub
#End Region

    <CategoryAttribute("1.Name Settings")> _
    <PropertyDisplayName("A Indication name")> _
    <[ReadOnly](False)> _
    <DescriptionAttribute("Name displayed in spreadsheet")> _
    Public Property DisplayName() As String
        Get
            Dim _buff As String = String.Empty
            ' The stored value is tab-separated and the part after the first tab is the display
            ' name: F1, a tab, then Sales gives Sales, and a value with no tab gives an empty
            ' string.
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
                ' A True result from the display-name check rejects the input and leaves the
                ' document unchanged.
                Exit Property
            End If

            ' 選択されている項目内容を更新する
            _strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            ' An empty name drops the tab as well. Setting F1, tab, Sales to "" stores just F1,
            ' and setting it to Total stores F1, tab, Total. Only the first part is kept, so
            ' anything after a second tab is lost.
            If value.Length < 1 Then
                appclass.cNowDoc.SetJigen(pid, pps, _strWork(0))
            Else
                appclass.cNowDoc.SetJigen(pid, pps, _strWork(0) & vbTab & value)
            End If
            UpDateListViewItem()
        End Set
    End Property

    <CategoryAttribute("2.Attribute Settings")> _
    <DescriptionAttribute("Sort attribute settings")> _
    <PropertyDisplayName("A Sort")> _
    <TypeConverterAttribute(GetType(TypeConverter04))> _
    <[ReadOnly](False)> _
    Public Property [Sort]() As String
        Get
            ' Slot 3 of the sort ids holds the sort choice, while FiledDisplay uses slot 1,
            ' TotalDisplay slot 2 and GroupName slot 4.
            Return Me.GetSortName(appclass.cNowDoc.GetSortId(pid, 3, pps))
        End Get
        Set(ByVal value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(DIALOG_ORIGIN_CONTEXT.KET_CROSS) Then
                Exit Property
            End If

            ' 選択されている項目内容を更新する
            appclass.cNowDoc.SetSortId(pid, 3, pps, Me.GetSortIndex(value))
            UpDateListViewItem()
        End Set
    End Property

    <CategoryAttribute("2.Attribute Settings")> _
    <DescriptionAttribute("Display or hide?")> _
    <PropertyDisplayName("B Display Items")> _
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

    <CategoryAttribute("2.Attribute Settings")> _
    <DescriptionAttribute("Display sum?")> _
    <PropertyDisplayName("C Display Total Items")> _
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

    <CategoryAttribute("2.Attribute Settings")> _
    <DescriptionAttribute("Suppress group?")> _
    <PropertyDisplayName("D Group Suppress")> _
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
            ' The + binds tighter than &, so 5 + _count is computed first and the keys are
            ' "PROP_005" and "PROP_006". A string matching neither falls out of the loop and
            ' returns the Integer default, 0. Equals compares exactly, so case matters.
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
            ' The keys checked are "PROP_030" and "PROP_031", and an unmatched string returns 0.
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
        ' This checks "PROP_030" through "PROP_032", so the first two total choices share their
        ' strings with the display choices, and no match returns 0.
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
        ' Only the PROP_001 string maps to 1, and any other input, including an unknown one, maps
        ' to 0.
        If _type.Equals(appclass.cSub.GetDrsumString("PROP_001")) Then
            Return 1
        End If
        Return 0
    End Function

    Private Function GetGroupName(ByVal _index As Integer) As String
        ' Index 1 reads back as PROP_001 and every other index as PROP_002, so a stored 0
        ' round-trips through PROP_002.
        If _index = 1 Then
            Return appclass.cSub.GetDrsumString("PROP_001")
        End If
        Return appclass.cSub.GetDrsumString("PROP_002")
    End Function

    Private Sub UpDateListViewItem()
        ' The refresh is skipped when no layout dialog is open, but the document change already
        ' made still stands.
        If appclass.frmLayoutDialog Is Nothing Then
            Exit Sub
        End If
        appclass.frmActiveLayoutBase.UpDateListViewItem(pid, pps)
    End Sub

End Class
