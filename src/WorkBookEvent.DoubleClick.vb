' Handles double-clicks on the Excel sheet and the shortcut menu they open, turning the clicked
' cell into a drill down, drill up, drill-through, condition or sort action. App_DoubleClick
' checks login, re-entry and which sheet is active, then maps the cell to a row-side or
' column-side item and stores InpPara values in AppClass.cSub before calling App_DoubleClickMenu.
' That method builds a temporary popup whose buttons are the WithEvents fields handled below. Each
' handler leaves its choice in cSub.OutPara1, which App_DoubleClick reads once the menu call
' returns and uses to change the layout and redisplay the sheet. The busy flags set on entry are
' cleared on every exit path.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

Partial Public Class WorkBookEvent
    Implements IDisposable


    '***** Defined Globals
    '***** PIVOT Document

    '***** Drillthrough

#Region "Events"
    ''' <summary>
    ''' Checks whether the filter list dialog changed the selected filter pattern. It compares the
    ''' selected index and the first three entries of the pattern data before and after the dialog,
    ''' and sets OutPara1 to 9 on any difference.
    ''' </summary>
    Private Sub FilterEdit_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles FilterEdit.Click
        Dim DimListOneSelect1th As New ArrayList
        Dim DimListOneSelect2th As New ArrayList
        Dim index As Integer


        ' The index is read before the dialog runs so that a later change can be detected; a
        ' negative index means no pattern is selected and no data is taken.
        index = Me.DocClass.GetSelectFilterPatternIndex
        If index >= 0 Then
            DimListOneSelect1th = Me.DocClass.GetFilterPatternData("")
        End If

        ' Filterlist can change the selected pattern, so the second reads below must come after
        ' it.
        Me.AppClass.cmdutil.Filterlist()

        ' A changed index sets the flag without comparing any data.
        If index <> Me.DocClass.GetSelectFilterPatternIndex Then
            AppClass.cSub.OutPara1 = 9
            Exit Sub
        ElseIf index >= 0 Then
            DimListOneSelect2th = Me.DocClass.GetFilterPatternData("")
            ' Entries 0, 1 and 2 are compared one by one, so any single difference is enough. For
            ' example, if the index stays 2 but entry 1 changes, OutPara1 becomes 9.
            If DimListOneSelect1th(0).Equals(DimListOneSelect2th(0)) = False Then
                AppClass.cSub.OutPara1 = 9
            End If
            If DimListOneSelect1th(1).Equals(DimListOneSelect2th(1)) = False Then
                AppClass.cSub.OutPara1 = 9
            End If
            If DimListOneSelect1th(2).Equals(DimListOneSelect2th(2)) = False Then
                AppClass.cSub.OutPara1 = 9
            End If
        End If

    End Sub

    ''' <summary>
    ''' Selects the pattern given by an empty name and 0, then always sets OutPara1 to 9.
    ''' </summary>
    Private Sub FilterOff_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles FilterOff.Click
        Me.DocClass.SelectFilterPattern("", 0)
        AppClass.cSub.OutPara1 = 9
    End Sub

#End Region

    '********************************************
    '    Worksheet_BeforeDoubleClick  [Worksheet]
    '********************************************
    'Microsoft Excel Object
    '********************************************
    Public Function App_DoubleClick _
                    (ByVal Sh As Object, _
                     ByVal Target As Excel.Range) As Boolean
        ' flg records that a menu action changed the layout, so SheetDisplayPro must redraw the
        ' sheet before the method exits.
        Dim flg As Boolean          'Re-Display Flag
        ' Stays False on the early returns and on some GoTo exits. It is set True when the click
        ' was handled.
        Dim bReturnCode As Boolean = False
        Dim strADDR As String
        Dim Aret As Integer
        Dim Aret2 As Integer
        Dim JIGEN As Integer
        Dim JIGEN1 As Integer
        Dim zikan As Integer
        Dim JIGENIDX As Integer
        Dim KIND As Integer
        Dim ASTR As String
        Dim ActionBusy As Boolean

        Dim roop As Integer
        Dim DId As Integer
        Dim Did2 As Integer
        Dim wRow As Integer
        Dim wCol As Integer
        Dim wAcp, wLcp As Integer
        Dim strSearch As String
        Dim wno As Integer
        Dim wno2 As Integer

        'Set System Status
        Me.AppClass.ClickStatus = 0

        ' Set before any check, so the last double-clicked cell is stored even when the method
        ' exits early.
        Me.AppClass.DrThroughCell = Target


        Try

            ' When not logged in, the method returns False without touching the busy flags.
            If (AppClass.cSub.LoginStatus <> DrsumLoginStatus.Login) Then
                Return bReturnCode
            End If

            ' ShDfDbEvent works as a re-entry guard. A second double-click while one is running
            ' returns at once and leaves the running call's flags in place.
            If Me.DocClass.GetShDfDbEvent = True Then
                Return bReturnCode
            End If
            ' From here on, every exit clears both flags: the sort return, the App_DoubleClickExit
            ' label and the Catch block.
            Me.DocClass.SetSheetBusy(True)
            Me.DocClass.SetShDfDbEvent(True)

            ' Acts only when the displayed book and sheet names match the active workbook and
            ' sheet. A mismatch exits with False.
            If (Me.DocClass.GetDspBookName).Equals(AppClass.ThisApplication.ActiveWorkbook.Name) = False Or _
               (Me.DocClass.GetDspSheetName).Equals(AppClass.ThisApplication.ActiveSheet.name) = False Then
                GoTo App_DoubleClickExit
            End If


            '*****************************************
            '      Sort  Processing
            '*****************************************
            If (SortSettingPro(Target) = True) Then
                ' A double-click handled as a sort ends here with ClickStatus 1. The flags are
                ' cleared by hand because this path skips the exit label.
                bReturnCode = True
                Me.DocClass.SetShDfDbEvent(False)
                Me.DocClass.SetSheetBusy(False)
                Me.AppClass.ClickStatus = 1
                Return True
            End If
            '*****************************************
            '     Control Code Check
            '*****************************************
            If (SheetOperationCellsCheck(Target) = False) Then
                ' Cells that fail the control-code check are left to other handling, and the
                ' method returns False.
                GoTo App_DoubleClickExit
            End If
            '*****************************************
            '     Drill Down And Drill Up Structure
            '*****************************************
            If Me.DocClass.SSortCtlDataInfo = True Then
                If AppClass.cSub.OperationControlGroup(2) = True And AppClass.cSub.OperationControlGroup(3) = True Then
                    bReturnCode = True
                    GoTo App_DoubleClickExit
                End If
            Else
                bReturnCode = True
                GoTo App_DoubleClickExit
            End If

            flg = False
            ActionBusy = False
            ' A relative address such as "B3" is used for the name lookup below.
            strADDR = Target.Address(False, False)

            ' Only a result of 0 leads to the item-name search. Any other result leaves Aret
            ' nonzero, so the drill section below is skipped.
            Aret = Me.DocClass.CellNoToJigenCheck2(strADDR, JIGEN)

            If Aret = 0 Then
                ASTR = strADDR
                ' Cuts a multi-area or range address down to its first cell. For example,
                ' "B3:C4,E5" becomes "B3:C4" at the comma and then "B3" at the colon.
                If InStr(ASTR, ",") <> 0 Then
                    ASTR = Left(ASTR, InStr(ASTR, ",") - 1)
                End If
                If InStr(ASTR, ":") <> 0 Then       'From Excel Version2003
                    ASTR = Left(ASTR, InStr(ASTR, ":") - 1)
                End If
                ' The cell's displayed text is looked up as an item name. A trailing character
                ' equal to the RANSORTINDEX string is stripped first so that a marked cell still
                ' matches.
                strADDR = AppClass.ThisApplication.ActiveSheet.Range(ASTR).Text
                strADDR = Trim(strADDR)
                If Right(strADDR, 1).Equals(AppClass.cSub.GetDrsumString("RANSORTINDEX")) Then
                    strADDR = Left(strADDR, strADDR.Length - 1)
                End If

                ' With layout 1 the lookup uses the clicked row; otherwise it uses the clicked
                ' column.
                If Me.DocClass.GetSyuukeiLayout = 1 Then
                    Aret = Me.DocClass.SyuukeiNameSearch(strADDR, Target.Row, JIGEN)
                Else
                    Aret = Me.DocClass.SyuukeiNameSearch(strADDR, Target.Column, JIGEN)
                End If

                ' Address(False) keeps the column absolute and the row relative, for example
                ' "$B3". This form goes into InpPara6 and DrillDownStartPro.
                strADDR = Target.Address(False)
            End If

            If Aret = 0 Then
                wRow = Target.Row
                wCol = Target.Column
                ' The values left in wRow and wCol after this call decide between the row-side
                ' branch and the column-side branch.
                Me.DocClass.GetDispListIndex(3, wRow, wCol)
                ' The row threshold is normally 0. It drops to -1 when space-row deletion is on
                ' with layout 0, so a wRow of 0 still takes the row side.
                wLcp = 0
                If Me.DocClass.GetSpaceRowDelete > 0 Then
                    If Me.DocClass.GetSyuukeiLayout = 0 Then
                        wLcp = -1
                    End If
                End If
                If wRow > wLcp Then

                    wRow = Target.Row
                    ' The target row is reset and mapped to a control id. The ids 0 and -999 mean
                    ' there is no row item to act on.
                    Me.AppClass.cSub.GetDispListIndexId(1, wRow, Me.DocClass.GetStartkiten)
                    wRow = Me.DocClass.GetControlData(1, wRow)
                    If wRow <> 0 And wRow <> -999 Then

                        DId = wRow

                        ' A result of -1, or the filter-details-after state, sends the click to
                        ' the drill-through branch instead of the menu.
                        Aret = Me.DocClass.GetDrillUpDownIndex(1, wCol, JIGEN)
                        If Aret <> -1 And Me.DocClass.GetFilterDetailsAfter = False Then

                            ' DrCell and DrPos are read by App_DoubleClickMenu. DrPos above 0
                            ' shows the drill and condition items, and DrCell's address decides
                            ' whether condition delete is enabled.
                            Me.DrCell = Target
                            Me.DrPos = DId

                            If Me.DocClass.GetControlDataCheck(1, Target) = True Then
                                Me.AppClass.ClickStatus = 1
                                ' The InpPara values must be set before the menu opens. InpPara3
                                ' equal to 3 hides drill down and up, and 2 disables drill up. The
                                ' handlers pass InpPara1, 2 and 6 to DrillDownBaseShikiMake.
                                Me.AppClass.cSub.InpPara1 = 1
                                Me.AppClass.cSub.InpPara2 = JIGEN
                                Me.AppClass.cSub.InpPara3 = Aret
                                Me.AppClass.cSub.InpPara4 = 0
                                Me.AppClass.cSub.InpPara6 = strADDR

                                ' Side 1 is passed in, and OutPara1 holds the chosen action when
                                ' the call returns.
                                Me.App_DoubleClickMenu(1, Target)
                                If Me.AppClass.cSub.OutPara1 = 1 Then
                                    ' The row-side and column-side item counts together must stay
                                    ' below 64. For example, 40 + 24 = 64 shows MSG_021 instead of
                                    ' drilling down.
                                    zikan = Me.DocClass.GetJigenSuu(1) + Me.DocClass.GetJigenSuu(2)
                                    If zikan < 64 Then
                                        ' OutPara4 selects the item removed with DspDeleteJigen,
                                        ' and the new item is inserted just after the clicked one
                                        ' at JIGEN + 1.
                                        JIGEN1 = Me.AppClass.cSub.OutPara4
                                        JIGEN = Me.AppClass.cSub.InpPara2
                                        Me.DocClass.DspDeleteJigen(0, JIGEN1)
                                        Me.DocClass.DspInsertJigen(1, JIGEN + 1)
                                        ' A drill control of 0 is raised to 1 before it is copied
                                        ' to the new item through SetJigenCtl.
                                        If Me.DocClass.GetDrillCtl(1) = 0 Then
                                            Me.DocClass.SetDrillCtl(1, 1)
                                        End If
                                        KIND = Me.DocClass.GetDrillCtl(1)
                                        Me.DocClass.DrillDownStartPro(1, JIGEN, strADDR)
                                        Me.DocClass.SetJigenCtl(1, JIGEN + 1, KIND)
                                        flg = True
                                        ' DUpDownId is set to 1 after a drill down and to 2 after
                                        ' a drill up.
                                        Me.DocClass.SetDUpDownId(1)
                                    Else
                                        MsgBox(Me.AppClass.cSub.GetDrsumString("MSG_021"), _
                                                MsgBoxStyle.Exclamation, Me.AppClass.cSub.GetDrsumString("MSG_000"))
                                    End If
                                ElseIf Me.AppClass.cSub.OutPara1 = 2 Then
                                    JIGEN = Me.AppClass.cSub.InpPara2

                                    KIND = Me.DocClass.GetDrillCtl(1)

                                    ' Drill up runs only when the row-side drill control is
                                    ' nonzero, which the drill-down path guarantees by raising 0
                                    ' to 1.
                                    If KIND <> 0 Then
                                        Me.DocClass.DrillUpPro(1, JIGEN)
                                        flg = True
                                        Me.DocClass.SetDUpDownId(2)
                                    End If
                                ElseIf Me.AppClass.cSub.OutPara1 = 3 Then
                                ElseIf Me.AppClass.cSub.OutPara1 = 4 Then
                                    'Field Copy
                                    flg = True
                                ElseIf Me.AppClass.cSub.OutPara1 = 5 Then
                                    'Condition Copy
                                    flg = True
                                ElseIf Me.AppClass.cSub.OutPara1 = 6 Then
                                    'Condition Copy
                                    flg = True
                                End If
                            End If

                        Else

                            ' Drill-through is offered only when operation group 3 is off and the
                            ' clicked column maps to a control id other than 0 and -999.
                            If Me.AppClass.cSub.OperationControlGroup(3) = False Then
                                wCol = Target.Column
                                Me.AppClass.cSub.GetDispListIndexId(2, wCol, Me.DocClass.GetStartkiten)
                                wCol = Me.DocClass.GetControlData(2, wCol)
                                If wCol <> 0 And wCol <> -999 Then
                                    Did2 = wCol
                                    wRow = Target.Row
                                    wCol = Target.Column
                                    Me.DocClass.GetDispListIndex(2, wRow, wCol)
                                    ' When DrillThroughSyuukeiClick returns 0 and the cell passes
                                    ' check 3, the drill-through runs directly without a menu.
                                    Aret = Me.DocClass.DrillThroughSyuukeiClick(wRow, wCol)
                                    If Aret = 0 Then
                                        If Me.DocClass.GetControlDataCheck(3, Target) = True Then
                                            wRow = Target.Row
                                            wCol = Target.Column
                                            ' OutPara1 is cleared before the drill-through. flg is
                                            ' never set on this path, so the sheet is not redrawn.
                                            Me.AppClass.cSub.OutPara1 = 0
                                            Me.DocClass.DrillThroughSyuukeiMake(wRow, wCol, DId, Did2)
                                            Me.AppClass.ClickStatus = 1
                                            Me.AppClass.cSub.InpPara1 = 3
                                            Me.DrillThroughWait()
                                            If Me.AppClass.cSub.OutPara1 = 3 Then
                                                'Nothing Action
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End If

                ElseIf wCol > 0 Then
                    ' Column-side counterpart of the row branch, with sides 1 and 2 swapped. Here
                    ' only a control id of 0 is rejected.
                    wCol = Target.Column
                    Me.AppClass.cSub.GetDispListIndexId(2, wCol, Me.DocClass.GetStartkiten)
                    wCol = Me.DocClass.GetControlData(2, wCol)
                    If wCol <> 0 Then
                        DId = wCol
                        ' The drill index is looked up from the wRow value produced by
                        ' GetDispListIndex, not from the target row.
                        Aret = Me.DocClass.GetDrillUpDownIndex(2, wRow, JIGEN)
                        If Aret <> -1 And Me.DocClass.GetFilterDetailsAfter = False Then

                            Me.DrCell = Target
                            Me.DrPos = DId

                            If Me.DocClass.GetControlDataCheck(2, Target) = True Then
                                Me.AppClass.ClickStatus = 1
                                Me.AppClass.cSub.InpPara1 = 2
                                Me.AppClass.cSub.InpPara2 = JIGEN
                                Me.AppClass.cSub.InpPara3 = Aret
                                Me.AppClass.cSub.InpPara4 = 0
                                Me.AppClass.cSub.InpPara6 = strADDR

                                Me.App_DoubleClickMenu(2, Target)
                                If Me.AppClass.cSub.OutPara1 = 1 Then
                                    ' Uses the same 64-item limit as the row side. The new item
                                    ' goes into the column side at JIGEN + 1.
                                    zikan = Me.DocClass.GetJigenSuu(2) + Me.DocClass.GetJigenSuu(1)
                                    If zikan < 64 Then
                                        JIGEN1 = Me.AppClass.cSub.OutPara4
                                        JIGEN = Me.AppClass.cSub.InpPara2
                                        Me.DocClass.DspDeleteJigen(0, JIGEN1)
                                        Me.DocClass.DspInsertJigen(2, JIGEN + 1)
                                        If Me.DocClass.GetDrillCtl(2) = 0 Then
                                            Me.DocClass.SetDrillCtl(2, 1)
                                        End If
                                        KIND = Me.DocClass.GetDrillCtl(2)
                                        Me.DocClass.DrillDownStartPro(2, JIGEN, strADDR)
                                        Me.DocClass.SetJigenCtl(2, JIGEN + 1, KIND)
                                        flg = True
                                        Me.DocClass.SetDUpDownId(1)
                                    Else
                                        MsgBox(Me.AppClass.cSub.GetDrsumString("MSG_021"), _
                                                MsgBoxStyle.Exclamation, Me.AppClass.cSub.GetDrsumString("MSG_000"))
                                    End If
                                ElseIf Me.AppClass.cSub.OutPara1 = 2 Then
                                    JIGEN = Me.AppClass.cSub.InpPara2

                                    KIND = Me.DocClass.GetDrillCtl(2)

                                    ' Drill up runs only when the column-side drill control is
                                    ' nonzero.
                                    If KIND <> 0 Then
                                        Me.DocClass.DrillUpPro(2, JIGEN)
                                        flg = True
                                        Me.DocClass.SetDUpDownId(2)
                                    End If

                                ElseIf Me.AppClass.cSub.OutPara1 = 3 Then     'drillthrough
                                ElseIf Me.AppClass.cSub.OutPara1 = 4 Then
                                    'Field Copy
                                    flg = True
                                ElseIf Me.AppClass.cSub.OutPara1 = 6 Then
                                    'Filter Density
                                    flg = True
                                ElseIf Me.AppClass.cSub.OutPara1 = 5 Then
                                    'Condition Copy
                                    flg = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Redraws the sheet only after a layout-changing action. Any nonzero result from
            ' SheetDisplayPro leads to Pause.
            If flg = True Then
                Aret2 = Me.AppClass.cSub.SheetDisplayPro(1, 2, Me.DocClass)
                If Aret2 <> 0 Then
                    If Aret2 = 1 Then
                        Me.DocClass.Pause()
                    Else
                        Me.DocClass.Pause()
                    End If
                End If
            End If

            ' Reaching this line means the click was handled, whether or not any action was
            ' chosen.
            bReturnCode = True

App_DoubleClickExit:
            ' Both the normal path and the GoTo exits pass here, so the busy and re-entry flags
            ' are always released.
            Me.DocClass.SetShDfDbEvent(False)
            Me.DocClass.SetSheetBusy(False)

        Catch ex As Exception
            ' Exceptions are swallowed after the flags are released. The method returns whatever
            ' bReturnCode held when the error occurred.
            Me.DocClass.SetShDfDbEvent(False)
            Me.DocClass.SetSheetBusy(False)
        End Try

        Return bReturnCode

    End Function

    ''' <summary>
    ''' Builds and shows the temporary double-click popup. DId is the side, 1 or 2, and the shown
    ''' items depend on DrPos, operation groups, sheet action bits and item counts. Buttons are
    ''' stored in WithEvents fields so that their Click handlers run.
    ''' </summary>
    Private Sub App_DoubleClickMenu _
                    (ByVal DId As Integer, _
                     ByVal CTarget As Excel.Range)
        Dim oCommandBarDR As CommandBar = Nothing
        Dim oCommandBarControl As CommandBarControl = Nothing
        Dim Bar As CommandBarButton = Nothing
        Dim Barcomb As CommandBarComboBox = Nothing
        Dim Barcomb1 As CommandBarComboBox = Nothing
        Dim Barcomb2 As CommandBarComboBox = Nothing
        Dim Barcomb3 As CommandBarComboBox = Nothing
        Dim wCords As New ArrayList
        wCords.Clear()
        Dim Subm2itemF As Boolean = False

        ' Cleared so that a choice left from an earlier menu is not read as the answer to this
        ' one.
        Me.AppClass.cSub.OutPara1 = 0

        ' Nothing can be offered when groups 2 and 3 are both set. The exit label is jumped to
        ' before any bar is created.
        If AppClass.cSub.OperationControlGroup(2) = True And _
                    AppClass.cSub.OperationControlGroup(3) = True Then
            GoTo App_DoubleClickMenuExit
        End If

        Try
            ' Delete existing command bar with the same name if the command bar
            ' already exists.
            For Each oCommandBarDR In Me.AppClass.ThisApplication.CommandBars
                ' Any leftover bar named SMENU_NAME is deleted so that the Add below does not meet
                ' a bar of the same name.
                If oCommandBarDR Is Nothing Then
                Else
                    If oCommandBarDR.Name = SMENU_NAME Then
                        oCommandBarDR.Delete()
                    End If
                End If
            Next

            'Add New CommandBar
            oCommandBarDR = Me.AppClass.ThisApplication.CommandBars.Add(SMENU_NAME, Microsoft.Office.Core.MsoBarPosition.msoBarPopup)

            '**********************
            '  Drillthrough
            '**********************
            If (DrPos > 0) Then

                ' InpPara3 equal to 3 hides drill down and up. Otherwise they need group 2 off and
                ' sheet action bit 0.
                If Me.AppClass.cSub.InpPara3 <> 3 Then
                    If AppClass.cSub.OperationControlGroup(2) = False Then
                        If Me.DocClass.GetSheetActionBit(0) = 1 Then
                            ' Subm2itemF is set whenever any item is added, and the popup is shown
                            ' only when it is set.
                            Subm2itemF = True
                            oCommandBarControl = oCommandBarDR.Controls.Add(MsoControlType.msoControlButton)
                            oCommandBarControl.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_016")
                            Me.Drdown = oCommandBarControl

                            oCommandBarControl = oCommandBarDR.Controls.Add(MsoControlType.msoControlButton)
                            oCommandBarControl.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_017")
                            Me.Drup = oCommandBarControl

                            ' With InpPara3 equal to 2, the drill-up button is added but disabled.
                            If Me.AppClass.cSub.InpPara3 = 2 Then
                                oCommandBarControl.Enabled = False
                            End If

                        End If
                    End If
                End If

                If AppClass.cSub.OperationControlGroup(3) = False Then
                    ' The drill-through button needs group 3 off and sheet action bit 2.
                    If Me.DocClass.GetSheetActionBit(2) = 1 Then
                        Subm2itemF = True
                        oCommandBarControl = oCommandBarDR.Controls.Add(MsoControlType.msoControlButton)
                        oCommandBarControl.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_018")
                        Me.Drtru = oCommandBarControl
                    End If
                End If

                ' The details item depends only on sheet action bit 1.
                If Me.DocClass.GetSheetActionBit(1) = 1 Then
                    Subm2itemF = True
                    oCommandBarControl = oCommandBarDR.Controls.Add(MsoControlType.msoControlButton)
                    oCommandBarControl.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_088")
                    oCommandBarControl.BeginGroup = True
                    Me.Ddetails = oCommandBarControl
                End If

                If AppClass.cSub.OperationControlGroup(6) = False Then
                    ' The condition items need group 6 off and sheet action bit 3. A ShiboriCtl
                    ' value of 1 or 3 disables each of them except condition copy.
                    If Me.DocClass.GetSheetActionBit(3) = 1 Then
                        Subm2itemF = True
                        'Condition Display Add
                        oCommandBarControl = oCommandBarDR.Controls.Add(MsoControlType.msoControlButton)
                        oCommandBarControl.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_089")
                        oCommandBarControl.BeginGroup = True
                        Me.DCondAdd1 = oCommandBarControl
                        If Me.DocClass.GetShiboriCtl = 1 Or Me.DocClass.GetShiboriCtl = 3 Then
                            oCommandBarControl.Enabled = False
                        End If

                        oCommandBarControl = oCommandBarDR.Controls.Add(MsoControlType.msoControlButton)
                        oCommandBarControl.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_090")
                        Me.DCondAdd2 = oCommandBarControl
                        ' Disabled once the open document count reaches the configured maximum,
                        ' and hidden when the cSub check on the next line is True.
                        If AppClass.GetDocumentCount >= cClientSettings.Instance.MaxDocCount Then
                            oCommandBarControl.Enabled = False
                        End If
                        If AppClass.cSub.IsDatalizerExpress Then
                            oCommandBarControl.Visible = False
                        End If

                        If Me.DocClass.GetShiboriCtl = 1 Or Me.DocClass.GetShiboriCtl = 3 Then
                            oCommandBarControl.Enabled = False
                        End If

                        'Condition Display Del
                        oCommandBarControl = oCommandBarDR.Controls.Add(MsoControlType.msoControlButton)
                        oCommandBarControl.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_091")
                        Me.DCondDel = oCommandBarControl
                        ' check
                        If Me.DocClass.GetJigenCtl(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2) = 0 Then
                            If Me.DocClass.GetKSearchId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2).Length = 0 Then
                                oCommandBarControl.Enabled = False
                            End If
                        Else
                            If Me.DocClass.GetDSearchId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2).Length = 0 Then
                                oCommandBarControl.Enabled = False
                            End If
                        End If
                        ' An address containing ':' or ';' disables delete, so it applies only to
                        ' a single-cell click.
                        If InStr(Me.DrCell.Address(False), ":") = 0 And _
                             InStr(Me.DrCell.Address(False), ";") = 0 Then
                        Else
                            oCommandBarControl.Enabled = False
                        End If
                        If Me.DocClass.GetShiboriCtl = 1 Or Me.DocClass.GetShiboriCtl = 3 Then
                            oCommandBarControl.Enabled = False
                        End If

                        ' Condition set and condition copy are added only when operation group 1
                        ' is off.
                        If AppClass.cSub.OperationControlGroup(1) = False Then
                            'Condition Display Set
                            oCommandBarControl = oCommandBarDR.Controls.Add(MsoControlType.msoControlButton)
                            oCommandBarControl.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_108")
                            Me.DCondSet = oCommandBarControl
                            If Me.DocClass.GetShiboriCtl = 1 Or Me.DocClass.GetShiboriCtl = 3 Then
                                oCommandBarControl.Enabled = False
                            End If
                            ' Condition Copy
                            oCommandBarControl = oCommandBarDR.Controls.Add(MsoControlType.msoControlButton)
                            oCommandBarControl.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_109")
                            Me.DCondCopy = oCommandBarControl

                        End If

                    End If
                End If

            End If

            '*****************************
            '     Sort
            '*****************************
            If Me.DocClass.SSortCtlDataInfo = True Then
                Subm2itemF = True
                ' The sort popup's own buttons are fetched back by caption through
                ' Controls(caption), so that caption must match this one exactly.
                oCommandBarControl = oCommandBarDR.Controls.Add(MsoControlType.msoControlPopup)
                oCommandBarControl.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_019")
                oCommandBarControl.BeginGroup = True

                Bar = oCommandBarDR.Controls(Me.AppClass.cSub.GetDrsumString("PMENU_019")).Controls.Add(Type:=MsoControlType.msoControlButton)

                Bar.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_094")
                Me.Sortc = Bar

                Bar = oCommandBarDR.Controls(Me.AppClass.cSub.GetDrsumString("PMENU_019")).Controls.Add(Type:=MsoControlType.msoControlButton)
                ' The caption and the filter check depend on whether DrPos is above 0. Either side
                ' having no items disables the button.
                If DrPos > 0 Then
                    Bar.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_096")
                    If SumSortSubMenueFilterCheck(DId, CTarget) = False Then
                        Bar.Enabled = False
                    End If
                Else
                    Bar.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_098")
                End If
                If Me.DocClass.GetJigenSuu(1) = 0 Or Me.DocClass.GetJigenSuu(2) = 0 Then
                    Bar.Enabled = False
                End If
                Me.SortcIdSet = Bar

                Bar = oCommandBarDR.Controls(Me.AppClass.cSub.GetDrsumString("PMENU_019")).Controls.Add(Type:=MsoControlType.msoControlButton)
                If DrPos > 0 Then
                    Bar.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_097")
                    If SumSortSubMenueFilterCheck(DId, CTarget) = False Then
                        Bar.Enabled = False
                    End If
                Else
                    Bar.Caption = Me.AppClass.cSub.GetDrsumString("PMENU_099")
                End If
                If Me.DocClass.GetJigenSuu(1) = 0 Or Me.DocClass.GetJigenSuu(2) = 0 Then
                    Bar.Enabled = False
                End If
                Me.SortcIdRun = Bar

                ' The whole sort popup is disabled when the menu-level filter check fails or fewer
                ' than two items exist. For example, one row item plus no column items gives 1.
                If SumSortMenueFilterCheck() = False Then
                    oCommandBarControl.Enabled = False
                End If

                If Me.DocClass.GetJigenSuu(1) + Me.DocClass.GetJigenSuu(2) <= 1 Then
                    oCommandBarControl.Enabled = False
                End If
            End If

            '***************************
            '     Sorc Display
            '***************************

            ' Show shortcut menu.
            If Subm2itemF = True Then
                ' The click handlers run while this popup is up, so OutPara1 is set by the time
                ' this method returns.
                oCommandBarDR.ShowPopup()
            End If

        Catch ex As Exception
            ' Errors are shown in a message box, and the bar is still deleted below.
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Delete command bar to restore original state.
        Me.AppClass.ThisApplication.CommandBars.Item(SMENU_NAME).Delete()

App_DoubleClickMenuExit:

    End Sub

    ''' <summary>
    ''' Opens the drill-down dialog and, when an item is chosen, prepares the key value list.
    ''' OutPara1 is set to 1 only when DisplayKeyValueList reports OutPara3 = 1.
    ''' </summary>
    Private Sub Drdown_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles Drdown.Click
        Dim Aret As Integer
        Dim Ccon As Integer
        Dim Cdsp As Integer
        Dim KIND As Integer
        Dim pos As Integer
        Dim JIGEN As Integer
        Dim wcmn As Integer
        Dim DimList As New ArrayList


        ' DrRetuenId stays -1 unless the dialog stores a selection, so closing the dialog does
        ' nothing.
        Me.AppClass.cSub.DrRetuenId = -1                'Initializ=-1
        Using DrillDownDialogWin As New DrillDownDialog(Me.AppClass, Me.DocClass)
            DrillDownDialogWin.ShowDialog()
        End Using

        If Me.AppClass.cSub.DrRetuenId >= 0 Then
            ' The same limit as in App_DoubleClick applies: the total item count must stay below
            ' 64, and otherwise MSG_022 is shown.
            JIGEN = Me.DocClass.GetJigenSuu(1) + Me.DocClass.GetJigenSuu(2)
            If JIGEN < 64 Then

                If Me.AppClass.cSub.Drlistpara = 1 Then
                    ' An item id with no display index (-1) ends the action silently.
                    Me.AppClass.cSub.DrDispIndex = Me.DocClass.GetJigenIdToIndex(Me.AppClass.cSub.DrItemId)
                    If Me.AppClass.cSub.DrDispIndex <> -1 Then
                        ' InpPara6 is replaced by the expression built from the side, item and
                        ' address, before the key value list is shown.
                        Me.AppClass.cSub.InpPara6 = Me.DocClass.DrillDownBaseShikiMake(Me.AppClass.cSub.InpPara1, Me.AppClass.cSub.InpPara2, Me.AppClass.cSub.InpPara6)
                        Me.DisplayKeyValueList(Me.AppClass.cSub.DrRetuenId)
                        If Me.AppClass.cSub.OutPara3 = 1 Then
                            Me.AppClass.cSub.OutPara1 = 1
                        End If
                    End If
                Else
                    Me.AppClass.cSub.DrDispIndex = Me.DocClass.GetJigenIdToIndex(Me.AppClass.cSub.DrItemId)
                    If Me.AppClass.cSub.DrDispIndex <> -1 Then
                        Me.AppClass.cSub.InpPara6 = Me.DocClass.DrillDownBaseShikiMake(Me.AppClass.cSub.InpPara1, Me.AppClass.cSub.InpPara2, Me.AppClass.cSub.InpPara6)
                        Me.DisplayKeyValueList(Me.AppClass.cSub.DrRetuenId)
                        If Me.AppClass.cSub.OutPara3 = 1 Then
                            Me.AppClass.cSub.OutPara1 = 1
                        End If
                    End If
                End If

            Else
                MsgBox(Me.AppClass.cSub.GetDrsumString("MSG_022"), _
                        MsgBoxStyle.Exclamation, Me.AppClass.cSub.GetDrsumString("MSG_000"))
            End If
        End If
    End Sub

    Private Sub Drup_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles Drup.Click
        ' Records the drill-up choice only. App_DoubleClick performs the drill up after the menu
        ' returns.
        Me.AppClass.cSub.OutPara1 = 2

    End Sub

    Private Sub Drtru_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles Drtru.Click

        ' Stores the built search expression for drill-through and waits for it. OutPara1 is left
        ' unchanged, so the caller does not redraw the sheet.
        Me.DocClass.SetMeisaiSearch(Me.DocClass.DrillDownBaseShikiMake(Me.AppClass.cSub.InpPara1, Me.AppClass.cSub.InpPara2, Me.AppClass.cSub.InpPara6))
        Me.DrillThroughWait()

    End Sub

    Private Sub Ddetails_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles Ddetails.Click
        ' The built expression becomes the filter search. OutPara1 5 makes App_DoubleClick redraw
        ' the sheet.
        Me.DocClass.SetFilterSearch(Me.DocClass.DrillDownBaseShikiMake(Me.AppClass.cSub.InpPara1, Me.AppClass.cSub.InpPara2, Me.AppClass.cSub.InpPara6))
        Me.AppClass.cSub.OutPara1 = 5

    End Sub

    ''' <summary>
    ''' Turns the entries collected by DCondAddSub(1) into stored search ids for the clicked item,
    ''' then signals a redraw and reloads the condition formula dialog.
    ''' </summary>
    Private Sub DCondAdd1_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles DCondAdd1.Click
        Dim wStr() As String
        Dim Index As Integer
        Dim UBound As Integer

        DCondAddSub(1)

        ' An empty DrList leaves OutPara1 at 0, so nothing is redrawn.
        UBound = Me.DrList.Count

        If UBound <> 0 Then

            For Index = 0 To UBound - 1
                ' Each entry is split on the system condition separator. Part 0 is the integer id
                ' and part 1 is the value, so "12<separator>abc" stores id 12 with "abc".
                wStr = Split(Me.DrList(Index), Me.AppClass.cSub.GetSystemCondMaskSt)

                ' As for delete, GetJigenCtl 0 sends the entry to the K search ids, and any other
                ' value sends it to the D search ids.
                If Me.DocClass.GetJigenCtl(Me.AppClass.cSub.InpPara1, Me.AppClass.cSub.InpPara2) = 0 Then
                    Me.DocClass.SetKSearchId2(CInt(wStr(0)), wStr(1))
                Else
                    Me.DocClass.SetDSearchId2(CInt(wStr(0)), wStr(1))
                End If

            Next

            ' OutPara1 4 makes App_DoubleClick redraw the sheet after the menu closes.
            Me.AppClass.cSub.OutPara1 = 4

            Me.AppClass.frmUtility.ConditionFormulaDialogReload()

        End If

    End Sub

End Class
