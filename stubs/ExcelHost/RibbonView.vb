' Stand-in for Office's ribbon (the UI that shows an add-in's customUI XML) written for this project: tool strips built from the XML, whose state comes from the add-in's named callbacks.
Imports System.Reflection
Imports System.Xml.Linq
Imports Microsoft.Office.Core

Namespace ExcelHost

    ''' <summary>The control a ribbon callback is called for.</summary>
    Friend Class RibbonControl
        Implements IRibbonControl

        Private ReadOnly _id As String

        ''' <summary>
        ''' Carries only the id; Office's IRibbonControl also gives the control's Context and Tag,
        ''' which this stub cannot return.
        ''' </summary>
        Public Sub New(ByVal id As String)
            _id = id
        End Sub

        Public ReadOnly Property Id() As String Implements IRibbonControl.Id
            Get
                Return _id
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A split button whose arrow opens its menu on any row of the strip: Mono gets the mouse in the
    ''' strip's coordinates but tests the arrow in the item's own, so below the first row it never hits.
    ''' </summary>
    Friend Class SplitButton
        Inherits ToolStripSplitButton

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If e.X >= ButtonBounds.Right Then ShowDropDown() Else MyBase.OnMouseDown(e)
        End Sub
    End Class

    ''' <summary>
    ''' The ribbon: a page per tab (the office menu first), a labelled tool strip per group, and
    ''' per control a tool strip item. Label, enabled, visible, pressed, text and selected item are
    ''' read from the callbacks the XML names (or its fixed attributes), again on Invalidate and
    ''' InvalidateControl; a click calls the control's onAction.
    ''' </summary>
    Friend Class RibbonView
        Implements IRibbonUI

        ''' <summary>The ribbon's window part, a page per visible tab.</summary>
        Public ReadOnly View As New TabControl()

        Private ReadOnly callbacks As Object
        Private ReadOnly root As XElement
        ' Each control's re-read, under its id; several may share one id.
        Private ReadOnly refreshers As New List(Of KeyValuePair(Of String, Action))
        Private ReadOnly allPages As New List(Of TabPage)
        Private ReadOnly pageVisible As New Dictionary(Of TabPage, Boolean)
        Private ReadOnly groups As New List(Of GroupBox)
        Private refreshing As Boolean
        Private Const GroupWidth As Integer = 420

        Public Sub New(ByVal callbacks As Object, ByVal customUI As String)
            Me.callbacks = callbacks
            If String.IsNullOrEmpty(customUI) Then Return
            root = XElement.Parse(customUI)
            Dim rib As XElement = Child(root, "ribbon")
            If rib Is Nothing Then Return
            Dim officeMenu As XElement = Child(rib, "officeMenu")
            If officeMenu IsNot Nothing Then
                Dim page As TabPage = AddPage(officeMenu)
                Track(officeMenu, Sub() page.Text = "Office")
                AddGroup(page, officeMenu)
            End If
            Dim tabs As XElement = Child(rib, "tabs")
            If tabs IsNot Nothing Then
                For Each t As XElement In tabs.Elements()
                    If t.Name.LocalName <> "tab" Then Continue For
                    Dim page As TabPage = AddPage(t)
                    Dim tab As XElement = t
                    Track(t, Sub()
                                 page.Text = Label(tab)
                                 pageVisible(page) = Flag(tab, "getVisible", "visible", True)
                             End Sub)
                    For Each g As XElement In t.Elements()
                        If g.Name.LocalName = "group" Then AddGroup(page, g)
                    Next
                Next
            End If
            For Each p As TabPage In allPages
                View.TabPages.Add(p)
            Next
            ' The add-in's own tab is shown first, as Office shows the tab the user works in.
            Dim first As TabPage = allPages.FirstOrDefault(Function(p) p.Tag IsNot Nothing AndAlso Attr(DirectCast(p.Tag, XElement), "id") IsNot Nothing)
            If first IsNot Nothing Then View.SelectedTab = first
        End Sub

        ''' <summary>Calls the XML's onLoad callback with this ribbon.</summary>
        Public Sub Load()
            If root IsNot Nothing Then CallBack(Attr(root, "onLoad"), Me)
        End Sub

        Public Sub Invalidate() Implements IRibbonUI.Invalidate
            ' Every getter of every control is called here at once, while Office only marks the
            ' controls stale and calls their getters when they are next shown.
            Reread(Nothing)
        End Sub

        Public Sub InvalidateControl(ByVal ControlID As String) Implements IRibbonUI.InvalidateControl
            Reread(ControlID)
        End Sub

        Private Sub Reread(ByVal id As String)
            ' Once the window has closed (the add-in's shutdown), there is no ribbon left to redraw.
            If View.IsDisposed Then Return
            refreshing = True
            View.SuspendLayout()
            Try
                For Each kv As KeyValuePair(Of String, Action) In refreshers
                    If id Is Nothing OrElse kv.Key = id Then kv.Value.Invoke()
                Next
                ShowPages()
                ' A group's controls flow in rows of at most GroupWidth; the ribbon is as high as its highest group.
                Dim high As Integer = 0
                For Each g As GroupBox In groups
                    Dim strip As ToolStrip = DirectCast(g.Controls(0), ToolStrip)
                    strip.Size = New Size(GroupWidth, 400)
                    strip.PerformLayout()
                    Dim w As Integer = 20, h As Integer = 20
                    For Each item As ToolStripItem In strip.Items
                        If Not item.Available Then Continue For
                        w = Math.Max(w, item.Bounds.Right + 2)
                        h = Math.Max(h, item.Bounds.Bottom + 2)
                    Next
                    strip.Size = New Size(w, h)
                    g.Size = New Size(Math.Max(w, TextRenderer.MeasureText(g.Text, g.Font).Width) + 10, h + 22)
                    high = Math.Max(high, g.Height)
                Next
                View.Height = high + 56
            Finally
                View.ResumeLayout()
                refreshing = False
            End Try
        End Sub

        ' ---- building ----
        Private Function AddPage(ByVal e As XElement) As TabPage
            Dim page As New TabPage() With {.Tag = e}
            page.Controls.Add(New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .AutoScroll = True, .WrapContents = False})
            allPages.Add(page)
            pageVisible(page) = True
            Return page
        End Function

        Private Sub AddGroup(ByVal page As TabPage, ByVal e As XElement)
            Dim box As New GroupBox()
            Dim strip As New ToolStrip() With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.None, .Location = New Point(4, 16), .AutoSize = False, .LayoutStyle = ToolStripLayoutStyle.Flow}
            box.Controls.Add(strip)
            If e.Name.LocalName = "group" Then
                Track(e, Sub()
                             box.Text = Label(e)
                             box.Visible = Flag(e, "getVisible", "visible", True)
                         End Sub)
            End If
            AddItems(e, strip.Items, False)
            groups.Add(box)
            page.Controls(0).Controls.Add(box)
        End Sub

        ''' <summary>Adds parent's controls to items: a tool strip's (inMenu False) or a menu's.</summary>
        Private Sub AddItems(ByVal parent As XElement, ByVal items As ToolStripItemCollection, ByVal inMenu As Boolean)
            For Each e As XElement In parent.Elements()
                Dim el As XElement = e
                ' Controls not matched below, such as checkBox, gallery and dynamicMenu, are
                ' skipped and leave nothing on the strip, while Office shows them; no image
                ' attribute or image callback is ever read for any control.
                Select Case e.Name.LocalName
                    Case "button"
                        Dim b As ToolStripItem = If(inMenu, CType(New ToolStripMenuItem(), ToolStripItem), New ToolStripButton())
                        AddHandler b.Click, Sub() CallBack(Attr(el, "onAction"), Ctl(el))
                        Track(e, Sub() ShowState(b, el))
                        items.Add(b)
                    Case "toggleButton"
                        Dim b As ToolStripItem = If(inMenu, CType(New ToolStripMenuItem(), ToolStripItem), New ToolStripButton())
                        AddHandler b.Click, Sub()
                                                Dim pressed As Boolean = Not CBool(CObj(b).Checked)
                                                CObj(b).Checked = pressed
                                                CallBack(Attr(el, "onAction"), Ctl(el), pressed)
                                            End Sub
                        Track(e, Sub()
                                     ShowState(b, el)
                                     CObj(b).Checked = Flag(el, "getPressed", "pressed", False)
                                 End Sub)
                        items.Add(b)
                    Case "splitButton"
                        ' The first button is the split button's face; its menu is the drop-down.
                        Dim face As XElement = e.Elements().FirstOrDefault(Function(x) x.Name.LocalName = "button" OrElse x.Name.LocalName = "toggleButton")
                        Dim menu As XElement = Child(e, "menu")
                        Dim b As ToolStripDropDownItem
                        If inMenu Then
                            b = New ToolStripMenuItem()
                            If face IsNot Nothing Then AddHandler b.Click, Sub() CallBack(Attr(face, "onAction"), Ctl(face))
                        Else
                            Dim sb As New SplitButton()
                            If face IsNot Nothing Then AddHandler sb.ButtonClick, Sub() CallBack(Attr(face, "onAction"), Ctl(face))
                            b = sb
                        End If
                        If menu IsNot Nothing Then AddItems(menu, b.DropDownItems, True)
                        Dim refresh As Action = Sub()
                                                    If face Is Nothing Then
                                                        ShowState(b, el)
                                                    Else
                                                        b.Text = Label(face)
                                                        b.Enabled = Flag(el, "getEnabled", "enabled", True) AndAlso Flag(face, "getEnabled", "enabled", True)
                                                        b.Visible = Flag(el, "getVisible", "visible", True) AndAlso Flag(face, "getVisible", "visible", True)
                                                    End If
                                                End Sub
                        Track(e, refresh)
                        If face IsNot Nothing Then Track(face, refresh)
                        items.Add(b)
                    Case "menu"
                        Dim b As ToolStripDropDownItem = If(inMenu, CType(New ToolStripMenuItem(), ToolStripDropDownItem), New ToolStripDropDownButton())
                        AddItems(e, b.DropDownItems, True)
                        Track(e, Sub() ShowState(b, el))
                        items.Add(b)
                    Case "editBox"
                        ' The box shows its text in a sunken field (Mono's hosted text box does not repaint
                        ' reliably in a tool strip); a click asks for a new text and calls onChange.
                        Dim caption As New ToolStripLabel()
                        Dim box As New ToolStripStatusLabel() With {.AutoSize = False, .Width = 120, .TextAlign = ContentAlignment.MiddleLeft,
                                                                     .BorderSides = ToolStripStatusLabelBorderSides.All, .BorderStyle = Border3DStyle.SunkenOuter}
                        AddHandler box.Click, Sub()
                                                  If Attr(el, "onChange") Is Nothing Then Return
                                                  Dim typed As String = InputBox(caption.Text, , box.Text)
                                                  If typed = box.Text Then Return
                                                  box.Text = typed
                                                  CallBack(Attr(el, "onChange"), Ctl(el), typed)
                                              End Sub
                        Track(e, Sub()
                                     ShowState(caption, el)
                                     box.Enabled = caption.Enabled
                                     box.Visible = caption.Visible
                                     box.Text = TextOf(el)
                                 End Sub)
                        items.Add(caption)
                        items.Add(box)
                    Case "dropDown", "comboBox"
                        Dim caption As New ToolStripLabel()
                        Dim box As New ToolStripComboBox() With {.Width = 120}
                        If e.Name.LocalName = "dropDown" Then box.DropDownStyle = ComboBoxStyle.DropDownList
                        Dim ids As New List(Of String)
                        For Each it As XElement In e.Elements()
                            If it.Name.LocalName <> "item" Then Continue For
                            ids.Add(If(Attr(it, "id"), ""))
                            box.Items.Add(If(Attr(it, "label"), ""))
                        Next
                        AddHandler box.SelectedIndexChanged, Sub()
                                                                 If refreshing OrElse box.SelectedIndex < 0 Then Return
                                                                 CallBack(Attr(el, "onAction"), Ctl(el), ids(box.SelectedIndex), box.SelectedIndex)
                                                             End Sub
                        ' For a comboBox, picking an item calls onAction, which the customUI
                        ' schema does not give a comboBox, and onChange comes only when the box
                        ' loses focus, with its text even if unchanged; Office calls a comboBox's
                        ' onChange when the user picks an item or commits typed text.
                        AddHandler box.Leave, Sub() If el.Name.LocalName = "comboBox" Then CallBack(Attr(el, "onChange"), Ctl(el), box.Text)
                        Track(e, Sub()
                                     ShowState(caption, el)
                                     box.Enabled = caption.Enabled
                                     box.Visible = caption.Visible
                                     Dim g As String = Attr(el, "getSelectedItemIndex")
                                     If g IsNot Nothing Then
                                         Dim i As Integer
                                         If Integer.TryParse(CStr(If(CallBack(g, Ctl(el)), "")), i) AndAlso i < box.Items.Count Then box.SelectedIndex = i
                                     End If
                                     If Attr(el, "getText") IsNot Nothing Then box.Text = TextOf(el)
                                 End Sub)
                        items.Add(caption)
                        items.Add(box)
                    Case "labelControl"
                        Dim b As New ToolStripLabel()
                        Track(e, Sub() ShowState(b, el))
                        items.Add(b)
                    Case "separator", "menuSeparator"
                        Dim b As New ToolStripSeparator()
                        Track(e, Sub() b.Visible = Flag(el, "getVisible", "visible", True))
                        items.Add(b)
                    Case "box", "buttonGroup"
                        AddItems(e, items, inMenu)
                End Select
            Next
        End Sub

        ''' <summary>Shows the tab pages whose tab is visible, keeping the order and the selected page.</summary>
        Private Sub ShowPages()
            Dim wanted As List(Of TabPage) = allPages.FindAll(Function(p) pageVisible(p))
            If wanted.SequenceEqual(View.TabPages.Cast(Of TabPage)()) Then Return
            Dim selected As TabPage = View.SelectedTab
            View.TabPages.Clear()
            For Each p As TabPage In wanted
                View.TabPages.Add(p)
            Next
            If selected IsNot Nothing AndAlso wanted.Contains(selected) Then View.SelectedTab = selected
        End Sub

        Private Sub Track(ByVal e As XElement, ByVal refresh As Action)
            refreshers.Add(New KeyValuePair(Of String, Action)(IdOf(e), refresh))
        End Sub

        Private Sub ShowState(ByVal item As ToolStripItem, ByVal e As XElement)
            item.Text = Label(e)
            item.Enabled = Flag(e, "getEnabled", "enabled", True)
            item.Visible = Flag(e, "getVisible", "visible", True)
        End Sub

        ' ---- reading the XML and the callbacks ----
        Private Shared Function Child(ByVal e As XElement, ByVal localName As String) As XElement
            Return e.Elements().FirstOrDefault(Function(x) x.Name.LocalName = localName)
        End Function

        Private Shared Function Attr(ByVal e As XElement, ByVal name As String) As String
            Dim a As XAttribute = e.Attribute(name)
            Return If(a Is Nothing, Nothing, a.Value)
        End Function

        Private Shared Function IdOf(ByVal e As XElement) As String
            Return If(Attr(e, "id"), If(Attr(e, "idMso"), If(Attr(e, "idQ"), "")))
        End Function

        Private Shared Function Ctl(ByVal e As XElement) As IRibbonControl
            Return New RibbonControl(IdOf(e))
        End Function

        Private Function Label(ByVal e As XElement) As String
            Dim g As String = Attr(e, "getLabel")
            If g IsNot Nothing Then Return CStr(If(CallBack(g, Ctl(e)), ""))
            ' Without getLabel or label, the idMso string itself is shown, where Office shows the
            ' built-in control's own label.
            Return If(Attr(e, "label"), If(Attr(e, "idMso"), ""))
        End Function

        Private Function TextOf(ByVal e As XElement) As String
            Dim g As String = Attr(e, "getText")
            If g IsNot Nothing Then Return CStr(If(CallBack(g, Ctl(e)), ""))
            Return If(Attr(e, "text"), "")
        End Function

        Private Function Flag(ByVal e As XElement, ByVal getter As String, ByVal name As String, ByVal dflt As Boolean) As Boolean
            Dim g As String = Attr(e, getter)
            If g IsNot Nothing Then
                Dim r As Object = CallBack(g, Ctl(e))
                Return If(r Is Nothing, dflt, CBool(r))
            End If
            Dim s As String = Attr(e, name)
            If s Is Nothing Then Return dflt
            Return s = "true" OrElse s = "1"
        End Function

        ''' <summary>
        ''' Calls the add-in's public method of that name (matched ignoring case) with as many of
        ''' args as it takes. A failure is reported and gives Nothing, as Office goes on.
        ''' </summary>
        Private Function CallBack(ByVal name As String, ByVal ParamArray args As Object()) As Object
            If callbacks Is Nothing OrElse String.IsNullOrEmpty(name) Then Return Nothing
            Dim m As MethodInfo = callbacks.GetType().GetMethod(name, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
            If m Is Nothing Then
                Console.Error.WriteLine("ExcelHost: no ribbon callback " & name)
                Return Nothing
            End If
            Dim a(m.GetParameters().Length - 1) As Object
            ' Missing arguments go in as Nothing and extra ones are dropped, so a callback whose
            ' signature does not fit still runs; Office does not call such a callback.
            Array.Copy(args, a, Math.Min(args.Length, a.Length))
            Try
                Return m.Invoke(callbacks, a)
            Catch ex As TargetInvocationException
                Console.Error.WriteLine("ExcelHost: ribbon callback " & name & " failed: " & ex.InnerException.ToString())
                Return Nothing
            End Try
        End Function
    End Class

End Namespace
