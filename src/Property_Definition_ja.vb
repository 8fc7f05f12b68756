' Presents the current definition document's settings as properties in a PropertyGrid, grouped by
' Category attributes into basic, aggregation, format and other settings. Each getter reads from
' appclass.cNowDoc, often turning a stored index into display text through PropertyUtility, and
' each setter converts the chosen text back and writes it. Some setters store nothing and instead
' open a modal dialog placed near the mouse cursor by GetFormLocation. Other setters are guarded:
' MultiFileCheck blocks changes to multi-file aggregation files, OperationControlGroup(5) blocks
' format changes, and range checks show a message instead of storing. All state lives in the
' shared appclass object, so the constructor must receive it before the grid reads any property.
Option Strict Off
Option Explicit On
Imports System.ComponentModel


<System.ComponentModel.TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_Definition_ja

    ''' <summary>
    ''' Shared add-in object through which every property reaches the current document (cNowDoc),
    ''' resource strings (cSub), helper dialogs and the property grid itself; assigned once in the
    ''' constructor.
    ''' </summary>
    Dim appclass As AddinDatalizerClass
    ''' <summary>
    ''' Converter between the numeric codes stored in the document and the display names the grid
    ''' lists; built from the same appclass, so both fields read the same application state.
    ''' </summary>
    Dim proutil As PropertyUtility

    ''' <summary>
    ''' Every member depends on both fields, so an instance is usable only when it is built with a
    ''' live app object.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
        proutil = New PropertyUtility(app)

    End Sub

    ''' <summary>
    ''' Computes where a helper dialog should open: at the cursor's position inside the property
    ''' grid, added to the property dialog's location, then pushed left and up so the dialog fits on
    ''' the primary screen; returns the X and Y values in a two-element array.
    ''' </summary>
    Private Function GetFormLocation(ByVal frm As Form) As Int32()

        ' Index 0 receives X and index 1 receives Y; callers read them in that order.
        Dim pp(1) As Int32
        Dim pos1 As System.Drawing.Point

        ' グリッドポイントを取得
        pos1 = appclass.frmPropertyDialog.PropertyGrid0.PointToClient(System.Windows.Forms.Cursor.Position)

        ' Outer position of the property dialog, which the cursor's grid-relative point is added
        ' to below.
        Dim locX As Int32 = appclass.frmPropertyDialog.Location.X
        Dim locY As Int32 = appclass.frmPropertyDialog.Location.Y
        Dim pointX As Int32 = pos1.X
        Dim pointY As Int32 = pos1.Y
        Dim gapX As Int32 = 0
        Dim gapY As Int32 = 0
        ' Only the primary screen size is used, so placement is limited to that screen's width and
        ' height.
        Dim scrsizeX As Int32 = appclass.cSub.PrimaryScreenWidth
        Dim scrsizeY As Int32 = appclass.cSub.PrimaryScreenHeight
        Dim formSizeX As Int32 = frm.Width
        Dim formSizeY As Int32 = frm.Height


        ' 座標がはみ出る場合、座標補正
        gapX = scrsizeX - (locX + pointX + formSizeX)
        ' A positive gap means the dialog already fits horizontally; clamping to zero makes the
        ' correction only ever shift left, never right. Example: screen 1920, locX 1200, pointX
        ' 500, width 400 gives 1920-2100 = -180, so X = 1520 and the right edge lands at 1920.
        If gapX > 0 Then
            gapX = 0
        End If

        ' Same fit test for height. Example: screen 1080, locY 600, pointY 300, height 300 gives
        ' 1080-1200 = -120.
        gapY = scrsizeY - (locY + pointY + formSizeY)
        If gapY > 0 Then
            gapY = 0
        Else
            ' When the dialog overflows, it is moved a further 35 pixels up; in the example above
            ' the gap becomes -155, so Y = 745 and the bottom edge sits at 1045 rather than
            ' exactly at 1080.
            gapY = gapY - 35
        End If

        ' フォーム出力座標をセット
        pp(0) = locX + pointX + gapX
        ' With no overflow both gaps are 0, so the dialog opens at the cursor position as
        ' computed.
        pp(1) = locY + pointY + gapY

        Return pp

    End Function

    ''' <summary>
    ''' Returns True when the current definition file belongs to a multi-file aggregation, after
    ''' telling the user it cannot be changed; callers then leave the setter without storing
    ''' anything.
    ''' </summary>
    Private Function MultiFileCheck() As Boolean
        'マルチファイルのサブ集計からの呼び出し条件設定は不可
        Dim pMFileI As Integer
        Dim pMFileTitle As String

        pMFileTitle = ""
        ' A result of 0 or more counts as a multi-file match; any negative result lets the edit
        ' continue.
        pMFileI = appclass.cMDoc.DefinfileToMultiFileCheck(0, pMFileTitle)

        ' The message is shown here, so callers only need to exit on True.
        If pMFileI >= 0 Then
            MsgBox("マルチ集計関連ファイルです。変更できません。")
            Return True

        Else
            Return False
        End If
    End Function


#Region "定義項目"

    '===============================================
    ' カテゴリ []==基本設定==[]   
    '===============================================

    '項目<集計表を表示するシート名>
    <Category("1.基本設定"),
    PropertyDisplayName("A 表示シート"),
    Description("集計表を表示するシート名"),
    [ReadOnly](False), TypeConverter(GetType(TypeConverter_Select))> Property Sheet() As String
        Get
            ' Displayed value is always the stored sheet name; the special selection entry is
            ' handled only in the setter.
            Return appclass.cNowDoc.GetDspSheetName
        End Get
        Set(ByVal Value As String)
            Dim rtn As Boolean
            Dim cSheet As String

            ' Text of resource COMMON_023, a list entry offered by TypeConverter_Select; choosing
            ' it opens the sheet dialog instead of being saved as a sheet name.
            cSheet = appclass.cSub.GetDrsumString("COMMON_023")

            ' Any other text is treated as a sheet name typed by the user.
            If Not Value.Equals(cSheet) Then
                'シート名
                If MultiFileCheck() Then
                    Exit Property
                End If
                ' When SheetNameCheck rejects the name, the setter exits and the previous sheet
                ' name stays stored.
                rtn = appclass.cSub.SheetNameCheck(1, Value)
                If rtn = False Then
                    Exit Property
                End If
                ' Reached only after the multi-file and name checks both pass.
                appclass.cNowDoc.SetDspSheetName(Value)

            Else
                'シート選択
                Dim p(1) As Int32

                If MultiFileCheck() Then
                    Exit Property
                End If
                ' The dialog applies its own result; this setter writes nothing to the document
                ' after it closes.
                Dim frmT As SheetSelectDialog = New SheetSelectDialog(appclass)

                ' Position must be computed before showing, because GetFormLocation reads the
                ' dialog's width and height.
                p = GetFormLocation(frmT)
                frmT.Location = New System.Drawing.Point(p(0), p(1))

                ' Using disposes the dialog once the modal call returns.
                Using frmT
                    frmT.ShowDialog()
                End Using
            End If


        End Set
    End Property

    '項目<集計表の表示開始セル名>
    <Category("1.基本設定"), _
    PropertyDisplayName("B セル表示開始基点"), _
    Description("集計表の表示開始セル名"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter20))> Property StartKiten() As String
        Get
            ' The grid shows the stored start cell; the COMMON_038 entry in the list exists only
            ' as a trigger in the setter.
            Return appclass.cNowDoc.GetStartkiten
        End Get
        Set(ByVal Value As String)
            Dim selectCellSession As String()
            Dim selectCellSet As String
            Dim rtn As Boolean

            ' Checked first, so neither branch below can change a multi-file definition.
            If MultiFileCheck() Then
                Exit Property
            End If

            ' Choosing the COMMON_038 entry starts an interactive cell selection in Excel, seeded
            ' with the current start cell.
            If appclass.cSub.GetDrsumString("COMMON_038").Equals(Value) Then
                'セル選択
                Try
                    selectCellSet = ""
                    ' Any exception from the selection, split or check is swallowed by the empty
                    ' Catch, leaving the stored start cell unchanged.
                    selectCellSet = appclass.cmdutil.ExcelCellSelect(appclass.cNowDoc.GetStartkiten)

                    ' The selection may come back as a range; only the part before the colon is
                    ' kept. Example: "B3:D10" becomes "B3", and "B3" with no colon stays "B3".
                    selectCellSession = Split(selectCellSet, ":")
                    ' The chosen cell is validated the same way as a typed one before it is
                    ' stored.
                    rtn = appclass.cSub.CellNoInputCheck(1, selectCellSession(0))
                    If rtn Then
                        appclass.cNowDoc.SetStartkiten(selectCellSession(0))

                    End If

                Catch ex As Exception
                End Try
            Else
                ' Typed text is validated with the same CellNoInputCheck call and is stored only
                ' when the check passes.
                rtn = appclass.cSub.CellNoInputCheck(1, Value)
                If rtn Then
                    appclass.cNowDoc.SetStartkiten(Value)
                End If


            End If
            ' Runs after either branch, including a rejected value, so the grid re-reads the
            ' getter and shows what is actually stored.
            appclass.frmPropertyDialog.PropertyGrid0.Refresh()

        End Set
    End Property

    '項目<集計表の取得最大行数>
    <Category("1.基本設定"), _
    PropertyDisplayName("C 取得行数"), _
    Description("集計表の取得最大行数(シートに複数の集計表を表示する場合はシートクリアの範囲条件)"), _
    [ReadOnly](False)> _
    Property SizeLow() As Integer
        Get
            ' Stored maximum row count for the aggregation table.
            Return appclass.cNowDoc.GetSizeLow()
        End Get
        Set(ByVal value As Integer)

            ' Multi-file definitions keep their size; the range check below is skipped entirely.
            If MultiFileCheck() Then
                Exit Property
            End If

            ' Accepted range is 1 to RowCountMax; 0, negatives and anything larger are rejected
            ' and the stored value is kept. The message shown depends on the Excel application
            ' mode (MSG_272 or MSG_271).
            If 0 < value And value <= appclass.cSub.RowCountMax Then
                appclass.cNowDoc.SetSizeLow(value)
            Else
                ' The mode only selects which message text is used; the accepted limit stays the
                ' same.
                If ExcelApi.GetExcelAppMode(appclass) Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_272"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_271"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                End If
            End If
        End Set
    End Property

    '項目<集計表の取得最大列数>
    <Category("1.基本設定"), _
    PropertyDisplayName("D 取得列数"), _
    Description("集計表の取得最大列数(シートに複数の集計表を表示する場合はシートクリアの範囲条件)"), _
    [ReadOnly](False)> _
    Property SizeColumn() As Integer
        Get
            ' Stored maximum column count, the counterpart of SizeLow.
            Return appclass.cNowDoc.GetSizeColumn()
        End Get
        Set(ByVal value As Integer)

            If MultiFileCheck() Then
                Exit Property
            End If


            ' Accepted range is 1 to ColumnCountMax; out-of-range values leave the stored value as
            ' is and show MSG_274 or MSG_273 depending on the Excel mode.
            If 0 < value And value <= appclass.cSub.ColumnCountMax Then
                appclass.cNowDoc.SetSizeColumn(value)
            Else
                If ExcelApi.GetExcelAppMode(appclass) Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_274"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_273"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                End If
            End If
        End Set
    End Property

    '項目<集計表の表示確認ダイアログを表示する条件行数 (0行の場合は、無条件に表示されます)>
    <Category("1.基本設定"), _
    PropertyDisplayName("E 表示確認件数"), _
    Description("集計表の表示確認ダイアログを表示する条件行数 (0行の場合は、無条件に表示されます)"), _
    [ReadOnly](False)> _
    Property SheetDispWaitGyo() As Integer
        Get
            ' Row threshold for the display confirmation dialog; 0 means the dialog is always
            ' shown.
            Return appclass.cNowDoc.GetSheetDispWaitGyo
        End Get
        Set(ByVal value As Integer)
            ' Accepts 0 (always show) up to RowCountMax, with the same messages as the row size.
            If 0 <= value And value <= appclass.cSub.RowCountMax Then
                ' Unlike SizeLow and SizeColumn, this setter does not call MultiFileCheck, so it
                ' can still be changed for multi-file definitions.
                appclass.cNowDoc.SetSheetDispWaitGyo(value)
            Else
                If ExcelApi.GetExcelAppMode(appclass) Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_272"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_271"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                End If
            End If
        End Set
    End Property

    '項目<定義ファイルを使用できる権限グループ名>
    <Category("1.基本設定"), _
    PropertyDisplayName("F グループ"), _
    Description("定義ファイルを使用できる権限グループ名"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter_Select))> Property GroupName() As String
        Get
            ' Stored permission group name.
            Return appclass.cNowDoc.GetGroupName()
        End Get
        Set(ByVal Value As String)
            'Grouper Dialog
            Dim selectCellSet As String = String.Empty

            ' The value chosen in the grid is ignored; the group list dialog opens with the
            ' current group and its return value becomes the new group.
            selectCellSet = appclass.frmUtility.ShowGroupListDialog(appclass.cNowDoc.GetGroupName)

            ' Whatever the dialog returns is stored without further checks.
            appclass.cNowDoc.SetGroupName(selectCellSet)

        End Set
    End Property


    '項目<シートクリア方法>
    <Category("1.基本設定"), _
    PropertyDisplayName("G シートクリア方法"), _
    Description(""), _
    TypeConverter(GetType(TypeConverter_SheetClearType)), [ReadOnly](False)> _
    Property SheetClearType() As String

        Get
            ' The stored code is turned into its display name; the setter below maps the name back
            ' to a code.
            Return proutil.GetSheetClearTypeToName(appclass.cNowDoc.GetSheetClearType())
        End Get
        Set(ByVal value As String)
            ' Same conversion in reverse, so the grid text and the stored code stay in step.
            appclass.cNowDoc.SetSheetClearType(proutil.GetSheetClearTypeToIndex(value))
        End Set
    End Property


    '===============================================
    ' カテゴリ []==集計設定==[]   
    '===============================================

    '項目<集計表の合計表示するかどうか>
    <Category("2.集計設定"), _
    PropertyDisplayName("A 合計表示区分"), _
    Description("集計表の合計表示するかどうか"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter07))> Property TotalDispId() As String
        Get
            ' Stored code is turned into display text through GetName3; the setter uses the
            ' matching GetIndex3.
            Return proutil.GetName3(appclass.cNowDoc.GetTotalDispId)
        End Get
        Set(ByVal Value As String)
            ' The new code is stored first, because the calls below apply the total display
            ' setting afterwards.
            appclass.cNowDoc.SetTotalDispId(proutil.GetIndex3(Value))

            ' SetAllSumDisplay is called once for 1 and once for 2 so that both values pick up the
            ' new setting.
            For i As Integer = 1 To 2
                appclass.frmUtility.SetAllSumDisplay(i)
            Next
        End Set
    End Property


    '項目<集計表の合計表記にデータ名を添付する>
    <Category("2.集計設定"), _
    PropertyDisplayName("B 前置文字列"), _
    Description("集計表の合計表記にデータ名を添付する(データ/合計)"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter08))> Property TotalDisp() As String
        Get
            ' Display text and stored code are converted with the GetName2/GetIndex2 pair.
            Return proutil.GetName2(appclass.cNowDoc.GetTotalDisp)
        End Get
        Set(ByVal Value As String)
            ' Only the code converted by GetIndex2 is stored, not the display text.
            appclass.cNowDoc.SetTotalDisp(proutil.GetIndex2(Value))
        End Set
    End Property


    '項目<集計表の集計項目タイトルを行または列側に配置する>
    <Category("2.集計設定"), _
    PropertyDisplayName("C 集計タイトルの配置方向"), _
    Description("集計表の集計項目タイトルを行または列側に配置する"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter09))> Property SyuukeiLayout() As String
        Get
            ' Title layout is converted with the GetName4/GetIndex4 pair.
            Return proutil.GetName4(appclass.cNowDoc.GetSyuukeiLayout)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetSyuukeiLayout(proutil.GetIndex4(Value))
        End Set
    End Property

    '項目<集計の展開数・展開方向を設定する>
    <Category("2.集計設定"), _
    PropertyDisplayName("D 集計の展開"), _
    Description("集計の展開数・展開方向を設定する"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter_Select))> _
    Property SyuukeiGyoArrangement() As String
        Get
            ' Builds a read-only summary "label,count"; changes go through the dialog in the
            ' setter.
            Dim rtn As String = String.Empty


            ' A positive row count takes precedence over the column count. Example: row count 3
            ' shows PROP_042 text plus ",3"; row count 0 with column count 2 shows PROP_043 text
            ' plus ",2".
            If appclass.cNowDoc.GetSyuukeiGyoSuu() > 0 Then
                rtn = appclass.cSub.GetDrsumString("PROP_042") & "," & appclass.cNowDoc.GetSyuukeiGyoSuu()
            Else
                rtn = appclass.cSub.GetDrsumString("PROP_043") & "," & appclass.cNowDoc.GetSyuukeiRetuSuu()
            End If

            Return rtn
        End Get
        Set(ByVal Value As String)
            Dim p(1) As Int32

            ' The arrangement dialog makes the change itself; the grid value passed in is not
            ' used.
            Dim frmT As TotalArrangementDirectionDialog = New TotalArrangementDirectionDialog(appclass)

            p = GetFormLocation(frmT)
            frmT.Location = New System.Drawing.Point(p(0), p(1))

            Using frmT
                frmT.ShowDialog()
            End Using
        End Set
    End Property

    '項目<集計表の合計行を上または下配置にする>
    <Category("2.集計設定"), _
    PropertyDisplayName("E 合計の行配置方向"), _
    Description("集計表の合計行を上または下配置にする"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter10))> Property SyuukeiGSortCId1() As String
        Get
            ' Total row position is converted with the GetName5/GetIndex5 pair.
            Return proutil.GetName5(appclass.cNowDoc.GetSyuukeiGSortCId1)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetSyuukeiGSortCId1(proutil.GetIndex5(Value))
        End Set
    End Property

    '項目<集計表の合計列を左または右配置にする>
    <Category("2.集計設定"), _
    PropertyDisplayName("F 合計の列配置方向"), _
    Description("集計表の合計列を左または右配置にする"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter11))> Property SyuukeiRSortCId1() As String
        Get
            ' Total column position is converted with the GetName6/GetIndex6 pair.
            Return proutil.GetName6(appclass.cNowDoc.GetSyuukeiRSortCId1)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetSyuukeiRSortCId1(proutil.GetIndex6(Value))
        End Set
    End Property


    '項目<集計表のグループサプレス>
    <Category("2.集計設定"), _
    PropertyDisplayName("G グループサプレス"), _
    Description("集計表のグループサプレス"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter01))> Property GroupSup() As String
        Get
            ' Group suppress is converted with the GetName1/GetIndex1 pair, the same pair used by
            ' several yes/no style items below.
            Return proutil.GetName1(appclass.cNowDoc.GetGroupSup)
        End Get
        Set(ByVal Value As String)
            ' Stored before the loop so SetAllGroupSapuresu, called for 1 and then 2, works from
            ' the new value.
            appclass.cNowDoc.SetGroupSup(proutil.GetIndex1(Value))
            For i As Integer = 1 To 2
                appclass.frmUtility.SetAllGroupSapuresu(i)
            Next
        End Set
    End Property

    '項目<集計表の表示後にウィンドウ枠を自動固定するかの設定>
    <Category("2.集計設定"), _
    PropertyDisplayName("H ウィンドウ枠の自動固定"), _
    Description("集計表の表示後にウィンドウ枠を自動固定するかの設定"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter_Select))> Property FreezePanes() As String
        Get
            Dim rtn As String = String.Empty
            Dim cnv As String
            Dim cnv2() As String

            ' The freeze panes setting is stored as comma-separated text whose first field decides
            ' which label is shown.
            cnv = appclass.cNowDoc.GetFreezePanes
            ' When the first field is "0" the code also reads a second field, so the stored text
            ' needs at least one comma in that case.
            cnv2 = cnv.Split(","c)

            ' Example: "0,B3" shows COMMON_033 text plus ",B3", "0," shows the COMMON_033 text
            ' alone, and any other first field such as "1" shows COMMON_034 text.
            If cnv2(0).Equals("0") Then
                rtn = appclass.cSub.GetDrsumString("COMMON_033")
                If cnv2(1).Length > 0 Then
                    rtn = rtn & "," & cnv2(1)
                End If

            Else
                ' Any first field other than "0" gives this label, and the remaining fields are
                ' not shown.
                rtn = appclass.cSub.GetDrsumString("COMMON_034")
            End If

            Return rtn
        End Get
        Set(ByVal Value As String)
            Dim p(1) As Int32

            ' The window frame dialog applies the change itself; the setter writes nothing.
            Dim frmT As WindowFrameDialog = New WindowFrameDialog(appclass)

            p = GetFormLocation(frmT)
            ' With a Manual start position, ShowDialog uses the Location assigned next instead of
            ' a position chosen by Windows Forms.
            frmT.StartPosition = FormStartPosition.Manual
            frmT.Location = New System.Drawing.Point(p(0), p(1))

            Using frmT
                frmT.ShowDialog()
            End Using
        End Set
    End Property

    '項目<集計表の上方に定義ファイルの定義名を表示するかどうか>
    <Category("2.集計設定"), _
    PropertyDisplayName("I 定義名表示"), _
    Description("集計表の上方に定義ファイルの定義名を表示するかどうか"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter01))> Property TitleDisp() As String
        Get
            ' Title display is converted with the GetName9/GetIndex9 pair.
            Return proutil.GetName9(appclass.cNowDoc.GetTitleDisp)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetTitleDisp(proutil.GetIndex9(Value))
        End Set
    End Property

    '項目<集計表の上方に検索条件条件式に表示するかどうか>
    <Category("2.集計設定"), _
    PropertyDisplayName("J 検索条件式の表示"), _
    Description("集計表の上方に検索条件条件式に表示するかどうか"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter01))> Property ConditionDisplay() As String
        Get
            ' Search condition display is stored through the Kensaku accessors and converted with
            ' GetName1/GetIndex1.
            Return proutil.GetName1(appclass.cNowDoc.GetKensakuDisp)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetKensakuDisp(proutil.GetIndex1(Value))
        End Set
    End Property

    '項目<集計セル数制限>
    <Category("2.集計設定"), _
    PropertyDisplayName("K 制限数"), _
    Description("'L 集計セル数制限'が'する'の場合、データ取得件数を設定する"), _
    [ReadOnly](False)> _
    Property MdiFirstSumSize() As Integer
        Get
            ' Limit on fetched data, used when item L is set to limit.
            Return appclass.cNowDoc.GetMdiFirstSumSize()
        End Get
        Set(ByVal value As Integer)

            ' Values of -1 and above are stored, including -1 and 0; anything below -1 shows
            ' MSG_275 and keeps the previous limit.
            If value < -1 Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_275"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            Else
                appclass.cNowDoc.SetMdiFirstSumSize(value)
            End If

        End Set
    End Property


    '項目<集計セル数制限するかどうか>
    <Category("2.集計設定"), _
    PropertyDisplayName("L 集計セル数制限"), _
    Description("データ取得件数を制限し、上位の集計結果のみ表示するかどうか"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter23))> Property MdiFirstSumMode() As String
        Get
            ' Whether the limit is applied; the mode code is converted to and from its name.
            Return proutil.GetMdiFirstSumModeToName(appclass.cNowDoc.GetMdiFirstSumMode)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetMdiFirstSumMode(proutil.GetMdiFirstSumModeToIndex(Value))
        End Set
    End Property

    '項目<空白行または列の表示>
    <Category("2.集計設定"), _
    PropertyDisplayName("M 空白行または列の表示"), _
    Description("[しない]:集計タイトルが配置されている方向の集計データが全て空白またはゼロの場合に、集計データの内容を非表示にします(集計タイトルが行方向に配置されている場合は行が非表示になります)。[する]:集計データが空白またはゼロの場合も表示します。"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter02))> Property SequenceBlankDeletion() As String
        Get
            ' Blank row/column display is stored through the ColSpaceDisp accessors.
            Return proutil.GetSequenceBlankDeletionToName(appclass.cNowDoc.GetColSpaceDisp)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetColSpaceDisp(proutil.GetSequenceBlankDeletionToIndex(Value))
        End Set
    End Property

    '項目 <外部ＤＢマスタなどの参照エラー時の対処を指定する>
    <Category("2.集計設定"), _
     PropertyDisplayName("N 外部ＤＢ取得エラー時の対処"), _
     Description("外部マスタ参照・外部連携項目のＤＢ取得エラー時の対処方法"), _
     [ReadOnly](False), TypeConverter(GetType(TypeConverter22))> Property ExtErrorAction() As String
        Get
            ' External DB error handling is converted with the ExtErrorAction name/index pair.
            Return proutil.GetExtErrorActionToName(appclass.cNowDoc.GetExtErrorAction)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetExtErrorAction(proutil.GetExtErrorActionToIndex(Value))
        End Set
    End Property

    'フォームスコープのプロパティー  Datalizer Ver.3.1 追加
    <Category("2.集計設定"), _
     PropertyDisplayName("O ドリルスルーCSV出力エンコード"), _
     Description(""), _
     [ReadOnly](False), TypeConverter(GetType(TypeConverter_CsvEncodeType))> _
    Public Property CsvEncodeType() As String
        Get
            ' CSV encoding for drill-through output is converted to and from its name.
            Return proutil.GetCsvEncodeTypeToName(appclass.cNowDoc.GetCsvEncodeType)
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetCsvEncodeType(proutil.GetCsvEncodeTypeToIndex(value))
        End Set
    End Property

    '項目 < ソート基準を指定する >
    <Category("2.集計設定"), _
     PropertyDisplayName("P ソート基準"), _
     Description(""), _
     TypeConverter(GetType(TypeConverter_MdiSortBase)), _
     [ReadOnly](False)> _
    Property MdiSortBase() As String
        Get
            ' Sort basis is converted to and from its name.
            Return proutil.GetMdiSortBaseToName(appclass.cNowDoc.GetMdiSortBase)
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetMdiSortBase(proutil.GetMdiSortBaseToIndex(value))
        End Set
    End Property

    ' 項目<総合計表示名称>
    <Category("2.集計設定"), _
    PropertyDisplayName("Q 総合計"), _
    Description(""), _
    [ReadOnly](False)> _
    Property GrundTotalDispData() As String
        Get
            ' Display text used for the grand total.
            Return appclass.cNowDoc.GetGrundTotalDispData
        End Get
        Set(ByVal Value As String)
            ' 入力文字エラーチェック
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then Exit Property

            ' Reached only when CheckInputDisplayName returned False; a True result exits first
            ' and the old text stays stored.
            appclass.cNowDoc.SetGrundTotalDispData(Value)
        End Set
    End Property

    ' 項目<項目合計表示名称>
    <Category("2.集計設定"), _
    PropertyDisplayName("R 項目合計"), _
    Description(""), _
    [ReadOnly](False)> _
    Property TotalDispData() As String
        Get
            Return appclass.cNowDoc.GetTotalDispData
        End Get
        Set(ByVal Value As String)
            '入力文字エラーチェック
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then Exit Property

            ' Same input check as the grand total name, so invalid text is never stored.
            appclass.cNowDoc.SetTotalDispData(Value)
        End Set
    End Property

    ' 項目<NULLの表示文字 NULL文字を代替する場合に設定>
    <Category("2.集計設定"), _
    PropertyDisplayName("S NULL表示文字"), _
    Description("NULLの表示用置き換え文字を指定する"), _
    [ReadOnly](False)> _
    Property NullDispReplace() As String
        Get
            Return appclass.cNowDoc.GetNullDispReplace
        End Get
        Set(ByVal Value As String)
            '入力文字エラーチェック
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then Exit Property

            ' Replacement text shown for NULL values, guarded by the same input check.
            appclass.cNowDoc.SetNullDispReplace(Value)
        End Set
    End Property

    '項目 < 計算方向を指定する >
    <Category("2.集計設定"), _
    PropertyDisplayName("T Datalizer事後計算の計算方向"), _
    Description(""), [ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_CalcDirection))> _
    Property CalcDirection() As String
        Get
            ' Post-calculation direction is converted to and from its name.
            Return proutil.GetCalcDirectionToName(appclass.cNowDoc.GetCalcDirection)
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetCalcDirection(proutil.GetCalcDirectionToIndex(value))
        End Set
    End Property


    '===============================================
    ' カテゴリ []==書式設定==[]   
    '===============================================
    '項目<基本書式を設定する>
    <Category("3.書式設定"), PropertyDisplayName("A 基本書式"), _
    Description("セルの書式は基本書式設定のみ行う"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter16))> Property BaseEditToName() As String
        Get
            ' Every setter in the format category begins with the same OperationControlGroup(5)
            ' guard.
            Return proutil.GetBaseEditToName(appclass.cNowDoc.GetBaseEdit)
        End Get
        Set(ByVal Value As String)

            ' When group 5 operations are restricted, MSG_198 is shown and the setter exits before
            ' storing anything.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If


            ' Reached only when format operations are allowed.
            appclass.cNowDoc.SetBaseEdit(proutil.GetBaseEditToIndex(Value))
        End Set
    End Property

    '項目<行のセル書式を一括で行う(基本書式が無効時)>
    <Category("3.書式設定"), PropertyDisplayName("B 行一括書式"), _
    Description("行のセル書式を一括で行う(基本書式が無効時)"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter01))> Property JSyoshikiAll() As String
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetJSyoshikiAll)
        End Get
        Set(ByVal Value As String)

            ' Same restriction guard as the base format; the row format flag is stored only when
            ' it passes.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetJSyoshikiAll(proutil.GetIndex1(Value))
        End Set
    End Property

    '項目<列のセル書式を一括で行う(基本書式が無効時)>
    <Category("3.書式設定"), PropertyDisplayName("C 列一括書式"), _
    Description("列のセル書式を一括で行う(基本書式が無効時)"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter01))> Property CSyoshikiAll() As String
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetCSyoshikiAll)
        End Get
        Set(ByVal Value As String)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetCSyoshikiAll(proutil.GetIndex1(Value))
        End Set
    End Property

    '項目<集計のセル書式を一括で行う(基本書式が無効時)>
    <Category("3.書式設定"), PropertyDisplayName("D 集計一括書式"), _
    Description("集計のセル書式を一括で行う(基本書式が無効時)"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter01))> Property SSyoshikiAll() As String
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetSSyoshikiAll)
        End Get
        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetSSyoshikiAll(proutil.GetIndex1(Value))
        End Set
    End Property

    '項目<合計のセル書式を別で行う(基本書式が無効時)>
    <Category("3.書式設定"), PropertyDisplayName("E 合計書式"), _
    Description("合計のセル書式を別で行う(基本書式が無効時)"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter01))> Property GSyoshiki() As String
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetGSyoshiki)
        End Get
        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetGSyoshiki(proutil.GetIndex1(Value))
        End Set
    End Property


    '項目<集計データの小数点桁数設定(基本書式が有効時)>
    <Category("3.書式設定"), PropertyDisplayName("F 小数点の桁数"), _
    Description("集計データの小数点桁数設定(基本書式が有効時)"), _
    [ReadOnly](False)> _
    Property SyosuuKeta() As Integer
        Get
            Return appclass.cNowDoc.GetSyosuuKeta

        End Get
        Set(ByVal value As Integer)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            ' Accepts 0 to 6 decimal places. Example: 2 stores the display flag True and 2 digits.
            If 0 <= value And value <= 6 Then
                appclass.cNowDoc.SetSyosuuDisp(True)
                appclass.cNowDoc.SetSyosuuKeta(value)
            Else

                ' Out-of-range input is not simply ignored: after MSG_201 the display flag is
                ' turned off and the digits reset to 0. For example, 7 stores False and 0.
                MsgBox(appclass.cSub.GetDrsumString("MSG_201"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                appclass.cNowDoc.SetSyosuuDisp(False)
                appclass.cNowDoc.SetSyosuuKeta(0)
            End If
        End Set
    End Property

    '項目<集計データの小数点表示設定(基本書式が有効時)>
    <Category("3.書式設定"), _
    PropertyDisplayName("G 小数点の表示"), _
    Description("集計データの小数点表示設定(基本書式が有効時)"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter12))> _
    Property SyosuuType() As String
        Get
            ' Decimal display type is converted with the GetName7/GetIndex7 pair after the format
            ' guard.
            Return proutil.GetName7(appclass.cNowDoc.GetSyosuuType)
        End Get
        Set(ByVal value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetSyosuuType(proutil.GetIndex7(value))
        End Set
    End Property

    '項目<列/集計データ/合計のセルの基準(基本書式が無効時)>
    <Category("3.書式設定"), PropertyDisplayName("H セル幅の優先"), _
    Description("列/集計データ/合計のセルの基準(基本書式が無効時)"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter15))> Property SyoShikiKetaId() As String
        Get
            ' Cell width priority is converted to and from its name, with the same format guard in
            ' the setter.
            Return proutil.GetSyoShikiKetaIdToName(appclass.cNowDoc.GetSyoShikiKetaId)
        End Get
        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetSyoShikiKetaId(proutil.GetSyoShikiKetaIdToIndex(Value))
        End Set
    End Property
    '項目<集計データ/合計セルの表示形式の基準(基本書式が無効時)>
    <Category("3.書式設定"), _
    PropertyDisplayName("I  合計表示形式の優先"), _
    Description("集計データ/合計セルの表示形式の基準(基本書式が無効時)"), _
    [ReadOnly](False), _
    TypeConverter(GetType(TypeConverter14))> Property TotalDispSet() As String
        Get
            ' Total display format priority is converted to and from its name, with the same
            ' format guard in the setter.
            Return proutil.GetTotalDispSetToName(appclass.cNowDoc.GetTotalDispSet)
        End Get
        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            appclass.cNowDoc.SetTotalDispSet(proutil.GetTotalDispSetToIndex(Value))
        End Set
    End Property

    '===============================================
    ' カテゴリ []==その他==[]   
    '===============================================
    '項目<集計表を表示後に実行するマクロ名>
    <Category("4.その他"), PropertyDisplayName("A マクロ定義"), _
    Description("集計表を表示後に実行するマクロ名"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter21))> Property MacroName() As String
        Get
            ' Shows the stored macro name; setting it opens the macro dialog.
            Return appclass.cNowDoc.GetMacroName
        End Get
        Set(ByVal Value As String)
            ' Macro Dialog
            Dim p(1) As Int32

            ' The macro dialog stores the chosen macro itself; the grid value passed to the setter
            ' is not used.
            Dim frmT As MacroDialog = New MacroDialog(appclass)

            p = GetFormLocation(frmT)
            frmT.Location = New System.Drawing.Point(p(0), p(1))

            Using frmT
                frmT.ShowDialog()
            End Using
        End Set
    End Property

    '項目<ブック起動時の自動実行設定>
    <Category("4.その他"), PropertyDisplayName("B 自動実行"), _
    Description("ブック起動時の自動実行設定"), _
    [ReadOnly](False), TypeConverter(GetType(TypeConverter13))> Property AutoRun() As String
        Get
            ' Auto-run on workbook open is converted with the GetName10/GetIndex10 pair.
            Return proutil.GetName10(appclass.cNowDoc.GetAutoRun)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetAutoRun(proutil.GetIndex10(Value))
        End Set
    End Property

    '項目<連続実行操作時の実行設定>
    '次データ集計実行機能
    <Category("4.その他"), PropertyDisplayName("C 連続実行"), _
    Description("連続実行操作時の実行設定"), _
    TypeConverter(GetType(TypeConverter01)), [ReadOnly](False)> Property AllRun() As String
        Get
            ' Continuous-run setting is converted with the AllRun name/index pair.
            Return proutil.GetAllRunToName(appclass.cNowDoc.GetAllRun())
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetAllRun(proutil.GetAllRunToIndex(Value))
        End Set
    End Property

    '項目<集計実行後のモード設定>
    <Category("4.その他"), PropertyDisplayName("D 集計実行後モード"), _
    Description("集計実行後のモード設定"), _
    TypeConverter(GetType(TypeConverter17)), [ReadOnly](False)> Property RunExcelMode() As String
        Get
            ' Mode after running the aggregation is converted with the RunExcelMode name/index
            ' pair.
            Return proutil.GetRunExcelModeToName(appclass.cNowDoc.GetRunExcelMode())
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetRunExcelMode(proutil.GetRunExcelModeToIndex(Value))
        End Set
    End Property

    '項目<CSV出力設定>
    <Category("4.その他"), PropertyDisplayName("E 明細出力タイプ"), _
    Description("明細表を表示する際に、シート上に表示するか、CSVファイルに出力するかを指定します（行のみ配置の場合に有効）"), _
    TypeConverter(GetType(TypeConverter_CsvFileRun)), [ReadOnly](False)> _
    Property CsvFileRun() As String
        Get
            ' Detail output type (sheet or CSV file) is stored through the RowLayoutCsvFileRun
            ' accessors.
            Return proutil.GetCsvFileRunToName(appclass.cNowDoc.GetRowLayoutCsvFileRun)
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetRowLayoutCsvFileRun(proutil.GetCsvFileRunToIndex(value))
        End Set
    End Property

    '項目<Datalizer Ver3より、他システム連動時に通知処理を行うかを設定する>
    <Category("4.その他"), PropertyDisplayName("F 他システムの集計実行"), _
    Description("その他システムで集計実行許可"), _
    TypeConverter(GetType(TypeConverter01)), [ReadOnly](False)> Property UpdateControl1() As String
        Get
            ' Permission for other systems to run the aggregation is stored through the
            ' RunPermission accessors, converted with the UpdateControl name/index pair.
            Return proutil.GetUpdateControlToName(appclass.cNowDoc.GetRunPermission())
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetRunPermission(proutil.GetUpdateControlToIndex(Value))
        End Set
    End Property

#End Region

End Class
