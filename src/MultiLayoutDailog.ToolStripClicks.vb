' Connects the multi-layout dialog's toolbar buttons, context-menu items, combo boxes, radio
' button and grid events to shared routines and to the multi-document data reached through the
' add-in object passed to the constructor. The combo boxes, radio button, group buttons and grid
' checkbox write their choices straight into appclass.cMDoc as string codes, so the stored
' document holds the settings, not the controls. Toolbar and context-menu items for the same
' action call the same routine; for example, both Up items of the file grid call
' SelectFileUpDown(0) and both Down items call SelectFileUpDown(1). Save commands go through the
' FileControl built in the constructor. On closing, the form saves or discards the multi info,
' resets the command bar and clears the add-in's reference to itself.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class MultiLayoutDailog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Receives the add-in object that every handler below reaches through appclass.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)
        ArraySearch = New ArrayList()
        InitializeComponent()
        appclass = app
        ' FormOpacity is given the form only after InitializeComponent, so the designer controls
        ' exist by then.
        appclass.frmUtility.FormOpacity(Me)
        ' fileCtrl serves every Save and Save As item and the save on closing, so it must be
        ' created here, before any of those handlers can run.
        fileCtrl = New FileControl(appclass)
        ' When JoinFieldPostCalcMask is 0 the page at index 2 is disposed, which also removes it
        ' from TabControl1, so the join-field tab is not offered.
        If appclass.cSub.JoinFieldPostCalcMask = 0 Then
            TabControl1.TabPages(2).Dispose()
        End If
    End Sub

    ''' <summary>
    ''' InitializeCtrl runs first, then InitializeLoad, on each load after the constructor has
    ''' already set appclass and fileCtrl.
    ''' </summary>
    Private Sub MultiLayoutDailog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitializeCtrl()
        InitializeLoad()
    End Sub

    Private Sub MultiLayoutDailog_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' With ComSaveFlag set, the multi info is discarded on every close, and the file is
        ' written first only when GetMultiInfoSaved returns True.
        If ComSaveFlag Then
            If appclass.cMDoc.GetMultiInfoSaved() Then
                fileCtrl.MsfFileSave()
            End If
            appclass.cMDoc.DeleteMultiInfo()
        ElseIf appclass.cMDoc.GetMultiInfoCount() > 0 AndAlso (appclass.cMDoc.GetMultiInfoFileListCount() < 1 And Not appclass.cMDoc.GetMultiInfoSaved()) Then
            appclass.cMDoc.DeleteMultiInfo()
        End If
        ' These steps run on every close, whichever branch above was taken, and end by dropping
        ' the add-in's reference to this form.
        appclass.cmdbarCtl.multiLayout(1)
        appclass.cmdbarCtl.DesignMsfStateChange()
        appclass.frmMultiLayout = Nothing
    End Sub

    Private Sub Button_GroupGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_GroupGuide.Click
        Dim strSelect As String = String.Empty

        ' The group dialog starts from the current text, and whatever it returns replaces both the
        ' text box and the stored group.
        strSelect = appclass.frmUtility.ShowGroupListDialog(Me.TextBox_Group.Text)
        Me.TextBox_Group.Text = strSelect
        appclass.cMDoc.SetMultiInfoGroup(strSelect)
    End Sub

    Private Sub Button_GroupClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_GroupClear.Click
        Me.TextBox_Group.Clear()
        ' After Clear the text box is empty, so an empty group string is stored in the document.
        appclass.cMDoc.SetMultiInfoGroup(Me.TextBox_Group.Text)
    End Sub


    Private Sub ToolStrip_Fileinfo_FileSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Fileinfo_FileSelect.Click
        ' The context-menu item under ContextStrip_Fileinfo2 calls the same MsfFileSelect.
        Call MsfFileSelect()
    End Sub

    ''' <summary>
    ''' The Save button's own click and its Save drop-down item both call MsfFileSave.
    ''' </summary>
    Private Sub ToolStrip_Fileinfo_Save_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Fileinfo_Save.ButtonClick
        fileCtrl.MsfFileSave()
    End Sub
    Private Sub ToolStrip_Fileinfo_Save_Save_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Fileinfo_Save_Save.Click
        fileCtrl.MsfFileSave()
    End Sub

    Private Sub ToolStrip_Fileinfo_Save_SaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Fileinfo_Save_SaveAs.Click
        fileCtrl.MsfFileSaveAs()
    End Sub

    Private Sub ToolStrip_FileInfo_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_FileInfo_Close.Click
        Call MsfFileClose()
    End Sub

    Private Sub ToolStrip_Fileinfo_Lateststate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Fileinfo_Lateststate.Click
        XmlDocumentLoad()
    End Sub

    Private Sub ToolStrip_Fileinfo_Transparence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Fileinfo_Transparence.Click
        Call FormTransparence()
    End Sub

    Private Sub ToolStrip_Fileinfo_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Fileinfo_Copy.Click
        Call SelectFileCopy()
    End Sub

    Private Sub ToolStrip_Fileinfo_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Fileinfo_Del.Click
        Call SelectFileDelete()
    End Sub

    Private Sub ToolStrip_Fileinfo_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Fileinfo_Up.Click
        ' 0 moves the selected file row up; the Down handler passes 1.
        Call SelectFileUpDown(0)
    End Sub

    Private Sub ToolStrip_Fileinfo_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Fileinfo_Down.Click
        Call SelectFileUpDown(1)
    End Sub

    ''' <summary>
    ''' Bound to ToolStrip_Fileinfo_Run; the Extraction and JoinField Sum buttons and the
    ''' context-menu Run items call the same MsffileExec.
    ''' </summary>
    Private Sub ToolStrip_Fileinfo_Sum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Fileinfo_Run.Click
        Call MsffileExec()
    End Sub

    Private Sub ToolStrip_Fileinfo_PDFOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Fileinfo_PDFOutput.Click
        ' Every PDF output item in this form calls DefinitionPDFOutputMulti with no arguments,
        ' whichever tab it sits on.
        appclass.cmdutil.DefinitionPDFOutputMulti()
    End Sub


    Private Sub ToolStrip_Extraction_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Extraction_Up.Click
        ' Extraction rows follow the same code: 0 for up, 1 for down.
        Call SelectExtractionUpDown(0)
    End Sub

    Private Sub ToolStrip_Extraction_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Extraction_Down.Click
        Call SelectExtractionUpDown(1)
    End Sub

    Private Sub ToolStrip_Extraction_Sum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Extraction_Sum.Click
        Call MsffileExec()
    End Sub

    Private Sub ToolStrip_Extraction_PDFOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_Extraction_PDFOutput.Click
        appclass.cmdutil.DefinitionPDFOutputMulti()
    End Sub


    Private Sub ToolStrip_JoinField_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_JoinField_Up.Click
        Call SelectJoinFieldUpDown(0)
    End Sub

    Private Sub ToolStrip_JoinField_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_JoinField_Down.Click
        Call SelectJoinFieldUpDown(1)
    End Sub

    Private Sub ToolStrip_JoinField_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_JoinField_Refresh.Click
        ' JoinFiled runs before MsfDocumentLoad_JoinField; the context Refresh item and entering
        ' the join tab in Join Sum mode use the same pair in the same order.
        appclass.mLayoutUtility.JoinFiled()
        MsfDocumentLoad_JoinField()
    End Sub

    Private Sub ToolStrip_JoinField_PostCalc_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_JoinField_PostCalc.Click
        ' The context menu's post-calc edit and delete items call these same two routines.
        Call PostCalcEdit()
    End Sub
    Private Sub ToolStrip_JoinField_PostCalcDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_JoinField_PostCalcDel.Click
        Call PostCalcDelete()
    End Sub

    Private Sub ToolStrip_JoinField_Sum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_JoinField_Sum.Click
        Call MsffileExec()
    End Sub

    Private Sub ToolStrip_JoinField_PDFOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip_JoinField_PDFOutput.Click
        appclass.cmdutil.DefinitionPDFOutputMulti()
    End Sub

    Private Sub ContextStrip_fileinfo_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_fileinfo_Copy.Click
        Call SelectFileCopy()
    End Sub

    Private Sub ContextStrip_fileinfo_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_fileinfo_Delete.Click
        Call SelectFileDelete()
    End Sub

    Private Sub ContextStrip_fileinfo_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_fileinfo_Up.Click
        Call SelectFileUpDown(0)
    End Sub

    Private Sub ContextStrip_fileinfo_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_fileinfo_Down.Click
        Call SelectFileUpDown(1)
    End Sub


    ''' <summary>
    ''' Lets the user pick a new Excel cell range for the selected file row, starting from the range
    ''' text shown in that row.
    ''' </summary>
    Private Sub ContextStrip_fileinfo_DisplayRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_fileinfo_DisplayRange.Click
        Dim row As Integer
        Dim cellRrange As String
        Dim range As String = ""

        cellRrange = ""

        ' With no selected row nothing happens; only the first selected row is used.
        If DataGridView1.SelectedRows.Count <= 0 Then Exit Sub
        row = DataGridView1.SelectedRows(0).Index
        If row <= -1 Then Exit Sub

        ' Cells(3) is the fourth column; its text is the starting range passed to ExcelCellSelect.
        range = CType(DataGridView1.SelectedRows(0).Cells(3).Value, String)

        cellRrange = appclass.cmdutil.ExcelCellSelect(range)
        ' An empty result from ExcelCellSelect ends the handler, leaving the row as it was.
        If cellRrange.Length <= 0 Then Exit Sub

        ' The row index and the returned range are handed to SetDispCellRange.
        Call SetDispCellRange(row, cellRrange)
    End Sub

    ''' <summary>
    ''' Shows the layout of the first selected row; double-clicking column 1 of the grid reaches the
    ''' same SelectLayoutShow.
    ''' </summary>
    Private Sub ContextStrip_fileinfo_LayoutShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_fileinfo_LayoutShow.Click
        Dim row As Integer

        If DataGridView1.SelectedRows.Count < 1 Then Exit Sub

        row = DataGridView1.SelectedRows(0).Index

        If row < 0 Then Exit Sub

        Call SelectLayoutShow(row)

    End Sub



    '###########################################################################################################################
    '###########################################################################################################################

    Private Sub ContextStrip_Fileinfo2_FileSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Fileinfo2_FileSelect.Click
        ' Context-menu counterparts of the file toolbar; each calls the same routine as its
        ' toolbar item.
        Call MsfFileSelect()
    End Sub
    Private Sub ContextStrip_Fileinfo2_Save_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Fileinfo2_Save_Save.Click
        fileCtrl.MsfFileSave()
    End Sub
    Private Sub ContextStrip_Fileinfo2_Save_SaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Fileinfo2_Save_SaveAs.Click
        fileCtrl.MsfFileSaveAs()
    End Sub

    Private Sub ContextStrip_Fileinfo2_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Fileinfo2_Close.Click
        Call MsfFileClose()
    End Sub

    Private Sub ContextStrip_Fileinfo2_Lateststate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Fileinfo2_Lateststate.Click
        ' Calls the same XmlDocumentLoad as the toolbar Lateststate item.
        XmlDocumentLoad()
    End Sub
    Private Sub ContextStrip_Fileinfo2_Transparence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Fileinfo2_Transparence.Click
        Call FormTransparence()
    End Sub
    Private Sub ContextStrip_Fileinfo2_Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Fileinfo2_Run.Click
        Call MsffileExec()
    End Sub

    Private Sub ContextStrip_Fileinfo2_PDFoutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Fileinfo2_PDFoutput.Click
        appclass.cmdutil.DefinitionPDFOutputMulti()
    End Sub

    Private Sub ContextStrip_Extraction_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Extraction_Up.Click
        ' Same up/down codes as the Extraction toolbar: 0 up, 1 down.
        Call SelectExtractionUpDown(0)
    End Sub

    Private Sub ContextStrip_Extraction_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Extraction_Down.Click
        Call SelectExtractionUpDown(1)
    End Sub

    Private Sub ContextStrip_Extraction2_Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Extraction2_Run.Click
        Call MsffileExec()
    End Sub

    Private Sub ContextStrip_Extraction2_PDFOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_Extraction2_PDFOutput.Click
        appclass.cmdutil.DefinitionPDFOutputMulti()
    End Sub


    Private Sub ContextStrip_JoinField_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_JoinField_Up.Click
        Call SelectJoinFieldUpDown(0)
    End Sub

    Private Sub ContextStrip_JoinField_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_JoinField_Down.Click
        Call SelectJoinFieldUpDown(1)
    End Sub

    Private Sub ContextStrip_JoinField_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_JoinField_Refresh.Click
        ' Same JoinFiled then MsfDocumentLoad_JoinField order as the toolbar Refresh.
        appclass.mLayoutUtility.JoinFiled()
        MsfDocumentLoad_JoinField()
    End Sub

    Private Sub ContextStrip_JoinField_PostCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_JoinField_PostCalc.Click
        Call PostCalcEdit()
    End Sub
    Private Sub ContextStrip_JoinField_PostCalcDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_JoinField_PostCalcDel.Click
        Call PostCalcDelete()
    End Sub

    Private Sub ContextStrip_JoinField_WebFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextStrip_JoinField_WebFormat.Click
        Dim _MsgResult As String = ""
        ' Without a selected join-field row there is nothing to edit.
        If Me.DataGrid_JoinField.SelectedRows.Count < 1 Then Exit Sub

        Dim row As Integer
        Dim record As CommonTypeDef.JoinFieldInfo

        ' The grid row index is used directly as the index into the stored join-field data, so
        ' grid order and stored order must match.
        row = Me.DataGrid_JoinField.SelectedRows(0).Index

        record = appclass.cMDoc.GetMultiJoinFieldData(row)

        ' WebFormat_Join receives two empty strings, the current format and the default format,
        ' and its return value becomes the new format.
        record.Format = appclass.cmdutil.WebFormat_Join("", "", record.Format, record.DefaultFormat)


        ' The edited record is written back at the same index it was read from.
        appclass.cMDoc.SetMultiJoinFieldData(row, record)

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Index 2 is the join-field tab; its toolbar and context menu are enabled only while Join
        ' Sum is selected.
        If Me.TabControl1.SelectedIndex = 2 Then
            If RadioButton_ActionType_JoinSum.Checked = True Then
                ToolStrip_JoinField.Enabled = True
                ContextStrip_JoinField.Enabled = True
            Else
                ToolStrip_JoinField.Enabled = False
                ContextStrip_JoinField.Enabled = False
            End If
            ' Each time the tab is entered in Join Sum mode the join data is rebuilt and the grid
            ' reloaded.
            If RadioButton_ActionType_JoinSum.Checked = True Then
                appclass.mLayoutUtility.JoinFiled()
                MsfDocumentLoad_JoinField()
            End If
        End If
        ' The status bar is refreshed on every tab change, not only for the join tab.
        SetStatusBar()

    End Sub

    Private Sub RadioButton_ActionType_JoinSum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_ActionType_JoinSum.CheckedChanged
        ' CheckedChanged fires on both check and uncheck, so the stored action type follows the
        ' radio button both ways as "JOIN_SUM" or "MULTI".
        If RadioButton_ActionType_JoinSum.Checked = True Then
            appclass.cMDoc.SetMultiInfoActionType("JOIN_SUM")
        Else
            appclass.cMDoc.SetMultiInfoActionType("MULTI")
        End If
    End Sub

    Private Sub ComboBox_Public_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Public.SelectedIndexChanged
        ' Index 0 stores "1"; any other index, including -1 when the selection is cleared, stores
        ' "0".
        If ComboBox_Public.SelectedIndex = 0 Then
            appclass.cMDoc.SetMultiInfoFileListPublic("1") 'TRUE
        Else
            appclass.cMDoc.SetMultiInfoFileListPublic("0") 'FALSE
        End If
    End Sub

    Private Sub ComboBox_ExceptionType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_ExceptionType.SelectedIndexChanged
        ' Index 0 stores "1" and any other index stores "2".
        If ComboBox_ExceptionType.SelectedIndex = 0 Then
            appclass.cMDoc.SetMultiInfoExceptionType("1") 'ステータスバーに表示
        Else
            appclass.cMDoc.SetMultiInfoExceptionType("2") 'メッセージボックス
        End If
    End Sub

    Private Sub ComboBox_WindowFrame_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_WindowFrame.SelectedIndexChanged
        ' Same mapping as the public setting: index 0 gives "1", anything else "0".
        If ComboBox_WindowFrame.SelectedIndex = 0 Then
            appclass.cMDoc.SetMultiInfoFreezePanes("1") 'TRUE
        Else
            appclass.cMDoc.SetMultiInfoFreezePanes("0") 'FALSE
        End If
    End Sub
    Private Sub ComboBox_AutoRun_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_AutoRun.SelectedIndexChanged
        ' The index is stored as text unchanged, e.g. index 2 becomes "2" and no selection becomes
        ' "-1".
        Call appclass.cMDoc.SetMultiInfoAutoRun(CStr(Me.ComboBox_AutoRun.SelectedIndex))
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        ' Header clicks carry a RowIndex of -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub

        ' Column 6 maps to the Execute flag of the file-list entry at the same index.
        If e.ColumnIndex = 6 Then
            Dim dinfofile As CommonTypeDef.MultiFileListInfo
            dinfofile = appclass.cMDoc.GetMultiInfoFileList(e.RowIndex)

            ' EditedFormattedValue is read because during CellContentClick a checkbox cell's Value
            ' still holds its state from before the click.
            If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue = True Then
                dinfofile.Execute = "1"
            Else
                dinfofile.Execute = "0"
            End If
            ' The entry is read, its flag set to "1" for ticked or "0" for cleared, and written
            ' back at the same row index.
            appclass.cMDoc.SetMultiInfoFileList(e.RowIndex, dinfofile)
        End If
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Only double-clicks on column 1 of a data row open the layout, and only while
        ' OperationControlGroup(1) returns False.
        If e.RowIndex >= 0 And e.ColumnIndex = 1 Then
            If appclass.cSub.OperationControlGroup(1) = False Then
                SelectLayoutShow(e.RowIndex)
            End If
        End If
    End Sub
End Class
