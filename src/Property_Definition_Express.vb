''' <summary>
''' Presents the current definition document's display, summary, format and other settings as
''' property-grid properties. Each getter reads from appclass.cNowDoc and each setter writes back to
''' it. Choice settings pass through a PropertyUtility name/index pair, so the grid shows names
''' while the document holds indices. Several setters ignore the typed value and instead open a
''' modal dialog, placed near the cursor by GetFormLocation. Setters that guard their input
''' (MultiFileCheck, OperationControlGroup(5), range or name checks) show a message or simply return
''' on rejection, leaving the stored value as it was; SyosuuKeta instead resets its value when
''' rejected.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_Definition_Express

    ''' <summary>
    ''' Application object behind every accessor. All document reads and writes, string lookups,
    ''' checks and dialogs go through its members (cNowDoc, cSub, cMDoc, frmUtility,
    ''' frmPropertyDialog, cmdutil).
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Converts between the names shown in the grid and the indices stored in the document. Each
    ''' setting uses its own matching GetNameN/GetIndexN pair.
    ''' </summary>
    Private proutil As PropertyUtility

    ''' <summary>
    ''' Both fields are set only here. app must not be Nothing, because every property accessor
    ''' dereferences appclass or proutil.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
        proutil = New PropertyUtility(app)
    End Sub

    <System.ComponentModel.TypeConverter(GetType(TypeConverter_Select))> _
    <System.ComponentModel.Description("Spreadsheet Display Sheet Name")> _
    <PropertyDisplayName("A Displayed Sheet")> _
    <System.ComponentModel.Category("1.Basic Settings")> _
    <System.ComponentModel.ReadOnly(False)> _
    Public Property Sheet() As String
        Get
            ' The sheet name is returned exactly as stored, with no conversion.
            Return appclass.cNowDoc.GetDspSheetName
        End Get
        Set(ByVal Value As String)
            ' If the incoming text equals the string looked up with COMMON_023, it is treated as a
            ' request to open the sheet selection dialog instead of as a name to store.
            If Value.Equals(appclass.cSub.GetDrsumString("COMMON_023")) = False Then
                ' On the typed path the multi-file check runs before SheetNameCheck, so a locked
                ' definition never reaches name validation.
                If MultiFileCheck() = True Then
                    Exit Property
                End If
                ' SheetNameCheck returning False means the name is rejected, so nothing is stored.
                If appclass.cSub.SheetNameCheck(1, Value) = False Then
                    Exit Property
                End If
                appclass.cNowDoc.SetDspSheetName(Value)
            Else
                Dim point As Integer()
                ' Two-element X/Y array. The array returned by GetFormLocation replaces this
                ' allocation.
                point = New Integer(1) {}

                ' The multi-file lock is checked on both the typed and the dialog path.
                If MultiFileCheck() = True Then
                    Exit Property
                End If

                ' Using disposes the dialog once ShowDialog returns. On this path the setter
                ' neither stores Value nor reads anything back from the dialog.
                Using frmSelectSheet As New SheetSelectDialog(appclass)
                    point = GetFormLocation(frmSelectSheet)
                    ' Location is assigned before ShowDialog so that it is in place when the form
                    ' is first shown.
                    frmSelectSheet.Location = New System.Drawing.Point(point(0), point(1))
                    frmSelectSheet.ShowDialog()
                End Using
            End If

        End Set
    End Property

    <System.ComponentModel.Description("Spreadsheet Display Start Cell Name")> _
    <PropertyDisplayName("B Cell Display Start Point")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter20))> _
    <System.ComponentModel.Category("1.Basic Settings")> _
    Public Property StartKiten() As String
        Get
            ' Returns the stored start cell text unchanged.
            Return appclass.cNowDoc.GetStartkiten
        End Get
        Set(ByVal Value As String)

            ' Every path through this setter, including the cell-picking one, is blocked while the
            ' multi-file check reports a match.
            If MultiFileCheck() = True Then
                Exit Property
            End If

            ' A value equal to the COMMON_038 string starts interactive cell selection instead of
            ' being stored. After either branch the grid is refreshed so it shows the stored
            ' value, not the text that was typed.
            If appclass.cSub.GetDrsumString("COMMON_038").Equals(Value) Then
                ' Any exception raised during selection, splitting or validation is swallowed. The
                ' start cell then keeps its old value and the refresh below still runs.
                Try
                    Dim data As String = ""
                    Dim str() As String
                    ' Selection starts from the current start cell. If the result contains a
                    ' colon, only the part before it is kept; for example "B3:D10" splits into
                    ' "B3" and "D10", and "B3" is used.
                    data = appclass.cmdutil.ExcelCellSelect(appclass.cNowDoc.GetStartkiten)
                    str = Split(data, ":")
                    ' The picked cell goes through the same CellNoInputCheck as typed input before
                    ' it is stored.
                    If appclass.cSub.CellNoInputCheck(1, str(0)) Then
                        appclass.cNowDoc.SetStartkiten(str(0))
                    End If

                Catch ex As Exception

                End Try
            ElseIf appclass.cSub.CellNoInputCheck(1, Value) Then
                ' Typed text is stored only when CellNoInputCheck accepts it; otherwise nothing
                ' changes and no message comes from this code.
                appclass.cNowDoc.SetStartkiten(Value)
            End If

            '入力値を再表示
            appclass.frmPropertyDialog.PropertyGrid0.Refresh()

        End Set
    End Property

    <System.ComponentModel.Category("1.Basic Settings")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.Description("Maximum Number of Acquired Spreadsheet Rows (Sheet clear range condition when multiple spreadsheets are displayed in a sheet) ")> _
    <PropertyDisplayName("C Number of Acquired Rows")> _
    Public Property SizeLow() As Integer
        Get
            ' Returns the stored row limit as an integer.
            Return appclass.cNowDoc.GetSizeLow
        End Get
        Set(ByVal value As Integer)
            ' A locked multi-file definition keeps its row limit; the value is dropped.
            If MultiFileCheck() = True Then
                Exit Property
            End If

            ' Accepts 1 through RowCountMax inclusive. For example, 0 and negative values are
            ' rejected, and a value equal to RowCountMax is stored. And evaluates both
            ' comparisons, which has no effect here because neither has side effects.
            If (0 < value) And (value <= appclass.cSub.RowCountMax) Then
                appclass.cNowDoc.SetSizeLow(value)
            ElseIf (ExcelApi.GetExcelAppMode(appclass)) Then
                ' The MSG_000 string is the caption for every message in this class except the
                ' multi-file one.
                MsgBox(appclass.cSub.GetDrsumString("MSG_272"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            Else
                MsgBox(appclass.cSub.GetDrsumString("MSG_271"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            End If
        End Set
    End Property

    <System.ComponentModel.Description("Maximum Number of Acquired Spreadsheet Columns (Sheet clear range condition when multiple spreadsheets are displayed in a sheet) ")> _
    <System.ComponentModel.Category("1.Basic Settings")> _
    <System.ComponentModel.ReadOnly(False)> _
    <PropertyDisplayName("D Number of Acquired Columns")> _
    Public Property SizeColumn() As Integer
        Get
            Return appclass.cNowDoc.GetSizeColumn
        End Get
        Set(ByVal value As Integer)
            ' Same lock as the row limit: while the check matches, the column count cannot change.
            If MultiFileCheck() = True Then
                Exit Property
            End If

            ' Accepts 1 through ColumnCountMax inclusive, following the same pattern as SizeLow
            ' but using the column messages MSG_274 and MSG_273.
            If (0 < value) And (value <= appclass.cSub.ColumnCountMax) Then
                appclass.cNowDoc.SetSizeColumn(value)
            ElseIf (ExcelApi.GetExcelAppMode(appclass)) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_274"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            Else
                MsgBox(appclass.cSub.GetDrsumString("MSG_273"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            End If
        End Set
    End Property

    <System.ComponentModel.Description("Number of Condition Lines Displayed on the Spreadsheet Display Confirmation Dialog Box (Unlimited display when 0 lines specified) ")> _
    <System.ComponentModel.Category("1.Basic Settings")> _
    <System.ComponentModel.ReadOnly(False)> _
    <PropertyDisplayName("E Number of Display Confirmation Items")> _
    Public Property SheetDispWaitGyo() As Integer
        Get
            ' Returns the stored line count.
            Return appclass.cNowDoc.GetSheetDispWaitGyo
        End Get
        Set(ByVal value As Integer)
            ' This setter accepts 0 through RowCountMax and reuses the row-count messages. It does
            ' not call MultiFileCheck.
            If (0 <= value) And (value <= appclass.cSub.RowCountMax) Then
                ' Unlike SizeLow, zero is a valid stored value here.
                appclass.cNowDoc.SetSheetDispWaitGyo(value)
            ElseIf (ExcelApi.GetExcelAppMode(appclass)) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_272"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            Else
                MsgBox(appclass.cSub.GetDrsumString("MSG_271"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            End If
        End Set
    End Property

    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.Description("Name of Group Authorized to Use the Definition File")> _
    <System.ComponentModel.Category("1.Basic Settings")> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter_Select))> _
    <PropertyDisplayName("F Group")> _
    Public Property GroupName() As String
        Get
            ' Returns the group name stored in the document.
            Return appclass.cNowDoc.GetGroupName
        End Get

        Set(ByVal value As String)
            ' The typed value is ignored. The group list dialog opens with the current group name,
            ' and whatever string it returns is stored with no further check.
            Dim GroupList As String = String.Empty
            GroupList = appclass.frmUtility.ShowGroupListDialog(appclass.cNowDoc.GetGroupName)
            appclass.cNowDoc.SetGroupName(GroupList)
        End Set
    End Property

    <System.ComponentModel.Description("Specifies whether or not to display spreadsheet sums")> _
    <System.ComponentModel.Category("2.Summary Settings")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter07))> _
    <PropertyDisplayName("A Total Display Partition")> _
    Public Property TotalDispId() As String
        Get
            ' The stored index is converted to its display name through GetName3.
            Return proutil.GetName3(appclass.cNowDoc.GetTotalDispId)
        End Get

        Set(ByVal Value As String)
            ' The document is updated first, so it already holds the new index when the two calls
            ' below run.
            appclass.cNowDoc.SetTotalDispId(proutil.GetIndex3(Value))

            '------------------------------------
            '定義がマルチファイルの場合全ファイル対応
            '------------------------------------

            For index As Integer = 1 To 2

                ' Runs once with index 1 and once with index 2.
                appclass.frmUtility.SetAllSumDisplay(index)

            Next index

        End Set
    End Property

    <System.ComponentModel.Category("2.Summary Settings")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.Description("Attaches data name (data/sum) to spreadsheet sums")> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter08))> _
    <PropertyDisplayName("B Prefix String")> _
    Public Property TotalDisp() As String
        Get
            ' Name/index pair 2 converts in both directions for the prefix setting.
            Return proutil.GetName2(appclass.cNowDoc.GetTotalDisp)
        End Get

        Set(ByVal Value As String)
            ' The chosen name is turned back into an index with GetIndex2 before it is stored.
            appclass.cNowDoc.SetTotalDisp((proutil.GetIndex2(Value)))
        End Set
    End Property

    <PropertyDisplayName("C Summary Title Orientation")> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter09))> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.Category("2.Summary Settings")> _
    <System.ComponentModel.Description("Positions spreadsheet summary item titles in rows or columns")> _
    Public Property SyuukeiLayout() As String
        Get
            ' Uses pair 4 for the title orientation.
            Return proutil.GetName4(appclass.cNowDoc.GetSyuukeiLayout)
        End Get

        Set(ByVal Value As String)
            ' Stores the index that GetIndex4 gives for the chosen name.
            appclass.cNowDoc.SetSyuukeiLayout((proutil.GetIndex4(Value)))
        End Set
    End Property

    <System.ComponentModel.Category("2.Summary Settings")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.Description("Specifies number of expansions and expansion direction of the summary")> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter_Select))> _
    <PropertyDisplayName("D Summary Expansion Direction")> _
    Public Property SyuukeiGyoArrangement() As String
        Get

            ' Builds a "label,count" string. A row count above 0 gives the PROP_042 string
            ' followed by the row count; otherwise the PROP_043 string is followed by the column
            ' count. For example, rows 3 gives PROP_042 text & ",3", and rows 0 with columns 2
            ' gives PROP_043 text & ",2".
            Dim modestr As String = String.Empty

            ' Only a row count greater than 0 picks the row form; 0 and negative counts both fall
            ' to the column form.
            If (appclass.cNowDoc.GetSyuukeiGyoSuu() > 0) Then
                modestr = appclass.cSub.GetDrsumString("PROP_042") & "," & appclass.cNowDoc.GetSyuukeiGyoSuu()
            Else
                modestr = appclass.cSub.GetDrsumString("PROP_043") & "," & appclass.cNowDoc.GetSyuukeiRetuSuu()
            End If

            Return modestr
        End Get

        Set(ByVal Value As String)
            ' The typed value is ignored. The setter only opens the direction dialog at the
            ' position computed by GetFormLocation.
            Dim point As Integer()
            point = New Integer(1) {}
            Using TotalArrangement_DirectionFrm As New TotalArrangementDirectionDialog(appclass)
                point = GetFormLocation(TotalArrangement_DirectionFrm)
                TotalArrangement_DirectionFrm.Location = New System.Drawing.Point(point(0), point(1))
                TotalArrangement_DirectionFrm.ShowDialog()
            End Using
        End Set
    End Property


    <System.ComponentModel.TypeConverter(GetType(TypeConverter10))> _
    <System.ComponentModel.Category("2.Summary Settings")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.Description("Positions spreadsheet sum lines above or below")> _
    <PropertyDisplayName("E Total Row Orientation")> _
    Public Property SyuukeiGSortCId1() As String
        Get
            ' Pair 5 maps the sum-line position.
            Return proutil.GetName5(appclass.cNowDoc.GetSyuukeiGSortCId1)
        End Get
        Set(ByVal Value As String)
            ' Stores the index from GetIndex5.
            appclass.cNowDoc.SetSyuukeiGSortCId1((proutil.GetIndex5(Value)))
        End Set
    End Property

    <System.ComponentModel.TypeConverter(GetType(TypeConverter11))> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.Description("Positions spreadsheet sum columns left or right")> _
    <PropertyDisplayName("F Total Column Orientation")> _
    <System.ComponentModel.Category("2.Summary Settings")> _
    Public Property SyuukeiRSortCId1() As String
        Get
            ' Pair 6 maps the sum-column position.
            Return proutil.GetName6(appclass.cNowDoc.GetSyuukeiRSortCId1)
        End Get
        Set(ByVal Value As String)
            ' Stores the index from GetIndex6.
            appclass.cNowDoc.SetSyuukeiRSortCId1((proutil.GetIndex6(Value)))
        End Set
    End Property

    <System.ComponentModel.Category("2.Summary Settings")> _
    <PropertyDisplayName("G Group Suppress")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter01))> _
    <System.ComponentModel.Description("Spreadsheet Group Suppress")> _
    Public Property GroupSup() As String
        Get
            ' Uses pair 1, which the yes/no style settings in this class share.
            Return proutil.GetName1(appclass.cNowDoc.GetGroupSup)
        End Get
        Set(ByVal Value As String)
            ' The document is updated before the loop, so both SetAllGroupSapuresu calls run after
            ' the new index is stored.
            appclass.cNowDoc.SetGroupSup((proutil.GetIndex1(Value)))

            '------------------------------------
            '定義がマルチファイルの場合全ファイル対応
            '------------------------------------
            For index As Integer = 1 To 2

                ' Called with index 1 and then index 2.
                appclass.frmUtility.SetAllGroupSapuresu(index)

            Next index

        End Set
    End Property

    <System.ComponentModel.Category("2.Summary Settings")> _
    <PropertyDisplayName("H Window Frame Auto Fix")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter_Select))> _
    <System.ComponentModel.Description("Specifies whether window frame is fixed automatically following spreadsheet display")> _
    Public Property FreezePanes() As String
        Get
            ' The stored value is comma-separated. A first field of "0" gives the COMMON_033
            ' string, plus "," and the second field when that field is non-empty. Any other first
            ' field gives the COMMON_034 string alone. For example, "0,B5" gives COMMON_033 text &
            ' ",B5", "0," gives COMMON_033 text only, and "1,B5" gives COMMON_034 text.
            Dim strReturn As String = String.Empty

            Dim VALUE As String = appclass.cNowDoc.GetFreezePanes
            ' When the first field is "0", the stored value needs at least one comma, because
            ' array(1) is read.
            Dim array() As String = VALUE.Split(CChar(","))

            If array(0).Equals("0") Then
                strReturn = appclass.cSub.GetDrsumString("COMMON_033")
                If array(1).Length > 0 Then
                    strReturn += "," + array(1)
                End If
            Else
                strReturn = appclass.cSub.GetDrsumString("COMMON_034")
            End If

            Return strReturn
        End Get
        Set(ByVal Value As String)
            ' The typed value is ignored; the window frame dialog is opened instead.
            Dim point As Integer()
            point = New Integer(1) {}
            Using frm As New WindowFrameDialog(appclass)
                point = GetFormLocation(frm)
                ' A Manual start position makes Windows Forms use the Location assigned on the
                ' next line rather than picking a position itself.
                frm.StartPosition = FormStartPosition.Manual
                frm.Location = New System.Drawing.Point(point(0), point(1))
                frm.ShowDialog()
            End Using
        End Set
    End Property

    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter01))> _
    <System.ComponentModel.Category("2.Summary Settings")> _
    <PropertyDisplayName("I  Definition name Display")> _
    <System.ComponentModel.Description("Specifies whether the definition file name is displayed at the top of the spreadsheet")> _
    Public Property TitleDisp() As String
        Get
            ' Uses pair 9 for the title display setting.
            Return proutil.GetName9(appclass.cNowDoc.GetTitleDisp)
        End Get

        Set(ByVal Value As String)
            ' Stores the index from GetIndex9.
            appclass.cNowDoc.SetTitleDisp(proutil.GetIndex9(Value))
        End Set
    End Property

    <PropertyDisplayName("J Show Search Conditions")> _
    <System.ComponentModel.Description("Specifies whether search conditions are displayed at the top of the spreadsheet")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter01))> _
    <System.ComponentModel.Category("2.Summary Settings")> _
    Public Property ConditionDisplay() As String
        Get
            ' The grid name ConditionDisplay is backed by the document's KensakuDisp value.
            Return proutil.GetName1(appclass.cNowDoc.GetKensakuDisp)
        End Get
        Set(ByVal Value As String)

            ' Stores the index from GetIndex1.
            appclass.cNowDoc.SetKensakuDisp((proutil.GetIndex1(Value)))
        End Set
    End Property

    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.Category("2.Summary Settings")> _
    <System.ComponentModel.Description("Set the number of data only if 'L Cell summary limit type' is 'Yes'.")> _
    <PropertyDisplayName("K Limit")> _
    Public Property MdiFirstSumSize() As Integer
        Get
            ' Returns the stored limit.
            Return appclass.cNowDoc.GetMdiFirstSumSize
        End Get
        Set(ByVal Value As Integer)
            ' Only values below -1 are rejected, and there is no upper bound. For example, -2
            ' shows MSG_275 and keeps the old value, while -1, 0 and 50 are all stored.
            If (Value < -1) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_275"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            Else
                appclass.cNowDoc.SetMdiFirstSumSize(Value)
            End If
        End Set
    End Property

    <System.ComponentModel.Category("2.Summary Settings")> _
    <System.ComponentModel.ReadOnly(False)> _
    <PropertyDisplayName("L Cell summary limit type")> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter23))> _
    <System.ComponentModel.Description("Specifies whether the number of data is limited to display only upper data.")> _
    Public Property MdiFirstSumMode() As String
        Get
            ' Converts the stored mode to its name with the dedicated MdiFirstSumMode pair.
            Return proutil.GetMdiFirstSumModeToName(appclass.cNowDoc.GetMdiFirstSumMode)
        End Get
        Set(ByVal Value As String)
            ' Stores the index for the chosen mode name.
            appclass.cNowDoc.SetMdiFirstSumMode(proutil.GetMdiFirstSumModeToIndex(Value))
        End Set
    End Property

    <System.ComponentModel.Category("2.Summary Settings")> _
    <PropertyDisplayName("M NULL code")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.Description("Replacement word for NULL data.")> _
    Public Property NullDispReplace() As String
        Get
            ' Returns the replacement text as stored.
            Return appclass.cNowDoc.GetNullDispReplace
        End Get
        Set(ByVal value As String)
            ' CheckInputDisplayName returning True rejects the input. This is the reverse of
            ' SheetNameCheck and CellNoInputCheck, where False rejects.
            If appclass.frmUtility.CheckInputDisplayName(1, value) = True Then
                Exit Property
            End If

            ' Reached only when the display-name check passes.
            appclass.cNowDoc.SetNullDispReplace(value)
        End Set
    End Property

    <System.ComponentModel.ReadOnly(False)> _
    <PropertyDisplayName("A Basic Format")> _
    <System.ComponentModel.Category("3.Format Settings")> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter16))> _
    <System.ComponentModel.Description("Applies basic format settings only for cell format")> _
    Public Property BaseEditToName() As String
        Get
            ' Converts the stored basic-format index to a name with the BaseEdit pair.
            Return proutil.GetBaseEditToName(appclass.cNowDoc.GetBaseEdit)
        End Get
        Set(ByVal Value As String)
            ' Every setter in the format category checks OperationControlGroup(5) first. When it
            ' is True, MSG_198 is shown with an exclamation icon and the value is not stored.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' Stores the index for the chosen basic-format name.
            appclass.cNowDoc.SetBaseEdit(proutil.GetBaseEditToIndex(Value))
        End Set
    End Property

    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter01))> _
    <System.ComponentModel.Description("Batch executes row cell format (when basic format is invalid)")> _
    <PropertyDisplayName("B Row Batch Format")> _
    <System.ComponentModel.Category("3.Format Settings")> _
    Public Property JSyoshikiAll() As String
        Get
            ' Row batch format uses the shared pair 1.
            Return proutil.GetName1(appclass.cNowDoc.GetJSyoshikiAll)
        End Get
        Set(ByVal Value As String)
            ' Same control-group guard as the other format setters.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' Stores the index from GetIndex1.
            appclass.cNowDoc.SetJSyoshikiAll((proutil.GetIndex1(Value)))
        End Set
    End Property

    <PropertyDisplayName("C Column Batch Format")> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter01))> _
    <System.ComponentModel.Category("3.Format Settings")> _
    <System.ComponentModel.Description("Batch executes column cell format (when basic format is invalid)")> _
    <System.ComponentModel.ReadOnly(False)> _
    Public Property CSyoshikiAll() As String
        Get
            ' Column batch format uses the shared pair 1.
            Return proutil.GetName1(appclass.cNowDoc.GetCSyoshikiAll)
        End Get
        Set(ByVal Value As String)
            ' Same control-group guard as the other format setters.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' Stores the index from GetIndex1.
            appclass.cNowDoc.SetCSyoshikiAll((proutil.GetIndex1(Value)))
        End Set
    End Property

    <PropertyDisplayName("D Summary Batch Format")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.Category("3.Format Settings")> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter01))> _
    <System.ComponentModel.Description("Batch executes summary cell format (when basic format is invalid)")> _
    Public Property SSyoshikiAll() As String
        Get
            ' Summary batch format uses the shared pair 1.
            Return proutil.GetName1(appclass.cNowDoc.GetSSyoshikiAll)
        End Get
        Set(ByVal Value As String)
            ' Same control-group guard as the other format setters.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' Stores the index from GetIndex1.
            appclass.cNowDoc.SetSSyoshikiAll((proutil.GetIndex1(Value)))
        End Set
    End Property

    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.Category("3.Format Settings")> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter01))> _
    <System.ComponentModel.Description("Executes sum cell format separately (when basic format is invalid)")> _
    <PropertyDisplayName("E Total Format")> _
    Public Property GSyoshiki() As String
        Get
            ' Total format uses the shared pair 1.
            Return proutil.GetName1(appclass.cNowDoc.GetGSyoshiki)
        End Get
        Set(ByVal Value As String)
            ' Same control-group guard as the other format setters.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' Stores the index from GetIndex1.
            appclass.cNowDoc.SetGSyoshiki((proutil.GetIndex1(Value)))
        End Set
    End Property

    <System.ComponentModel.Category("3.Format Settings")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.Description("Summary data decimal place setting (when basic format is invalid)")> _
    <PropertyDisplayName("F Number of Decimal Places")> _
    Public Property SyosuuKeta() As Integer
        Get
            ' Returns the stored number of decimal places.
            Return appclass.cNowDoc.GetSyosuuKeta()
        End Get
        Set(ByVal Value As Integer)
            '〇コントロールグループチェック
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' Accepts 0 through 6. An accepted value also switches SyosuuDisp on; for example, 2
            ' sets SyosuuDisp True and places 2.
            If ((0 <= Value) And (Value <= 6)) Then
                appclass.cNowDoc.SetSyosuuDisp(True)
                appclass.cNowDoc.SetSyosuuKeta(Value)
            Else
                MsgBox(appclass.cSub.GetDrsumString("MSG_201"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                ' Unlike the other range checks, a rejected value still changes the document. For
                ' example, 7 shows MSG_201, then sets SyosuuDisp False and places 0.
                appclass.cNowDoc.SetSyosuuDisp(False)
                appclass.cNowDoc.SetSyosuuKeta(0)
            End If
        End Set
    End Property

    <System.ComponentModel.TypeConverter(GetType(TypeConverter12))> _
    <System.ComponentModel.Description("Set Show Decimal Point Of Aggregation Data(When Basic Format is Enabled)")> _
    <PropertyDisplayName("G Show Decimal Point")> _
    <System.ComponentModel.Category("3.Format Settings")> _
    <System.ComponentModel.ReadOnly(False)> _
    Public Property SyosuuType() As String
        Get
            ' Pair 7 maps the decimal point display setting.
            Return proutil.GetName7(appclass.cNowDoc.GetSyosuuType)
        End Get
        Set(ByVal Value As String)
            ' Same control-group guard as the other format setters.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' Stores the index from GetIndex7.
            appclass.cNowDoc.SetSyosuuType((proutil.GetIndex7(Value)))
        End Set
    End Property

    <System.ComponentModel.TypeConverter(GetType(TypeConverter15))> _
    <System.ComponentModel.Description("Column/summary data/standard sum cell (when basic format is invalid)")> _
    <PropertyDisplayName("H Cell Width Priority")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.Category("3.Format Settings")> _
    Public Property SyoShikiKetaId() As String
        Get
            ' Converts the stored width priority to a name with the SyoShikiKetaId pair.
            Return proutil.GetSyoShikiKetaIdToName(appclass.cNowDoc.GetSyoShikiKetaId)
        End Get
        Set(ByVal Value As String)
            ' Same control-group guard as the other format setters.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' Stores the index for the chosen width priority name.
            appclass.cNowDoc.SetSyoShikiKetaId((proutil.GetSyoShikiKetaIdToIndex(Value)))
        End Set
    End Property

    <System.ComponentModel.Description("Summary data/standard sum cell display format (when basic format is invalid)")> _
    <System.ComponentModel.Category("3.Format Settings")> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter14))> _
    <System.ComponentModel.ReadOnly(False)> _
    <PropertyDisplayName("I  Total Display Form")> _
    Public Property TotalDispSet() As String
        Get
            ' Converts the stored display form to a name with the TotalDispSet pair.
            Return proutil.GetTotalDispSetToName(appclass.cNowDoc.GetTotalDispSet)
        End Get
        Set(ByVal Value As String)
            ' Same control-group guard as the other format setters.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' Stores the index for the chosen display form name.
            appclass.cNowDoc.SetTotalDispSet(proutil.GetTotalDispSetToIndex(Value))
        End Set
    End Property

    <System.ComponentModel.Category("4.Other")> _
    <System.ComponentModel.Description("Name of macro executed following display of spreadsheet")> _
    <PropertyDisplayName("A Macro Definition")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter21))> _
    Public Property MacroName() As String
        Get
            ' Returns the stored macro name.
            Return appclass.cNowDoc.GetMacroName
        End Get
        Set(ByVal Value As String)
            ' The typed value is ignored. The macro dialog is opened at the computed position, and
            ' the setter stores nothing itself.
            Dim point As Integer()
            point = New Integer(1) {}
            Using frm As New MacroDialog(appclass)
                point = GetFormLocation(frm)
                frm.Location = New System.Drawing.Point(point(0), point(1))
                frm.ShowDialog()
            End Using

        End Set
    End Property

    <PropertyDisplayName("B Auto Run")> _
    <System.ComponentModel.Category("4.Other")> _
    <System.ComponentModel.Description("Auto execution settings for book start up")> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter13))> _
    <System.ComponentModel.ReadOnly(False)> _
    Public Property AutoRun() As String
        Get
            ' Pair 10 maps the auto run setting.
            Return proutil.GetName10(appclass.cNowDoc.GetAutoRun)
        End Get
        Set(ByVal Value As String)
            ' Stores the index from GetIndex10.
            appclass.cNowDoc.SetAutoRun(proutil.GetIndex10(Value))
        End Set
    End Property

    <System.ComponentModel.Category("4.Other")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter17))> _
    <System.ComponentModel.Description("Mode settings following summary execution")> _
    <PropertyDisplayName("C Post-summary Mode")> _
    Public Property RunExcelMode() As String
        Get
            ' Converts the stored post-summary mode to a name with the RunExcelMode pair.
            Return proutil.GetRunExcelModeToName(appclass.cNowDoc.GetRunExcelMode)
        End Get
        Set(ByVal Value As String)
            ' Stores the index for the chosen mode name.
            appclass.cNowDoc.SetRunExcelMode((proutil.GetRunExcelModeToIndex(Value)))
        End Set
    End Property

    <PropertyDisplayName("D Details output type")> _
    <System.ComponentModel.Category("4.Other")> _
    <System.ComponentModel.ReadOnly(False)> _
    <System.ComponentModel.TypeConverter(GetType(TypeConverter_CsvFileRun))> _
    <System.ComponentModel.Description("Select output type of detail data either Excel sheet or CSV file. (Effectiveonly if no item in Column)")> _
    Public Property CsvFileRun() As String
        Get
            ' The grid name CsvFileRun is backed by the document's RowLayoutCsvFileRun value.
            Return proutil.GetCsvFileRunToName(appclass.cNowDoc.GetRowLayoutCsvFileRun)
        End Get
        Set(ByVal Value As String)
            ' Stores the index for the chosen output type.
            appclass.cNowDoc.SetRowLayoutCsvFileRun((proutil.GetCsvFileRunToIndex(Value)))
        End Set
    End Property

    ''' <summary>
    ''' Returns {X, Y} for a dialog. The base point is the property dialog's Location plus the
    ''' cursor position relative to PropertyGrid0. It is then moved left and up by however far frm
    ''' would extend past the primary screen's right and bottom edges. The result is not clamped at
    ''' the left or top edge, so a form larger than the remaining space can get a negative
    ''' coordinate.
    ''' </summary>
    Private Function GetFormLocation(ByVal frm As System.Windows.Forms.Form) As Integer()

        Dim point As Integer() = New Integer(1) {}

        ' PointToClient converts the cursor's screen position into PropertyGrid0 client
        ' coordinates.
        Dim p As Point = appclass.frmPropertyDialog.PropertyGrid0.PointToClient(Cursor.Position)

        Dim cellhensyu_ueX As Integer '編集開始する座標の左
        Dim cellhensyu_ueY As Integer '編集開始する座標の上
        Dim centerX As Integer '移動量
        Dim centerY As Integer

        cellhensyu_ueX = appclass.frmPropertyDialog.Location.X
        cellhensyu_ueY = appclass.frmPropertyDialog.Location.Y
        centerX = p.X
        centerY = p.Y

        '/// 画面サイズを超える？
        Dim space_x As Integer = appclass.cSub.PrimaryScreenWidth - (cellhensyu_ueX + centerX + frm.Width)
        ' Positive room is clamped to 0, so the form is only ever moved left, never right. A value
        ' of exactly 0 also means no shift.
        If space_x > 0 Then
            space_x = 0
        End If

        ' Works like the horizontal case but with heights. Here 0 is not greater than 0, so an
        ' exact fit also takes the 35-pixel shift below.
        Dim space_y As Integer = appclass.cSub.PrimaryScreenHeight - (cellhensyu_ueY + centerY + frm.Height)
        If space_y > 0 Then
            space_y = 0
        Else
            ' When the form overflows or just fits, it moves up an extra 35 pixels. For example,
            ' height 1080, dialog Y 500, cursor Y 400 and form height 300 give -120 - 35 = -155,
            ' so Y = 745 and the bottom lands at 1045.
            space_y = space_y - 35
        End If

        ' Index 0 holds X and index 1 holds Y, which is how every caller unpacks the array.
        point(0) = cellhensyu_ueX + centerX + space_x
        point(1) = cellhensyu_ueY + centerY + space_y

        Return point
    End Function

    '------------------------------------
    '定義がマルチファイルの場合更新対象外 20081224
    '------------------------------------
    Private Function MultiFileCheck() As Boolean
        ' Returns True, and shows its fixed message, when DefinfileToMultiFileCheck returns 0 or
        ' more. Callers must leave their setter without storing anything when it returns True.
        ' Only Sheet, StartKiten, SizeLow and SizeColumn call it.
        If appclass.cMDoc.DefinfileToMultiFileCheck(0, "") >= 0 Then
            ' The message has no caption argument, so MsgBox shows the application's default title
            ' instead of the MSG_000 string used elsewhere.
            MsgBox("マルチ集計関連ファイルです。変更できません。")
            ' The DefinfileToMultiFileCheck call uses the fixed arguments 0 and "".
            Return True
        End If
        ' A negative result from DefinfileToMultiFileCheck lets the calling setter continue.
        Return False
    End Function

End Class
