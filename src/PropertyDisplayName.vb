' Exposes the settings of summary items held in appclass.cNowDoc as properties for a PropertyGrid,
' using two near-identical classes whose behaviour differs only in the converter that lists the
' visibility choices. Each property reads or writes the item chosen by the Shared pid and pps
' fields, so callers set those before the grid queries an instance. Setters first pass the
' appclass.frmUtility checks, then either write through cNowDoc or open a dialog, and most end by
' refreshing the matching list row. The class-level TypeConverter sends property discovery through
' PropertyDisplayConverter, which wraps each property so its PropertyDisplayNameAttribute text
' becomes the caption.
Imports System.ComponentModel

''' <summary>
''' Setting PropertyDisplayConverter as this class's converter lets a PropertyGrid ask it for the
''' property list, and that is how the PropertyDisplayName attributes below take effect.
''' </summary>
<TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_Summary_Express_ja
    Inherits StringConverter

    ''' <summary>
    ''' Every property reaches cNowDoc, frmUtility, cSub and the forms through appclass, which only
    ''' the constructor sets.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Scratch array shared by the getter and setter of DisplayName; each access overwrites it with
    ''' the latest tab-split value.
    ''' </summary>
    Private _strWork() As String

    ''' <summary>
    ''' These are Shared, so every instance of this class sees one pid/pps pair, separate from the
    ''' pair in Property_Summary_ja. Each property passes both values to cNowDoc to pick the item it
    ''' reads or writes.
    ''' </summary>
    Public Shared pid As Integer = 3
    Public Shared pps As Integer = 0

    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app

    End Sub

    <CategoryAttribute("1.名称"), [ReadOnly](False)> _
    <PropertyDisplayName("A 表示名")> _
    <DescriptionAttribute("集計表に表示する名称")> _
    Public Property DisplayName() As String
        Get
            ' GetJigen returns tab-separated text, and the display name is its second field. For
            ' example, "Sales" & vbTab & "Total" gives "Total", while "Sales" with no tab gives
            ' "".
            Dim dtType As String = ""
            dtType = String.Empty

            _strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            If _strWork.Length > 1 Then
                dtType = _strWork(1)
            End If
            Return dtType

        End Get
        Set(ByVal Value As String)
            ' When ItemArrangementCheck(3) returns False, the setter leaves without writing or
            ' refreshing, so the grid keeps showing the stored value.
            If Not appclass.frmUtility.ItemArrangementCheck(3) Then
                Exit Property
            End If

            ' A True result from CheckInputDisplayName rejects Value and nothing is stored.
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then
                Exit Property
            End If

            ' Rebuilds the stored text from the current first field. An empty Value stores that
            ' field alone and removes the name; any other Value is stored as the field, a tab and
            ' Value. Fields after the second are not carried over.
            _strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            If Value.Length < 1 Then
                appclass.cNowDoc.SetJigen(pid, pps, _strWork(0))
            Else
                appclass.cNowDoc.SetJigen(pid, pps, _strWork(0) & vbTab & Value)
            End If

            UpDateListViewItem()

        End Set
    End Property

    <CategoryAttribute("2.属性設定"), [ReadOnly](False)> _
    <PropertyDisplayName("A 項目の表示")> _
    <TypeConverter(GetType(TypeConverter03))> _
    <DescriptionAttribute("表示するかどうか")> _
    Public Property FiledDisplay() As String
        Get
            ' Field 2 of GetSortId holds an index from 0 to 4, and GetDisplayName turns it into
            ' the text for its PROP key. Any other index shows as an empty string.
            Return GetDisplayName(appclass.cNowDoc.GetSortId(pid, _
            2, pps))
        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(3) Then
                Exit Property
            End If

            ' GetDisplayIndex turns the chosen text back into 0 to 4, and text it does not
            ' recognise is stored as 0.
            appclass.cNowDoc.SetSortId(pid, _
            2, _
            pps, _
            GetDisplayIndex(Value))

            UpDateListViewItem()

        End Set
    End Property

    <CategoryAttribute("2.属性設定"), [ReadOnly](False)> _
    <PropertyDisplayName("B 集計方法")> _
    <TypeConverter(GetType(TypeConverter18))> _
    <DescriptionAttribute("データ集計方法の設定")> _
    Public Property TotalClassification() As String
        Get
            Dim jigenId As Integer
            Dim TypeName As String
            TypeName = String.Empty
            ' Items for which CheckExItem returns True show no method. For other items, field 1 of
            ' GetSortId passes through SyuukeiDispIdConvert(0, …) and is lowered by one before
            ' GetSumTypeName. A converted value of 1 therefore gives index 0 and key PMENU_032.
            jigenId = appclass.cNowDoc.GetJigenId(pid, pps)
            If appclass.frmUtility.CheckExItem(jigenId) Then
            Else
                TypeName = GetSumTypeName(appclass.cSub.SyuukeiDispIdConvert(0, _
                appclass.cNowDoc.GetSortId(pid, _
                1, _
                pps)) - 1)
            End If

            Return TypeName

        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(3) Then
                Exit Property
            End If

            ' Value is not used here. TotalClassificationDialog makes the choice after being given
            ' pid and pps, so editing the grid text only opens it.
            Dim _jigenId As Integer
            _jigenId = appclass.cNowDoc.GetJigenId(pid, pps)
            ' Items flagged by CheckExItem get message MSG_199 and no dialog, which matches the
            ' empty text the getter shows for them.
            If appclass.frmUtility.CheckExItem(_jigenId) = True Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_199"), _
                MsgBoxStyle.Information, _
                appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            ' GetFormLocation places the dialog near the cursor before it is shown modally. The
            ' Finally block disposes it even if ShowDialog throws, and the list row is refreshed
            ' only after the dialog closes.
            Dim sumTypeDia As New TotalClassificationDialog(appclass)
            Dim loc() As Integer = New Integer(1) {0, 0}
            loc = GetFormLocation(sumTypeDia)
            sumTypeDia.Location = New Point(loc(0), loc(1))
            sumTypeDia.CommonID = pid
            sumTypeDia.CommonPS = pps
            Try
                sumTypeDia.ShowDialog()
            Finally
                If sumTypeDia IsNot Nothing Then sumTypeDia.Dispose()
            End Try

            UpDateListViewItem()
        End Set
    End Property

    <CategoryAttribute("2.属性設定"), [ReadOnly](False)> _
    <PropertyDisplayName("C 集計ソート")> _
    <TypeConverter(GetType(TypeConverter18))> _
    <DescriptionAttribute("ソートの設定")> _
    Public Property TotalSort() As String
        Get
            Dim strWork As String
            Dim _dtType As String, _sumState As String
            Dim _strWork() As String

            ' GetTotalSyuukeiSortSet returns one comma-separated setting that does not depend on
            ' pid. It must have at least six fields and a numeric field 5, or the indexing or CDbl
            ' throws. For example, with "1,0,0,0,0,2" only pps 2 shows GetTotalSortString's text,
            ' and every other pps shows empty.
            strWork = appclass.cNowDoc.GetTotalSyuukeiSortSet()

            Dim strSplit As Char() = {","c}
            _strWork = strWork.Split(strSplit)
            _dtType = _strWork(5)
            If CDbl(_dtType) = pps Then
                _sumState = appclass.frmUtility.GetTotalSortString(_strWork)
            Else
                _sumState = String.Empty
            End If

            Return _sumState

        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(3) Then
                Exit Property
            End If

            ' Items whose GetJigenId is 2000 or more are refused with MSG_231. Value is ignored
            ' and ShowTotalSortDialog does the work; unlike the other setters, this one refreshes
            ' no list row afterwards.
            If appclass.cNowDoc.GetJigenId(pid, pps) >= 2000 Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_231"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.frmUtility.ShowTotalSortDialog()
        End Set
    End Property

#Region "Mothods"
    ''' <summary>
    ''' Reverse of GetSumTypeName: it scans indexes 0 to 11 for the one whose PMENU text equals
    ''' _type. With no match the loop ends without a Return, so the function yields Integer's
    ''' default, 0.
    ''' </summary>
    Private Function GetSumTypeIndex(ByVal _type As String) As Integer
        Dim i As Integer
        For i = 0 To 11
            If _type.Equals(appclass.cSub.GetDrsumString("PMENU_0" & 32 + i)) = True Then
                Return i

            End If
        Next i
    End Function

    ''' <summary>
    ''' Because + binds tighter than &amp;, the number is added before it is appended. Index 0 gives
    ''' PMENU_032 and index 11 gives PMENU_043.
    ''' </summary>
    Private Function GetSumTypeName(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PMENU_0" _
        & 32 + _index)
    End Function

    ''' <summary>
    ''' Cases are tested in order, so if two keys return the same text the lower index wins. Text
    ''' that matches none of them maps to 0, the same as PROP_003.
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
    ''' An index outside 0 to 4 leaves Value as "", so the grid shows a blank.
    ''' </summary>
    Private Function GetDisplayName(ByVal _index As Integer) As String
        Dim Value As String = ""

        Select Case _index
            Case 0
                Value = appclass.cSub.GetDrsumString("PROP_003")
            Case 1
                Value = appclass.cSub.GetDrsumString("PROP_004")
            Case 2
                Value = appclass.cSub.GetDrsumString("PROP_084")
            Case 3
                Value = appclass.cSub.GetDrsumString("PROP_085")
            Case 4
                Value = appclass.cSub.GetDrsumString("PROP_086")
        End Select

        Return Value

    End Function

    ''' <summary>
    ''' Refreshes only while frmLayoutDialog is set, and the current Shared pid and pps pick the
    ''' row.
    ''' </summary>
    Private Sub UpDateListViewItem()
        If Not appclass.frmLayoutDialog Is Nothing Then
            appclass.frmActiveLayoutBase.UpDateListViewItem(pid, pps)
        End If
    End Sub

    ''' <summary>
    ''' Returns {x, y} for frm: the property dialog's Location plus the cursor position relative to
    ''' PropertyGrid0, shifted left or up only when frm would run past the primary screen. For
    ''' example, with a screen 1920 wide, Propx 1000, cursor X 500 and frm width 600, the margin is
    ''' 1920 - 2100 = -180, so x is 1320 and the right edge lands on 1920.
    ''' </summary>
    Private Function GetFormLocation(ByVal frm As Form) As Integer()
        Dim loc() As Integer = New Integer(1) {0, 0}
        Dim PointSell As Point
        Dim ViewWidth As Integer
        Dim ViewHeight As Integer
        Dim propGridPosW As Integer
        Dim propGridPosH As Integer
        Dim adjustX As Integer
        Dim adjustY As Integer
        Dim Propx As Integer
        Dim Propy As Integer

        PointSell = appclass.frmPropertyDialog.PropertyGrid0.PointToClient(Cursor.Position)
        Propx = appclass.frmPropertyDialog.Location.X
        Propy = appclass.frmPropertyDialog.Location.Y
        propGridPosW = PointSell.X
        propGridPosH = PointSell.Y

        ViewWidth = appclass.cSub.PrimaryScreenWidth - _
        (Propx + propGridPosW + frm.Width)
        ' A positive margin means frm already fits across, so there is no horizontal shift.
        If ViewWidth > 0 Then ViewWidth = 0
        ViewHeight = appclass.cSub.PrimaryScreenHeight - _
        (Propy + propGridPosH + frm.Height)
        ' A vertical overflow takes off 35 more pixels. For example, with height 1080, Propy 300,
        ' cursor Y 600 and frm height 400, the margin is -220, which becomes -255, so y is 645 and
        ' the bottom sits at 1045. Neither axis has a lower clamp, so x or y can be negative.
        If ViewHeight > 0 Then
            ViewHeight = 0
        Else
            ViewHeight = ViewHeight - 35
        End If
        adjustX = Propx + propGridPosW + ViewWidth
        adjustY = Propy + propGridPosH + ViewHeight

        loc(0) = adjustX
        loc(1) = adjustY

        Return loc
    End Function

#End Region

End Class

''' <summary>
''' Its Shared pid and pps are separate from those in Property_Summary_Express_ja, so each class
''' must be pointed at its own item.
''' </summary>
<TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_Summary_ja
    Inherits StringConverter

    Private appclass As AddinDatalizerClass
    Private _strWork() As String

    ''' <summary>
    ''' All instances of this class share one pair, which starts at 3 and 0.
    ''' </summary>
    Public Shared pid As Integer = 3
    Public Shared pps As Integer = 0

    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app

    End Sub

    <CategoryAttribute("1.名称"), [ReadOnly](False)> _
    <DescriptionAttribute("集計表に表示する名称")> _
    <PropertyDisplayName("A 表示名")> _
    Public Property DisplayName() As String
        Get
            Dim dtType As String = ""
            dtType = String.Empty

            ' The name is the second tab field, and text with no tab gives "".
            _strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            If _strWork.Length > 1 Then
                dtType = _strWork(1)
            End If
            Return dtType

        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(3) Then
                Exit Property
            End If

            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then
                Exit Property
            End If

            ' For example, stored text "A" & vbTab & "B" & vbTab & "C" with Value "X" becomes "A"
            ' & vbTab & "X", while Value "" leaves just "A".
            _strWork = Split(appclass.cNowDoc.GetJigen(pid, pps), vbTab)
            If Value.Length < 1 Then
                appclass.cNowDoc.SetJigen(pid, pps, _strWork(0))
            Else
                appclass.cNowDoc.SetJigen(pid, pps, _strWork(0) & vbTab & Value)
            End If

            UpDateListViewItem()

        End Set
    End Property

    <CategoryAttribute("2.属性設定"), [ReadOnly](False)> _
    <PropertyDisplayName("A 項目の表示")> _
    <TypeConverter(GetType(TypeConverter03summary))> _
    <DescriptionAttribute("表示するかどうか")> _
    Public Property FiledDisplay() As String
        Get
            ' Reads the same field 2 index as the other class; only TypeConverter03summary, which
            ' offers the choices, differs.
            Return GetDisplayName(appclass.cNowDoc.GetSortId(pid, _
            2, pps))
        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(3) Then
                Exit Property
            End If

            ' This round-trips GetDisplayName, so the text of PROP_085 is stored as 3.
            appclass.cNowDoc.SetSortId(pid, _
            2, _
            pps, _
            GetDisplayIndex(Value))

            UpDateListViewItem()

        End Set
    End Property

    <CategoryAttribute("2.属性設定"), [ReadOnly](False)> _
    <PropertyDisplayName("B 集計方法")> _
    <TypeConverter(GetType(TypeConverter18))> _
    <DescriptionAttribute("データ集計方法の設定")> _
    Public Property TotalClassification() As String
        Get
            Dim jigenId As Integer
            Dim TypeName As String
            TypeName = String.Empty
            ' A SyuukeiDispIdConvert result of 3 becomes index 2, which gives key PMENU_034.
            jigenId = appclass.cNowDoc.GetJigenId(pid, pps)
            If appclass.frmUtility.CheckExItem(jigenId) Then
            Else
                TypeName = GetSumTypeName(appclass.cSub.SyuukeiDispIdConvert(0, _
                appclass.cNowDoc.GetSortId(pid, _
                1, _
                pps)) - 1)

            End If

            Return TypeName

        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(3) Then
                Exit Property
            End If

            Dim _jigenId As Integer
            _jigenId = appclass.cNowDoc.GetJigenId(pid, pps)
            ' Flagged items get MSG_199, and the dialog never opens.
            If appclass.frmUtility.CheckExItem(_jigenId) = True Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_199"), _
                MsgBoxStyle.Information, _
                appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            Dim sumTypeDia As New TotalClassificationDialog(appclass)
            Dim loc() As Integer = New Integer(1) {0, 0}
            loc = GetFormLocation(sumTypeDia)
            sumTypeDia.Location = New Point(loc(0), loc(1))
            sumTypeDia.CommonID = pid
            sumTypeDia.CommonPS = pps
            ' The dialog is disposed in Finally whether or not ShowDialog throws.
            Try
                sumTypeDia.ShowDialog()
            Finally
                If sumTypeDia IsNot Nothing Then sumTypeDia.Dispose()
            End Try

            UpDateListViewItem()
        End Set
    End Property

    <CategoryAttribute("2.属性設定"), [ReadOnly](False)> _
    <PropertyDisplayName("C 集計ソート")> _
    <TypeConverter(GetType(TypeConverter18))> _
    <DescriptionAttribute("ソートの設定")> _
    Public Property TotalSort() As String
        Get
            Dim strWork As String
            Dim _dtType As String, _sumState As String
            Dim _strWork() As String

            ' Field 5 of this document-wide setting is compared with pps only, so the same pps
            ' under a different pid also shows the sort text.
            strWork = appclass.cNowDoc.GetTotalSyuukeiSortSet()

            Dim strSplit As Char() = {","c}
            _strWork = strWork.Split(strSplit)
            _dtType = _strWork(5)
            If CDbl(_dtType) = pps Then
                _sumState = appclass.frmUtility.GetTotalSortString(_strWork)
            Else
                _sumState = String.Empty
            End If

            Return _sumState

        End Get
        Set(ByVal Value As String)
            If Not appclass.frmUtility.ItemArrangementCheck(3) Then
                Exit Property
            End If

            ' The same 2000 limit as in the Express class; no list refresh follows the dialog.
            If appclass.cNowDoc.GetJigenId(pid, pps) >= 2000 Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_231"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.frmUtility.ShowTotalSortDialog()
        End Set
    End Property

#Region "Mothods"
    ''' <summary>
    ''' Returns 0 both for the first PMENU text and for text that matches none of them.
    ''' </summary>
    Private Function GetSumTypeIndex(ByVal _type As String) As Integer
        Dim i As Integer
        For i = 0 To 11
            If _type.Equals(appclass.cSub.GetDrsumString("PMENU_0" & 32 + i)) = True Then
                Return i

            End If
        Next i
    End Function

    Private Function GetSumTypeName(ByVal _index As Integer) As String
        Return appclass.cSub.GetDrsumString("PMENU_0" _
        & 32 + _index)
    End Function

    ''' <summary>
    ''' Text that matches no key falls to Case Else and stores 0.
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
    ''' Indexes outside 0 to 4 give "".
    ''' </summary>
    Private Function GetDisplayName(ByVal _index As Integer) As String
        Dim Value As String = ""

        Select Case _index
            Case 0
                Value = appclass.cSub.GetDrsumString("PROP_003")
            Case 1
                Value = appclass.cSub.GetDrsumString("PROP_004")
            Case 2
                Value = appclass.cSub.GetDrsumString("PROP_084")
            Case 3
                Value = appclass.cSub.GetDrsumString("PROP_085")
            Case 4
                Value = appclass.cSub.GetDrsumString("PROP_086")
        End Select

        Return Value

    End Function

    Private Sub UpDateListViewItem()
        If Not appclass.frmLayoutDialog Is Nothing Then
            appclass.frmActiveLayoutBase.UpDateListViewItem(pid, pps)
        End If
    End Sub

    ''' <summary>
    ''' When frm fits, both margins are positive and clamped to 0, so its top-left corner sits
    ''' exactly at the computed cursor point.
    ''' </summary>
    Private Function GetFormLocation(ByVal frm As Form) As Integer()
        Dim loc() As Integer = New Integer(1) {0, 0}
        Dim PointSell As Point
        Dim ViewWidth As Integer
        Dim ViewHeight As Integer
        Dim propGridPosW As Integer
        Dim propGridPosH As Integer
        Dim adjustX As Integer
        Dim adjustY As Integer
        Dim Propx As Integer
        Dim Propy As Integer

        PointSell = appclass.frmPropertyDialog.PropertyGrid0.PointToClient(Cursor.Position)
        Propx = appclass.frmPropertyDialog.Location.X
        Propy = appclass.frmPropertyDialog.Location.Y
        propGridPosW = PointSell.X
        propGridPosH = PointSell.Y

        ViewWidth = appclass.cSub.PrimaryScreenWidth - _
        (Propx + propGridPosW + frm.Width)
        If ViewWidth > 0 Then ViewWidth = 0
        ViewHeight = appclass.cSub.PrimaryScreenHeight - _
        (Propy + propGridPosH + frm.Height)
        If ViewHeight > 0 Then
            ViewHeight = 0
        Else
            ViewHeight = ViewHeight - 35
        End If
        adjustX = Propx + propGridPosW + ViewWidth
        adjustY = Propy + propGridPosH + ViewHeight

        loc(0) = adjustX
        loc(1) = adjustY

        Return loc
    End Function

#End Region

End Class

''' <summary>
''' Because GetPropertiesSupported returns True, a PropertyGrid calls GetProperties here and
''' receives every property re-wrapped, so its caption comes from PropertyDisplayNameAttribute.
''' </summary>
Public Class PropertyDisplayConverter
    Inherits TypeConverter

    Public Overrides Function GetProperties(ByVal context As ITypeDescriptorContext, _
        ByVal instance As Object, ByVal filters() As Attribute) As PropertyDescriptorCollection

        Dim props As New PropertyDescriptorCollection(Nothing)
        Dim prop As PropertyDescriptor
        ' Passing True skips any custom type descriptor on the instance, so the list holds the
        ' reflected properties that match filters, in that collection's order.
        Dim baseProps As PropertyDescriptorCollection = _
            TypeDescriptor.GetProperties(instance, filters, True)

        For Each prop In baseProps
            props.Add(New PropertyDisplayPropertyDescriptor(prop))
        Next

        Return props
    End Function

    Public Overrides Function GetPropertiesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

End Class

''' <summary>
''' Wraps one property for the grid. DisplayName is the text of the property's
''' PropertyDisplayNameAttribute, or its name when it has none; everything else is the wrapped
''' descriptor's.
''' </summary>
Public Class PropertyDisplayPropertyDescriptor
    Inherits PropertyDescriptor

    ''' <summary>
    ''' Every member except DisplayName forwards to this descriptor, so SetValue still runs the
    ''' component's own setters with their checks and refreshes.
    ''' </summary>
    Private myProperty As PropertyDescriptor

    Public Sub New(ByVal desc As PropertyDescriptor)
        ' MyBase.New(desc) copies the name and attributes, so Name stays the member name while
        ' only the caption changes.
        MyBase.New(desc)
        myProperty = desc
    End Sub

    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Dim attr As PropertyDisplayNameAttribute = _
                CType(myProperty.Attributes(GetType(PropertyDisplayNameAttribute)), PropertyDisplayNameAttribute)
            If attr Is Nothing Then
                Return myProperty.DisplayName
            End If
            Return attr.PropertyDisplayName
        End Get
    End Property

    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return myProperty.CanResetValue(component)
    End Function

    Public Overrides ReadOnly Property ComponentType() As Type
        Get
            Return myProperty.ComponentType
        End Get
    End Property

    Public Overrides Function GetValue(ByVal component As Object) As Object
        Return myProperty.GetValue(component)
    End Function

    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return myProperty.IsReadOnly
        End Get
    End Property

    Public Overrides ReadOnly Property PropertyType() As Type
        Get
            Return myProperty.PropertyType
        End Get
    End Property

    Public Overrides Sub ResetValue(ByVal component As Object)
        myProperty.ResetValue(component)
    End Sub

    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
        myProperty.SetValue(component, value)
    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return myProperty.ShouldSerializeValue(component)
    End Function

End Class
