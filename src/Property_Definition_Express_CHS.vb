' Exposes the settings of the current definition document as an object for a property grid,
' grouped into basic, aggregation, format and other categories. Each getter reads straight from
' appclass.cNowDoc and each setter validates and writes back to it, so the grid shows the
' document's live state and this class keeps no copies. Choice-list settings pass through
' PropertyUtility name/index pairs, which turn a stored index into display text on get and the
' chosen text back into an index on set. Several setters ignore the value typed into the grid and
' instead open a modal dialog placed near the mouse by GetFormLocation. Most basic-settings
' setters refuse changes while MultiFileCheck returns True.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' The class-level converter controls how the grid presents this object. The Category, Description
''' and display-name attributes on each property decide where and how it appears. The letter
''' prefixes in the display names keep the entries in a fixed order inside each category.
''' </summary>
<TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_Definition_Express_CHS
    ''' <summary>
    ''' Shared application object through which every property reaches the current document
    ''' (cNowDoc), the string and validation helpers (cSub), the multi-document helper (cMDoc) and
    ''' the property dialog that hosts the grid.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' Name/index converter built from the same application object. The GetNameN and GetIndexN
    ''' pairs are used symmetrically, so a getter and its setter always go through the same pair.
    ''' </summary>
    Private proutil As PropertyUtility
    ''' <summary>
    ''' The application object must already hold the property dialog and current document, because
    ''' getters dereference them without null checks as soon as the grid reads the properties.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
        proutil = New PropertyUtility(app)
    End Sub

#Region "1.基本设置"
    '1.基本设置
    '*********************************************
    <PropertyDisplayNameAttribute("A 表示工作表")> _
    <Category("1.基本设置")> _
    <Description("用于表示统计表的工作表名")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(TypeConverter_Select))> _
    Public Property Sheet() As String
        '表示工作表名
        Get
            Return appclass.cNowDoc.GetDspSheetName()
        End Get
        Set(ByVal value As String)
            ' A value equal to the looked-up COMMON_023 string is treated as the request to open
            ' the sheet picker. Any other value is treated as a sheet name typed by the user.
            If Not value.Equals(appclass.cSub.GetDrsumString("COMMON_023")) Then
                If MultiFileCheck() = True Then
                    '集計複数時は書き込み禁止
                    Exit Property
                End If
                ' A name that fails the sheet-name check leaves the stored name unchanged; the
                ' checker is called with Critical severity.
                If appclass.cSub.SheetNameCheck(SheetCheckErrType.Critical, value) = False Then
                    Exit Property
                End If
                ' Only reached when the name is not the picker string, multi-file editing is not
                ' blocked, and the name passed validation.
                appclass.cNowDoc.SetDspSheetName(value)
            Else
                ' The multi-file block is checked on the picker branch as well as for a typed
                ' sheet name.
                If MultiFileCheck() = True Then
                    '集計複数時は書き込み禁止
                    Exit Property
                End If

                ' The picker dialog receives appclass and stores its own selection, so this setter
                ' writes nothing itself after the dialog closes.
                Dim sheetdialog As New SheetSelectDialog(appclass)
                Dim location(1) As Integer
                ' GetFormLocation returns a new two-element array (X, Y) that replaces the one
                ' allocated above.
                location = GetFormLocation(sheetdialog)

                sheetdialog.Location = New Point(location(0), location(1))
                ' The Using block disposes the dialog once ShowDialog returns, whichever way it
                ' was closed.
                Using sheetdialog
                    sheetdialog.ShowDialog()
                End Using
            End If
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("B 单元格表示开始基点")> _
    <TypeConverter(GetType(TypeConverter20))> _
    <Category("1.基本设置")> _
    <Description("统计表的表示开始单元格名")> _
    <[ReadOnly](False)> _
    Public Property StartKiten() As String
        '開始キーセルプロパティ
        Get
            Return appclass.cNowDoc.GetStartkiten()
        End Get
        Set(ByVal value As String)
            If MultiFileCheck() = True Then
                '集計複数時
                Exit Property
            End If
            ' When the value matches the COMMON_038 string, the user picks a cell in Excel,
            ' starting from the current start cell. Otherwise the typed text is validated as a
            ' cell reference.
            If appclass.cSub.GetDrsumString("COMMON_038").Equals(value) Then
                Try
                    Dim tmparr() As String
                    Dim tmparr2 As String = ""
                    ' The selection comes back as text that may be a range. Only the part before
                    ' the first colon is kept; for example, "B3:D10" becomes "B3" and a single
                    ' cell such as "C5" is kept whole.
                    tmparr2 = appclass.cmdutil.ExcelCellSelect(appclass.cNowDoc.GetStartkiten())
                    tmparr = Split(tmparr2, ":")
                    If appclass.cSub.CellNoInputCheck(SheetCheckErrType.Critical, tmparr(0)) Then
                        appclass.cNowDoc.SetStartkiten(tmparr(0))
                    End If
                Catch ex As Exception
                    '取消的时候不做任何操作
                End Try
            Else
                If appclass.cSub.CellNoInputCheck(SheetCheckErrType.Critical, value) Then
                    appclass.cNowDoc.SetStartkiten(value)
                End If
            End If
            ' The grid is refreshed after every path, including rejected input and a cancelled
            ' selection, so the cell shows the stored value again rather than what was typed.
            appclass.frmPropertyDialog.PropertyGrid0.Refresh()
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("C 取得行数")> _
    <Category("1.基本设置")> _
    <Description("统计表的取得最大行数（在工作表中显示复数的统计表时工作表清除的范围条件）")> _
    <[ReadOnly](False)> _
    Public Property SizeLow() As Integer
        '行数プロパティ
        Get
            Return appclass.cNowDoc.GetSizeLow()
        End Get
        Set(ByVal value As Integer)
            If MultiFileCheck() = True Then
                '集計複数時
                Exit Property
            End If
            ' The limit is 1 through RowCountMax. A value of 0 or a negative number is rejected,
            ' and the stored count is left unchanged.
            If (0 < value And value <= appclass.cSub.RowCountMax) Then
                appclass.cNowDoc.SetSizeLow(value)
            Else
                ' The wording of the rejection message depends on the Excel application mode:
                ' MSG_272 when it is True, MSG_271 otherwise.
                If ExcelApi.GetExcelAppMode(appclass) Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_272"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_271"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                End If
            End If
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("D 取得列数")> _
    <Category("1.基本設定")> _
    <Description("统计表的取得最大列数（在工作表中显示复数的统计表时工作表清除的范围条件）")> _
    <[ReadOnly](False)> _
    Public Property SizeColumn() As Integer
        '列数プロパティ
        Get
            Return appclass.cNowDoc.GetSizeColumn()
        End Get
        Set(ByVal value As Integer)
            If MultiFileCheck() = True Then
                '集計複数時
                Exit Property
            End If
            ' The same rule as the row count, but bounded by ColumnCountMax and reported with
            ' MSG_274 or MSG_273.
            If (0 < value And value <= appclass.cSub.ColumnCountMax) Then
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

    '*********************************************
    <PropertyDisplayNameAttribute("E 表示確認件数")> _
    <Category("1.基本設定")> _
    <Description("显示统计表的显示确认对话框的条件行数（0行时为无条件显示）")> _
    <[ReadOnly](False)> _
    Public Property SheetDispWaitGyo() As Integer
        '表示確認件数プロパティ
        Get
            Return appclass.cNowDoc.GetSheetDispWaitGyo()
        End Get
        Set(ByVal value As Integer)
            ' Not blocked by MultiFileCheck, unlike the row and column limits. Accepts 0
            ' through RowCountMax; other values are rejected with the row-limit message.
            If (0 <= value And value <= appclass.cSub.RowCountMax) Then
                ' The lower bound is 0 here rather than 1, because 0 is an accepted setting for
                ' this count.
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

    '*********************************************
    <PropertyDisplayNameAttribute("F 组")> _
    <Category("1.基本设置")> _
    <Description("可使用定义文件的权限组名")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(TypeConverter_Select))> _
    Public Property GroupName() As String
        '権限グループ(定義 GROUP)IDプロパティ
        Get
            Return appclass.cNowDoc.GetGroupName()
        End Get
        Set(ByVal value As String)
            ' The value coming from the grid is not used. The group is always chosen through the
            ' dialog.
            Dim groupNameId As String = String.Empty

            '権限グループを選択するダイアログ表示させる
            groupNameId = appclass.frmUtility.ShowGroupListDialog(appclass.cNowDoc.GetGroupName())

            '選択したものを取得してプロパティに設定する
            appclass.cNowDoc.SetGroupName(groupNameId)
        End Set
    End Property
#End Region


#Region "2.统计设置"

    '2.统计设置
    '*********************************************

    '*********************************************
    <PropertyDisplayNameAttribute("A 合计表示区分")> _
    <Category("2.统计设置")> _
    <Description("是否显示统计表的合计")> _
    <TypeConverter(GetType(TypeConverter07))> _
    <[ReadOnly](False)> _
    Public Property TotalDispId() As String
        Get
            ' The stored value is an index and the grid shows its name; GetName3 and GetIndex3
            ' convert between the two.
            Return proutil.GetName3(appclass.cNowDoc.GetTotalDispId())
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetTotalDispId(proutil.GetIndex3(value))
            ' After the new index is stored, SetAllSumDisplay is called for 1 and then 2, so it
            ' runs after the document already holds the new value.
            For i As Integer = 1 To 2
                appclass.frmUtility.SetAllSumDisplay(i)
            Next
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("B 前置字符串")> _
    <Category("2.统计设置")> _
    <Description("统计表的合计表述中添加数据名（数据/合计）")> _
    <TypeConverter(GetType(TypeConverter08))> _
    <[ReadOnly](False)> _
    Public Property TotalDisp() As String
        Get
            Return proutil.GetName2(appclass.cNowDoc.GetTotalDisp())
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetTotalDisp(proutil.GetIndex2(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("C 统计标题的配置方向")> _
    <Category("2.统计设置")> _
    <Description("配置统计表的统计项目标题配置在行一侧或列一侧")> _
    <TypeConverter(GetType(TypeConverter09))> _
    <[ReadOnly](False)> _
    Public Property SyuukeiLayout() As String
        Get
            Return proutil.GetName4(appclass.cNowDoc.GetSyuukeiLayout())
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetSyuukeiLayout(proutil.GetIndex4(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("D 统计展开")> _
    <Category("2.统计设置")> _
    <Description("设置统计的展开数/展开方向")> _
    <TypeConverter(GetType(TypeConverter_Select))> _
    <[ReadOnly](False)> _
    Public Property SyuukeiGyoArrangement() As String
        '統計項目行数/列数プロパティ
        Get
            ' The display text is a label plus a count, joined by a comma. The row count wins when
            ' it is positive; otherwise the column count is shown with the other label. For
            ' example, a row count of 3 gives the PROP_042 text followed by ",3", and a row count
            ' of 0 with a column count of 2 gives the PROP_043 text followed by ",2".
            Dim retstring As String = String.Empty
            If (appclass.cNowDoc.GetSyuukeiGyoSuu() > 0) Then
                retstring = appclass.cSub.GetDrsumString("PROP_042") & "," & appclass.cNowDoc.GetSyuukeiGyoSuu()
            Else
                retstring = appclass.cSub.GetDrsumString("PROP_043") & "," & appclass.cNowDoc.GetSyuukeiRetuSuu()
            End If
            Return retstring
        End Get
        Set(ByVal value As String)
            ' As with the other dialog-driven properties, the incoming value is ignored. The
            ' dialog reads and writes the row and column settings through appclass.
            Dim totalArrangementDirectionDialog As New TotalArrangementDirectionDialog(appclass)
            Dim location(1) As Integer
            location = GetFormLocation(totalArrangementDirectionDialog)

            totalArrangementDirectionDialog.Location = New Point(location(0), location(1))
            Using totalArrangementDirectionDialog
                totalArrangementDirectionDialog.ShowDialog()
            End Using
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("E 合计的行配置方向")> _
    <Category("2.统计设置")> _
    <Description("统计表的合计行配置在上方或下方")> _
    <TypeConverter(GetType(TypeConverter10))> _
    <[ReadOnly](False)> _
    Public Property SyuukeiGSortCId1() As String
        '統計項目の行順序プロパティ
        Get
            Return proutil.GetName5(appclass.cNowDoc.GetSyuukeiGSortCId1())
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetSyuukeiGSortCId1(proutil.GetIndex5(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("F 合计的列配置方向")> _
    <Category("2.统计设置")> _
    <Description("统计表的合计列配置在左方或右方")> _
    <TypeConverter(GetType(TypeConverter11))> _
    <[ReadOnly](False)> _
    Public Property SyuukeiRSortCId1() As String
        '統計項目の列順序プロパティ
        Get
            Return proutil.GetName6(appclass.cNowDoc.GetSyuukeiRSortCId1())
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetSyuukeiRSortCId1(proutil.GetIndex6(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("G 组抑制")> _
    <Category("2.统计设置")> _
    <Description("统计表的组抑制")> _
    <TypeConverter(GetType(TypeConverter01))> _
    <[ReadOnly](False)> _
    Public Property GroupSup() As String
        '集計グループサプレス
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetGroupSup())
        End Get
        Set(ByVal value As String)
            ' The group-suppress index is stored first and then applied through
            ' SetAllGroupSapuresu for 1 and 2, mirroring the TotalDispId setter.
            appclass.cNowDoc.SetGroupSup(proutil.GetIndex1(value))
            For i As Integer = 1 To 2
                appclass.frmUtility.SetAllGroupSapuresu(i)
            Next
        End Set

    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("H 窗口框架的自动固定")> _
    <Category("2.统计设置")> _
    <Description("设置是否固定统计表显示后窗口边框")> _
    <TypeConverter(GetType(TypeConverter_Select))> _
    <[ReadOnly](False)> _
    Public Property FreezePanes() As String
        'ウインドウ枠の固定プロパティ
        Get
            Dim retstring As String = String.Empty
            ' The stored setting is read as comma-separated fields. A first field of "0" selects
            ' the COMMON_033 label and adds the second field when it is non-empty; for example,
            ' "0,B3" shows that label followed by ",B3". Any other first field shows COMMON_034
            ' alone.
            Dim settingstr As String = appclass.cNowDoc.GetFreezePanes()
            Dim tmparr() As String = settingstr.Split(",")
            If tmparr(0).Equals("0") Then
                retstring = appclass.cSub.GetDrsumString("COMMON_033")
                If tmparr(1).Length > 0 Then
                    retstring &= "," & tmparr(1)
                End If
            Else
                retstring = appclass.cSub.GetDrsumString("COMMON_034")
            End If
            Return retstring
        End Get
        Set(ByVal value As String)
            Dim windowFrameDialog As New WindowFrameDialog(appclass)
            Dim location(1) As Integer
            location = GetFormLocation(windowFrameDialog)

            ' StartPosition is set to Manual so that the Location computed below is the one the
            ' dialog opens at.
            windowFrameDialog.StartPosition = FormStartPosition.Manual
            windowFrameDialog.Location = New Point(location(0), location(1))
            Using windowFrameDialog
                windowFrameDialog.ShowDialog()
            End Using
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("I 定义名显示")> _
    <Category("2.统计设置")> _
    <Description("是否在统计表的上方显示定义文件的定义名")> _
    <TypeConverter(GetType(TypeConverter01))> _
    <[ReadOnly](False)> _
    Public Property TitleDisp() As String
        '定義名表示プロパティ
        Get
            ' GetName9 and GetIndex9 convert the stored title-display value, while the
            ' TypeConverter01 list shown in the grid is the same one used by the properties
            ' converted with GetName1.
            Return proutil.GetName9(appclass.cNowDoc.GetTitleDisp())
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetTitleDisp(proutil.GetIndex9(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("J 检索条件表达式的显示")> _
    <Category("2.统计设置")> _
    <Description("是否在统计表的上方显示检索条件表达式")> _
    <TypeConverter(GetType(TypeConverter01))> _
    <[ReadOnly](False)> _
    Public Property ConditionDisplay() As String
        'ケンサク条件表示プロパティ
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetKensakuDisp())
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetKensakuDisp(proutil.GetIndex1(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("K 限制数")> _
    <Category("2.统计设置")> _
    <Description("'L 统计单元格限制'设置为'是'里，设置取得数据的件数")> _
    <[ReadOnly](False)> _
    Public Property MdiFirstSumSize() As Integer
        'マルチ対象最初の集計セル数/先頭から指定位置までの集計セル数プロパティ
        Get
            Return appclass.cNowDoc.GetMdiFirstSumSize()
        End Get
        Set(ByVal value As Integer)
            ' -1 and every larger value are stored; only values below -1 are rejected with
            ' MSG_275. For example, -1 and 0 are accepted and -2 is refused.
            If value < -1 Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_275"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            Else
                appclass.cNowDoc.SetMdiFirstSumSize(value)
            End If
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("L 统计单元格数限制")> _
    <Category("2.统计设置")> _
    <Description("限制数据取得件数，设置是否仅显示前面部分的数据")> _
    <TypeConverter(GetType(TypeConverter23))> _
    <[ReadOnly](False)> _
    Public Property MdiFirstSumMode() As String
        'マルチ最初の集計セル数モードプロパティ
        Get
            Return proutil.GetMdiFirstSumModeToName(appclass.cNowDoc.GetMdiFirstSumMode())
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetMdiFirstSumMode(proutil.GetMdiFirstSumModeToIndex(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("M 空行或列的显示")> _
    <Category("2.统计设置")> _
    <Description("[否]统计标题配置方向的统计数据全为空或者零时，不显示统计数据的内容(统计标题配置方向为行方向时,不显示行)" & _
                 "[是]无论统计数据为空还是零时，都显示。")> _
    <[ReadOnly](False)> _
    Public Property NullDispReplace() As String
        'NULL表示置換プロパティ
        Get
            Return appclass.cNowDoc.GetNullDispReplace()
        End Get
        Set(ByVal value As String)
            ' CheckInputDisplayName returning True means the text was refused, and the setter
            ' exits before anything is stored.
            If appclass.frmUtility.CheckInputDisplayName(NameCheckerr.Critical, value) Then
                Exit Property
            End If
            appclass.cNowDoc.SetNullDispReplace(value)
        End Set
    End Property
#End Region


#Region "3.格式设置"

    '3.格式设置
    '*********************************************

    '*********************************************
    <PropertyDisplayNameAttribute("A 基本格式")> _
    <Category("3.格式设置")> _
    <Description("单元格格式仅为基本格式设置")> _
    <TypeConverter(GetType(TypeConverter16))> _
    <[ReadOnly](False)> _
    Public Property BaseEditToName() As String
        '編集モード（汎用モード）プロパティ
        Get
            Return proutil.GetBaseEditToName(appclass.cNowDoc.GetBaseEdit())
        End Get
        Set(ByVal value As String)
            ' Every format-settings setter starts with the same OperationControlGroup(5) gate.
            ' When it returns True, MSG_198 is shown and the setting is left untouched.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            appclass.cNowDoc.SetBaseEdit(proutil.GetBaseEditToIndex(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("B 行统一格式")> _
    <Category("3.格式设置")> _
    <Description("行的单元格格式统一设置(基本格式无效时)")> _
    <TypeConverter(GetType(TypeConverter01))> _
    <[ReadOnly](False)> _
    Public Property JSyoshikiAll() As String
        '行書式 置換 統一プロパティ
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetJSyoshikiAll())
        End Get
        Set(ByVal value As String)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            appclass.cNowDoc.SetJSyoshikiAll(proutil.GetIndex1(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("C 列统一格式")> _
    <Category("3.格式设置")> _
    <Description("列的单元格格式统一设置(基本格式无效时)")> _
    <TypeConverter(GetType(TypeConverter01))> _
    <[ReadOnly](False)> _
    Public Property CSyoshikiAll() As String
        '列書式 置換 統一プロパティ
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetCSyoshikiAll())
        End Get
        Set(ByVal value As String)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            appclass.cNowDoc.SetCSyoshikiAll(proutil.GetIndex1(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("D 统计统一格式")> _
    <Category("3.格式设置")> _
    <Description("统计单元格统一设置(基本格式无效时)")> _
    <TypeConverter(GetType(TypeConverter01))> _
    <[ReadOnly](False)> _
    Public Property SSyoshikiAll() As String
        Get
            '数値書式 置換 統一プロパティ
            Return proutil.GetName1(appclass.cNowDoc.GetSSyoshikiAll())
        End Get
        Set(ByVal value As String)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            appclass.cNowDoc.SetSSyoshikiAll(proutil.GetIndex1(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("E 合计格式")> _
    <Category("3.格式设置")> _
    <Description("合计的单元格格式分别进行设置(基本格式无效时)")> _
    <TypeConverter(GetType(TypeConverter01))> _
    <[ReadOnly](False)> _
    Public Property GSyoshiki() As String
        '合計書式 置換プロパティ
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetGSyoshiki())
        End Get
        Set(ByVal value As String)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            appclass.cNowDoc.SetGSyoshiki(proutil.GetIndex1(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("F 小数点位数")> _
    <Category("3.格式设置")> _
    <Description("统计数据的小数点位数设置(基本格式有效时)")> _
    <[ReadOnly](False)> _
    Public Property SyosuuKeta() As Integer
        '小数点以下桁数(セル書式) 置換プロパティ
        Get
            Return appclass.cNowDoc.GetSyosuuKeta()
        End Get
        Set(ByVal value As Integer)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' Decimal places are limited to 0 through 6, and an accepted value also turns decimal
            ' display on. An out-of-range value such as 7 is not simply rejected: it shows
            ' MSG_201, turns decimal display off and resets the digit count to 0.
            If (0 <= value And value <= 6) Then
                appclass.cNowDoc.SetSyosuuDisp(True)
                appclass.cNowDoc.SetSyosuuKeta(value)
            Else
                MsgBox(appclass.cSub.GetDrsumString("MSG_201"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                appclass.cNowDoc.SetSyosuuDisp(False)
                appclass.cNowDoc.SetSyosuuKeta(0)
            End If
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("G 小数点显示")> _
    <Category("3.格式设置")> _
    <Description("统计数据的小数点显示设置(基本格式有效时)")> _
    <TypeConverter(GetType(TypeConverter12))> _
    <[ReadOnly](False)> _
    Public Property SyosuuType() As String
        '小数点表示(セル書式) 置換プロパティ
        Get
            Return proutil.GetName7(appclass.cNowDoc.GetSyosuuType())
        End Get
        Set(ByVal value As String)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            appclass.cNowDoc.SetSyosuuType(proutil.GetIndex7(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("H 单元格宽度优先")> _
    <Category("3.格式设置")> _
    <Description("列/统计数据/合计单元格的基准(基本格式无效时)")> _
    <TypeConverter(GetType(TypeConverter15))> _
    <[ReadOnly](False)> _
    Public Property SyoShikiKetaId() As String
        'セル幅優先プロパティ
        Get
            Return proutil.GetSyoShikiKetaIdToName(appclass.cNowDoc.GetSyoShikiKetaId())
        End Get
        Set(ByVal value As String)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            appclass.cNowDoc.SetSyoShikiKetaId(proutil.GetSyoShikiKetaIdToIndex(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("I  合计表示形式优先")> _
    <Category("3.格式设置")> _
    <Description("统计数据/合计单元格的表示形式的基准(基本格式无效时)")> _
    <TypeConverter(GetType(TypeConverter14))> _
    <[ReadOnly](False)> _
    Public Property TotalDispSet() As String
        '合計表示形式優先プロパティ
        Get
            Return proutil.GetTotalDispSetToName(appclass.cNowDoc.GetTotalDispSet())
        End Get
        Set(ByVal value As String)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            appclass.cNowDoc.SetTotalDispSet(proutil.GetTotalDispSetToIndex(value))
        End Set
    End Property

#End Region


#Region "4.其它"

    '4.其它
    '*********************************************
    '*********************************************
    <PropertyDisplayNameAttribute("A 宏定义")> _
    <Category("4.其它")> _
    <TypeConverter(GetType(TypeConverter21))> _
    <[ReadOnly](False)> _
    <Description("显示统计表之后执行的宏名")> _
    Public Property MacroName() As String
        'マクロ定義
        Get
            Return appclass.cNowDoc.GetMacroName()
        End Get
        Set(ByVal value As String)
            ' The macro is chosen in the dialog, which works through appclass. The text typed into
            ' the grid is discarded.
            Dim MacroDialog As New MacroDialog(appclass)
            Dim location(1) As Integer
            location = GetFormLocation(MacroDialog)

            MacroDialog.Location = New Point(location(0), location(1))
            Using MacroDialog
                MacroDialog.ShowDialog()
            End Using
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("B 自动执行")> _
    <Category("4.其它")> _
    <Description("工作簿起动时的自动执行设置")> _
    <TypeConverter(GetType(TypeConverter13))> _
    <[ReadOnly](False)> _
    Public Property AutoRun() As String
        '自動実行プロパティ
        Get
            Return proutil.GetName10(appclass.cNowDoc.GetAutoRun())
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetAutoRun(proutil.GetIndex10(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("C 连续执行")> _
    <Category("4.其它")> _
    <Description("进行继续执行操作时的执行设置")> _
    <TypeConverter(GetType(TypeConverter17))> _
    <[ReadOnly](False)> _
    Public Property RunExcelMode() As String
        '連続実行表示プロパティ
        Get
            Return proutil.GetRunExcelModeToName(appclass.cNowDoc.GetRunExcelMode())
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetRunExcelMode(proutil.GetRunExcelModeToIndex(value))
        End Set
    End Property

    '*********************************************
    <PropertyDisplayNameAttribute("D 统计执行后模式")> _
    <Category("4.其它")> _
    <Description("统计执行后的模式设置")> _
    <TypeConverter(GetType(TypeConverter_CsvFileRun))> _
    <[ReadOnly](False)> _
    Public Property CsvFileRun() As String
        '自動集計モードプロパティ
        Get
            ' The row-layout setting is read and written through the RowLayoutCsvFileRun
            ' accessors, converted with the CsvFileRun name/index pair.
            Return proutil.GetCsvFileRunToName(appclass.cNowDoc.GetRowLayoutCsvFileRun())
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetRowLayoutCsvFileRun(proutil.GetCsvFileRunToIndex(value))
        End Set
    End Property
#End Region

#Region "私有函数"

    ''' <summary>
    ''' Computes a screen position near the mouse for a dialog opened from the grid, pulled back so
    ''' that the dialog fits on the primary screen. It returns a two-element array holding X then Y.
    ''' </summary>
    Private Function GetFormLocation(ByVal frm As Form) As Integer()
        Dim tmpArray(1) As Integer

        Dim tmpFormPoint As Point
        Dim tmpFormX As Integer
        Dim tmpFormY As Integer
        Dim tmpGridX As Integer
        Dim tmpGridY As Integer


        ' The cursor is converted to grid client coordinates and then added to the property
        ' dialog's screen location, approximating the cursor's screen position.
        tmpFormPoint = appclass.frmPropertyDialog.PropertyGrid0.PointToClient(Cursor.Position)
        tmpFormX = appclass.frmPropertyDialog.Location.X
        tmpFormY = appclass.frmPropertyDialog.Location.Y
        tmpGridX = tmpFormPoint.X
        tmpGridY = tmpFormPoint.Y

        ' A negative offset means the dialog would run past the right edge, so the dialog is
        ' shifted left by exactly the overflow; a positive offset is clamped to 0, leaving the
        ' position unchanged. For example, with a screen width of 1920, a dialog X of 1000, a grid
        ' X of 500 and a form width of 600, the offset is -180 and X becomes 1320.
        Dim offset_X As Integer = appclass.cSub.PrimaryScreenWidth - (tmpFormX + tmpGridX + frm.Width)
        If offset_X > 0 Then
            offset_X = 0
        End If

        ' Vertical overflow is handled the same way, but the dialog is moved up a further 35
        ' pixels. For example, with a screen height of 1080, a dialog Y of 400, a grid Y of 500
        ' and a form height of 300, the offset is -120 - 35 = -155 and Y becomes 745.
        Dim offset_Y As Integer = appclass.cSub.PrimaryScreenHeight - (tmpFormY + tmpGridY + frm.Height)
        If offset_Y > 0 Then
            offset_Y = 0
        Else
            offset_Y = offset_Y - 35
        End If

        tmpArray(0) = tmpFormX + tmpGridX + offset_X
        tmpArray(1) = tmpFormY + tmpGridY + offset_Y

        Return tmpArray
    End Function

    ''' <summary>
    ''' Returns True and shows a fixed message when the multi-file lookup for the current definition
    ''' returns 0 or more. Otherwise the Boolean keeps its default of False, so a negative result
    ''' allows the edit.
    ''' </summary>
    Private Function MultiFileCheck() As Boolean
        Dim resbool As Boolean
        ' The lookup uses the Normal search type and an empty second argument. Each caller runs
        ' this check before its own validation, so a blocked edit never reaches the document.
        If appclass.cMDoc.DefinfileToMultiFileCheck(MdiFileSearchType.Normal, "") >= 0 Then
            MsgBox("マルチ集計関連ファイルです。変更できません。")
            resbool = True
        End If
        Return resbool
    End Function

#End Region

End Class
