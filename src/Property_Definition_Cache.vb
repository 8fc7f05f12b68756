' Presents the settings of the definition document in appclass.cNowDoc as a PropertyGrid object.
' Each getter reads the document, and each setter checks the value and writes it back. Choice-type
' settings travel as display strings and are converted through matching PropertyUtility
' GetName/GetIndex pairs. Several setters ignore the typed value and open a modal dialog instead;
' GetFormLocation places that dialog near the mouse cursor. Two guards are shared: MultiFileCheck
' blocks layout edits on multi-summary files, and OperationControlGroup(5) blocks every format
' setting.
Imports System.ComponentModel
Imports DrSum

''' <summary>
''' The class keeps no values of its own, so every getter re-reads cNowDoc on each call. If cNowDoc
''' is switched to another document, the grid shows that document's settings at its next refresh.
''' CategoryAttribute groups the rows, and the per-property converters supply the edit behaviour.
''' </summary>
<TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_Definition_Cache

    '共通機能
    Private appclass As AddinDatalizerClass

    ''' <summary>
    ''' Converts between the stored indexes and the strings the converters offer. A getter and its
    ''' setter must use the matching pair, such as GetName3 with GetIndex3, or a round trip through
    ''' the grid would store a different index.
    ''' </summary>
    Private proutil As PropertyUtility

    ''' <summary>
    ''' Needs the shared add-in object before any property is touched, because every accessor
    ''' reaches through it to the document, the string table, the utilities and the property dialog.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)

        appclass = app

        ' Gets the same app instance, so name/index conversion follows the same string resources
        ' that GetDrsumString reads below.
        proutil = New PropertyUtility(app)

    End Sub

    '1.基本設定

    <[ReadOnly](False), CategoryAttribute("1.Basic Settings"), _
    DescriptionAttribute("Spreadsheet Display Sheet Name"), _
    PropertyDisplayName("A Displayed Sheet"), _
    TypeConverter(GetType(TypeConverter_Select))> _
    Public Property Sheet() As String
        Get
            ' Returns the stored display-sheet name. The COMMON_023 entry offered by the converter
            ' is never stored itself; it only triggers the dialog in the setter.
            Sheet = appclass.cNowDoc.GetDspSheetName
        End Get

        Set(ByVal Value As String)

            Dim frm As SheetSelectDialog
            Dim ifrmSheetSize(1) As Integer

            ' Any value other than the COMMON_023 string is taken as a sheet name. A name failing
            ' SheetNameCheck leaves the stored name unchanged. The multi-file guard applies to a
            ' typed name and to the dialog path.
            If Not Value.Equals(appclass.cSub.GetDrsumString("COMMON_023")) Then
                If MultiFileCheck() Then Exit Property
                If Not appclass.cSub.SheetNameCheck(1, Value) Then Exit Property
                appclass.cNowDoc.SetDspSheetName(Value)
            Else

                'マルチ集計対象ファイルの変更不可
                If MultiFileCheck() Then
                    Exit Property
                End If

                '自動集計ファイル作成時のシート名設定フォーム起動

                frm = New SheetSelectDialog(appclass)

                '初期設定時の位置をフォーム左上に合わせる
                ifrmSheetSize = GetFormLocation(frm)
                ' GetFormLocation returns a two-element array, X at index 0 and Y at index 1,
                ' already shifted so the form stays on the primary screen.
                frm.Location = New Point(ifrmSheetSize(0), ifrmSheetSize(1))

                Try

                    '自動集計ファイル作成時のシート名設定フォーム表示
                    frm.ShowDialog()
                Finally
                    ' Disposing in Finally releases the form's window resources even if ShowDialog
                    ' throws.
                    If frm IsNot Nothing Then frm.Dispose()
                End Try
            End If

        End Set
    End Property

    <CategoryAttribute("1.Basic Settings"), _
    DescriptionAttribute("Spreadsheet Display Start Cell Name"), _
    PropertyDisplayName("B Cell Display Start Point"), _
    [ReadOnly](False),
    TypeConverter(GetType(TypeConverter20))> _
    Public Property StartKiten() As String
        Get
            StartKiten = appclass.cNowDoc.GetStartkiten
        End Get

        Set(ByVal Value As String)

            '単一集計ファイル作成時にのみ設定可
            If MultiFileCheck() Then
                Exit Property
            End If

            ' Choosing the COMMON_038 entry starts an interactive cell pick instead of storing the
            ' entry text as a cell name.
            If appclass.cSub.GetDrsumString("COMMON_038").Equals(Value) Then
                ' The empty Catch means a failed pick or a rejected cell leaves the start cell as
                ' it was, with no message from this code.
                Try
                    Dim sIkiArrCel() As String

                    Dim sIkiSkip As String = ""

                    ' The pick starts at the current start cell. It can return a range, so only
                    ' the part before the first colon is kept. For example, "B3:D10" gives "B3",
                    ' and "B3" with no colon stays "B3".
                    sIkiSkip = appclass.cmdutil.ExcelCellSelect(appclass.cNowDoc.GetStartkiten)
                    sIkiArrCel = Split(sIkiSkip, ":")
                    If appclass.cSub.CellNoInputCheck(1, sIkiArrCel(0)) Then appclass.cNowDoc.SetStartkiten(sIkiArrCel(0))
                Catch ex As Exception
                End Try
            Else
                ' A typed cell name is stored only if CellNoInputCheck accepts it.
                If appclass.cSub.CellNoInputCheck(1, Value) Then appclass.cNowDoc.SetStartkiten(Value)
            End If
            ' The grid refresh runs after both branches, so a rejected value is replaced by the
            ' stored one on screen. It is skipped when MultiFileCheck exits early.
            appclass.frmPropertyDialog.PropertyGrid0.Refresh()
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("1.Basic Settings"), _
    DescriptionAttribute("Maximum Number of Acquired Spreadsheet Rows (Sheet clear range condition when multiple spreadsheets are displayed in a sheet) "), _
    PropertyDisplayName("C Number of Acquired Rows")> _
    Public Property SizeLow() As Integer
        Get
            SizeLow = appclass.cNowDoc.GetSizeLow
        End Get

        Set(ByVal Value As Integer)
            '単一集計ファイル作成時にのみ設定可
            If MultiFileCheck() Then
                Exit Property
            End If

            ' Accepts 1 to RowCountMax. Zero and negatives are refused, so Value 0 shows a message
            ' and keeps the old size. The VB And operator evaluates both comparisons; it has no
            ' short circuit.
            If 0 < Value And Value <= appclass.cSub.RowCountMax Then
                appclass.cNowDoc.SetSizeLow(Value)
            Else
                ' The message text depends on the mode GetExcelAppMode reports, so each host mode
                ' shows its own wording for the same range error.
                If ExcelApi.GetExcelAppMode(appclass) Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_272"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_271"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                End If

            End If
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("1.Basic Settings"), _
    DescriptionAttribute("Maximum Number of Acquired Spreadsheet Columns (Sheet clear range condition when multiple spreadsheets are displayed in a sheet) "), _
    PropertyDisplayName("D Number of Acquired Columns")> _
    Public Property SizeColumn() As Integer
        Get
            SizeColumn = appclass.cNowDoc.GetSizeColumn
        End Get

        Set(ByVal Value As Integer)

            '単一集計ファイル作成時にのみ設定可
            If MultiFileCheck() Then
                Exit Property
            End If

            ' Same rule as the row size, but bounded by ColumnCountMax and using the
            ' MSG_273/MSG_274 pair.
            If 0 < Value And Value <= appclass.cSub.ColumnCountMax Then
                appclass.cNowDoc.SetSizeColumn(Value)
            Else
                If ExcelApi.GetExcelAppMode(appclass) Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_274"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_273"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                End If
            End If
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("1.Basic Settings"), _
    DescriptionAttribute("Number of Condition Lines Displayed on the Spreadsheet Display Confirmation Dialog Box (Unlimited display when 0 lines specified) "), _
    PropertyDisplayName("E Number of Display Confirmation Items")> _
    Public Property SheetDispWaitGyo() As Integer
        Get
            SheetDispWaitGyo = appclass.cNowDoc.GetSheetDispWaitGyo
        End Get

        Set(ByVal Value As Integer)
            ' Accepts 0 (unlimited) to RowCountMax and reuses the row-count messages.
            ' Unlike the size settings, this one is not blocked for multi-summary files.
            If 0 <= Value And Value <= appclass.cSub.RowCountMax Then
                appclass.cNowDoc.SetSheetDispWaitGyo(Value)
            Else
                If ExcelApi.GetExcelAppMode(appclass) Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_272"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_271"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                End If
            End If
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("1.Basic Settings"), _
    DescriptionAttribute("Name of Group Authorized to Use the Definition File"), _
    PropertyDisplayName("F Group"), _
    TypeConverter(GetType(TypeConverter_Select))> _
    Public Property GroupName() As String
        Get
            GroupName = appclass.cNowDoc.GetGroupName
        End Get

        Set(ByVal Value As String)

            Dim sGroupName As String = String.Empty

            ' The typed value is ignored. The list dialog opens with the current group
            ' preselected, and its return value becomes the group.
            sGroupName = appclass.frmUtility.ShowGroupListDialog(appclass.cNowDoc.GetGroupName)

            ' Whatever the dialog returns is stored without further checks, even when the user
            ' made no change.
            appclass.cNowDoc.SetGroupName(sGroupName)

        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("1.Basic Settings"), _
   DescriptionAttribute(""), _
   PropertyDisplayName("G Clear sheet Type"), _
   TypeConverter(GetType(TypeConverter_SheetClearType))> _
   Public Property SheetClearType() As String
        Get
            ' The document holds an index; the grid shows the matching name from PropertyUtility.
            SheetClearType = proutil.GetSheetClearTypeToName(appclass.cNowDoc.GetSheetClearType)
        End Get

        Set(ByVal Value As String)
            ' The chosen name is mapped back to its index before storing, keeping the document
            ' free of display text.
            appclass.cNowDoc.SetSheetClearType(proutil.GetSheetClearTypeToIndex(Value))
        End Set
    End Property

    '2.出力設定

    <[ReadOnly](False), CategoryAttribute("2.Summary Settings"), _
    DescriptionAttribute("Specifies whether or not to display spreadsheet sums"), _
    PropertyDisplayName("A Total Display Partition"), _
    TypeConverter(GetType(TypeConverter07))> _
    Public Property TotalDispId() As String
        Get
            TotalDispId = proutil.GetName3(appclass.cNowDoc.GetTotalDispId)
        End Get

        Set(ByVal Value As String)
            ' After the new index is stored, the display change is applied twice, once with
            ' argument 1 and once with 2, so the change takes effect at once rather than only on
            ' the next run.
            appclass.cNowDoc.SetTotalDispId(proutil.GetIndex3(Value))

            '集計行一括表示・非表示設定反映
            For k As Integer = 1 To 2
                ' SetAllSumDisplay reads the value stored just above, so this loop must stay after
                ' the Set call.
                appclass.frmUtility.SetAllSumDisplay(k)
            Next
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("2.Summary Settings"), _
    DescriptionAttribute("Attaches data name (data/sum) to spreadsheet sums"), _
    PropertyDisplayName("B Prefix String"), _
    TypeConverter(GetType(TypeConverter08))> _
    Public Property TotalDisp() As String
        Get
            TotalDisp = proutil.GetName2(appclass.cNowDoc.GetTotalDisp)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetTotalDisp(proutil.GetIndex2(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("2.Summary Settings"), _
    DescriptionAttribute("Positions spreadsheet summary item titles in rows or columns"), _
    PropertyDisplayName("C Summary Title Orientation"), _
    TypeConverter(GetType(TypeConverter09))> _
    Public Property SyuukeiLayout() As String
        Get
            SyuukeiLayout = proutil.GetName4(appclass.cNowDoc.GetSyuukeiLayout)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetSyuukeiLayout(proutil.GetIndex4(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("2.Summary Settings"), _
    DescriptionAttribute("Specifies number of expansions and expansion direction of the summary"), _
    PropertyDisplayName("D Summary Expansion Direction"), _
    TypeConverter(GetType(TypeConverter_Select))> _
    Public Property SyuukeiGyoArrangement() As String
        Get

            Dim sValue As String = String.Empty

            If appclass.cNowDoc.GetSyuukeiGyoSuu > 0 Then
                ' A positive row count selects the PROP_042 label with that count; otherwise the
                ' PROP_043 label is paired with the column count. For example, rows 3 gives
                ' "<PROP_042>,3", and rows 0 with columns 2 gives "<PROP_043>,2".
                sValue = appclass.cSub.GetDrsumString("PROP_042") & "," & appclass.cNowDoc.GetSyuukeiGyoSuu
            Else
                sValue = appclass.cSub.GetDrsumString("PROP_043") & "," & appclass.cNowDoc.GetSyuukeiRetuSuu
            End If

            SyuukeiGyoArrangement = sValue
        End Get

        Set(ByVal Value As String)

            Dim frm As TotalArrangementDirectionDialog
            Dim ifrmSheetSize(1) As Integer

            ' The grid value is discarded, so the dialog is the only way to change the direction
            ' and count shown by the getter.
            frm = New TotalArrangementDirectionDialog(appclass)

            '初期設定時の位置をフォーム左上に合わせる
            ifrmSheetSize = GetFormLocation(frm)
            frm.Location = New Point(ifrmSheetSize(0), ifrmSheetSize(1))

            Try

                'フォーム表示
                frm.ShowDialog()
            Finally
                If frm IsNot Nothing Then frm.Dispose()
            End Try

        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("2.Summary Settings"), _
    DescriptionAttribute("Positions spreadsheet sum lines above or below"), _
    PropertyDisplayName("E Total Row Orientation"), _
    TypeConverter(GetType(TypeConverter10))> _
    Public Property SyuukeiGSortCId1() As String
        Get
            SyuukeiGSortCId1 = proutil.GetName5(appclass.cNowDoc.GetSyuukeiGSortCId1)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetSyuukeiGSortCId1(proutil.GetIndex5(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("2.Summary Settings"), _
    DescriptionAttribute("Positions spreadsheet sum columns left or right"), _
    PropertyDisplayName("F Total Column Orientation"), _
    TypeConverter(GetType(TypeConverter11))> _
    Public Property SyuukeiRSortCId1() As String
        Get
            SyuukeiRSortCId1 = proutil.GetName6(appclass.cNowDoc.GetSyuukeiRSortCId1)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetSyuukeiRSortCId1(proutil.GetIndex6(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("2.Summary Settings"), _
    DescriptionAttribute("Spreadsheet Group Suppress"), _
    PropertyDisplayName("G Group Suppress"), _
    TypeConverter(GetType(TypeConverter01))> _
    Public Property GroupSup() As String
        Get
            GroupSup = proutil.GetName1(appclass.cNowDoc.GetGroupSup)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetGroupSup(proutil.GetIndex1(Value))

            '表示設定反映
            For k As Integer = 1 To 2
                appclass.frmUtility.SetAllGroupSapuresu(k)
            Next
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("2.Summary Settings"), _
    DescriptionAttribute("Specifies whether window frame is fixed automatically following spreadsheet display"), _
    PropertyDisplayName("H Window Frame Auto Fix"), _
    TypeConverter(GetType(TypeConverter_Select))> _
    Public Property FreezePanes() As String
        Get

            Dim sValue As String = String.Empty

            '文字列の中に","が含まれていれば分割
            Dim aTmp As String = appclass.cNowDoc.GetFreezePanes
            ' The stored text is split on commas. A first field of "0" is displayed with the
            ' COMMON_033 label, and any other first field with COMMON_034.
            Dim freezePan() As String = aTmp.Split(","c)

            If freezePan(0).Equals("0") Then
                sValue = appclass.cSub.GetDrsumString("COMMON_033")
                ' When the first field is "0", the code reads a second field as well, so the
                ' stored text carries a comma in that case. For example, "0,B3" shows
                ' "<COMMON_033>,B3", while "0," shows the label alone.
                If freezePan(1).Length > 0 Then
                    sValue = sValue & "," & freezePan(1)
                End If

            Else
                sValue = appclass.cSub.GetDrsumString("COMMON_034")
            End If

            FreezePanes = sValue
        End Get

        Set(ByVal Value As String)

            Dim frm As WindowFrameDialog
            Dim ifrmSheetSize(1) As Integer

            frm = New WindowFrameDialog(appclass)

            '初期設定時の位置をフォーム左上に合わせる
            ifrmSheetSize = GetFormLocation(frm)
            ' With a Manual start position, Windows Forms keeps the Location assigned next instead
            ' of choosing its own.
            frm.StartPosition = FormStartPosition.Manual
            frm.Location = New Point(ifrmSheetSize(0), ifrmSheetSize(1))

            Try

                'フォーム表示
                frm.ShowDialog()
            Finally
                If frm IsNot Nothing Then frm.Dispose()
            End Try

        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("2.Summary Settings"), _
    DescriptionAttribute("Specifies whether the definition file name is displayed at the top of the spreadsheet"), _
    PropertyDisplayName("I  Definition name Display"), _
    TypeConverter(GetType(TypeConverter01))> _
    Public Property TitleDisp() As String
        Get
            TitleDisp = proutil.GetName9(appclass.cNowDoc.GetTitleDisp)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetTitleDisp(proutil.GetIndex9(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("2.Summary Settings"), _
   DescriptionAttribute("Specifies whether search conditions are displayed at the top of the spreadsheet"), _
   PropertyDisplayName("J Show Search Conditions"), _
   TypeConverter(GetType(TypeConverter01))> _
   Public Property ConditionDisplay() As String
        Get
            ConditionDisplay = proutil.GetName1(appclass.cNowDoc.GetKensakuDisp)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetKensakuDisp(proutil.GetIndex1(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("2.Summary Settings"), _
   DescriptionAttribute("Set the number of data only if 'L Cell summary limit type' is 'Yes'."), _
   PropertyDisplayName("K Limit")> _
   Public Property MdiFirstSumSize() As Integer
        Get
            MdiFirstSumSize = appclass.cNowDoc.GetMdiFirstSumSize
        End Get

        Set(ByVal Value As Integer)
            ' Accepts -1 and every larger value, so -1 and 0 pass. Anything below -1 shows MSG_275
            ' and keeps the old limit.
            If Value < -1 Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_275"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            Else
                appclass.cNowDoc.SetMdiFirstSumSize(Value)
            End If
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("2.Summary Settings"), _
    DescriptionAttribute("Specifies whether the number of data is limited to display only upper data."), _
    PropertyDisplayName("L Cell summary limit type"), _
    TypeConverter(GetType(TypeConverter23))> _
    Public Property MdiFirstSumMode() As String
        Get
            MdiFirstSumMode = proutil.GetMdiFirstSumModeToName(appclass.cNowDoc.GetMdiFirstSumMode)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetMdiFirstSumMode(proutil.GetMdiFirstSumModeToIndex(Value))
        End Set
    End Property

    <Description(""), CategoryAttribute("2.Summary Settings"), _
    PropertyDisplayName("M Display blank row/column"), _
    [ReadOnly](False), _
    TypeConverter(GetType(TypeConverter02))> _
    Public Property SequenceBlankDeletion() As String
        Get
            ' The grid name SequenceBlankDeletion maps to the document field ColSpaceDisp. Search
            ' for the getter and setter pair, not the property name, when tracing this setting.
            SequenceBlankDeletion = proutil.GetSequenceBlankDeletionToName(appclass.cNowDoc.GetColSpaceDisp)
        End Get

        Set(ByVal Value As String)

            appclass.cNowDoc.SetColSpaceDisp(proutil.GetSequenceBlankDeletionToIndex(Value))
        End Set
    End Property

    <Description(""), CategoryAttribute("2.Summary Settings"), _
    PropertyDisplayName("N External Database Acquisition Error Handling"), [ReadOnly](False), _
    TypeConverter(GetType(TypeConverter22))> _
    Public Property ExtErrorAction() As String
        Get
            ExtErrorAction = proutil.GetExtErrorActionToName(appclass.cNowDoc.GetExtErrorAction)
        End Get

        Set(ByVal Value As String)

            appclass.cNowDoc.SetExtErrorAction(proutil.GetExtErrorActionToIndex(Value))
        End Set
    End Property

    <Description(""), CategoryAttribute("2.Summary Settings"), _
PropertyDisplayName("O CSV encode"), [ReadOnly](False), _
TypeConverter(GetType(TypeConverter_CsvEncodeType))> _
Public Property CsvEncodeType() As String
        Get
            CsvEncodeType = proutil.GetCsvEncodeTypeToName(appclass.cNowDoc.GetCsvEncodeType)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetCsvEncodeType(proutil.GetCsvEncodeTypeToIndex(Value))
        End Set
    End Property

    <Description(""), CategoryAttribute("2.Summary Settings"), _
    PropertyDisplayName("P Sort criteria"), _
    [ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_MdiSortBase))> _
    Public Property MdiSortBase() As String
        Get
            MdiSortBase = proutil.GetMdiSortBaseToName(appclass.cNowDoc.GetMdiSortBase)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetMdiSortBase(proutil.GetMdiSortBaseToIndex(Value))
        End Set
    End Property

    <Description(""), CategoryAttribute("2.Summary Settings"), _
    PropertyDisplayName("Q Grand Total"), _
    [ReadOnly](False)> _
    Public Property GrundTotalDispData() As String
        Get
            GrundTotalDispData = appclass.cNowDoc.GetGrundTotalDispData
        End Get

        Set(ByVal Value As String)
            ' CheckInputDisplayName returning True means the text was refused. The property then
            ' exits and the old label remains.
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then
                Exit Property
            End If
            appclass.cNowDoc.SetGrundTotalDispData(Value)
        End Set
    End Property

    <Description(""), CategoryAttribute("2.Summary Settings"), _
    PropertyDisplayName("R Subtotal"), _
    [ReadOnly](False)> _
    Public Property TotalDispData() As String
        Get
            TotalDispData = appclass.cNowDoc.GetTotalDispData
        End Get

        Set(ByVal Value As String)
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then
                Exit Property
            End If
            appclass.cNowDoc.SetTotalDispData(Value)
        End Set
    End Property

    <Description("Replacement word for NULL data."), CategoryAttribute("2.Summary Settings"), _
    PropertyDisplayName("S NULL code"), [ReadOnly](False)> _
    Public Property NullDispReplace() As String
        Get
            NullDispReplace = appclass.cNowDoc.GetNullDispReplace
        End Get

        Set(ByVal Value As String)
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then
                Exit Property
            End If
            appclass.cNowDoc.SetNullDispReplace(Value)
        End Set
    End Property

    <Description(""), CategoryAttribute("2.Summary Settings"), _
    [ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_CacheMode)), PropertyDisplayName("T Cache Mode")> _
    Public Property CacheMode() As String
        Get
            CacheMode = proutil.GetCacheModeToName(appclass.cNowDoc.GetCacheInfoMode)
        End Get

        Set(ByVal Value As String)
            ' Stored in the document as the cache-info mode; the grid name CacheMode does not
            ' appear in the document API.
            appclass.cNowDoc.SetCacheInfoMode(proutil.GetCacheModeToIndex(Value))
        End Set
    End Property

    <Description(""), CategoryAttribute("2.Summary Settings"), _
    PropertyDisplayName("U Cache Limit"), _
    [ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_Select))> _
    Public Property CacheLimit() As String
        Get
            CacheLimit = appclass.cNowDoc.GetCacheInfoLimit()
        End Get

        Set(ByVal Value As String)
            ' The typed text is overwritten by the result of cmdutil.CacheLimit, which starts from
            ' the current limit. The stored value is therefore whatever that call returns, never
            ' the grid input.
            Value = appclass.cmdutil.CacheLimit(appclass.cNowDoc.GetCacheInfoLimit())

            appclass.cNowDoc.SetCacheInfoLimit(Value)
        End Set
    End Property

    <Description(""), CategoryAttribute("2.Summary Settings"), _
    PropertyDisplayName("X Direction of Datalizer Ex-post Calculation"), _
    [ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_CalcDirection))> _
    Public Property CalcDirection() As String
        Get
            CalcDirection = proutil.GetCalcDirectionToName(appclass.cNowDoc.GetCalcDirection)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetCalcDirection(proutil.GetCalcDirectionToIndex(Value))
        End Set
    End Property

    '3.書式設定

    <[ReadOnly](False), CategoryAttribute("3.Format Settings"), _
    DescriptionAttribute("Applies basic format settings only for cell format"), _
    PropertyDisplayName("A Basic Format"), _
    TypeConverter(GetType(TypeConverter16))> _
    Public Property BaseEditToName() As String
        Get
            BaseEditToName = proutil.GetBaseEditToName(appclass.cNowDoc.GetBaseEdit)
        End Get

        Set(ByVal Value As String)
            ' While OperationControlGroup(5) is True, every format setting in this category is
            ' refused with MSG_198 before any conversion or store happens.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), CType((MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation), MsgBoxStyle), appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetBaseEdit(proutil.GetBaseEditToIndex(Value))
        End Set
    End Property


    <[ReadOnly](False), CategoryAttribute("3.Format Settings"), _
    DescriptionAttribute("Batch executes row cell format (when basic format is invalid)"), _
    PropertyDisplayName("B Row Batch Format"), _
    TypeConverter(GetType(TypeConverter01))> _
    Public Property JSyoshikiAll() As String
        Get
            JSyoshikiAll = proutil.GetName1(appclass.cNowDoc.GetJSyoshikiAll)
        End Get

        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), CType((MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation), MsgBoxStyle), appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetJSyoshikiAll(proutil.GetIndex1(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("3.Format Settings"), _
    DescriptionAttribute("Batch executes column cell format (when basic format is invalid)"), _
    PropertyDisplayName("C Column Batch Format"), _
    TypeConverter(GetType(TypeConverter01))> _
    Public Property CSyoshikiAll() As String
        Get
            CSyoshikiAll = proutil.GetName1(appclass.cNowDoc.GetCSyoshikiAll)
        End Get

        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), CType((MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation), MsgBoxStyle), appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetCSyoshikiAll(proutil.GetIndex1(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("3.Format Settings"), _
    DescriptionAttribute("Batch executes summary cell format (when basic format is invalid)"), _
    PropertyDisplayName("D Summary Batch Format"), _
    TypeConverter(GetType(TypeConverter01))> _
    Public Property SSyoshikiAll() As String
        Get
            SSyoshikiAll = proutil.GetName1(appclass.cNowDoc.GetSSyoshikiAll)
        End Get

        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), CType((MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation), MsgBoxStyle), appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetSSyoshikiAll(proutil.GetIndex1(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("3.Format Settings"), _
    DescriptionAttribute("Executes sum cell format separately (when basic format is invalid)"), _
    PropertyDisplayName("E Total Format"), _
    TypeConverter(GetType(TypeConverter01))> _
    Public Property GSyoshiki() As String
        Get
            GSyoshiki = proutil.GetName1(appclass.cNowDoc.GetGSyoshiki)
        End Get

        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), CType((MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation), MsgBoxStyle), appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetGSyoshiki(proutil.GetIndex1(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("3.Format Settings"), _
    DescriptionAttribute("Summary data decimal place setting (when basic format is invalid)"), _
    PropertyDisplayName("F Number of Decimal Places")> _
    Public Property SyosuuKeta() As Integer
        Get
            SyosuuKeta = appclass.cNowDoc.GetSyosuuKeta
        End Get

        Set(ByVal Value As Integer)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), CType((MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation), MsgBoxStyle), appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            ' Accepts 0 to 6 decimal places and turns decimal display on with the count.
            If 0 <= Value And Value <= 6 Then
                appclass.cNowDoc.SetSyosuuDisp(True)
                appclass.cNowDoc.SetSyosuuKeta(Value)
            Else
                MsgBox(appclass.cSub.GetDrsumString("MSG_201"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                ' An out-of-range value does not keep the previous count. Decimal display is
                ' switched off and the count reset to 0, so entering 7 leaves decimals disabled
                ' with count 0.
                appclass.cNowDoc.SetSyosuuDisp(False)
                appclass.cNowDoc.SetSyosuuKeta(0)
            End If
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("3.Format Settings"), _
    DescriptionAttribute("Set Show Decimal Point Of Aggregation Data(When Basic Format is Enabled)"), _
    PropertyDisplayName("G Show Decimal Point"), _
    TypeConverter(GetType(TypeConverter12))> _
    Public Property SyosuuType() As String
        Get
            SyosuuType = proutil.GetName7(appclass.cNowDoc.GetSyosuuType)
        End Get

        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), CType((MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation), MsgBoxStyle), appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetSyosuuType(proutil.GetIndex7(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("3.Format Settings"), _
    DescriptionAttribute("Column/summary data/standard sum cell (when basic format is invalid)"), _
    PropertyDisplayName("H Cell Width Priority"), _
    TypeConverter(GetType(TypeConverter15))> _
    Public Property SyoShikiKetaId() As String
        Get
            SyoShikiKetaId = proutil.GetSyoShikiKetaIdToName(appclass.cNowDoc.GetSyoShikiKetaId)
        End Get

        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), CType((MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation), MsgBoxStyle), appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetSyoShikiKetaId(proutil.GetSyoShikiKetaIdToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("3.Format Settings"), _
    DescriptionAttribute("Summary data/standard sum cell display format (when basic format is invalid)"), _
    PropertyDisplayName("I  Total Display Form"), _
    TypeConverter(GetType(TypeConverter14))> _
    Public Property TotalDispSet() As String
        Get
            TotalDispSet = proutil.GetTotalDispSetToName(appclass.cNowDoc.GetTotalDispSet)
        End Get

        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), CType((MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation), MsgBoxStyle), appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetTotalDispSet(proutil.GetTotalDispSetToIndex(Value))
        End Set
    End Property

    '4.その他

    <[ReadOnly](False), CategoryAttribute("4.Other"), _
    DescriptionAttribute("Name of macro executed following display of spreadsheet"), _
    PropertyDisplayName("A Macro Definition"), _
    TypeConverter(GetType(TypeConverter21))> _
    Public Property MacroName() As String
        Get
            MacroName = appclass.cNowDoc.GetMacroName
        End Get

        Set(ByVal Value As String)

            Dim frm As MacroDialog
            Dim ifrmSheetSize(1) As Integer

            ' As with the other dialog-backed settings, Value is unused; the macro name shown
            ' afterwards comes from the document when the getter runs again.
            frm = New MacroDialog(appclass)

            '初期設定時の位置をフォーム左上に合わせる
            ifrmSheetSize = GetFormLocation(frm)
            frm.Location = New Point(ifrmSheetSize(0), ifrmSheetSize(1))

            Try

                'マクロ実行定義フォーム表示
                frm.ShowDialog()
            Finally
                If frm IsNot Nothing Then frm.Dispose()
            End Try

        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("4.Other"), _
    DescriptionAttribute("Auto execution settings for book start up"), _
    PropertyDisplayName("B Auto Run"), _
    TypeConverter(GetType(TypeConverter13))> _
    Public Property AutoRun() As String
        Get
            AutoRun = proutil.GetName10(appclass.cNowDoc.GetAutoRun)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetAutoRun(proutil.GetIndex10(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("4.Other"), _
    DescriptionAttribute("Execution settings for continuous execution operation"), _
    PropertyDisplayName("C Continuous Run"), _
    TypeConverter(GetType(TypeConverter01))> _
    Public Property AllRun() As String
        Get
            AllRun = proutil.GetAllRunToName(appclass.cNowDoc.GetAllRun)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetAllRun(proutil.GetAllRunToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("4.Other"), _
    DescriptionAttribute("Mode settings following summary execution"), _
    PropertyDisplayName("D Post-summary Mode"), _
    TypeConverter(GetType(TypeConverter17))> _
    Public Property RunExcelMode() As String
        Get
            RunExcelMode = proutil.GetRunExcelModeToName(appclass.cNowDoc.GetRunExcelMode)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetRunExcelMode(proutil.GetRunExcelModeToIndex(Value))
        End Set
    End Property

    <Description("Select output type of detail data either Excel sheet or CSV file. (Effectiveonly if no item in Column)"), CategoryAttribute("4.Other"), _
    PropertyDisplayName("E Details output type"), _
    TypeConverter(GetType(TypeConverter_CsvFileRun)), _
    [ReadOnly](False)> _
    Public Property CsvFileRun() As String
        Get
            ' Reads the document's row-layout CSV field, so the grid name and the stored field
            ' differ.
            CsvFileRun = proutil.GetCsvFileRunToName(appclass.cNowDoc.GetRowLayoutCsvFileRun)
        End Get

        Set(ByVal Value As String)
            appclass.cNowDoc.SetRowLayoutCsvFileRun(proutil.GetCsvFileRunToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), CategoryAttribute("4.Other"), _
    DescriptionAttribute("Enable summary execution on other systems"), _
    PropertyDisplayName("F Run Other System Summary"), _
    TypeConverter(GetType(TypeConverter01))> _
    Public Property UpdateControl1() As String
        Get
            UpdateControl1 = proutil.GetUpdateControlToName(appclass.cNowDoc.GetRunPermission)
        End Get

        Set(ByVal Value As String)
            ' Writes the document's run-permission field through the UpdateControl name/index
            ' pair.
            appclass.cNowDoc.SetRunPermission(proutil.GetUpdateControlToIndex(Value))
        End Set
    End Property

    ''' <summary>
    ''' Places a dialog at the mouse cursor, measured from the PropertyGrid's client area and added
    ''' to the property dialog's location. The position is pulled back when the form would extend
    ''' past the primary screen. Returns a two-element Integer array holding X then Y.
    ''' </summary>
    Private Function GetFormLocation(ByVal frm As Form) As Integer()
        Dim CursorLocation As Point
        Dim FrmX As Integer, FrmY As Integer
        Dim TaskbarX As Integer, TaskbarY As Integer
        Dim x As Integer = 0, y As Integer = 0
        Dim sRtn(1) As Integer

        'マウスカーソル位置の取得
        CursorLocation = appclass.frmPropertyDialog.PropertyGrid0.PointToClient(Cursor.Position)

        ' The dialog's own screen position is the base; the cursor offset inside the grid is added
        ' to it.
        FrmX = appclass.frmPropertyDialog.Location.X
        FrmY = appclass.frmPropertyDialog.Location.Y

        TaskbarX = CursorLocation.X
        TaskbarY = CursorLocation.Y

        'X座標のマジック設定
        x = appclass.cSub.PrimaryScreenWidth - (FrmX + TaskbarX + frm.Width)
        ' x is the space left to the right. A positive value means the form fits and no shift is
        ' needed, so it is clamped to 0. Example: width 1920, base 1200, cursor 300, form 600
        ' gives -180, so the form's left edge is at 1320 and its right edge at 1920.
        If x > 0 Then
            x = 0
        End If

        'Y座標のマジック設定
        '下記の35はタイトルバーの高さ
        y = appclass.cSub.PrimaryScreenHeight - (FrmY + TaskbarY + frm.Height)
        ' A form that fits keeps y at 0. On overflow the shift gets an extra 35. Example: height
        ' 1080, base 500, cursor 400, form 300 gives -120, then -155, so the top is at 745 and the
        ' bottom at 1045.
        If y > 0 Then
            y = 0
        Else
            y = y - 35
        End If

        ' Both coordinates are rebuilt from the same sum used in the overflow tests, so a shift
        ' applies only along the axis that overflowed.
        sRtn(0) = FrmX + TaskbarX + x
        sRtn(1) = FrmY + TaskbarY + y

        GetFormLocation = sRtn
    End Function

    ''' <summary>
    ''' Returns True after showing a message when the current definition file belongs to a
    ''' multi-summary set, which DefinfileToMultiFileCheck reports with a result of 0 or more.
    ''' Callers exit on True.
    ''' </summary>
    Private Function MultiFileCheck() As Boolean

        'マルチ集計対象ファイルの変更不可
        If appclass.cMDoc.DefinfileToMultiFileCheck(0, "") >= 0 Then
            MsgBox("マルチ集計関連ファイルです。変更できません。")
            ' The False path has no Return statement, so the function falls through and returns
            ' Boolean's default, False, which lets the caller continue.
            Return (True)
        End If
    End Function

End Class
