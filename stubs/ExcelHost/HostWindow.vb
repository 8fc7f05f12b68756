' Stand-in for Excel's main window written for this project: the ribbon above, the active workbook's sheet as a grid with sheet tabs below.
Imports Excel = Microsoft.Office.Interop.Excel

Namespace ExcelHost

    Friend Class HostWindow
        Inherits Form

        Public ReadOnly Ribbon As RibbonView
        Public ReadOnly Sheet As SheetView

        Public Sub New(ByVal app As Excel.Application, ByVal ribbonCallbacks As Object, ByVal customUI As String)
            Text = app.Name
            Size = New Size(1200, 800)
            StartPosition = FormStartPosition.CenterScreen
            Sheet = New SheetView(app) With {.Dock = DockStyle.Fill}
            Ribbon = New RibbonView(ribbonCallbacks, customUI)
            Ribbon.View.Dock = DockStyle.Top
            Controls.Add(Sheet)
            Controls.Add(Ribbon.View)
        End Sub
    End Class

    ''' <summary>
    ''' The active sheet's cells (their shown text) in a grid, with a tab per visible sheet. The
    ''' user's selecting, double-clicking, right-clicking and editing go to the Excel stand-in as
    ''' Excel's own would: Select, the Before… events (whose Cancel stops the default), Value.
    ''' What the add-in changes is shown on the next tick.
    ''' </summary>
    Friend Class SheetView
        Inherits Panel

        Private ReadOnly app As Excel.Application
        Private ReadOnly grid As New SheetGrid()
        Private ReadOnly tabs As New ToolStrip() With {.Dock = DockStyle.Bottom, .GripStyle = ToolStripGripStyle.Hidden}
        Private ReadOnly cellMenu As New ContextMenuStrip()
        Private ReadOnly ticker As New Timer() With {.Interval = 300}
        Private sheet As Excel.Worksheet
        Private tabsShown As String
        Private selShown As String
        Private syncing As Boolean
        Private selectPending As Boolean
        Private dragFrom As Point
        Private editStart As String
        Private cutCell As Excel.Range

        Private Class SheetGrid
            Inherits DataGridView
            Public Sub New()
                DoubleBuffered = True
            End Sub
        End Class

        Public Sub New(ByVal app As Excel.Application)
            Me.app = app
            grid.Dock = DockStyle.Fill
            grid.VirtualMode = True
            grid.AllowUserToAddRows = False
            grid.AllowUserToDeleteRows = False
            grid.AllowUserToResizeRows = False
            grid.EditMode = DataGridViewEditMode.EditProgrammatically
            grid.SelectionMode = DataGridViewSelectionMode.CellSelect
            grid.RowHeadersWidth = 64
            Controls.Add(grid)
            Controls.Add(tabs)
            cellMenu.Items.Add("Copy", Nothing, Sub() app.Selection.Copy())
            cellMenu.Items.Add("Paste", Nothing, Sub() app.Selection.PasteSpecial())

            AddHandler grid.CellValueNeeded, AddressOf CellValueNeeded
            AddHandler grid.CellValuePushed, AddressOf CellValuePushed
            AddHandler grid.EditingControlShowing, AddressOf EditingControlShowing
            AddHandler grid.SelectionChanged, AddressOf SelectionChanged
            AddHandler grid.MouseUp, Sub() If selectPending Then CommitSelection()
            AddHandler grid.CellMouseDown, AddressOf CellMouseDown
            AddHandler grid.CellMouseUp, AddressOf CellMouseUp
            AddHandler grid.CellMouseMove, AddressOf CellMouseMove
            AddHandler grid.CellMouseDoubleClick, AddressOf CellMouseDoubleClick
            AddHandler grid.KeyDown, AddressOf GridKeyDown
            AddHandler grid.KeyPress, AddressOf GridKeyPress
            grid.AllowDrop = True
            AddHandler grid.DragEnter, Sub(s, e) e.Effect = If(e.Data.GetDataPresent(DataFormats.Text), DragDropEffects.Copy, DragDropEffects.None)
            AddHandler grid.DragDrop, AddressOf GridDragDrop
            AddHandler ticker.Tick, Sub() SyncFromBook()
            ticker.Start()
        End Sub

        ' ---- showing the book ----
        ''' <summary>
        ''' Brings the grid, tabs, title and selection in line with the active book. While a cell is
        ''' edited only the cells' text is redrawn; another sheet made active ends the edit, entering nothing.
        ''' </summary>
        Private Sub SyncFromBook()
            If Not app.ScreenUpdating Then Return
            If grid.IsCurrentCellInEditMode Then
                If sheet Is app.ActiveSheet Then
                    grid.Invalidate()
                    Return
                End If
                editStart = grid.EditingControl.Text
                grid.EndEdit()
            End If
            Dim wb As Excel.Workbook = app.ActiveWorkbook
            Dim form As Form = FindForm()
            If form IsNot Nothing Then form.Text = If(wb Is Nothing, app.Name, wb.Name & " - " & app.Name)
            If wb Is Nothing Then
                sheet = Nothing
                tabs.Items.Clear()
                tabsShown = Nothing
                grid.RowCount = 0
                Return
            End If
            SyncTabs(wb)
            syncing = True
            Try
                If sheet IsNot wb.ActiveSheet Then
                    sheet = wb.ActiveSheet
                    selShown = Nothing
                End If
                Dim used As Integer() = Extent(sheet.UsedRange)
                Dim rows As Integer = Math.Max(100, used(2) + 20)
                Dim cols As Integer = Math.Max(26, used(3) + 5)
                Do While grid.ColumnCount < cols
                    grid.Columns.Add(ColumnName(grid.ColumnCount + 1), ColumnName(grid.ColumnCount + 1))
                    grid.Columns(grid.ColumnCount - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                Loop
                Do While grid.ColumnCount > cols
                    grid.Columns.RemoveAt(grid.ColumnCount - 1)
                Loop
                If grid.RowCount <> rows Then
                    Dim was As Integer = grid.RowCount
                    grid.RowCount = rows
                    For r As Integer = was To rows - 1
                        grid.Rows(r).HeaderCell.Value = CStr(r + 1)
                    Next
                End If
                For c As Integer = 1 To cols
                    Dim col As Excel.Range = sheet.Columns(c)
                    Dim w As Object = col.ColumnWidth
                    If IsNumeric(w) Then grid.Columns(c - 1).Width = Math.Max(4, CInt(CDbl(w) * 7 + 5))
                    SetVisible(grid.Columns(c - 1), Not CBool(col.Hidden))
                Next
                For r As Integer = 1 To rows
                    Dim hidden As Boolean = CBool(sheet.Rows(r).Hidden)
                    If grid.Rows(r - 1).Visible = hidden Then SetVisible(grid.Rows(r - 1), Not hidden)
                Next
                ShowSelection()
            Catch ex As Exception
                Console.Error.WriteLine("ExcelHost: showing the sheet failed: " & ex.Message)
            Finally
                syncing = False
            End Try
            grid.Invalidate()
        End Sub

        Private Shared Sub SetVisible(ByVal band As DataGridViewBand, ByVal visible As Boolean)
            Try
                If band.Visible <> visible Then band.Visible = visible
            Catch ex As InvalidOperationException
                ' the current cell's row or column cannot be hidden; it shows until the selection moves
            End Try
        End Sub

        Private Sub SyncTabs(ByVal wb As Excel.Workbook)
            Dim names As New List(Of String)
            For Each ws As Excel.Worksheet In wb.Sheets
                If ws.Visible = Excel.XlSheetVisibility.xlSheetVisible Then names.Add(ws.Name)
            Next
            Dim shown As String = String.Join(vbTab, names) & vbLf & wb.ActiveSheet.Name
            If shown = tabsShown Then Return
            tabsShown = shown
            tabs.Items.Clear()
            For Each ws As Excel.Worksheet In wb.Sheets
                If ws.Visible <> Excel.XlSheetVisibility.xlSheetVisible Then Continue For
                Dim target As Excel.Worksheet = ws
                Dim b As New ToolStripButton(ws.Name) With {.Checked = ws Is wb.ActiveSheet}
                AddHandler b.Click, Sub()
                                        target.Activate()
                                        SyncFromBook()
                                    End Sub
                tabs.Items.Add(b)
            Next
        End Sub

        ''' <summary>Shows the book's selection and active cell in the grid when they are not what it shows.</summary>
        Private Sub ShowSelection()
            Dim sel As Excel.Range = app.Selection
            Dim act As Excel.Range = app.ActiveCell
            If sel Is Nothing OrElse act Is Nothing Then Return
            Dim a As Integer() = Extent(sel)
            Dim r1 As Integer = a(0), c1 As Integer = a(1)
            Dim r2 As Integer = Math.Min(a(2), grid.RowCount), c2 As Integer = Math.Min(a(3), grid.ColumnCount)
            Dim key As String = String.Join(",", r1, c1, r2, c2, act.Row, act.Column)
            If key = selShown Then Return
            selShown = key
            grid.ClearSelection()
            Try
                If act.Row <= grid.RowCount AndAlso act.Column <= grid.ColumnCount Then grid.CurrentCell = grid(act.Column - 1, act.Row - 1)
            Catch ex As InvalidOperationException
            End Try
            For r As Integer = r1 To r2
                For c As Integer = c1 To c2
                    grid(c - 1, r - 1).Selected = True
                Next
            Next
        End Sub

        ''' <summary>A range's first and last row and column, {r1, c1, r2, c2}, read from its address ("A1:C3", "1:3", "A:C").</summary>
        Private Shared Function Extent(ByVal rg As Excel.Range) As Integer()
            Dim a As Integer() = {Integer.MaxValue, Integer.MaxValue, 0, 0}
            For Each part As String In CStr(rg.Address(False, False)).Split(":"c)
                Dim letters As String = New String(part.TakeWhile(Function(ch) Char.IsLetter(ch)).ToArray())
                Dim digits As String = part.Substring(letters.Length)
                Dim c As Integer = 0
                For Each ch As Char In letters.ToUpperInvariant()
                    c = c * 26 + (AscW(ch) - AscW("A"c) + 1)
                Next
                Dim r As Integer = If(digits.Length = 0, 0, Integer.Parse(digits))
                If r = 0 Then
                    a(0) = 1 : a(2) = Excel.Worksheet.MaxRow
                Else
                    a(0) = Math.Min(a(0), r) : a(2) = Math.Max(a(2), r)
                End If
                If c = 0 Then
                    a(1) = 1 : a(3) = Excel.Worksheet.MaxCol
                Else
                    a(1) = Math.Min(a(1), c) : a(3) = Math.Max(a(3), c)
                End If
            Next
            Return a
        End Function

        Private Shared Function ColumnName(ByVal c As Integer) As String
            Dim s As String = ""
            Do While c > 0
                s = ChrW(AscW("A"c) + (c - 1) Mod 26) & s
                c = (c - 1) \ 26
            Loop
            Return s
        End Function

        Private Sub CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs)
            If sheet Is Nothing Then Return
            e.Value = CStr(sheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1).Text)
        End Sub

        ' ---- the user's actions ----
        ''' <summary>An edit is entered as typed text (the stand-in types it as Excel does); empty clears the cell. An editor left as it started enters nothing.</summary>
        Private Sub CellValuePushed(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs)
            Dim typed As String = CStr(If(e.Value, ""))
            If sheet Is Nothing OrElse typed.Equals(editStart) Then Return
            sheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1).Value = If(typed.Length = 0, Nothing, typed)
            grid.InvalidateCell(e.ColumnIndex, e.RowIndex)
        End Sub

        ''' <summary>The editor starts with the cell's value, not its shown text.</summary>
        Private Sub EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
            Dim cell As DataGridViewCell = grid.CurrentCell
            If sheet Is Nothing OrElse cell Is Nothing Then Return
            e.Control.Text = CStr(If(sheet.Cells(cell.RowIndex + 1, cell.ColumnIndex + 1).Value, ""))
            editStart = e.Control.Text
        End Sub

        Private Sub SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
            If syncing Then Return
            ' While the mouse drags a selection, Excel reports it once, when the button is let go.
            If Control.MouseButtons <> MouseButtons.None Then
                selectPending = True
            Else
                CommitSelection()
            End If
        End Sub

        ''' <summary>Selects the grid's selected block in the sheet (Excel raises SheetSelectionChange), the grid's current cell active.</summary>
        Private Sub CommitSelection()
            selectPending = False
            If sheet Is Nothing OrElse grid.CurrentCell Is Nothing Then Return
            Dim r1 As Integer = grid.CurrentCell.RowIndex, r2 As Integer = r1
            Dim c1 As Integer = grid.CurrentCell.ColumnIndex, c2 As Integer = c1
            For Each cell As DataGridViewCell In grid.SelectedCells
                r1 = Math.Min(r1, cell.RowIndex) : r2 = Math.Max(r2, cell.RowIndex)
                c1 = Math.Min(c1, cell.ColumnIndex) : c2 = Math.Max(c2, cell.ColumnIndex)
            Next
            Dim key As String = String.Join(",", r1 + 1, c1 + 1, r2 + 1, c2 + 1, grid.CurrentCell.RowIndex + 1, grid.CurrentCell.ColumnIndex + 1)
            If key = selShown Then Return
            selShown = key
            sheet.Range(sheet.Cells(r1 + 1, c1 + 1), sheet.Cells(r2 + 1, c2 + 1)).Select()
            sheet.Cells(grid.CurrentCell.RowIndex + 1, grid.CurrentCell.ColumnIndex + 1).Activate()
        End Sub

        ''' <summary>
        ''' A left press starts a drag selection from that cell; a right-click outside the
        ''' selection first selects the cell, as in Excel.
        ''' </summary>
        Private Sub CellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            If e.Button = MouseButtons.Left AndAlso Control.ModifierKeys = Keys.None Then
                dragFrom = New Point(e.ColumnIndex, e.RowIndex)
                syncing = True
                grid.ClearSelection()
                grid.CurrentCell = grid(e.ColumnIndex, e.RowIndex)
                grid.CurrentCell.Selected = True
                syncing = False
                selectPending = True
            End If
            If e.Button <> MouseButtons.Right Then Return
            If grid(e.ColumnIndex, e.RowIndex).Selected Then Return
            syncing = True
            grid.ClearSelection()
            grid.CurrentCell = grid(e.ColumnIndex, e.RowIndex)
            syncing = False
            CommitSelection()
        End Sub

        ''' <summary>While the left button is held, the block from the pressed cell to this one is selected.</summary>
        Private Sub CellMouseMove(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
            If e.Button <> MouseButtons.Left OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse grid.CurrentCell Is Nothing Then Return
            If dragFrom <> New Point(grid.CurrentCell.ColumnIndex, grid.CurrentCell.RowIndex) Then Return
            syncing = True
            grid.ClearSelection()
            For r As Integer = Math.Min(dragFrom.Y, e.RowIndex) To Math.Max(dragFrom.Y, e.RowIndex)
                For c As Integer = Math.Min(dragFrom.X, e.ColumnIndex) To Math.Max(dragFrom.X, e.ColumnIndex)
                    grid(c, r).Selected = True
                Next
            Next
            syncing = False
            selectPending = True
        End Sub

        ''' <summary>Raises SheetBeforeRightClick for the selection; unless cancelled, the cell menu shows.</summary>
        Private Sub CellMouseUp(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
            If e.Button <> MouseButtons.Right OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse sheet Is Nothing Then Return
            Dim cancel As Boolean = False
            ' The grid lets the mouse go first, so that a menu the add-in shows gets the clicks.
            grid.Capture = False
            If app.EnableEvents Then
                Try
                    app.RaiseSheetBeforeRightClick(sheet, app.Selection, cancel)
                Catch ex As Exception
                    Console.Error.WriteLine("ExcelHost: SheetBeforeRightClick handler failed: " & ex.ToString())
                End Try
            End If
            If Not cancel Then cellMenu.Show(Cursor.Position)
            SyncFromBook()
        End Sub

        ''' <summary>Raises SheetBeforeDoubleClick for the cell; unless cancelled, the cell is edited.</summary>
        Private Sub CellMouseDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
            If e.Button <> MouseButtons.Left OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse sheet Is Nothing Then Return
            Dim cancel As Boolean = False
            grid.Capture = False
            If app.EnableEvents Then
                Try
                    app.RaiseSheetBeforeDoubleClick(sheet, sheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1), cancel)
                Catch ex As Exception
                    Console.Error.WriteLine("ExcelHost: SheetBeforeDoubleClick handler failed: " & ex.ToString())
                End Try
            End If
            If Not cancel Then grid.BeginEdit(False)
            SyncFromBook()
        End Sub

        ''' <summary>F2 edits the cell; Delete clears the selection's values.</summary>
        Private Sub GridKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If grid.IsCurrentCellInEditMode OrElse sheet Is Nothing Then Return
            If e.KeyCode = Keys.F2 Then
                grid.BeginEdit(False)
                e.Handled = True
            ElseIf e.KeyCode = Keys.Delete Then
                ' Clears the selection's values within the used block (a whole sheet holds billions of cells).
                Dim a As Integer() = Extent(app.Selection), u As Integer() = Extent(sheet.UsedRange)
                a = {a(0), a(1), Math.Min(a(2), Math.Max(a(0), u(2))), Math.Min(a(3), Math.Max(a(1), u(3)))}
                sheet.Range(sheet.Cells(a(0), a(1)), sheet.Cells(a(2), a(3))).Value = Nothing
                e.Handled = True
                SyncFromBook()
            End If
        End Sub

        ''' <summary>
        ''' Ctrl+X on a cell, then Ctrl+V on another moves it there, as Excel's cut and paste (Escape
        ''' forgets the cut). Taken before the grid, which would start editing the cell with them; an
        ''' editor in which nothing was typed (the grid opens one on a click on the current cell) is left.
        ''' </summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Dim cut As Boolean = keyData = (Keys.Control Or Keys.X)
            Dim paste As Boolean = keyData = (Keys.Control Or Keys.V) AndAlso cutCell IsNot Nothing
            Dim typing As Boolean = grid.IsCurrentCellInEditMode AndAlso Not grid.EditingControl.Text.Equals(editStart)
            If keyData = Keys.Escape Then cutCell = Nothing
            If sheet Is Nothing OrElse typing OrElse Not (cut OrElse paste) Then Return MyBase.ProcessCmdKey(msg, keyData)
            grid.EndEdit()
            If cut Then
                cutCell = app.ActiveCell
            Else
                Dim source As Excel.Range = cutCell
                cutCell = Nothing
                source.Cut(app.ActiveCell)
                SyncFromBook()
            End If
            Return True
        End Function

        ''' <summary>Text dragged from another window onto a cell is entered there, as in Excel.</summary>
        Private Sub GridDragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
            Dim p As Point = grid.PointToClient(New Point(e.X, e.Y))
            Dim hit As DataGridView.HitTestInfo = grid.HitTest(p.X, p.Y)
            If sheet Is Nothing OrElse hit.RowIndex < 0 OrElse hit.ColumnIndex < 0 Then Return
            sheet.Cells(hit.RowIndex + 1, hit.ColumnIndex + 1).Value = CStr(e.Data.GetData(DataFormats.Text))
            SyncFromBook()
        End Sub

        ''' <summary>Typing on a cell starts editing it with what is typed, as in Excel.</summary>
        Private Sub GridKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            If grid.IsCurrentCellInEditMode OrElse Char.IsControl(e.KeyChar) OrElse grid.CurrentCell Is Nothing Then Return
            If grid.BeginEdit(False) AndAlso grid.EditingControl IsNot Nothing Then
                Dim box As TextBox = TryCast(grid.EditingControl, TextBox)
                If box IsNot Nothing Then
                    box.Text = e.KeyChar
                    box.SelectionStart = 1
                    editStart = Nothing
                End If
                e.Handled = True
            End If
        End Sub
    End Class

End Namespace
