' Exposes the settings of the current definition document to a PropertyGrid, one property per
' setting, grouped by Category attributes into basic, aggregation, format and other sections.
' Every getter reads from appclass.cNowDoc, and many pass a stored index through proutil to get
' display text; most setters convert the chosen text back to an index and write it to cNowDoc.
' Several setters check before they store. The sheet, start cell and size setters stop when
' MultiFileCheck reports a multi-file match, the format setters stop when OperationControlGroup(5)
' is true, and range checks show a resource message instead of storing. A few setters ignore the
' incoming value and open a modal dialog, placed near the cursor by GetFormLocation.
Option Explicit On

Imports System.ComponentModel

<TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_Definition_Cache_CHS

    ''' <summary>
    ''' Shared context for every member: the current document (cNowDoc), the multi-file document
    ''' (cMDoc), string and check helpers (cSub), command helpers (cmdutil) and the property dialog
    ''' that hosts the grid.
    ''' </summary>
    Private appclass As AddinDatalizerClass ' ActiveExtension参照用

    ''' <summary>
    ''' Converts between the numeric codes stored in cNowDoc and the display strings the grid shows,
    ''' through the GetXxxToName / GetXxxToIndex and GetNameN / GetIndexN pairs.
    ''' </summary>
    Private proutil As PropertyUtility

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="app"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal app As AddinDatalizerClass)

        ' Every getter and setter dereferences appclass without a Nothing check, so app must be a
        ' live instance before the grid reads any property.
        appclass = app
        proutil = New PropertyUtility(app)

    End Sub

    '  基本設定
    ''' <summary>
    ''' 集計表を表すシート名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("1.基本设置"), _
	   TypeConverter(GetType(TypeConverter_Select)), _
	   Description("用于表示统计表的工作表名"), _
       PropertyDisplayName("A 表示工作表"), _
       [ReadOnly](False)> _
    Public Property Sheet() As String
        Get
            Return appclass.cNowDoc.GetDspSheetName
        End Get
        Set(ByVal Value As String)

            ' The setter has two paths. If the grid passes the localized "select" entry (resource
            ' COMMON_023), a sheet chooser dialog opens; any other string is treated as a typed
            ' sheet name.
            If Value.Equals(appclass.cSub.GetDrsumString("COMMON_023")) Then

                ' 選択の場合

                Dim pos(1) As Integer
                Dim frmForm As Form

                ' This check runs for the dialog and for a typed sheet name.
                If MultiFileCheck() Then
                    Return
                End If

                ' In this path the setter writes nothing to cNowDoc itself, and Value is not
                ' stored.
                frmForm = New SheetSelectDialog(appclass)
                pos = GetFormLocation(frmForm)
                frmForm.Location = New System.Drawing.Point(pos(0), pos(1))
                ' Using disposes the form as soon as the modal ShowDialog returns.
                Using frmForm
                    frmForm.ShowDialog()
                End Using

            Else

                If MultiFileCheck() Then
                    Return
                End If
                ' If the name fails SheetNameCheck with mode 1, the setter returns and the stored
                ' sheet name stays as it was.
                If appclass.cSub.SheetNameCheck(1, Value) = False Then
                    Return
                End If
                appclass.cNowDoc.SetDspSheetName(Value)

            End If

        End Set
    End Property

    ''' <summary>
    ''' 集計表開始セル
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("1.基本设置"), _
       TypeConverter(GetType(TypeConverter20)), _
       Description("统计表的表示开始单元格名"), _
       PropertyDisplayName("B 单元格表示开始基点"), _
       [ReadOnly](False)> _
    Public Property StartKiten() As String
        Get
            Return appclass.cNowDoc.GetStartkiten
        End Get
        Set(ByVal Value As String)

            ' This runs before both branches. When it blocks, the method returns before the grid
            ' refresh at the end.
            If MultiFileCheck() Then
                Return
            End If

            ' A value equal to the localized COMMON_038 string means the user asked to pick the
            ' cell interactively in Excel rather than type an address.
            If appclass.cSub.GetDrsumString("COMMON_038").Equals(Value) Then

                ' 選択の場合
                Try

                    ' Any exception raised while picking, splitting or checking the selection is
                    ' caught and discarded, so the start cell keeps its previous value.
                    Dim SelectRange As String = ""
                    Dim AddressArray As String()
                    ' The current start cell is passed in as the starting selection, and the
                    ' picked range comes back as address text.
                    SelectRange = appclass.cmdutil.ExcelCellSelect(appclass.cNowDoc.GetStartkiten)
                    ' A multi-cell pick such as "B3:D10" splits into "B3" and "D10". A single-cell
                    ' pick "B3" gives a one-element array, so element 0 is the start cell in both
                    ' cases.
                    AddressArray = Split(SelectRange, ":")

                    ' Only the top-left cell of the selection is checked and stored.
                    If appclass.cSub.CellNoInputCheck(1, AddressArray(0)) Then
                        appclass.cNowDoc.SetStartkiten(AddressArray(0))
                    End If

                Catch ex As Exception
                End Try

            Else

                ' A typed address is stored only if CellNoInputCheck with mode 1 accepts it;
                ' otherwise it is silently ignored.
                If appclass.cSub.CellNoInputCheck(1, Value) Then
                    appclass.cNowDoc.SetStartkiten(Value)
                End If

            End If

            ' The grid is refreshed on every path that gets past MultiFileCheck, so it shows the
            ' stored start cell rather than the text the user typed.
            appclass.frmPropertyDialog.PropertyGrid0.Refresh()

        End Set
    End Property

    ''' <summary>
    ''' 集計表取得最大行数
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("1.基本设置"), _
        PropertyDisplayName("C 取得行数"), _
        Description("统计表的取得最大行数（在工作表中显示复数的统计表时工作表清除的范围条件）"), _
        [ReadOnly](False)> _
    Public Property SizeLow() As Integer
        Get
            Return appclass.cNowDoc.GetSizeLow
        End Get
        Set(ByVal Value As Integer)

            If MultiFileCheck() Then
                Return
            End If

            ' Accepted range is 1 through RowCountMax inclusive. For example, 0 and negative
            ' values fall to the message branch, and RowCountMax itself is stored.
            If 0 < Value And Value <= appclass.cSub.RowCountMax Then
                appclass.cNowDoc.SetSizeLow(Value)
            Else
                Dim msg As String
                ' The message key depends on the Excel application mode, MSG_272 when
                ' GetExcelAppMode is True and MSG_271 otherwise. The text comes from
                ' GetDrsumString, and MSG_000 supplies the title.
                msg = IIf(ExcelApi.GetExcelAppMode(appclass) = True, "MSG_272", "MSG_271")
                MsgBox(appclass.cSub.GetDrsumString(msg), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 集計表取得最大列数
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("1.基本设置"), _
        PropertyDisplayName("D 取得列数"), _
        Description("统计表的取得最大列数（在工作表中显示复数的统计表时工作表清除的范围条件）"), _
        [ReadOnly](False)> _
    Public Property SizeColumn() As Integer
        Get
            Return appclass.cNowDoc.GetSizeColumn
        End Get
        Set(ByVal Value As Integer)

            If MultiFileCheck() Then
                Return
            End If

            ' Same rule as the row limit, but the upper bound is ColumnCountMax: 1 through
            ' ColumnCountMax is stored, and anything else shows a message.
            If 0 < Value And Value <= appclass.cSub.ColumnCountMax Then
                appclass.cNowDoc.SetSizeColumn(Value)
            Else
                Dim msg As String
                ' The column-limit messages use their own key pair, MSG_274 and MSG_273, chosen by
                ' the same Excel mode test.
                msg = IIf(ExcelApi.GetExcelAppMode(appclass) = True, "MSG_274", "MSG_273")
                MsgBox(appclass.cSub.GetDrsumString(msg), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            End If

        End Set
    End Property

    ''' <summary>
    ''' シート表示確認値
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("1.基本设置"), _
    Description("显示统计表的显示确认对话框的条件行数（0行时为无条件显示）"), _
    PropertyDisplayName("E 表示确认件数"), _
    [ReadOnly](False)> _
     Public Property SheetDispWaitGyo() As Integer
        Get
            Return appclass.cNowDoc.GetSheetDispWaitGyo
        End Get
        Set(ByVal Value As Integer)

            ' 0 is accepted here, and anything above RowCountMax is rejected. Unlike the row and
            ' column limits, this setter does not call MultiFileCheck.
            If 0 <= Value And Value <= appclass.cSub.RowCountMax Then
                appclass.cNowDoc.SetSheetDispWaitGyo(Value)
            Else
                Dim msg As String
                ' Out-of-range values here reuse the row-limit message keys MSG_272 and MSG_271.
                msg = IIf(ExcelApi.GetExcelAppMode(appclass) = True, "MSG_272", "MSG_271")
                MsgBox(appclass.cSub.GetDrsumString(msg), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            End If

        End Set
    End Property

    ''' <summary>
    ''' グループ名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("1.基本设置"), _
       TypeConverter(GetType(TypeConverter_Select)), _
        Description("可使用定义文件的权限组名"), _
        PropertyDisplayName("F 组"), _
        [ReadOnly](False)> _
    Public Property GroupName() As String
        Get
            Return appclass.cNowDoc.GetGroupName
        End Get
        Set(ByVal Value As String)

            Dim strRet As String = String.Empty

            ' Value is ignored. The group list dialog is opened with the currently stored group
            ' name, and its return value replaces the setting.
            strRet = appclass.frmUtility.ShowGroupListDialog(appclass.cNowDoc.GetGroupName)

            ' The returned string is stored with no check in this setter.
            appclass.cNowDoc.SetGroupName(strRet)

        End Set
    End Property

    ''' <summary>
    ''' シート削除方法
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("1.基本设置"), _
   TypeConverter(GetType(TypeConverter_SheetClearType)), _
    Description(""), _
    PropertyDisplayName("G 工作表清除方法"), _
    [ReadOnly](False)> _
    Public Property SheetClearType() As String
        Get
            ' The document stores the sheet-clear method as a code, and proutil turns it into the
            ' name shown in the grid; the setter maps the chosen name back.
            Return proutil.GetSheetClearTypeToName(appclass.cNowDoc.GetSheetClearType)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetSheetClearType(proutil.GetSheetClearTypeToIndex(Value))
        End Set
    End Property

    '  集計設定
    ''' <summary>
    ''' 合計表示区分
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
        TypeConverter(GetType(TypeConverter07)), _
        Description("是否显示统计表的合计"), _
        PropertyDisplayName("A 合计表示区分"), _
        [ReadOnly](False)> _
    Public Property TotalDispId() As String
        Get
            Return proutil.GetName3(appclass.cNowDoc.GetTotalDispId)
        End Get
        Set(ByVal Value As String)

            ' The new total-display code is stored first, so the two SetAllSumDisplay calls that
            ' follow run against the updated setting.
            appclass.cNowDoc.SetTotalDispId(proutil.GetIndex3(Value))

            Dim i As Integer
            ' SetAllSumDisplay is called once with 1 and once with 2, in that order, after every
            ' change.
            For i = 1 To 2
                appclass.frmUtility.SetAllSumDisplay(i)
            Next i

        End Set

    End Property

    ''' <summary>
    ''' 合計名称表示
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
       TypeConverter(GetType(TypeConverter08)), _
       Description("统计表的合计表述中添加数据名（数据/合计）"), _
       PropertyDisplayName("B 前置字符串"), _
       [ReadOnly](False)> _
    Public Property TotalDisp() As String
        Get
            ' Getter and setter are a GetName2 / GetIndex2 pair, so the grid text and the stored
            ' code round-trip through the same mapping.
            Return proutil.GetName2(appclass.cNowDoc.GetTotalDisp)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetTotalDisp(proutil.GetIndex2(Value))
        End Set
    End Property

    ''' <summary>
    ''' シート作成方向
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
        TypeConverter(GetType(TypeConverter09)), _
        Description("配置统计表的统计项目标题配置在行一侧或列一侧"), _
        PropertyDisplayName("C 统计标题的配置方向"), _
        [ReadOnly](False)> _
    Public Property SyuukeiLayout() As String
        Get
            Dim strName As String
            ' The layout direction is stored as a code and shown through the GetName4 mapping; the
            ' setter reverses it with GetIndex4.
            strName = proutil.GetName4(appclass.cNowDoc.GetSyuukeiLayout)
            Return strName
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetSyuukeiLayout(proutil.GetIndex4(Value))
        End Set
    End Property


    ''' <summary>
    ''' 統計展開付き指定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
       Description("设置统计的展开数/展开方向"), _
       PropertyDisplayName("D 统计展开"), _
       TypeConverter(GetType(TypeConverter_Select)), _
       [ReadOnly](False)> _
    Public Property SyuukeiGyoArrangement() As String
        Get
            Dim strWork As String = String.Empty

            ' The row count wins when it is positive. For example, row count 3 shows the PROP_042
            ' text followed by ",3". With row count 0 the PROP_043 text and the column count are
            ' shown instead, for example ",2" after it.
            If appclass.cNowDoc.GetSyuukeiGyoSuu > 0 Then
                strWork = appclass.cSub.GetDrsumString("PROP_042") & "," & appclass.cNowDoc.GetSyuukeiGyoSuu
            Else
                strWork = appclass.cSub.GetDrsumString("PROP_043") & "," & appclass.cNowDoc.GetSyuukeiRetuSuu
            End If
            Return strWork
        End Get
        Set(ByVal Value As String)

            Dim pos(1) As Integer
            Dim frmForm As Form

            ' Value is ignored. The setter only shows the arrangement dialog near the cursor and
            ' stores nothing itself.
            frmForm = New TotalArrangementDirectionDialog(appclass)
            pos = GetFormLocation(frmForm)
            frmForm.Location = New System.Drawing.Point(pos(0), pos(1))
            Using frmForm
                frmForm.ShowDialog()
            End Using

        End Set

    End Property

    ''' <summary>
    ''' 合計行配置方向
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
       TypeConverter(GetType(TypeConverter10)), _
       Description("统计表的合计行配置在上方或下方"), _
       PropertyDisplayName("E 合计的行配置方向"), _
       [ReadOnly](False)> _
    Public Property SyuukeiGSortCId1() As String
        Get
            ' The row-side total position uses the GetName5 / GetIndex5 pair, and the column-side
            ' property below uses GetName6 / GetIndex6.
            Return proutil.GetName5(appclass.cNowDoc.GetSyuukeiGSortCId1)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetSyuukeiGSortCId1(proutil.GetIndex5(Value))
        End Set
    End Property

    ''' <summary>
    ''' 合計列配置方向
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
        TypeConverter(GetType(TypeConverter11)), _
        Description("统计表的合计列配置在左方或右方"), _
        PropertyDisplayName("F 合计的列配置方向"), _
        [ReadOnly](False)> _
   Public Property SyuukeiRSortCId1() As String
        Get
            Return proutil.GetName6(appclass.cNowDoc.GetSyuukeiRSortCId1)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetSyuukeiRSortCId1(proutil.GetIndex6(Value))
        End Set
    End Property


    ''' <summary>
    ''' グループ抑止
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
    TypeConverter(GetType(TypeConverter01)), _
        Description("统计表的组抑制"), _
        PropertyDisplayName("G 组抑制"), _
        [ReadOnly](False)> _
    Public Property GroupSup() As String
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetGroupSup)
        End Get
        Set(ByVal Value As String)

            ' The stored code is written before the two SetAllGroupSapuresu calls, so they see the
            ' new group suppression setting.
            appclass.cNowDoc.SetGroupSup(proutil.GetIndex1(Value))

            Dim i As Integer
            ' Called with 1 and then 2, in the same pattern as the total display setter.
            For i = 1 To 2
                appclass.frmUtility.SetAllGroupSapuresu(i)
            Next i

        End Set

    End Property

    ''' <summary>
    ''' ウィンドウ枠自動固定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
       TypeConverter(GetType(TypeConverter_Select)), _
       Description("设置是否固定统计表显示后窗口边框"), _
       PropertyDisplayName("H 窗口框架的自动固定"), _
       [ReadOnly](False)> _
    Public Property FreezePanes() As String
        Get
            Dim strret As String = String.Empty
            ' The stored freeze setting is a comma-separated string whose first field decides
            ' which label is shown.
            Dim wolk As String = appclass.cNowDoc.GetFreezePanes
            Dim str(0) As String

            ' Split gives at least one element even for an empty string, so str(0) is always
            ' present.
            str = wolk.Split(","c)

            ' When the first field is "0" the COMMON_033 label is used. In that case the stored
            ' string must contain a comma, because str(1) is read next.
            If str(0).Equals("0") Then
                strret = appclass.cSub.GetDrsumString("COMMON_033")
                ' The second field is appended only if non-empty. For example, "0,B3" shows the
                ' COMMON_033 text followed by ",B3", and "0," shows the label alone. Any first
                ' field other than "0" shows COMMON_034.
                If str(1).Length > 0 Then
                    strret = strret & "," & str(1)
                End If
            Else
                strret = appclass.cSub.GetDrsumString("COMMON_034")
            End If

            Return strret
        End Get
        Set(ByVal Value As String)

            Dim pos(1) As Integer
            Dim frmForm As Form

            ' Value is ignored. The window frame dialog is opened and the setter stores nothing
            ' itself.
            frmForm = New WindowFrameDialog(appclass)
            pos = GetFormLocation(frmForm)
            ' Manual start position makes the Location assigned next take effect when the dialog
            ' is shown.
            frmForm.StartPosition = FormStartPosition.Manual
            frmForm.Location = New System.Drawing.Point(pos(0), pos(1))
            Using frmForm
                frmForm.ShowDialog()
            End Using

        End Set

    End Property

    ''' <summary>
    ''' 定義文名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
        Description("是否在统计表的上方显示定义文件的定义名"), _
        PropertyDisplayName("I 定义名显示"), _
        TypeConverter(GetType(TypeConverter01)), _
        [ReadOnly](False)> _
    Public Property TitleDisp() As String
        Get
            ' The title display flag round-trips through the GetName9 / GetIndex9 pair.
            Return proutil.GetName9(appclass.cNowDoc.GetTitleDisp)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetTitleDisp(proutil.GetIndex9(Value))
        End Set
    End Property

    ''' <summary>
    ''' 検索条件式表示
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
        TypeConverter(GetType(TypeConverter01)), _
        Description("是否在统计表的上方显示检索条件表达式"), _
        PropertyDisplayName("J 检索条件表达式的显示"), _
        [ReadOnly](False)> _
    Public Property ConditionDisplay() As String
        Get
            ' This property reads and writes the document's Kensaku display flag through the
            ' GetName1 / GetIndex1 pair.
            Return proutil.GetName1(appclass.cNowDoc.GetKensakuDisp)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetKensakuDisp(proutil.GetIndex1(Value))
        End Set
    End Property

    ''' <summary>
    ''' シート制限数
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
        Description("""L 统计单元格限制"" 置为 ""是"" 时，设置取得数据的件数"), _
        PropertyDisplayName("K 限制数"), _
        [ReadOnly](False)> _
    Public Property MdiFirstSumSize() As Integer
        Get
            Return appclass.cNowDoc.GetMdiFirstSumSize
        End Get
        Set(ByVal Value As Integer)

            ' Any value of -1 or above is stored, including -1 and 0. Only values below -1, such
            ' as -2, show MSG_275 and leave the setting unchanged.
            If Value < -1 Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_275"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            Else
                appclass.cNowDoc.SetMdiFirstSumSize(Value)
            End If

        End Set
    End Property

    ''' <summary>
    ''' 画面読込モード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
        TypeConverter(GetType(TypeConverter23)), _
        Description("限制数据取得件数，设置是否仅显示前面部分的数据"), _
        PropertyDisplayName("L 统计单元格数限制"), _
        [ReadOnly](False)> _
    Public Property MdiFirstSumMode() As String
        Get
            ' The mode is stored as a code and shown by name, with the inverse mapping used in the
            ' setter.
            Return proutil.GetMdiFirstSumModeToName(appclass.cNowDoc.GetMdiFirstSumMode)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetMdiFirstSumMode(proutil.GetMdiFirstSumModeToIndex(Value))
        End Set
    End Property

    ''' <summary>
    ''' 行列空白削除
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
     TypeConverter(GetType(TypeConverter02)), _
        Description("[否]统计标题配置方向的统计数据全为空或者零时，不显示统计数据的内容(统计标题配置方向为行方向时,不显示行)[是]无论统计数据为空还是零时，都显示。"), _
        PropertyDisplayName("M 空行或列的显示"), _
        [ReadOnly](False)> _
    Public Property SequenceBlankDeletion() As String
        Get
            ' This property maps to the document's ColSpaceDisp setting, so the blank-deletion
            ' choice and that stored code are the same value.
            Return proutil.GetSequenceBlankDeletionToName(appclass.cNowDoc.GetColSpaceDisp)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetColSpaceDisp(proutil.GetSequenceBlankDeletionToIndex(Value))
        End Set
    End Property

    ''' <summary>
    ''' 外部データベースエラー
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
       TypeConverter(GetType(TypeConverter22)), _
       Description("获取外部主数据参照，外部联合项目的数据库时，发生错误时"), _
       PropertyDisplayName("N 获取外部数据库出错时的处理"), _
       [ReadOnly](False)> _
    Public Property ExtErrorAction() As String
        Get
            Return proutil.GetExtErrorActionToName(appclass.cNowDoc.GetExtErrorAction)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetExtErrorAction(proutil.GetExtErrorActionToIndex(Value))
        End Set
    End Property


    ''' <summary>
    ''' Drill-through CSV出力エンコード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
        TypeConverter(GetType(TypeConverter_CsvEncodeType)), _
        Description(""), _
        PropertyDisplayName("O Drill-through后CSV输出编码"), _
        [ReadOnly](False)> _
    Public Property CsvEncodeType() As String
        Get
            Return proutil.GetCsvEncodeTypeToName(appclass.cNowDoc.GetCsvEncodeType)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetCsvEncodeType(proutil.GetCsvEncodeTypeToIndex(Value))
        End Set
    End Property

    ''' <summary>
    ''' ソート方法
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
       TypeConverter(GetType(TypeConverter_MdiSortBase)), _
       Description(""), _
       PropertyDisplayName("P 排序基准"), _
       [ReadOnly](False)> _
    Public Property MdiSortBase() As String
        Get
            Return proutil.GetMdiSortBaseToName(appclass.cNowDoc.GetMdiSortBase)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetMdiSortBase(proutil.GetMdiSortBaseToIndex(Value))
        End Set
    End Property

    ''' <summary>
    ''' 総計表示データ名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
        Description(""), _
        PropertyDisplayName("Q 总计"), _
        [ReadOnly](False)> _
    Public Property GrundTotalDispData() As String
        Get
            Return appclass.cNowDoc.GetGrundTotalDispData
        End Get
        Set(ByVal Value As String)

            ' CheckInputDisplayName returning True means the text was rejected. The setter then
            ' returns and the stored name is unchanged.
            If appclass.frmUtility.CheckInputDisplayName(1, Value) = True Then
                Return
            End If

            appclass.cNowDoc.SetGrundTotalDispData(Value)

        End Set
    End Property

    ''' <summary>
    ''' 集計表示データ名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
        Description(""), _
        PropertyDisplayName("R 项目合计"), _
        [ReadOnly](False)> _
    Public Property TotalDispData() As String
        Get
            Return appclass.cNowDoc.GetTotalDispData
        End Get
        Set(ByVal Value As String)

            ' The same mode-1 name check guards the item total name; rejected text is not stored.
            If appclass.frmUtility.CheckInputDisplayName(1, Value) = True Then
                Return
            End If

            appclass.cNowDoc.SetTotalDispData(Value)

        End Set
    End Property

    ''' <summary>
    ''' NULL表示置換文字
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
        Description("指定NULL的显示用置换字符"), _
        PropertyDisplayName("S NULL表示字符"), _
        [ReadOnly](False)> _
    Public Property NullDispReplace() As String
        Get
            Return appclass.cNowDoc.GetNullDispReplace
        End Get
        Set(ByVal Value As String)

            ' The NULL replacement text goes through the same display-name check before it
            ' replaces the stored value.
            If appclass.frmUtility.CheckInputDisplayName(1, Value) = True Then
                Return
            End If

            appclass.cNowDoc.SetNullDispReplace(Value)

        End Set
    End Property

    ''' <summary>
    ''' キャッシュモード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
       Description(""), _
       TypeConverter(GetType(TypeConverter_CacheMode)), _
       PropertyDisplayName("T 缓存模式"), _
       [ReadOnly](False)> _
    Public Property CacheMode() As String
        Get
            ' The grid name comes from the cache info mode code, and the setter writes the mapped
            ' code back.
            Return proutil.GetCacheModeToName(appclass.cNowDoc.GetCacheInfoMode)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetCacheInfoMode(proutil.GetCacheModeToIndex(Value))
        End Set
    End Property

    ''' <summary>
    ''' キャッシュ上限
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
        Description(""), _
        TypeConverter(GetType(TypeConverter_Select)), _
        PropertyDisplayName("U 缓存限制"), _
        [ReadOnly](False)> _
    Public Property CacheLimit() As String
        Get
            Return appclass.cNowDoc.GetCacheInfoLimit
        End Get
        Set(ByVal Value As String)
            ' The incoming Value is overwritten by the result of cmdutil.CacheLimit, which is
            ' given the current limit. Only that result is stored.
            Value = appclass.cmdutil.CacheLimit(appclass.cNowDoc.GetCacheInfoLimit)
            appclass.cNowDoc.SetCacheInfoLimit(Value)
        End Set
    End Property

    ''' <summary>
    ''' 計算対象方向
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("2.统计设置"), _
        Description(""), _
        TypeConverter(GetType(TypeConverter_CalcDirection)), _
        PropertyDisplayName("X Datalizer后期计算的计算方向"), _
        [ReadOnly](False)> _
    Public Property CalcDirection() As String
        Get
            Return proutil.GetCalcDirectionToName(appclass.cNowDoc.GetCalcDirection)
        End Get
        Set(ByVal Value As String)
            ' The calculation direction is stored as a code, so the chosen name is mapped back
            ' through GetCalcDirectionToIndex.
            appclass.cNowDoc.SetCalcDirection(proutil.GetCalcDirectionToIndex(Value))
        End Set
    End Property

    '  書式設定
    ''' <summary>
    ''' 基本書式
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("3.格式设置"), _
		 Description("单元格格式仅为基本格式设置"), _
		  PropertyDisplayName("A 基本格式"), _
		 TypeConverter(GetType(TypeConverter16)), _
        [ReadOnly](False)> _
	Public Property BaseEditToName() As String
		 Get
			 Return proutil.GetBaseEditToName(appclass.cNowDoc.GetBaseEdit)
		 End Get
		 Set(ByVal Value As String)

			 ' Every format setter starts with this guard. When OperationControlGroup(5) is True
			 ' it shows MSG_198 with an exclamation icon and returns without changing anything.
			 If appclass.cSub.OperationControlGroup(5) Then
				 MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
				 Return
			 End If

			 ' The base format choice is stored as the code returned by GetBaseEditToIndex.
			 appclass.cNowDoc.SetBaseEdit(proutil.GetBaseEditToIndex(Value))
		 End Set
	End Property

	''' <summary>
    ''' 行統一書式
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("3.格式设置"), _
        Description("行的单元格格式统一设置(基本格式无效时)"), _
        PropertyDisplayName("B 行统一格式"), _
    TypeConverter(GetType(TypeConverter01)), _
        [ReadOnly](False)> _
    Public Property JSyoshikiAll() As String
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetJSyoshikiAll)
        End Get
        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Return
            End If

            ' The row uniform format flag is stored through GetIndex1, the same mapping its getter
            ' reverses.
            appclass.cNowDoc.SetJSyoshikiAll(proutil.GetIndex1(Value))
        End Set
    End Property

    ''' <summary>
    ''' 列統一書式
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("3.格式设置"), _
       Description("列的单元格格式统一设置(基本格式无效时)"), _
       PropertyDisplayName("C 列统一格式"), _
       TypeConverter(GetType(TypeConverter01)), _
        [ReadOnly](False)> _
    Public Property CSyoshikiAll() As String
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetCSyoshikiAll)
        End Get
        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Return
            End If

            appclass.cNowDoc.SetCSyoshikiAll(proutil.GetIndex1(Value))
        End Set
    End Property

    ''' <summary>
    ''' 集計統一書式
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("3.格式设置"), _
      Description("统计的单元格格式统一设置(基本格式无效时)"), _
      PropertyDisplayName("D 统计统一格式"), _
       TypeConverter(GetType(TypeConverter01)), _
        [ReadOnly](False)> _
    Public Property SSyoshikiAll() As String
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetSSyoshikiAll)
        End Get
        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Return
            End If

            appclass.cNowDoc.SetSSyoshikiAll(proutil.GetIndex1(Value))
        End Set

    End Property

    ''' <summary>
    ''' 集計書式
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("3.格式设置"), _
        PropertyDisplayName("E 合计格式"), _
        TypeConverter(GetType(TypeConverter01)), _
        Description("合计的单元格格式分别进行设置(基本格式无效时)"), _
        [ReadOnly](False)> _
    Public Property GSyoshiki() As String
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetGSyoshiki)
        End Get
        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Return
            End If

            appclass.cNowDoc.SetGSyoshiki(proutil.GetIndex1(Value))
        End Set
    End Property

    ''' <summary>
    ''' 少数点桁数
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("3.格式设置"), _
    Description("统计数据的小数点位数设置(基本格式有效时)"), _
     PropertyDisplayName("F 小数点位数"), _
        [ReadOnly](False)> _
    Public Property SyosuuKeta() As Integer
        Get
            Return appclass.cNowDoc.GetSyosuuKeta
        End Get
        Set(ByVal Value As Integer)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Return
            End If

            ' Accepted digits are 0 through 6 inclusive. For example, 2 turns decimal display on
            ' and stores 2.
            If (0 <= Value And Value <= 6) Then
                appclass.cNowDoc.SetSyosuuDisp(True)
                appclass.cNowDoc.SetSyosuuKeta(Value)
            Else
                MsgBox(appclass.cSub.GetDrsumString("MSG_201"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                ' An out-of-range entry such as 7 or -1 shows MSG_201, turns decimal display off
                ' and resets the digits to 0, rather than keeping the previous value.
                appclass.cNowDoc.SetSyosuuDisp(False)
                appclass.cNowDoc.SetSyosuuKeta(0)
            End If

        End Set
    End Property


    ''' <summary>
    ''' 少数表示
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("3.格式设置"), _
     Description("统计数据的小数点显示设置(基本格式有效时)"), _
      PropertyDisplayName("G 小数点显示"), _
     TypeConverter(GetType(TypeConverter12)), _
        [ReadOnly](False)> _
    Public Property SyosuuType() As String
        Get
            Return proutil.GetName7(appclass.cNowDoc.GetSyosuuType)
        End Get
        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Return
            End If

            ' The decimal display type is stored through the GetIndex7 mapping.
            appclass.cNowDoc.SetSyosuuType(proutil.GetIndex7(Value))
        End Set
    End Property

    ''' <summary>
    ''' セル幅優先
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("3.格式设置"), _
        Description("列/统计数据/合计单元格的基准(基本格式无效时)"), _
        PropertyDisplayName("H 单元格宽度优先"), _
        TypeConverter(GetType(TypeConverter15)), _
        [ReadOnly](False)> _
    Public Property SyoShikiKetaId() As String
        Get
            Return proutil.GetSyoShikiKetaIdToName(appclass.cNowDoc.GetSyoShikiKetaId)
        End Get
        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Return
            End If

            ' After the same format guard, the width-priority choice is stored as the code
            ' returned by GetSyoShikiKetaIdToIndex.
            appclass.cNowDoc.SetSyoShikiKetaId(proutil.GetSyoShikiKetaIdToIndex(Value))
        End Set
    End Property

    ''' <summary>
    ''' 集計表示書式
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("3.格式设置"), _
        Description("统计数据/合计单元格的表示形式的基准(基本格式无效时)"), _
        PropertyDisplayName("I  合计表示形式优先"), _
        TypeConverter(GetType(TypeConverter14)), _
        [ReadOnly](False)> _
    Public Property TotalDispSet() As String
        Get
            Return proutil.GetTotalDispSetToName(appclass.cNowDoc.GetTotalDispSet)
        End Get
        Set(ByVal Value As String)

            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Return
            End If

            ' The total display form choice is stored as the code from GetTotalDispSetToIndex,
            ' after the shared format guard.
            appclass.cNowDoc.SetTotalDispSet(proutil.GetTotalDispSetToIndex(Value))
        End Set
    End Property


    '  その他
    ''' <summary>
    ''' シート表示イベント
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("4.其它"), _
        TypeConverter(GetType(TypeConverter21)), _
        Description("显示统计表之后执行的宏名"), _
        PropertyDisplayName("A 宏定义"), _
        [ReadOnly](False)> _
    Public Property MacroName() As String
        Get
            Return appclass.cNowDoc.GetMacroName
        End Get
        Set(ByVal Value As String)

            Dim pos(1) As Integer
            Dim frmForm As Form

            ' Value is ignored. Only the macro dialog is shown near the cursor, and this setter
            ' stores nothing itself.
            frmForm = New MacroDialog(appclass)
            pos = GetFormLocation(frmForm)
            frmForm.Location = New System.Drawing.Point(pos(0), pos(1))
            Using frmForm
                frmForm.ShowDialog()
            End Using

        End Set
    End Property

    ''' <summary>
    ''' 自動実行
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("4.其它"), _
		 TypeConverter(GetType(TypeConverter13)), _
        Description("工作簿起动时的自动执行设置"), _
       PropertyDisplayName("B 自动执行"), _
        [ReadOnly](False)> _
    Public Property AutoRun() As String
        Get
            ' The auto-run setting uses the GetName10 / GetIndex10 pair.
            Return proutil.GetName10(appclass.cNowDoc.GetAutoRun)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetAutoRun(proutil.GetIndex10(Value))
        End Set
    End Property

    ''' <summary>
    ''' 連続実行
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("4.其它"), _
    TypeConverter(GetType(TypeConverter01)), _
        Description("进行继续执行操作时的执行设置"), _
        PropertyDisplayName("C 连续执行"), _
        [ReadOnly](False)> _
    Public Property AllRun() As String
        Get
            ' The continuous-run setting has its own mapping pair, GetAllRunToName and
            ' GetAllRunToIndex.
            Return proutil.GetAllRunToName(appclass.cNowDoc.GetAllRun)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetAllRun(proutil.GetAllRunToIndex(Value))
        End Set
    End Property

    ''' <summary>
    ''' 集計実行時モード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("4.其它"), _
        TypeConverter(GetType(TypeConverter17)), _
        Description("统计执行后的模式设置"), _
        PropertyDisplayName("D 统计执行后模式"), _
        [ReadOnly](False)> _
    Public Property RunExcelMode() As String
        Get
            ' The run mode after aggregation is shown by name and stored as the matching code.
            Return proutil.GetRunExcelModeToName(appclass.cNowDoc.GetRunExcelMode)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetRunExcelMode(proutil.GetRunExcelModeToIndex(Value))
        End Set
    End Property

    ''' <summary>
    ''' CSVファイル開くモード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("4.其它"), _
      Description("在显示明细表时,选择是直接显示在工作表上还是输出到CSV文件(在仅有行的配置时有效)"), _
      TypeConverter(GetType(TypeConverter_CsvFileRun)), _
      PropertyDisplayName("E 明细输出类型"), _
       [ReadOnly](False)> _
    Public Property CsvFileRun() As String
        Get
            ' This property reads and writes the document's RowLayoutCsvFileRun setting.
            Return proutil.GetCsvFileRunToName(appclass.cNowDoc.GetRowLayoutCsvFileRun)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetRowLayoutCsvFileRun(proutil.GetCsvFileRunToIndex(Value))
        End Set
    End Property

    ''' <summary>
    ''' 他システムの集計実行
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("4.其它"), _
        Description("允许执行其它系统的统计"), _
        [ReadOnly](False), _
        TypeConverter(GetType(TypeConverter01)), _
        PropertyDisplayName("F 执行其它系统的统计")> _
    Public Property UpdateControl1() As String
        Get
            ' The permission to run other systems' aggregations is stored in the document's
            ' RunPermission setting through the update-control mapping.
            Return proutil.GetUpdateControlToName(appclass.cNowDoc.GetRunPermission)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetRunPermission(proutil.GetUpdateControlToIndex(Value))
        End Set
    End Property

	''' <summary>
	''' Returns a two-element screen position for frm so that the dialog opens at the mouse pointer
	''' over the property grid. The position is pulled left and up when the dialog would pass the
	''' right or bottom edge of the primary screen.
	''' </summary>
	Private Function GetFormLocation(ByVal frm As System.Windows.Forms.Form) As Integer()

		' Element 0 holds X and element 1 holds Y, matching how callers build the Point.
		Dim pos(1) As Integer

		'		mouse
		Dim MousePos As Point = appclass.frmPropertyDialog.PropertyGrid0.PointToClient(Cursor.Position)

		'	PropertyGrid
		Dim PG_X As Integer = appclass.frmPropertyDialog.Location.X
		' The property dialog's screen location serves as the base that the cursor offset is added
		' to.
		Dim PG_Y As Integer = appclass.frmPropertyDialog.Location.Y

		'window
		Dim port_x As Integer = MousePos.X
		' The cursor is taken relative to PropertyGrid0's client area, so these are offsets, not
		' screen coordinates.
		Dim port_y As Integer = MousePos.Y

		'     Window
		Dim xblank As Integer = appclass.cSub.PrimaryScreenWidth - (PG_X + port_x + frm.Width)
		' xblank is the free space to the right of the dialog. A positive value means it fits, so
		' no shift is applied. A negative value is the overflow, which is added to X below.
		If xblank > 0 Then
			xblank = 0
		End If
		' The same test is made vertically against the primary screen height.
		Dim yblank As Integer = appclass.cSub.PrimaryScreenHeight - (PG_Y + port_y + frm.Height)
		If yblank > 0 Then
			yblank = 0
		Else
			' On vertical overflow the dialog is moved 35 more pixels up. For example, with height
			' 1080, base Y 500, cursor Y 400 and form height 300, yblank is -120 and becomes -155,
			' so Y is 745 and the bottom sits at 1045.
			yblank = yblank - 35
		End If

		' Horizontal example: screen width 1920, base X 1000, cursor X 700 and form width 400 give
		' xblank -180, so X is 1520 and the right edge lands exactly at 1920. Only the right and
		' bottom edges are adjusted.
		pos(0) = PG_X + port_x + xblank
		pos(1) = PG_Y + port_y + yblank

		Return pos

	End Function

	''' <summary>
	''' 複合ファイルが存在しないなら更新してプロパティを表示
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function MultiFileCheck() As Boolean

		' Any result of zero or more from the multi-file check counts as a match. The method then
		' shows a fixed message and returns True, and the calling setter returns without storing
		' anything.
		If appclass.cMDoc.DefinfileToMultiFileCheck(0, "") >= 0 Then
			MsgBox("无法更新复合统计相关文件。")
			Return True
		End If
		' False lets the caller go on with its own checks and store the value.
		Return False

	End Function

End Class
