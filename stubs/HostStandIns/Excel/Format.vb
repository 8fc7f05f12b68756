' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel) written for this project: fonts, fills, borders and conditional formats of a Range.
Namespace Microsoft.Office.Interop.Excel

    ''' <summary>Reads and writes one group of cell formats ("Font.", "Interior.", "B7." ...) of a Range.</summary>
    Public MustInherit Class FormatPart
        Friend ReadOnly Rng As Range
        Friend ReadOnly Prefix As String

        Friend Sub New(rng As Range, prefix As String)
            Me.Rng = rng
            Me.Prefix = prefix
        End Sub

        ''' <summary>
        ''' Reads only the top-left cell of the block through Range.GetFmt, so a block whose cells
        ''' differ reports that cell's value, while Excel's Font and Interior properties give Null
        ''' for mixed cells.
        ''' </summary>
        Protected Function GetP(name As String) As Object
            Return Rng.GetFmt(Prefix & name)
        End Function

        Protected Overridable Sub SetP(name As String, value As Object)
            Rng.SetFmt(Prefix & name, value)
        End Sub
    End Class

    Public Class Font
        Inherits FormatPart
        Friend Sub New(rng As Range)
            MyBase.New(rng, "Font.")
        End Sub
        Public Property Name As Object
            Get
                Return GetP("Name")
            End Get
            Set(value As Object)
                SetP("Name", CStr(value))
            End Set
        End Property
        Public Property Size As Object
            Get
                Return GetP("Size")
            End Get
            Set(value As Object)
                SetP("Size", CDbl(value))
            End Set
        End Property
        Public Property FontStyle As Object
            Get
                Return GetP("FontStyle")
            End Get
            Set(value As Object)
                SetP("FontStyle", CStr(value))
            End Set
        End Property
        Public Property ColorIndex As Object
            Get
                Return GetP("ColorIndex")
            End Get
            Set(value As Object)
                SetP("ColorIndex", CInt(value))
            End Set
        End Property
        Public Property Underline As Object
            Get
                Return GetP("Underline")
            End Get
            Set(value As Object)
                SetP("Underline", CInt(value))
            End Set
        End Property
        Public Property Strikethrough As Object
            Get
                Return GetP("Strikethrough")
            End Get
            Set(value As Object)
                SetP("Strikethrough", CBool(value))
            End Set
        End Property
        Public Property Superscript As Object
            Get
                Return GetP("Superscript")
            End Get
            Set(value As Object)
                SetP("Superscript", CBool(value))
            End Set
        End Property
        Public Property Subscript As Object
            Get
                Return GetP("Subscript")
            End Get
            Set(value As Object)
                SetP("Subscript", CBool(value))
            End Set
        End Property
        Public Property Shadow As Object
            Get
                Return GetP("Shadow")
            End Get
            Set(value As Object)
                SetP("Shadow", CBool(value))
            End Set
        End Property
        Public Property OutlineFont As Object
            Get
                Return GetP("OutlineFont")
            End Get
            Set(value As Object)
                SetP("OutlineFont", CBool(value))
            End Set
        End Property
    End Class

    Public Class Interior
        Inherits FormatPart
        Friend Sub New(rng As Range)
            MyBase.New(rng, "Interior.")
        End Sub
        Public Property ColorIndex As Object
            Get
                Return GetP("ColorIndex")
            End Get
            Set(value As Object)
                SetP("ColorIndex", CInt(value))
            End Set
        End Property
        Public Property Pattern As Object
            Get
                Return GetP("Pattern")
            End Get
            Set(value As Object)
                SetP("Pattern", CInt(value))
            End Set
        End Property
        Public Property PatternColorIndex As Object
            Get
                Return GetP("PatternColorIndex")
            End Get
            Set(value As Object)
                SetP("PatternColorIndex", CInt(value))
            End Set
        End Property
    End Class

    Public Class Borders
        Private ReadOnly Rng As Range

        Friend Sub New(rng As Range)
            Me.Rng = rng
        End Sub

        Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
            Get
                Return New Border(Rng, CInt(Index))
            End Get
        End Property

    End Class

    ''' <summary>One edge of a block; each cell keeps its own four edges (keys "B7." to "B10.") and diagonals ("B5.", "B6.").</summary>
    Public Class Border
        Inherits FormatPart
        Private ReadOnly Index As Integer

        Friend Sub New(rng As Range, index As Integer)
            MyBase.New(rng, "B" & index & ".")
            Me.Index = index
        End Sub

        Protected Overrides Sub SetP(name As String, value As Object)
            Dim r1 = Rng.R1, c1 = Rng.C1, r2 = Rng.R2, c2 = Rng.C2
            Select Case Index
                Case XlBordersIndex.xlEdgeLeft : Put(XlBordersIndex.xlEdgeLeft, name, value, {r1, c1, r2, c1})
                Case XlBordersIndex.xlEdgeRight : Put(XlBordersIndex.xlEdgeRight, name, value, {r1, c2, r2, c2})
                Case XlBordersIndex.xlEdgeTop : Put(XlBordersIndex.xlEdgeTop, name, value, {r1, c1, r1, c2})
                Case XlBordersIndex.xlEdgeBottom : Put(XlBordersIndex.xlEdgeBottom, name, value, {r2, c1, r2, c2})
                Case XlBordersIndex.xlInsideVertical
                    If c2 > c1 Then Put(XlBordersIndex.xlEdgeRight, name, value, {r1, c1, r2, c2 - 1}) : Put(XlBordersIndex.xlEdgeLeft, name, value, {r1, c1 + 1, r2, c2})
                Case XlBordersIndex.xlInsideHorizontal
                    If r2 > r1 Then Put(XlBordersIndex.xlEdgeBottom, name, value, {r1, c1, r2 - 1, c2}) : Put(XlBordersIndex.xlEdgeTop, name, value, {r1 + 1, c1, r2, c2})
                Case Else : Put(Index, name, value, Rng.Area)
            End Select
        End Sub

        Private Sub Put(i As Integer, name As String, value As Object, a As Integer())
            Rng.SetFmt("B" & i & "." & name, value, a)
        End Sub

        Private Function Read(name As String) As Object
            Select Case Index
                Case XlBordersIndex.xlEdgeRight : Return New Range(Rng.Sheet, {Rng.R1, Rng.C2, Rng.R1, Rng.C2}).GetFmt("B10." & name)
                Case XlBordersIndex.xlEdgeBottom : Return New Range(Rng.Sheet, {Rng.R2, Rng.C1, Rng.R2, Rng.C1}).GetFmt("B9." & name)
                Case XlBordersIndex.xlInsideVertical : Return Rng.GetFmt("B10." & name)
                Case XlBordersIndex.xlInsideHorizontal : Return Rng.GetFmt("B9." & name)
                Case Else : Return GetP(name)
            End Select
        End Function

        Public Property LineStyle As Object
            Get
                Return Read("LineStyle")
            End Get
            Set(value As Object)
                SetP("LineStyle", CInt(value))
            End Set
        End Property
        Public Property Weight As Object
            Get
                Return Read("Weight")
            End Get
            Set(value As Object)
                SetP("Weight", CInt(value))
            End Set
        End Property
        Public Property ColorIndex As Object
            Get
                Return Read("ColorIndex")
            End Get
            Set(value As Object)
                SetP("ColorIndex", CInt(value))
            End Set
        End Property
    End Class

    ' ---- conditional formats: held by the sheet, each with the block it applies to ----

    Public Class FormatConditions
        Private ReadOnly Rng As Range

        Friend Sub New(rng As Range)
            Me.Rng = rng
        End Sub

        Private Function Mine() As List(Of FormatCondition)
            Return Rng.Sheet.Conditions.FindAll(Function(f) f.R1 <= Rng.R2 AndAlso f.R2 >= Rng.R1 AndAlso f.C1 <= Rng.C2 AndAlso f.C2 >= Rng.C1)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Mine().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As FormatCondition
            Get
                ' An index out of range throws ArgumentOutOfRangeException from the list here,
                ' while Excel raises a COMException.
                Return Mine()(CInt(Index) - 1)
            End Get
        End Property


        Private Function Add(f As FormatCondition) As FormatCondition
            f.Sheet = Rng.Sheet
            f.R1 = Rng.R1 : f.C1 = Rng.C1 : f.R2 = Rng.R2 : f.C2 = Rng.C2
            Rng.Sheet.Conditions.Add(f)
            Rng.Sheet.Book.Saved = False
            Return f
        End Function

        Public Function AddColorScale(ColorScaleType As Object) As FormatCondition
            Dim f = New FormatCondition(XlFormatConditionType.xlColorScale)
            ' Any count makes that many criteria here, while Excel accepts only 2 or 3 for
            ' ColorScaleType.
            For i = 1 To CInt(ColorScaleType) : f.ColorScaleCriteria.List.Add(New ColorScaleCriterion()) : Next
            Return Add(f)
        End Function

        Public Function AddDatabar() As FormatCondition
            Return Add(New FormatCondition(XlFormatConditionType.xlDatabar))
        End Function

        Public Function AddIconSetCondition() As IconSetCondition
            Return DirectCast(Add(New IconSetCondition()), IconSetCondition)
        End Function

    End Class

    Public Class FormatCondition
        Friend Sheet As Worksheet
        Friend R1, C1, R2, C2 As Integer
        Private ReadOnly _type As Integer

        Friend Sub New(type As XlFormatConditionType)
            _type = type
        End Sub

        Public ReadOnly Property Type As Integer
            Get
                Return _type
            End Get
        End Property

        Public ReadOnly Property AppliesTo As Range
            Get
                Return New Range(Sheet, {R1, C1, R2, C2})
            End Get
        End Property

        Public ReadOnly Property ColorScaleCriteria As New ColorScaleCriteria()
        Public ReadOnly Property IconCriteria As New IconCriteria()
        Public ReadOnly Property BarColor As New FormatColor()
        Public ReadOnly Property MinPoint As New ConditionValue()
        Public ReadOnly Property MaxPoint As New ConditionValue()
        Public Property ReverseOrder As Boolean
        Public Property ShowIconOnly As Boolean
        Public Property ShowValue As Boolean = True
        Public Property IconSet As IconSet = New IconSet(1)

        ''' <summary>Moves this condition before every other one of its sheet.</summary>
        Public Sub SetFirstPriority()
            Sheet.Conditions.Remove(Me)
            Sheet.Conditions.Insert(0, Me)
        End Sub

    End Class

    Public Class IconSetCondition
        Inherits FormatCondition
        Friend Sub New()
            MyBase.New(XlFormatConditionType.xlIconSet)
            ' The criteria count stays at three whatever IconSet is assigned later, while in Excel
            ' the number of IconCriteria follows the icon set chosen (three, four or five icons).
            For i = 1 To 3 : IconCriteria.List.Add(New IconCriterion()) : Next
        End Sub
    End Class

    Public Class ColorScaleCriteria
        Friend ReadOnly List As New List(Of ColorScaleCriterion)
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As ColorScaleCriterion
            Get
                Return List(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class ColorScaleCriterion
        Public Property Type As Integer
        Public Property Value As Object
        Public ReadOnly Property FormatColor As New FormatColor()
    End Class

    Public Class FormatColor
        Public Property Color As Object = 0
        Public Property TintAndShade As Object = 0
    End Class

    Public Class ConditionValue
        Public Property Type As Integer
        Public Property Value As Object
        Public Sub Modify(newtype As Object, Optional newvalue As Object = Nothing)
            Type = CInt(newtype)
            Value = newvalue
        End Sub
    End Class

    Public Class IconCriteria
        Friend ReadOnly List As New List(Of IconCriterion)
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As IconCriterion
            Get
                Return List(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class IconCriterion
        Public Property Type As Integer
        Public Property Value As Object
        Public Property [Operator] As Integer
    End Class

    Public Class IconSets
        Default Public ReadOnly Property Item(Index As Object) As IconSet
            Get
                Return New IconSet(CInt(Index))
            End Get
        End Property
    End Class

    Public Class IconSet
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Creator As Integer = 1480803660
        Friend Sub New(id As Integer)
            Me.ID = id
        End Sub
    End Class

End Namespace
