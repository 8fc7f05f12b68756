' Exposes the current document's column item to a property grid: a display name plus sort,
' display, total display and group suppression attributes. Getters read the item addressed by the
' Shared pid and pps from appclass.cNowDoc and turn stored indexes into labels through
' GetDrsumString. Setters map labels back to indexes, write them, then refresh the layout list
' view. Since pid and pps are Shared, every instance addresses the same item, so they must be set
' before the grid reads or writes. Setters do nothing when ItemArrangementCheck(2) fails.
Imports System.ComponentModel

<TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_Column_ja

    ''' <summary>
    ''' Owner giving access to the document, utility form, string table and layout forms; every
    ''' member goes through it.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Scratch for the split entry, overwritten on every DisplayName get or set.
    ''' </summary>
    Private _strWork() As String

    ' プロパティ項目用クラス日本語用
    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
    End Sub

    ' 集計順
    Public Shared pid As Integer = 2

    ' 項目の並び順
    Public Shared pps As Integer = 0

    ' 以下は項目列に関するもの //////////////////////////////////////////////////////////

    ' A 表示 //*********************************************************
    <PropertyDisplayName("A 表示名"), _
    [ReadOnly](False), _
    Description("集計表に表示する名称"), _
    Category("1.名称")> _
    Public Property DisplayName() As String
        Get
            ' pidがRow/ColumnかLineであること
            Dim sName As String = String.Empty

            ' The entry is tab-separated with field 1 as the name, so "X<tab>Total" yields
            ' "Total"; an entry without a tab leaves the name empty.
            _strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            If _strWork.Length > 1 Then
                sName = _strWork(1)
            End If

            Return sName
        End Get
        Set(ByVal Value As String)
            ' A 表示
            ' フィールド名の詳細 表示、中
            ' pidがRow/ColumnかLineであること
            If Not (appclass.frmUtility.ItemArrangementCheck(2)) Then Exit Property

            ' array項目をチェックする関数を通すこと
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then
                ' A True result from the input check leaves the entry unchanged and skips the
                ' refresh.
                Exit Property
            End If

            ' Re-read so the rebuilt entry keeps the current field 0.
            _strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            ' An empty name writes back field 0 alone; otherwise it writes field 0, a tab and the
            ' value, so at most these two fields are kept.
            If Value.Length < 1 Then
                appclass.cNowDoc.SetJigen(pid, pps, _strWork(0))
            Else
                appclass.cNowDoc.SetJigen(pid, pps, _strWork(0) & vbTab & Value)
            End If

            UpDateListViewItem()
        End Set
    End Property


    ' 3 Sort
    '////////////////////////////////////////////////////////////////////////////////////////////
    <PropertyDisplayName("A ソート"), _
    [ReadOnly](False), _
    Description("ソート属性設定"), _
    TypeConverter(GetType(TypeConverter04)), _
    Category("2.属性設定")> _
    Public Property Sort() As String
        Get
            ' pidがRow/ColumnかLineであること
            Return GetSortName(appclass.cNowDoc.GetSortId(pid, 3, pps))
        End Get
        Set(ByVal Value As String)
            ' A Sort
            ' フィールド名の詳細 表示、中
            ' pidがRow/ColumnかLineであること
            If Not (appclass.frmUtility.ItemArrangementCheck(2)) Then Exit Property

            ' Slot 3 of the item holds the sort index 0 or 1; slots 1, 2 and 4 serve the other
            ' attributes.
            appclass.cNowDoc.SetSortId(pid, 3, pps, GetSortIndex(Value))

            UpDateListViewItem()
        End Set
    End Property

    '////////////////////////////////////////////////////////////////////////////////////////////
    '///// 13 項目の表示 ////////////////////////////////////////////////////////////////////////
    <PropertyDisplayName("B 項目の表示"), _
    TypeConverter(GetType(TypeConverter03)), _
    Description("表示するかどうか"), _
    [ReadOnly](False), _
    Category("2.属性設定")> _
    Public Property FiledDisplay() As String
        Get
            ' pidがRow/ColumnかLineであること
            Return GetDisplayName(appclass.cNowDoc.GetSortId(pid, 1, pps))
        End Get
        Set(ByVal Value As String)
            ' 項目の表示
            If Not (appclass.frmUtility.ItemArrangementCheck(2)) Then Exit Property

            appclass.cNowDoc.SetSortId(pid, 1, pps, GetDisplayIndex(Value))

            UpDateListViewItem()
        End Set
    End Property

    '////////////////////////////////////////////////////////////////////////////////////////////
    '///// 14 合計の表示 ////////////////////////////////////////////////////////////////////////
    <[ReadOnly](False), _
    PropertyDisplayName("C 合計の表示"), _
    Category("2.属性設定"), _
    TypeConverter(GetType(TypeConverter05)), _
    Description("合計表示するかどうか")> _
    Public Property TotalDisplay() As String
        Get
            ' pidがRow/ColumnかLineであること
            Return GetSumDisplayName(appclass.cNowDoc.GetSortId(pid, 2, pps))
        End Get
        Set(ByVal Value As String)
            ' 合計の表示
            If Not (appclass.frmUtility.ItemArrangementCheck(2)) Then Exit Property

            ' Total display allows a third index, 2.
            appclass.cNowDoc.SetSortId(pid, 2, pps, GetSumDisplayIndex(Value))

            UpDateListViewItem()
        End Set
    End Property

    '////////////////////////////////////////////////////////////////////////////////////////////
    '///// 15 グループサプレス //////////////////////////////////////////////////////////////////
    <Description("グループサプレスするかどうか"), _
    TypeConverter(GetType(TypeConverter02)), _
    [ReadOnly](False), _
    Category("2.属性設定"), _
    PropertyDisplayName("D グループサプレス")> _
    Public Property GroupName() As String
        Get
            ' pidがRow/ColumnかLineであること
            Return GetGroupName(appclass.cNowDoc.GetSortId(pid, 4, pps))
        End Get
        Set(ByVal Value As String)
            ' グループサプレス
            If Not (appclass.frmUtility.ItemArrangementCheck(2)) Then Exit Property

            ' Stored as 1 when suppressed, 0 otherwise.
            appclass.cNowDoc.SetSortId(pid, 4, pps, GetGroupIndex(Value))

            UpDateListViewItem()
        End Set
    End Property


#Region "   -- Sub -- 項目のSort Index を返す"

    ''' <summary>
    ''' Matches the text against string-table labels keyed by index, so index 1 gives key
    ''' "PROP_006"; with no match the Integer default 0 is returned.
    ''' </summary>
    Private Function GetSortIndex(ByVal _type As String) As Integer
        Dim Idx As Integer

        ' "ソートなし" / "ソート（昇順）"
        For Idx = 0 To 1
            If _type.Equals(appclass.cSub.GetDrsumString("PROP_00" & CStr(5 + Idx))) Then
                Return Idx
            End If
        Next
    End Function

    ''' <summary>
    ''' Index 0 reads "PROP_005", index 1 "PROP_006".
    ''' </summary>
    Private Function GetSortName(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PROP_00" & CStr(5 + _index))
    End Function

    ''' <summary>
    ''' Same lookup over "PROP_030" and "PROP_031"; unmatched text returns 0.
    ''' </summary>
    Private Function GetDisplayIndex(ByVal _type As String) As Integer
        Dim Idx As Integer

        ' "表示しない" / "表示する"
        For Idx = 0 To 1
            If _type.Equals(appclass.cSub.GetDrsumString("PROP_0" & CStr(30 + Idx))) Then
                Return Idx
            End If
        Next
    End Function

    Private Function GetDisplayName(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PROP_0" & CStr(30 + _index))
    End Function

    ''' <summary>
    ''' Shares keys with the display lookup but adds "PROP_032" for index 2.
    ''' </summary>
    Private Function GetSumDisplayIndex(ByVal _type As String) As Integer
        Dim Idx As Integer

        For Idx = 0 To 2
            If _type.Equals(appclass.cSub.GetDrsumString("PROP_0" & CStr(30 + Idx))) Then
                Return Idx
            End If
        Next
    End Function

    Private Function GetSumDisplayName(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PROP_0" & CStr(30 + _index))
    End Function

    ''' <summary>
    ''' Only the "PROP_001" label gives 1; any other text gives 0.
    ''' </summary>
    Private Function GetGroupIndex(ByVal _type As String) As Integer
        If _type.Equals(appclass.cSub.GetDrsumString("PROP_001")) Then ' "グループサプレスする"
            Return 1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Any index other than 1 reads the "PROP_002" label.
    ''' </summary>
    Private Function GetGroupName(ByVal _index As Integer) As String
        If _index = 1 Then
            Return appclass.cSub.GetDrsumString("PROP_001") ' "グループサプレスする"
        Else
            Return appclass.cSub.GetDrsumString("PROP_002") ' "グループサプレスしない"
        End If
    End Function

#End Region


    Private Sub UpDateListViewItem()
        ' Without frmLayoutDialog the refresh is skipped and only the document holds the change.
        If appclass.frmLayoutDialog Is Nothing Then Exit Sub

        ' Passes the shared pid and pps so the layout refreshes the item just written.
        appclass.frmActiveLayoutBase.UpDateListViewItem(pid, pps)
    End Sub

End Class
