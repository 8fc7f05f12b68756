' Exposes the settings of the current definition document to a property grid, grouped into basic,
' summary, format and other categories. Each getter reads live from appclass.cNowDoc, and most
' turn a stored code into a display string through PropertyUtility. Each setter either checks the
' value and writes it back, or ignores the value and opens a modal dialog. Dialogs open from a
' grid entry, from a sentinel drop-down entry, or from an Excel cell pick. GetFormLocation places
' those dialogs next to the cursor and keeps them on the primary screen. MultiFileCheck blocks
' edits to the sheet and size settings while the definition is tied to a multi-summary file.
Imports System.ComponentModel


''' <summary>
''' The class-level TypeConverter gives the grid's handling of this whole object to
''' PropertyDisplayConverter. Each property also names its own converter for how its value is
''' edited, while proutil translates between display strings and stored codes.
''' </summary>
<TypeConverterAttribute(GetType(PropertyDisplayConverter))> _
Public Class Property_Definition
    ''' <summary>
    ''' Every accessor reaches the definition through appclass.cNowDoc at call time. Nothing is
    ''' cached here, so the grid reflects whichever document cNowDoc refers to when a value is read
    ''' or written.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Holds paired Name/Index mapping functions. A getter and its setter must use a matching pair,
    ''' so that a value read and written back unchanged stores the same code it started with.
    ''' </summary>
    Private proutil As PropertyUtility
    Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
        ' proutil is built from the same app object passed in, so both fields refer to one
        ' application instance for the lifetime of this object.
        proutil = New PropertyUtility(app)
    End Sub
#Region "1.Basic Settings"
    ''' <summary>
    ''' 定義を実行する際に表示するExcelのシート名を指定します。
    ''' </summary>
    <PropertyDisplayName("A Displayed Sheet"),
    Category("1.Basic Settings"),
    [ReadOnly](False),
    TypeConverterAttribute(GetType(TypeConverter_Select)),
    Description("Spreadsheet Display Sheet Name")> _
    Public Property Sheet() As String
        Get
            ' Shows the sheet name stored in the definition, not the name of the active Excel
            ' sheet.
            Return appclass.cNowDoc.GetDspSheetName
        End Get
        Set(ByVal Value As String)
            ' A Value equal to the localized COMMON_023 string is treated as a request to pick a
            ' sheet interactively rather than as a sheet name. Any other text is taken as the name
            ' to store.
            If Not Value.Equals(appclass.cSub.GetDrsumString("COMMON_023")) Then
                ' The multi-file guard runs before name validation, so a blocked definition shows
                ' only the multi-file message and never reaches SheetNameCheck.
                If MultiFileCheck() Then Exit Property
                ' SheetNameCheck returning False leaves the stored name unchanged. Any message it
                ' shows comes from that check, not from here.
                If Not appclass.cSub.SheetNameCheck(1, Value) Then Exit Property
                appclass.cNowDoc.SetDspSheetName(Value)
            Else
                ' In this branch the stored name is not set in this setter. Whatever
                ' SheetSelectDialog does with appclass decides the result.
                Dim frm As SheetSelectDialog
                Dim dlgLocation(1) As Integer
                If MultiFileCheck() Then Exit Property
                frm = New SheetSelectDialog(appclass)
                ' GetFormLocation returns a two-element array {X, Y}, which is turned into the
                ' dialog's screen position just below.
                dlgLocation = GetFormLocation(frm)
                frm.Location = New Point(dlgLocation(0), dlgLocation(1))
                ' The Using block disposes the dialog once ShowDialog returns, whichever way the
                ' user closes it.
                Using frm
                    frm.ShowDialog()
                End Using
            End If
        End Set
    End Property
    ''' <summary>
    ''' 定義を実行する際の開始セルの名前を指定します。
    ''' </summary>
    <[ReadOnly](False),
    TypeConverterAttribute(GetType(TypeConverter20)),
    Description("Spreadsheet Display Start Cell Name"),
    PropertyDisplayName("B Cell Display Start Point"),
    Category("1.Basic Settings")> _
   Public Property StartKiten() As String
        Get
            ' Returns the stored start cell text exactly as it was saved, for example "B3".
            Return appclass.cNowDoc.GetStartkiten
        End Get
        Set(ByVal Value As String)
            ' The guard runs first for both the typed-value path and the selection path. A blocked
            ' definition also skips the grid refresh at the end of this setter.
            If MultiFileCheck() Then Exit Property
            ' A Value equal to the localized COMMON_038 string means pick the cell in Excel. Any
            ' other value is taken as a typed cell reference.
            If appclass.cSub.GetDrsumString("COMMON_038").Equals(Value) Then
                Try
                    Dim A1 As String
                    Dim sw() As String
                    A1 = ""
                    ' ExcelCellSelect is seeded with the current start cell, so the selection
                    ' starts from the existing setting.
                    A1 = appclass.cmdutil.ExcelCellSelect(appclass.cNowDoc.GetStartkiten)
                    ' A range selection is cut to its first cell: "B3:D10" splits into
                    ' {"B3","D10"}, and only "B3" is checked and stored. A single cell such as
                    ' "B3" splits into {"B3"}.
                    sw = Split(A1, ":")
                    ' CellNoInputCheck guards both paths with the same rule, so a picked cell and
                    ' a typed cell are validated identically.
                    If appclass.cSub.CellNoInputCheck(1, sw(0)) Then
                        appclass.cNowDoc.SetStartkiten(sw(0))
                    End If
                Catch ex As Exception
                End Try
            Else
                ' A typed value that fails CellNoInputCheck is dropped silently here, and the
                ' previous start cell stays stored.
                If appclass.cSub.CellNoInputCheck(1, Value) Then
                    appclass.cNowDoc.SetStartkiten(Value)
                End If
            End If
            ' The refresh makes the grid re-read StartKiten from the document. Without it, the
            ' grid could keep showing the sentinel text instead of the picked cell.
            appclass.frmPropertyDialog.PropertyGrid0.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' 同一シート上に帳票表示する場合、帳票シートをクリアする範囲条件となります。
    ''' </summary>
    <Category("1.Basic Settings"),
    [ReadOnly](False),
    Description("Maximum Number of Acquired Spreadsheet Rows (Sheet clear range condition when multiple spreadsheets are displayed in a sheet) "),
    PropertyDisplayName("C Number of Acquired Rows")> _
    Public Property SizeLow() As Integer
        Get
            ' The row count is the sheet clear range used when several spreadsheets are shown on
            ' one sheet.
            Return appclass.cNowDoc.GetSizeLow
        End Get
        Set(ByVal Value As Integer)
            ' Like the column count below, this is guarded against multi-file definitions, while
            ' the display confirmation count is not.
            If MultiFileCheck() Then Exit Property
            ' Accepted range is 1 through RowCountMax. For example, 0 or any negative number is
            ' rejected, and the stored count keeps its old value.
            If 0 < Value And Value <= appclass.cSub.RowCountMax Then '10000015
                appclass.cNowDoc.SetSizeLow(Value) '000225
            Else
                ' The rejection text depends on the Excel application mode: MSG_272 when
                ' GetExcelAppMode is True, MSG_271 otherwise. MSG_000 is the caption in both
                ' cases.
                If ExcelApi.GetExcelAppMode(appclass) Then  '000233 アドインモードの分岐
                    MsgBox(appclass.cSub.GetDrsumString("MSG_272"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))  '000233
                Else    '000233
                    MsgBox(appclass.cSub.GetDrsumString("MSG_271"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))  '000233
                End If  '000233
            End If
        End Set
    End Property
    ''' <summary>
    ''' 同一シート上に帳票表示する場合、帳票シートをクリアする範囲条件となります。
    ''' </summary>
    <[ReadOnly](False),
   Description("Maximum Number of Acquired Spreadsheet Columns (Sheet clear range condition when multiple spreadsheets are displayed in a sheet) "),
   Category("1.Basic Settings"),
   PropertyDisplayName("D Number of Acquired Columns")> _
    Public Property SizeColumn() As Integer
        Get
            ' Column counterpart of SizeLow, stored separately in the document.
            Return appclass.cNowDoc.GetSizeColumn
        End Get
        Set(ByVal Value As Integer)
            If MultiFileCheck() Then Exit Property
            ' Accepted range is 1 through ColumnCountMax. Out-of-range input leaves the stored
            ' value untouched and only shows a message.
            If 0 < Value And Value <= appclass.cSub.ColumnCountMax Then '10000015
                appclass.cNowDoc.SetSizeColumn(Value) '000225
            Else
                ' Uses the column-limit messages (MSG_274/MSG_273), chosen by the same mode test
                ' as the row setter.
                If ExcelApi.GetExcelAppMode(appclass) Then  '000233 アドインモードの分岐
                    MsgBox(appclass.cSub.GetDrsumString("MSG_274"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000")) '000233
                Else    '000233
                    MsgBox(appclass.cSub.GetDrsumString("MSG_273"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))  '000233
                End If  '000233
            End If
        End Set
    End Property
    ''' <summary>
    ''' 帳票シート表示確認ダイアログに表示する条件行数を示します。
    ''' </summary>
    <[ReadOnly](False),
    Description("Number of Condition Lines Displayed on the Spreadsheet Display Confirmation Dialog Box (Unlimited display when 0 lines specified) "),
    Category("1.Basic Settings"),
    PropertyDisplayName("E Number of Display Confirmation Items")> _
  Public Property SheetDispWaitGyo() As Integer
        Get
            ' Zero is a valid stored value here, unlike the row and column counts, whose minimum
            ' is 1.
            Return appclass.cNowDoc.GetSheetDispWaitGyo
        End Get
        Set(ByVal Value As Integer)
            ' The accepted range is 0 through RowCountMax, checked against the row limit and
            ' reporting with the row-limit messages. Zero means unlimited display.
            If 0 <= Value And Value <= appclass.cSub.RowCountMax Then  '10000015
                appclass.cNowDoc.SetSheetDispWaitGyo(Value)
            Else
                If ExcelApi.GetExcelAppMode(appclass) Then  '000233 アドインモードの分岐
                    MsgBox(appclass.cSub.GetDrsumString("MSG_272"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000")) '000233
                Else    '000233
                    MsgBox(appclass.cSub.GetDrsumString("MSG_271"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000")) '000233
                End If  '000233
            End If
        End Set
    End Property
    ''' <summary>
    ''' 定義ファイルの使用を許可するグループ名称を選択します。
    ''' </summary>
    <[ReadOnly](False),
    Description("Name of Group Authorized to Use the Definition File"),
    TypeConverterAttribute(GetType(TypeConverter_Select)),
    Category("1.Basic Settings"),
    PropertyDisplayName("F Group")> _
Public Property GroupName() As String
        Get
            ' Shows the stored group name. The grid edit below never uses the typed Value.
            Return (appclass.cNowDoc.GetGroupName)
        End Get
        Set(ByVal Value As String)
            Dim NewID As String = String.Empty
            ' The grid value is ignored. The group list dialog is seeded with the current name,
            ' and its return value is stored unconditionally, so what the dialog returns when
            ' closed without a choice is written as the new group.
            NewID = appclass.frmUtility.ShowGroupListDialog(appclass.cNowDoc.GetGroupName)
            appclass.cNowDoc.SetGroupName(NewID)
        End Set
    End Property
    ''' <summary>
    ''' 帳票シートのクリアタイプを設定します。
    ''' </summary>
    <Description(""),
    TypeConverterAttribute(GetType(TypeConverter_SheetClearType)),
    PropertyDisplayName("G Clear sheet Type"),
    [ReadOnly](False),
    Category("1.Basic Settings")> _
    Public Property SheetClearType() As String
        Get
            ' The document keeps a clear-type code. proutil turns it into the name shown in the
            ' grid, and the setter maps the chosen name back.
            Return proutil.GetSheetClearTypeToName(appclass.cNowDoc.GetSheetClearType())
        End Get
        Set(ByVal Value As String)
            ' If the name is not known to GetSheetClearTypeToIndex, the stored code is whatever
            ' that function returns for it. No check happens in this setter.
            appclass.cNowDoc.SetSheetClearType(proutil.GetSheetClearTypeToIndex(Value))
        End Set
    End Property
#End Region
#Region "2.Summary Settings"
    ''' <summary>
    ''' 帳票集計行の表示有無を指定します。（集計分岐毎に設定）
    ''' </summary>
    <Category("2.Summary Settings"),
    TypeConverterAttribute(GetType(TypeConverter07)),
    Description("Specifies whether or not to display spreadsheet sums"),
    [ReadOnly](False),
    PropertyDisplayName("A Total Display Partition")> _
    Public Property TotalDispId() As String
        Get
            ' Maps the stored total display code to its display name with the Name3/Index3 pair.
            Return proutil.GetName3(appclass.cNowDoc.GetTotalDispId)
        End Get
        Set(ByVal Value As String)
            ' The code is stored first, so the two SetAllSumDisplay calls that follow see the new
            ' value.
            appclass.cNowDoc.SetTotalDispId(proutil.GetIndex3(Value))
            Dim wCount As Integer
            ' SetAllSumDisplay runs for branch numbers 1 and 2 in turn, applying the new display
            ' setting to both summary branches.
            For wCount = 1 To 2
                appclass.frmUtility.SetAllSumDisplay(wCount)
            Next
        End Set
    End Property
    ''' <summary>
    ''' 帳票集計行に表示する内容を設定します。（集計分岐毎に設定）
    ''' </summary>
    <[ReadOnly](False),
    PropertyDisplayName("B Prefix String"),
    Description("Attaches data name (data/sum) to spreadsheet sums"),
    TypeConverterAttribute(GetType(TypeConverter08)),
    Category("2.Summary Settings")> _
    Public Property TotalDisp() As String
        Get
            ' Prefix string choice, translated through the Name2/Index2 pair.
            Return proutil.GetName2(appclass.cNowDoc.GetTotalDisp)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetTotalDisp(proutil.GetIndex2(Value))
        End Set
    End Property

    ''' <summary>
    ''' 帳票集計行に記載する見出しの配置向きを指定します。（集計分岐毎に設定）
    ''' </summary>
    <Category("2.Summary Settings"),
    [ReadOnly](False),
    PropertyDisplayName("C Summary Title Orientation"),
    Description("Positions spreadsheet summary item titles in rows or columns"),
    TypeConverterAttribute(GetType(TypeConverter09))> _
    Public Property SyuukeiLayout() As String
        Get
            ' Title orientation, translated through the Name4/Index4 pair.
            Return proutil.GetName4(appclass.cNowDoc.GetSyuukeiLayout)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetSyuukeiLayout(proutil.GetIndex4(Value))
        End Set
    End Property
    ''' <summary>
    ''' 帳票集計処理において、集計引数の展開方向を指定します。
    ''' </summary>
    <Category("2.Summary Settings"),
    [ReadOnly](False),
    PropertyDisplayName("D Summary Expansion Direction"),
    Description("Specifies number of expansions and expansion direction of the summary"),
    TypeConverter(GetType(TypeConverter_Select))> _
    Public Property SyuukeiGyoArrangement() As String '000207 処理を追加
        Get
            ' The displayed text combines a direction label and a count, separated by a comma.
            Dim wRetString As String = String.Empty
            ' A positive row count takes precedence. For example, GyoSuu 3 shows the PROP_042 text
            ' followed by ",3". GyoSuu 0 shows the PROP_043 text followed by the column count,
            ' such as ",2".
            If appclass.cNowDoc.GetSyuukeiGyoSuu() > 0 Then
                wRetString = appclass.cSub.GetDrsumString("PROP_042") & "," & appclass.cNowDoc.GetSyuukeiGyoSuu()  '000225
            Else
                wRetString = appclass.cSub.GetDrsumString("PROP_043") & "," & appclass.cNowDoc.GetSyuukeiRetuSuu()  '000225
            End If
            Return wRetString
        End Get
        Set(ByVal Value As String)
            ' The grid value is ignored. Row and column counts change only through
            ' TotalArrangementDirectionDialog, which receives appclass.
            Dim frm As TotalArrangementDirectionDialog
            Dim dlgLocation(1) As Integer
            frm = New TotalArrangementDirectionDialog(appclass) '000207
            dlgLocation = GetFormLocation(frm)
            frm.Location = New Point(dlgLocation(0), dlgLocation(1))
            Using frm
                frm.ShowDialog()
            End Using
        End Set
    End Property
    ''' <summary>
    ''' 帳票の集計の段の上下を設定します。
    ''' </summary>
    <Category("2.Summary Settings"),
    TypeConverterAttribute(GetType(TypeConverter10)),
    PropertyDisplayName("E Total Row Orientation"),
    Description("Positions spreadsheet sum lines above or below"),
    [ReadOnly](False)> _
    Public Property SyuukeiGSortCId1() As String
        Get
            ' Sum-row position, translated through the Name5/Index5 pair.
            Return proutil.GetName5(appclass.cNowDoc.GetSyuukeiGSortCId1)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetSyuukeiGSortCId1(proutil.GetIndex5(Value))
        End Set
    End Property
    ''' <summary>
    ''' 帳票の集計列の左右を設定します。
    ''' </summary>
    <Category("2.Summary Settings"),
    TypeConverterAttribute(GetType(TypeConverter11)),
    PropertyDisplayName("F Total Column Orientation"),
    Description("Positions spreadsheet sum columns left or right"),
    [ReadOnly](False)> _
    Public Property SyuukeiRSortCId1() As String
        Get
            ' Sum-column position, translated through the Name6/Index6 pair.
            Return proutil.GetName6(appclass.cNowDoc.GetSyuukeiRSortCId1)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetSyuukeiRSortCId1(proutil.GetIndex6(Value))
        End Set
    End Property
    ''' <summary>
    ''' 帳票のグループ抑止タイプを設定します。
    ''' </summary>
    <Category("2.Summary Settings"),
    [ReadOnly](False),
    PropertyDisplayName("G Group Suppress"),
    Description("Spreadsheet Group Suppress"),
    TypeConverterAttribute(GetType(TypeConverter01))> _
    Public Property GroupSup() As String
        Get
            ' Group suppress uses the shared Name1/Index1 pair, the same one used by the batch
            ' format switches.
            Return proutil.GetName1(appclass.cNowDoc.GetGroupSup)
        End Get
        Set(ByVal Value As String)
            ' Stored before the per-branch refresh so that SetAllGroupSapuresu reads the new code.
            appclass.cNowDoc.SetGroupSup(proutil.GetIndex1(Value))

            '出力分けの種類による表示・非表示設定
            Dim wCount As Integer
            ' Applied for branch numbers 1 and 2, matching the TotalDispId setter.
            For wCount = 1 To 2
                appclass.frmUtility.SetAllGroupSapuresu(wCount)
            Next
        End Set
    End Property
    ''' <summary>
    ''' 帳票シート表示後ウィンドウ枠を自動的に固定するかしないかを設定します。
    ''' </summary>
    <[ReadOnly](False),
    PropertyDisplayName("H Window Frame Auto Fix"),
    Description("Specifies whether window frame is fixed automatically following spreadsheet display"),
    TypeConverterAttribute(GetType(TypeConverter_Select)),
    Category("2.Summary Settings")> _
    Public Property FreezePanes() As String
        Get
            ' The stored value is a comma-separated string whose first field selects the mode and
            ' whose second field carries extra text.
            Dim strFreez As String
            Dim strValue() As String
            strFreez = String.Empty
            strValue = appclass.cNowDoc.GetFreezePanes().Split(","c)
            ' A first field of "0" shows the COMMON_033 label plus the second field when it is
            ' non-empty. For example, "0,B3" shows the label followed by ",B3". Any other first
            ' field shows only the COMMON_034 label.
            If strValue(0).Equals("0") Then
                strFreez = appclass.cSub.GetDrsumString("COMMON_033")
                If strValue(1).Length > 0 Then strFreez = strFreez & "," & strValue(1)
            Else
                strFreez = appclass.cSub.GetDrsumString("COMMON_034")
            End If
            Return strFreez
        End Get
        Set(ByVal Value As String)
            ' As with the other dialog-backed settings, the grid value is ignored and
            ' WindowFrameDialog does the editing.
            Dim frm As WindowFrameDialog
            Dim dlgLocation(1) As Integer
            frm = New WindowFrameDialog(appclass) '000207
            dlgLocation = GetFormLocation(frm)
            ' StartPosition is set to Manual here before Location is assigned.
            frm.StartPosition = FormStartPosition.Manual
            frm.Location = New Point(dlgLocation(0), dlgLocation(1))
            Using frm
                frm.ShowDialog()
            End Using
        End Set
    End Property
    ''' <summary>
    ''' 集計シートの先頭行に定義名を表示するかしないかを設定します。
    ''' </summary>
    <Category("2.Summary Settings"),
   [ReadOnly](False),
   Description("Specifies whether the definition file name is displayed at the top of the spreadsheet"),
   PropertyDisplayName("I  Definition name Display"),
   TypeConverterAttribute(GetType(TypeConverter01))> _
    Public Property TitleDisp() As String
        Get
            ' The definition name display uses the Name9/Index9 pair, while its converter
            ' attribute is the same one used by the Name1-based switches.
            Return (proutil.GetName9(appclass.cNowDoc.GetTitleDisp))
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetTitleDisp(proutil.GetIndex9(Value))
        End Set
    End Property
    ''' <summary>
    ''' 集計シートの先頭行に検索キーを表示するかしないかを設定します。
    ''' </summary>
    <Category("2.Summary Settings"),
    PropertyDisplayName("J Show Search Conditions"),
    [ReadOnly](False),
    Description("Specifies whether search conditions are displayed at the top of the spreadsheet"),
    TypeConverterAttribute(GetType(TypeConverter01))> _
    Public Property ConditionDisplay() As String
        Get
            ' Stored in the document as KensakuDisp, mapped through the Name1/Index1 pair.
            Return proutil.GetName1(appclass.cNowDoc.GetKensakuDisp)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetKensakuDisp(proutil.GetIndex1(Value))
        End Set
    End Property
    ''' <summary>
    ''' 上位のデータで表示数を制限する場合の件数を設定するプロパティです。
    ''' </summary>
    <Category("2.Summary Settings"),
    [ReadOnly](False),
    PropertyDisplayName("K Limit"),
    Description("Set the number of data only if 'L Cell summary limit type' is 'Yes'.")> _
    Public Property MdiFirstSumSize() As Integer
        Get
            ' Limit count read back as the integer stored in the document.
            Return (appclass.cNowDoc.GetMdiFirstSumSize)
        End Get
        Set(ByVal Value As Integer)
            ' Only values below -1 are rejected. -1, 0 and every positive count are stored as
            ' given. For example, -2 shows MSG_275 and leaves the old limit.
            If Value < -1 Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_275"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000")) '000233
            Else
                appclass.cNowDoc.SetMdiFirstSumSize(Value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' 上位のデータで表示数を制限して表示するか選択するプロパティです。
    ''' </summary>
    <Category("2.Summary Settings"),
    PropertyDisplayName("L Cell summary limit type"),
    [ReadOnly](False),
    TypeConverterAttribute(GetType(TypeConverter23)),
    Description("Specifies whether the number of data is limited to display only upper data.")> _
    Public Property MdiFirstSumMode() As String
        Get
            ' Limit mode, mapped through its own ToName/ToIndex pair.
            Return (proutil.GetMdiFirstSumModeToName(appclass.cNowDoc.GetMdiFirstSumMode))
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetMdiFirstSumMode(proutil.GetMdiFirstSumModeToIndex(Value))
        End Set
    End Property
    ''' <summary>
    ''' 帳票シートでブランク行・列を出力するかしないかを設定します。
    ''' </summary>
    <Category("2.Summary Settings"),
    [ReadOnly](False),
    PropertyDisplayName("M Display blank row/column"),
    TypeConverterAttribute(GetType(TypeConverter02)),
    Description("")> _
    Public Property SequenceBlankDeletion() As String
        Get
            ' The blank row/column setting is stored in the document as ColSpaceDisp.
            Return (proutil.GetSequenceBlankDeletionToName(appclass.cNowDoc.GetColSpaceDisp))
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetColSpaceDisp(proutil.GetSequenceBlankDeletionToIndex(Value))
        End Set
    End Property
    ''' <summary>
    ''' 外部データベース獲得中のエラー処理を設定します。
    ''' </summary>
    <Category("2.Summary Settings"),
    PropertyDisplayName("N External Database Acquisition Error Handling"),
    [ReadOnly](False),
    Description(""),
    TypeConverterAttribute(GetType(TypeConverter22))> _
    Public Property ExtErrorAction() As String
        Get
            ' Error handling choice for external database acquisition, mapped by its own
            ' ToName/ToIndex pair.
            Return (proutil.GetExtErrorActionToName(appclass.cNowDoc.GetExtErrorAction))
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetExtErrorAction(proutil.GetExtErrorActionToIndex(Value))
        End Set
    End Property
    '000547 CSV文字コード処理を追加==========================================================================*****
    ''' <summary>
    ''' CSVの文字コードを設定します。
    ''' </summary>
    <Category("2.Summary Settings"),
    [ReadOnly](False),
    PropertyDisplayName("O CSV encode"),
    Description(""),
    TypeConverterAttribute(GetType(TypeConverter_CsvEncodeType))> _
    Public Property CsvEncodeType() As String
        Get
            ' CSV character code choice, stored as a code and shown by name.
            Return (proutil.GetCsvEncodeTypeToName(appclass.cNowDoc.GetCsvEncodeType))
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetCsvEncodeType(proutil.GetCsvEncodeTypeToIndex(Value))
        End Set
    End Property
    '000547==========================================================================================*****
    ''' <summary>
    ''' データ整列の基準を設定します。
    ''' </summary>
    <Category("2.Summary Settings"),
    [ReadOnly](False),
    PropertyDisplayName("P Sort criteria"),
    Description(""),
    TypeConverterAttribute(GetType(TypeConverter_MdiSortBase))> _
    Public Property MdiSortBase() As String
        Get
            ' Sort criteria, stored as a code and shown by name.
            Return proutil.GetMdiSortBaseToName(appclass.cNowDoc.GetMdiSortBase)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetMdiSortBase(proutil.GetMdiSortBaseToIndex(Value))
        End Set
    End Property
    ''' <summary>
    ''' 総合計の見出しを設定します。
    ''' </summary>
    <Category("2.Summary Settings"),
    [ReadOnly](False),
    PropertyDisplayName("Q Grand Total"),
    Description("")> _
    Public Property GrundTotalDispData() As String
        Get
            ' Grand total heading text, returned exactly as stored.
            Return (appclass.cNowDoc.GetGrundTotalDispData)
        End Get
        Set(ByVal Value As String)
            ' CheckInputDisplayName returning True means the text was rejected, so nothing is
            ' stored. The same check guards the subtotal heading and the NULL replacement text.
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then Exit Property
            appclass.cNowDoc.SetGrundTotalDispData(Value)
        End Set
    End Property
    ''' <summary>
    ''' 小計の見出しを設定します。
    ''' </summary>
    <Category("2.Summary Settings"),
    PropertyDisplayName("R Subtotal"),
    [ReadOnly](False),
    Description("")> _
    Public Property TotalDispData() As String
        Get
            ' Subtotal heading text, validated the same way as the grand total heading.
            Return (appclass.cNowDoc.GetTotalDispData)
        End Get
        Set(ByVal Value As String)
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then Exit Property
            appclass.cNowDoc.SetTotalDispData(Value)
        End Set
    End Property
    ''' <summary>
    ''' NULLコードについて設定します。
    ''' </summary>
    <Category("2.Summary Settings"),
    [ReadOnly](False),
    PropertyDisplayName("S NULL code"),
    Description("Replacement word for NULL data.")> _
    Public Property NullDispReplace() As String
        Get
            ' Replacement word shown in place of NULL data, stored as plain text.
            Return (appclass.cNowDoc.GetNullDispReplace)
        End Get
        Set(ByVal Value As String)
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then Exit Property
            appclass.cNowDoc.SetNullDispReplace(Value)
        End Set
    End Property
    ''' <summary>
    ''' 集計後計算の方向を指定します。
    ''' </summary>
    <[ReadOnly](False),
    PropertyDisplayName("T Direction of Datalizer Ex-post Calculation"),
    TypeConverterAttribute(GetType(TypeConverter_CalcDirection)),
    Category("2.Summary Settings"),
    Description("")> _
    Public Property CalcDirection() As String
        Get
            ' Direction for calculations applied after summary, mapped by name/code.
            Return proutil.GetCalcDirectionToName(appclass.cNowDoc.GetCalcDirection)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetCalcDirection(proutil.GetCalcDirectionToIndex(Value))
        End Set
    End Property
#End Region
#Region "3.Format Settings"
    ''' <summary>
    ''' 基本書式の適用方式を設定します。（集計分岐毎に設定）
    ''' </summary>
    <Category("3.Format Settings"),
    TypeConverterAttribute(GetType(TypeConverter16)),
    Description("Applies basic format settings only for cell format"),
    [ReadOnly](False),
    PropertyDisplayName("A Basic Format")> _
    Public Property BaseEditToName() As String
        Get
            ' Every format setting in this region is readable at all times, but each setter is
            ' blocked when OperationControlGroup(5) is True.
            Return proutil.GetBaseEditToName(appclass.cNowDoc.GetBaseEdit)
        End Get
        Set(ByVal Value As String)
            ' The operation group check comes before any conversion or storage. When it blocks,
            ' MSG_198 is shown with an exclamation icon and the stored code is unchanged.
            If appclass.cSub.OperationControlGroup(5) Then '運用グループの取得
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '000233
                Exit Property
            End If
            appclass.cNowDoc.SetBaseEdit(proutil.GetBaseEditToIndex(Value))
        End Set
    End Property
    ''' <summary>
    ''' 基本セッタを無効にした場合に、帳票データの行部分に対してセッタを一括一律適用します。（集計分岐毎に設定）
    ''' </summary>
    <Category("3.Format Settings"),
    PropertyDisplayName("B Row Batch Format"),
    TypeConverterAttribute(GetType(TypeConverter01)),
    [ReadOnly](False),
    Description("Batch executes row cell format (when basic format is invalid)")> _
    Public Property JSyoshikiAll() As String
        Get
            ' Row batch format switch, mapped through Name1/Index1 like the column, summary and
            ' total switches that follow.
            Return proutil.GetName1(appclass.cNowDoc.GetJSyoshikiAll)
        End Get
        Set(ByVal Value As String)
            If appclass.cSub.OperationControlGroup(5) Then '運用グループの取得
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '000233
                Exit Property
            End If
            appclass.cNowDoc.SetJSyoshikiAll(proutil.GetIndex1(Value))
        End Set
    End Property
    ''' <summary>
    ''' 基本セッタを無効にした場合に、帳票データの列部分に対してセッタを一括一律適用します。（集計分岐毎に設定）
    ''' </summary>
    <Category("3.Format Settings"),
    [ReadOnly](False),
    PropertyDisplayName("C Column Batch Format"),
    TypeConverterAttribute(GetType(TypeConverter01)),
    Description("Batch executes column cell format (when basic format is invalid)")> _
    Public Property CSyoshikiAll() As String
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetCSyoshikiAll)
        End Get
        Set(ByVal Value As String)
            If appclass.cSub.OperationControlGroup(5) Then '運用グループの取得
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '000233
                Exit Property
            End If
            appclass.cNowDoc.SetCSyoshikiAll(proutil.GetIndex1(Value))
        End Set
    End Property
    ''' <summary>
    ''' 基本セッタを無効にした場合に、帳票データの集計列部分に対してセッタを一括一律適用します。（集計分岐毎に設定）
    ''' </summary>
    <Category("3.Format Settings"),
    [ReadOnly](False),
    PropertyDisplayName("D Summary Batch Format"),
    TypeConverterAttribute(GetType(TypeConverter01)),
    Description("Batch executes summary cell format (when basic format is invalid)")> _
    Public Property SSyoshikiAll() As String
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetSSyoshikiAll)
        End Get
        Set(ByVal Value As String)
            If appclass.cSub.OperationControlGroup(5) Then '運用グループの取得
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '000233
                Exit Property
            End If
            appclass.cNowDoc.SetSSyoshikiAll(proutil.GetIndex1(Value))
        End Set
    End Property
    ''' <summary>
    ''' 基本セッタを無効にした場合に、帳票データの合計列部分に対してセッタを個別に適用します。
    ''' </summary>
    <Category("3.Format Settings"),
    [ReadOnly](False),
    PropertyDisplayName("E Total Format"),
    TypeConverterAttribute(GetType(TypeConverter01)),
    Description("Executes sum cell format separately (when basic format is invalid)")> _
    Public Property GSyoshiki() As String
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetGSyoshiki)
        End Get
        Set(ByVal Value As String)
            If appclass.cSub.OperationControlGroup(5) Then '運用グループの取得
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '000233
                Exit Property
            End If
            appclass.cNowDoc.SetGSyoshiki(proutil.GetIndex1(Value))
        End Set
    End Property
    ''' <summary>
    ''' 帳票シート集計値の小数点桁数を設定します。
    ''' </summary>
    ''' <remarks>
    ''' 0-6:小数点桁を示す。
    ''' </remarks>
    <Category("3.Format Settings"),
   [ReadOnly](False),
   PropertyDisplayName("F Number of Decimal Places"),
   Description("Summary data decimal place setting (when basic format is invalid)")> _
    Public Property SyosuuKeta() As Integer
        Get
            ' Stored decimal place count. The remarks allow 0 to 6.
            Return appclass.cNowDoc.GetSyosuuKeta
        End Get
        Set(ByVal Value As Integer)
            If appclass.cSub.OperationControlGroup(5) Then '運用グループの取得
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '000233
                Exit Property
            End If
            ' A valid count also switches decimal display on. For example, 2 stores SyosuuDisp
            ' True and SyosuuKeta 2.
            If 0 <= Value And Value <= 6 Then
                appclass.cNowDoc.SetSyosuuDisp(True)    '000238
                appclass.cNowDoc.SetSyosuuKeta(Value)
            Else
                ' Out-of-range input is not simply rejected: after MSG_201, display is switched
                ' off and the count is reset to 0. For example, 7 leaves SyosuuDisp False and
                ' SyosuuKeta 0.
                MsgBox(appclass.cSub.GetDrsumString("MSG_201"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000")) '000233
                appclass.cNowDoc.SetSyosuuDisp(False) '000238
                appclass.cNowDoc.SetSyosuuKeta(0)
                Exit Property
            End If
        End Set
    End Property
    ''' <summary>
    ''' 帳票シート集計値の小数点桁の表示タイプを設定します。
    ''' </summary>
    <Category("3.Format Settings"),
    [ReadOnly](False),
    PropertyDisplayName("G Show Decimal Point"),
    TypeConverterAttribute(GetType(TypeConverter12)),
    Description("Set Show Decimal Point Of Aggregation Data(When Basic Format is Enabled)")> _
    Public Property SyosuuType() As String
        Get
            ' Decimal point display type, translated through the Name7/Index7 pair.
            Return proutil.GetName7(appclass.cNowDoc.GetSyosuuType)
        End Get
        Set(ByVal Value As String)
            If appclass.cSub.OperationControlGroup(5) Then '運用グループの取得
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '000233
                Exit Property
            End If
            appclass.cNowDoc.SetSyosuuType(proutil.GetIndex7(Value))
        End Set
    End Property
    ''' <summary>
    ''' 帳票のセル幅準拠を指定します。
    ''' </summary>
    <Category("3.Format Settings"),
    [ReadOnly](False),
    PropertyDisplayName("H Cell Width Priority"),
    TypeConverterAttribute(GetType(TypeConverter15)),
    Description("Column/summary data/standard sum cell (when basic format is invalid)")> _
    Public Property SyoShikiKetaId() As String
        Get
            ' Cell width priority, mapped by its own ToName/ToIndex pair.
            Return proutil.GetSyoShikiKetaIdToName(appclass.cNowDoc.GetSyoShikiKetaId)
        End Get
        Set(ByVal Value As String)
            If appclass.cSub.OperationControlGroup(5) Then '運用グループの取得
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '000233
                Exit Property
            End If
            appclass.cNowDoc.SetSyoShikiKetaId(proutil.GetSyoShikiKetaIdToIndex(Value))
        End Set
    End Property
    ''' <summary>
    ''' 帳票集計行の表示様式を設定します。
    ''' </summary>
    <Category("3.Format Settings"),
      [ReadOnly](False),
    PropertyDisplayName("I  Total Display Form"),
    Description("Summary data/standard sum cell display format (when basic format is invalid)"),
  TypeConverterAttribute(GetType(TypeConverter14))> _
    Public Property TotalDispSet() As String
        Get
            ' Total display form, mapped by its own ToName/ToIndex pair.
            Return proutil.GetTotalDispSetToName(appclass.cNowDoc.GetTotalDispSet)
        End Get
        Set(ByVal Value As String)
            If appclass.cSub.OperationControlGroup(5) Then '運用グループの取得
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000")) '000233
                Exit Property
            End If
            appclass.cNowDoc.SetTotalDispSet(proutil.GetTotalDispSetToIndex(Value))
        End Set
    End Property
#End Region
#Region "4.Other"
    ''' <summary>
    ''' 帳票の表示後実行するマクロ名称を指定します。
    ''' </summary>
    <Category("4.Other"),
    PropertyDisplayName("A Macro Definition"),
    TypeConverterAttribute(GetType(TypeConverter21)),
    Description("Name of macro executed following display of spreadsheet"),
    [ReadOnly](False)> _
    Public Property MacroName() As String
        Get
            ' Shows the stored macro name. Editing goes only through MacroDialog below.
            Return (appclass.cNowDoc.GetMacroName)
        End Get
        Set(ByVal Value As String)
            ' The grid value is ignored. MacroDialog, given appclass, decides what macro name ends
            ' up stored.
            Dim frm As MacroDialog
            Dim dlgLocation(1) As Integer
            frm = New MacroDialog(appclass)
            dlgLocation = GetFormLocation(frm)
            frm.Location = New Point(dlgLocation(0), dlgLocation(1))
            Using frm
                frm.ShowDialog()
            End Using
        End Set
    End Property
    ''' <summary>
    ''' ブック起動時の自動実行設定を行います。
    ''' </summary>
    <Category("4.Other"),
    TypeConverterAttribute(GetType(TypeConverter13)),
    PropertyDisplayName("B Auto Run"),
    Description("Auto execution settings for book start up"),
    [ReadOnly](False)> _
    Public Property AutoRun() As String
        Get
            ' Auto run setting, translated through the Name10/Index10 pair.
            Return proutil.GetName10(appclass.cNowDoc.GetAutoRun)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetAutoRun(proutil.GetIndex10(Value))
        End Set
    End Property
    ''' <summary>
    ''' 連続実行する場合の実行設定を行います。
    ''' </summary>
    <Category("4.Other"),
    TypeConverterAttribute(GetType(TypeConverter01)),
    PropertyDisplayName("C Continuous Run"),
    Description("Execution settings for continuous execution operation"),
    [ReadOnly](False)> _
    Public Property AllRun() As String
        Get
            ' Continuous run setting, mapped by its own ToName/ToIndex pair.
            Return proutil.GetAllRunToName(appclass.cNowDoc.GetAllRun)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetAllRun(proutil.GetAllRunToIndex(Value))
        End Set
    End Property
    ''' <summary>
    ''' 帳票のExcel動作モードを設定します。
    ''' </summary>
    <Category("4.Other"),
    PropertyDisplayName("D Post-summary Mode"),
    Description("Mode settings following summary execution"),
    [ReadOnly](False),
    TypeConverterAttribute(GetType(TypeConverter17))> _
    Public Property RunExcelMode() As String
        Get
            ' Post-summary Excel mode, mapped by name/code.
            Return proutil.GetRunExcelModeToName(appclass.cNowDoc.GetRunExcelMode())
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetRunExcelMode(proutil.GetRunExcelModeToIndex(Value))
        End Set
    End Property
    ''' <summary>
    ''' 明細データの出力タイプを設定します。
    ''' </summary>
    <Category("4.Other"),
    TypeConverterAttribute(GetType(TypeConverter_CsvFileRun)),
    PropertyDisplayName("E Details output type"),
    Description("Select output type of detail data either Excel sheet or CSV file. (Effectiveonly if no item in Column)"),
    [ReadOnly](False)> _
    Public Property CsvFileRun() As String
        Get
            ' Detail output type, stored in the document as RowLayoutCsvFileRun.
            Return proutil.GetCsvFileRunToName(appclass.cNowDoc.GetRowLayoutCsvFileRun)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetRowLayoutCsvFileRun(proutil.GetCsvFileRunToIndex(Value))
        End Set
    End Property
    ''' <summary>
    ''' 他システムの帳票を実行させるか否かを設定します。
    ''' </summary>
    <Category("4.Other"),
  TypeConverterAttribute(GetType(TypeConverter01)),
  PropertyDisplayName("F Run Other System Summary"),
  Description("Enable summary execution on other systems"),
  [ReadOnly](False)> _
    Public Property UpdateControl1() As String
        Get
            ' Other-system run setting, stored in the document as RunPermission.
            Return proutil.GetUpdateControlToName(appclass.cNowDoc.GetRunPermission())
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetRunPermission(proutil.GetUpdateControlToIndex(Value))
        End Set
    End Property
#End Region

    ''' <summary>
    ''' フォーム表示位置の取得
    ''' </summary>
    Private Function GetFormLocation(ByVal frm As Form) As Integer()
        ' Element 0 is the X and element 1 is the Y of the dialog's top-left corner in screen
        ' coordinates.
        Dim dlgLocation(1) As Integer
        Dim gPoint As Point

        Dim propX As Integer
        Dim propY As Integer
        Dim gridX As Integer
        Dim gridY As Integer
        Dim formX As Integer
        Dim formY As Integer

        '・プロパティの表示位置を起点に取得する。
        gPoint = appclass.frmPropertyDialog.PropertyGrid0.PointToClient(Cursor.Position)
        ' The cursor position in the grid's client coordinates is added to the property dialog's
        ' screen location, giving a point near the cursor as the dialog's anchor.
        propX = appclass.frmPropertyDialog.Location.X
        propY = appclass.frmPropertyDialog.Location.Y
        gridX = gPoint.X
        gridY = gPoint.Y

        '・X座標の設定（右端を超える場合は移動）
        formX = appclass.cSub.PrimaryScreenWidth - (propX + gridX + frm.Width)
        ' formX is the horizontal overflow past the primary screen width. A positive value means
        ' the dialog fits and is clamped to 0. For example, width 1920, propX 1500, gridX 200,
        ' dialog width 400 gives -180, so X becomes 1520 and the right edge lands at 1920.
        If formX > 0 Then formX = 0

        '・Y座標の設定（底辺を超える場合は移動）
        formY = appclass.cSub.PrimaryScreenHeight - (propY + gridY + frm.Height)
        ' Vertical overflow is computed the same way, but an overflowing dialog is raised a
        ' further 35 pixels. For example, height 1080, propY 600, gridY 300, dialog height 300
        ' gives -120, then -155, so Y is 745 and the bottom edge sits at 1045.
        If formY > 0 Then
            formY = 0
        Else
            formY += (-35)
        End If

        ' When neither offset is negative, the dialog's top-left corner is the anchor point
        ' itself.
        dlgLocation(0) = propX + gridX + formX
        dlgLocation(1) = propY + gridY + formY

        Return dlgLocation
    End Function

    ''' <summary>
    ''' Returns True only after showing the blocking message. When DefinfileToMultiFileCheck returns
    ''' a negative number, the function result keeps its Boolean default of False and the caller
    ''' continues.
    ''' </summary>
    Private Function MultiFileCheck() As Boolean
        ' Any result of 0 or more from DefinfileToMultiFileCheck, called with 0 and an empty
        ' string, counts as being related to a multi-summary file.
        If appclass.cMDoc.DefinfileToMultiFileCheck(0, "") >= 0 Then
            ' The message is a fixed Japanese string shown with only an OK button and no caption,
            ' unlike the localized MSG_ messages used elsewhere in this class.
            MsgBox("マルチ集計関連ファイルです。変更できません。", MsgBoxStyle.OkOnly)
            MultiFileCheck = True
        End If
    End Function
End Class
