' Compares two ListViewItems by the text of a single subitem column and reads that text as a
' string, an integer or a date according to the mode. The sort order is applied last, where it
' negates or zeroes the result. The Column setter reverses direction when the same column is
' assigned again, so a header-click handler can simply assign the clicked index. When a
' ColumnModes table is set, Compare takes the mode for the current column from it each time and
' writes that mode into Mode.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.Windows.Forms

''' <summary>
''' implements the manual sorting of items by columns.
''' </summary>
Public Class ListViewItemComparer 
    Implements System.Collections.IComparer 
    #Region " ComparerMode Enum "
    Public Enum ComparerMode
        [String]
        [Integer]
        DateTime
    End Enum
    #End Region

    Private _column As Integer
    Private _order As SortOrder
    Private _mode As ComparerMode
    Private _columnModes() As ComparerMode

    #Region " Public Properties "
    ''' <summary>
    ''' Assigning the column already in use flips Ascending and Descending. Assigning a different
    ''' column keeps the current order, and an order of None stays None.
    ''' </summary>
    Public Property Column() As Integer
        Get
            Return _column
        End Get
        Set(byVal value As Integer)
            ' determine if clicked column is already the column that is being sorted.
            If _column = value Then
                ' reverse the current sort direction for this column.
                If _order = SortOrder.Ascending Then
                    _order = SortOrder.Descending
                ElseIf _order = SortOrder.Descending Then
                    _order = SortOrder.Ascending
                End If
            End If

            _column = value

        End Set
    End Property

    Public Property Order() As SortOrder
        Get
            Return _order
        End Get
        Set(byVal value As SortOrder)
            _order = value
        End Set
    End Property

    Public Property Mode() As ComparerMode
        Get
            Return _mode
        End Get
        Set(byVal value As ComparerMode)
            _mode = value
        End Set
    End Property

    ''' <summary>
    ''' The table is indexed by column number. It only applies when it is long enough to cover
    ''' Column; otherwise the existing Mode is used.
    ''' </summary>
    Public WriteOnly Property ColumnModes() As ComparerMode()
        Set(byVal value As ComparerMode())
            _columnModes = value
        End Set
    End Property
    #End Region

    #Region " Constructors "
    Public Sub New(ByVal col As Integer, ByVal ord As SortOrder, ByVal cmod As ComparerMode)
        _column = col
        _order = ord
        _mode = cmod
    End Sub

    Public Sub New()
        _column = 0
        _order = SortOrder.Ascending
        _mode = ComparerMode.String
    End Sub
    #End Region

    #Region " Method: Compare(x,y) "
    ''' <summary>
    ''' Both arguments must be ListViewItems that have a subitem at Column. Integer and DateTime
    ''' modes parse the text, so text that does not parse throws. In Integer mode, "10" against "3"
    ''' gives 10 - 3 = 7, so "10" sorts after "3". A string comparison would put it first.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        Dim returnVal As Integer = 0
        Dim listviewX As ListViewItem
        Dim listviewY As ListViewItem

        '// cast the objects to be compared to ListViewItem objecsts
        listviewX = CType(x, ListViewItem)
        listviewY = CType(y, ListViewItem)

        '// determine the comparison mode of the sorted column.
        If _columnModes IsNot Nothing AndAlso _columnModes.Length > _column Then
            ' Mode is overwritten here, so afterwards it reports the mode of the last column
            ' compared.
            _mode = _columnModes(_column)
        End If

        Select Case _mode
            Case ComparerMode.String
                returnVal = [String].Compare(listviewX.SubItems(_column).Text, listviewY.SubItems(_column).Text)
            Case ComparerMode.Integer
                returnVal = Integer.Parse(listviewX.SubItems(_column).Text) - Integer.Parse(listviewY.SubItems(_column).Text)
            Case ComparerMode.DateTime
                returnVal = DateTime.Compare(DateTime.Parse(listviewX.SubItems(_column).Text), DateTime.Parse(listviewY.SubItems(_column).Text))
        End Select

        ' Descending negates the result, turning 7 into -7. None makes every pair compare equal,
        ' which leaves the relative order to the sort routine.
        If _order = SortOrder.Descending Then
            returnVal *= -1
        Else
            If _order = SortOrder.None Then
                returnVal = 0
            End If
        End If

        Return returnVal
    End Function
    #End Region

End Class
