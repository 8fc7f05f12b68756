' Stand-in for Office's command bars (Microsoft.Office.Core CommandBars, CommandBar, controls and enums) written for this project: in-memory bars whose popups show as a modal context menu.
Imports System.Windows.Forms

Namespace Microsoft.Office.Core

    Public Enum MsoControlType
        msoControlButton = 1
        msoControlDropdown = 3
        msoControlComboBox = 4
        msoControlPopup = 10
    End Enum

    Public Enum MsoButtonState
        msoButtonUp = 0
        msoButtonDown = -1
    End Enum

    Public Enum MsoBarPosition
        msoBarLeft = 0
        msoBarTop = 1
        msoBarRight = 2
        msoBarBottom = 3
        msoBarFloating = 4
        msoBarPopup = 5
    End Enum

    ''' <summary>The application's bars, found by name (case-insensitive) or 1-based index.</summary>
    Public Class CommandBars
        Implements IEnumerable

        Private ReadOnly bars As New List(Of CommandBar)

        Public Sub New()
            ' Only this one bar exists at the start in this stub. Excel begins with its many
            ' built-in bars, so looking up any other built-in bar by name throws here.
            Add("Worksheet Menu Bar", MsoBarPosition.msoBarTop, True, False)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As CommandBar
            Get
                If TypeOf Index Is String Then
                    For Each b As CommandBar In bars
                        If String.Equals(b.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return b
                    Next
                    Throw New ArgumentException("No command bar named " & CStr(Index))
                End If
                Return bars(CInt(Index) - 1)
            End Get
        End Property

        Public Function Add(Optional ByVal Name As Object = Nothing, Optional ByVal Position As Object = Nothing, _
                            Optional ByVal MenuBar As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBar
            ' Position, MenuBar and Temporary are ignored in this stub. In Office they set where
            ' the bar docks, whether it replaces the active menu bar, and whether it is removed
            ' when the application closes.
            Dim nm As String = ""
            If Name IsNot Nothing AndAlso Not TypeOf Name Is System.Reflection.Missing Then nm = CStr(Name)
            Dim bar As New CommandBar(Me, nm)
            bars.Add(bar)
            Return bar
        End Function

        Friend Sub Remove(ByVal bar As CommandBar)
            bars.Remove(bar)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of CommandBar)(bars).GetEnumerator()
        End Function
    End Class

    Public Class CommandBar
        Private ReadOnly owner As CommandBars
        Private ReadOnly _controls As New CommandBarControls()

        ''' <summary>
        ''' When set, ShowPopup calls it instead of showing a menu, so that a test can pick an
        ''' item without a UI (by calling a button's Execute or a combo box's Choose).
        ''' </summary>
        Public Shared PopupPicker As Action(Of CommandBar)

        Friend Sub New(ByVal owner As CommandBars, ByVal name As String)
            Me.owner = owner
            Me.Name = name
        End Sub

        Public Property Name As String
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean

        Public ReadOnly Property Controls() As CommandBarControls
            Get
                Return _controls
            End Get
        End Property

        Public Sub Delete()
            owner.Remove(Me)
        End Sub

        ''' <summary>
        ''' Shows the bar's controls as a context menu at the mouse position and returns only
        ''' after it has closed, having raised the picked item's Click or Change. Escape or a
        ''' click outside the menu closes it with nothing picked.
        ''' </summary>
        Public Sub ShowPopup(Optional ByVal x As Object = Nothing, Optional ByVal y As Object = Nothing)
            ' This stub shows any bar as a popup whatever its position. Office shows only a bar
            ' created with msoBarPopup and raises an error for the others.
            If PopupPicker IsNot Nothing Then
                PopupPicker(Me)
                Return
            End If
            Dim picked As Action = Nothing
            Using menu As New ContextMenuStrip()
                FillMenu(menu.Items, _controls, Sub(a) picked = a)
                If menu.Items.Count = 0 Then Return
                Dim closed As Boolean = False
                AddHandler menu.Closed, Sub(s, e) closed = True
                Dim at As System.Drawing.Point = Cursor.Position
                If x IsNot Nothing AndAlso Not TypeOf x Is System.Reflection.Missing Then at.X = CInt(x)
                If y IsNot Nothing AndAlso Not TypeOf y Is System.Reflection.Missing Then at.Y = CInt(y)
                Dim closer As New PopupCloser(menu)
                Application.AddMessageFilter(closer)
                Try
                    menu.Show(at)
                    ' until the menu has closed and the click that closed it is over
                    Do While Not closed OrElse Control.MouseButtons <> MouseButtons.None
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(10)
                    Loop
                Finally
                    Application.RemoveMessageFilter(closer)
                End Try
            End Using
            If picked IsNot Nothing Then picked()
        End Sub

        ''' <summary>
        ''' While a popup is up (the loop above pumps past the menu's own key and click handling),
        ''' Escape or a mouse button outside its menus closes it, and goes no further.
        ''' </summary>
        Private Class PopupCloser
            Implements IMessageFilter
            Private Const WM_KEYDOWN As Integer = &H100, WM_LBUTTONDOWN As Integer = &H201, WM_MBUTTONDBLCLK As Integer = &H209
            Private ReadOnly menu As ContextMenuStrip

            Public Sub New(ByVal menu As ContextMenuStrip)
                Me.menu = menu
            End Sub

            Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
                If m.Msg = WM_KEYDOWN AndAlso m.WParam.ToInt32() = Keys.Escape Then
                    CloseMenu()
                    Return True
                End If
                If m.Msg < WM_LBUTTONDOWN OrElse m.Msg > WM_MBUTTONDBLCLK OrElse TypeOf Control.FromChildHandle(m.HWnd) Is ToolStripDropDown Then Return False
                CloseMenu()
                Return True
            End Function

            ''' <summary>
            ''' Escape given to the menu's own key handling lets go of the keyboard the menu took when
            ''' shown; Close then shuts it, and a submenu that has the keyboard instead.
            ''' </summary>
            Private Sub CloseMenu()
                If Not menu.Visible Then Return
                Dim esc As Message = Message.Create(menu.Handle, WM_KEYDOWN, New IntPtr(Keys.Escape), IntPtr.Zero)
                menu.PreProcessMessage(esc)
                menu.Close()
            End Sub
        End Class

        Private Shared Sub FillMenu(ByVal items As ToolStripItemCollection, ByVal ctrls As CommandBarControls, ByVal pick As Action(Of Action))
            For Each c As CommandBarControl In ctrls
                If Not c.Visible Then Continue For
                If c.BeginGroup AndAlso items.Count > 0 Then items.Add(New ToolStripSeparator())
                ' A button's Picture and Mask are never drawn in this stub's menu. Office shows a
                ' button's image beside its caption.
                Dim mi As New ToolStripMenuItem(c.Caption)
                mi.Enabled = c.Enabled
                mi.ToolTipText = c.TooltipText
                If TypeOf c Is CommandBarButton Then
                    Dim b As CommandBarButton = DirectCast(c, CommandBarButton)
                    mi.Checked = (b.State = MsoButtonState.msoButtonDown)
                    AddHandler mi.Click, Sub(s, e) pick(AddressOf b.Execute)
                ElseIf TypeOf c Is CommandBarComboBox Then
                    Dim cb As CommandBarComboBox = DirectCast(c, CommandBarComboBox)
                    ' In this stub a combo box appears as a submenu of its entries and takes no
                    ' typed text. Office shows an editable box.
                    For i As Integer = 1 To cb.ListCount
                        Dim n As Integer = i
                        Dim choice As New ToolStripMenuItem(cb.List(i))
                        choice.Checked = (cb.ListIndex = i)
                        AddHandler choice.Click, Sub(s, e) pick(Sub() cb.Choose(n))
                        mi.DropDownItems.Add(choice)
                    Next
                    If cb.ListCount = 0 Then mi.Enabled = False
                Else
                    FillMenu(mi.DropDownItems, c.Controls, pick)
                End If
                items.Add(mi)
            Next
        End Sub
    End Class

    ''' <summary>A bar's or popup's controls, found by caption (case-insensitive) or 1-based index.</summary>
    Public Class CommandBarControls
        Implements IEnumerable

        Private ReadOnly items As New List(Of CommandBarControl)

        Default Public ReadOnly Property Item(ByVal Index As Object) As CommandBarControl
            Get
                If TypeOf Index Is String Then
                    For Each c As CommandBarControl In items
                        If String.Equals(c.Caption, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return c
                    Next
                    Throw New ArgumentException("No control captioned " & CStr(Index))
                End If
                Return items(CInt(Index) - 1)
            End Get
        End Property

        Public Function Add(Optional ByVal Type As Object = Nothing, Optional ByVal Id As Object = Nothing, _
                            Optional ByVal Parameter As Object = Nothing, Optional ByVal Before As Object = Nothing, _
                            Optional ByVal Temporary As Object = Nothing) As CommandBarControl
            Dim t As MsoControlType = MsoControlType.msoControlButton
            If Type IsNot Nothing AndAlso Not TypeOf Type Is System.Reflection.Missing Then t = CType(Type, MsoControlType)
            Dim c As CommandBarControl
            Select Case t
                Case MsoControlType.msoControlPopup
                    c = New CommandBarPopup()
                Case MsoControlType.msoControlComboBox, MsoControlType.msoControlDropdown
                    c = New CommandBarComboBox()
                ' Any other type, such as an edit box, becomes a plain button in this stub. Office
                ' makes a control of the requested type.
                Case Else
                    c = New CommandBarButton()
            End Select
            c.owner = Me
            ' Id is only stored in this stub. In Office a built-in Id adds that built-in control
            ' with its own caption and action.
            If Id IsNot Nothing AndAlso Not TypeOf Id Is System.Reflection.Missing Then c.Id = CInt(Id)
            If Before IsNot Nothing AndAlso Not TypeOf Before Is System.Reflection.Missing Then
                items.Insert(Math.Min(Math.Max(CInt(Before) - 1, 0), items.Count), c)
            Else
                items.Add(c)
            End If
            Return c
        End Function

        Friend Sub Remove(ByVal c As CommandBarControl)
            items.Remove(c)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of CommandBarControl)(items).GetEnumerator()
        End Function
    End Class

    Public Class CommandBarControl
        Friend owner As CommandBarControls
        Private _controls As CommandBarControls

        Public Property Caption As String = ""
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property BeginGroup As Boolean
        Public Property TooltipText As String = ""
        Public Property Id As Integer = 1
        Public Property Width As Integer

        ''' <summary>The child controls of a popup (empty for other controls).</summary>
        Public ReadOnly Property Controls() As CommandBarControls
            Get
                ' In this stub every control gets this collection, made on first use. In Office
                ' only a popup has Controls.
                If _controls Is Nothing Then _controls = New CommandBarControls()
                Return _controls
            End Get
        End Property

        Public Sub Delete(Optional ByVal Temporary As Object = Nothing)
            If owner IsNot Nothing Then owner.Remove(Me)
        End Sub
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl

        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        Public Property State As MsoButtonState = MsoButtonState.msoButtonUp
        Public Property Picture As stdole.IPictureDisp
        Public Property Mask As stdole.IPictureDisp

        ''' <summary>Does what clicking the button does: raises Click.</summary>
        Public Sub Execute()
            ' A handler's CancelDefault has no effect here, since this stub runs no built-in
            ' action. In Office it stops a built-in control's own action, and Execute also runs
            ' the control's OnAction macro.
            Dim cancel As Boolean = False
            RaiseEvent Click(Me, cancel)
        End Sub
    End Class

    Public Class CommandBarPopup
        Inherits CommandBarControl
    End Class

    ''' <summary>A combo box or drop-down; ListIndex counts from 1 and is 0 with nothing selected.</summary>
    Public Class CommandBarComboBox
        Inherits CommandBarControl

        Private ReadOnly entries As New List(Of String)
        Private _listIndex As Integer

        Public Event Change(ByVal Ctrl As CommandBarComboBox)

        Public Property DropDownLines As Integer
        Public Property DropDownWidth As Integer
        Public Property Text As String = ""

        Public Sub AddItem(ByVal Text As String, Optional ByVal Index As Object = Nothing)
            If Index IsNot Nothing AndAlso Not TypeOf Index Is System.Reflection.Missing Then
                entries.Insert(CInt(Index) - 1, Text)
            Else
                entries.Add(Text)
            End If
        End Sub

        Public Sub Clear()
            entries.Clear()
            _listIndex = 0
            Text = ""
        End Sub

        Public ReadOnly Property ListCount() As Integer
            Get
                Return entries.Count
            End Get
        End Property

        Public ReadOnly Property List(ByVal Index As Integer) As String
            Get
                Return entries(Index - 1)
            End Get
        End Property

        Public Property ListIndex() As Integer
            Get
                Return _listIndex
            End Get
            Set(ByVal value As Integer)
                If value < 1 OrElse value > entries.Count Then
                    _listIndex = 0
                Else
                    _listIndex = value
                    Text = entries(value - 1)
                End If
            End Set
        End Property

        ''' <summary>Does what picking entry index (1-based) does: selects it and raises Change.</summary>
        Public Sub Choose(ByVal index As Integer)
            ListIndex = index
            RaiseEvent Change(Me)
        End Sub
    End Class

End Namespace
