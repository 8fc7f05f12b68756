' Provides the row-item settings object for the property grid, with Japanese attribute text and
' the same behaviour as the other Property_Row classes. Reads go through appclass.cNowDoc, where
' GetJigen returns a tab-separated entry with the name in field 1, and GetSortId returns numbers
' for the sort (slot 3), display (slot 1), total (slot 2) and group (slot 4) attributes. Those
' numbers become text through string-table keys built in the private helpers. Writes do nothing
' unless ItemArrangementCheck(1) passes, and each write ends with a layout refresh. The shared pid
' and pps fields pick the entry for every instance.
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.ComponentModel
Imports System.Drawing.Design

<TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_Row_ja

    ''' <summary>
    ''' Set once by the constructor; every getter and setter reaches the document and forms through
    ''' it.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    Private _strWork As String()
    ''' <summary>
    ''' Shared selectors, so assigning one through any instance or the class changes the target of
    ''' all Property_Row_ja objects.
    ''' </summary>
    Public Shared pid As Integer = 1
    Public Shared pps As Integer = 0

    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
    End Sub

    <Category("1.名称"), [ReadOnly](False), Description("集計表に表示する名称"), PropertyDisplayName("A 表示名")> _
     Public Property DisplayName() As String
        Get
            Dim str As String = String.Empty
            ' Field 0 of the split entry is preserved, and field 1 is the name; a missing tab
            ' means an empty name.
            Me._strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            If (Me._strWork.Length > 1) Then
                str = Me._strWork(1)
            End If
            Return str
        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(1) Then Exit Property
            ' Stops here when CheckInputDisplayName reports a problem with the value, so nothing
            ' is stored.
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then
                Return
            End If
            Me._strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            ' Empty input rewrites the entry as field 0 only; otherwise the entry becomes field 0,
            ' a tab and the new name, losing any later fields.
            If (Value.Length < 1) Then
                appclass.cNowDoc.SetJigen(pid, pps, Me._strWork(0))
            Else
                appclass.cNowDoc.SetJigen(pid, pps, Me._strWork(0) & vbTab & Value)
            End If
            UpDateListViewItem()
        End Set
    End Property
    <Category("2.属性設定"), [ReadOnly](False), Description("ソート属性設定"), PropertyDisplayName("A ソート"), TypeConverter(GetType(TypeConverter04))> _
     Public Property Sort() As String
        Get
            Return GetSortName(appclass.cNowDoc.GetSortId(pid, 3, pps))
        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(1) Then Exit Property
            ' GetSortIndex converts the chosen text back to 0 or 1 before it is written to slot 3.
            appclass.cNowDoc.SetSortId(pid, 3, pps, GetSortIndex(Value))
            UpDateListViewItem()
        End Set
    End Property
    <Category("2.属性設定"), [ReadOnly](False), Description("表示するかどうか"), PropertyDisplayName("B 項目の表示"), TypeConverter(GetType(TypeConverter03))> _
     Public Property FiledDisplay() As String
        Get
            Return GetDisplayName(appclass.cNowDoc.GetSortId(pid, 1, pps))
        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(1) Then Exit Property
            appclass.cNowDoc.SetSortId(pid, 1, pps, GetDisplayIndex(Value))
            UpDateListViewItem()
        End Set
    End Property
    <Category("2.属性設定"), [ReadOnly](False), Description("合計表示するかどうか"), PropertyDisplayName("C 合計の表示"), TypeConverter(GetType(TypeConverter05))> _
     Public Property TotalDisplay() As String
        Get
            Return GetSumDisplayName(appclass.cNowDoc.GetSortId(pid, 2, pps))
        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(1) Then Exit Property
            appclass.cNowDoc.SetSortId(pid, 2, pps, GetSumDisplayIndex(Value))
            UpDateListViewItem()
        End Set
    End Property

    <Category("2.属性設定"), [ReadOnly](False), Description("グループサプレスするかどうか"), PropertyDisplayName("D グループサプレス"), TypeConverter(GetType(TypeConverter02))> _
    Public Property GroupName() As String
        Get
            Return GetGroupName(appclass.cNowDoc.GetSortId(pid, 4, pps))
        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(1) Then Exit Property
            appclass.cNowDoc.SetSortId(pid, 4, pps, GetGroupIndex(Value))
            UpDateListViewItem()
        End Set
    End Property

    ''' <summary>
    ''' Tries PROP_005 then PROP_006; unknown text falls through to the implicit return value 0.
    ''' </summary>
    Private Function GetSortIndex(ByVal _type As String) As Integer
        For i As Integer = 0 To 1
            If _type.Equals(appclass.cSub.GetDrsumString("PROP_00" & (5 + i))) Then
                Return i
            End If
        Next
    End Function
    Private Function GetSortName(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PROP_00" & (5 + _index))
    End Function

    ''' <summary>
    ''' Accepts only PROP_030 or PROP_031; anything else gives 0, the same as PROP_030.
    ''' </summary>
    Private Function GetDisplayIndex(ByVal _type As String) As Integer
        For i As Integer = 0 To 1
            If _type.Equals(appclass.cSub.GetDrsumString("PROP_0" & (30 + i))) Then
                Return i
            End If
        Next
    End Function
    Private Function GetDisplayName(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PROP_0" & (30 + _index))
    End Function

    ''' <summary>
    ''' Same keys as GetDisplayIndex plus PROP_032, giving a range of 0 to 2.
    ''' </summary>
    Private Function GetSumDisplayIndex(ByVal _type As String) As Integer
        For i As Integer = 0 To 2
            If _type.Equals(appclass.cSub.GetDrsumString("PROP_0" & (30 + i))) Then
                Return i
            End If
        Next
    End Function
    ''' <summary>
    ''' Index 2 builds "PROP_0" &amp; 32 = "PROP_032".
    ''' </summary>
    Private Function GetSumDisplayName(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PROP_0" & (30 + _index))
    End Function

    ''' <summary>
    ''' Only an exact match with PROP_001's text returns 1.
    ''' </summary>
    Private Function GetGroupIndex(ByVal _type As String) As Integer
        If _type.Equals(appclass.cSub.GetDrsumString("PROP_001")) Then
            Return 1
        Else
            Return 0
        End If
    End Function
    Private Function GetGroupName(ByVal _index As Integer) As String
        ' Every stored value other than 1, including 0, shows as PROP_002.
        If _index = 1 Then
            Return appclass.cSub.GetDrsumString("PROP_001")
        Else
            Return appclass.cSub.GetDrsumString("PROP_002")
        End If
    End Function

    Private Sub UpDateListViewItem()
        ' Skips the list update when frmLayoutDialog is Nothing; the stored value is already
        ' written by then.
        If appclass.frmLayoutDialog Is Nothing Then Exit Sub
        appclass.frmActiveLayoutBase.UpDateListViewItem(pid, pps)
    End Sub

End Class
