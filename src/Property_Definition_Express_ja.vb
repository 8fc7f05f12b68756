' Exposes the current definition document's settings as properties for a Windows Forms
' PropertyGrid, grouped and labelled through the Category, Description and PropertyDisplayName
' attributes on each member. Each getter reads from appclass.cNowDoc, and most turn a stored
' integer code into display text through a PropertyUtility name lookup; the matching setter
' reverses it through the paired index lookup and writes the code back. Many setters first run
' guards (the multi-file check, the operation-control group, or range and input checks) and show a
' message box instead of storing when a guard fails. Some setters ignore the typed value and
' instead open a modal dialog placed near the cursor by GetFormLocation, writing nothing
' themselves.
Option Explicit On
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' The class-level converter controls how the grid presents this object as a whole; each property
''' then adds its own category, description, display name and, where one is given, its own
''' TypeConverter.
''' </summary>
<TypeConverterAttribute(GetType(PropertyDisplayConverter))> _
Public Class Property_Definition_Express_ja
    ''' <summary>
    ''' Add-in object used by every member: stored values are read and written through its cNowDoc,
    ''' and text, checks, messages and dialogs come from its cSub, frmUtility, cmdutil, cMDoc and
    ''' frmPropertyDialog.
    ''' </summary>
    Dim appclass As AddinDatalizerClass
    ''' <summary>
    ''' Converts between the integer codes stored in the document and the strings the grid displays;
    ''' each GetNameN has a matching GetIndexN used by the setter, so a round trip returns the same
    ''' code only if the two stay consistent.
    ''' </summary>
    Dim proutil As PropertyUtility

    'コンストラクタ
    Public Sub New(ByVal app As AddinDatalizerClass)
        ' Both fields are assigned only here, so the object has to be built with a live add-in
        ' before the grid reads any property.
        appclass = app
        proutil = New PropertyUtility(app)
    End Sub

    '1基本設定
    <Category("1.基本設定")>
        <Description("集計表を表示するシート名")> _
    <PropertyDisplayName("A 表示シート")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(TypeConverter_Select))> _
    Public Property Sheet() As String
        Get
            ' The shown value is always whatever sheet name the current document holds; the setter
            ' below may replace it or open a sheet picker.
            Return appclass.cNowDoc.GetDspSheetName
        End Get
        Set(ByVal value As String)
            ' The setter branches on a sentinel: a value equal to the text under key COMMON_023
            ' opens the sheet selection dialog instead of being stored, while any other value is
            ' handled as a typed sheet name.
            If Not value.Equals(appclass.cSub.GetDrsumString("COMMON_023")) Then
                ' For a multi-file definition MultiFileCheck has already shown its message, so the
                ' edit stops before any validation or store.
                If MultiFileCheck() Then : Exit Property : End If
                ' SheetNameCheck is called with mode 1; on False the setter returns without
                ' storing and shows no message of its own.
                If appclass.cSub.SheetNameCheck(1, value) = False Then
                    Exit Property
                End If
                appclass.cNowDoc.SetDspSheetName(value)
            Else
                'シート選択ダイアログの表示
                Dim ret_Point() As Integer = {0, 0}
                Dim frm As SheetSelectDialog
                ' The multi-file check guards this path as well as a typed sheet name.
                If MultiFileCheck() Then : Exit Property : End If '==> v2.9.0.2 新規追加 
                frm = New SheetSelectDialog(appclass)
                ' The dialog is placed at the cursor over the property grid and pulled back when
                ' it would run past the right or bottom edge of the primary screen.
                ret_Point = GetFormLocation(frm)
                frm.Location = New Point(ret_Point(0), ret_Point(1))
                ' Using disposes the dialog once ShowDialog returns; nothing is read back from it
                ' and this setter stores no sheet name on this path.
                Using frm
                    frm.ShowDialog()
                End Using
            End If

        End Set
    End Property

    <Category("1.基本設定")> _
    <Description("集計表の表示開始セル名")> _
    <PropertyDisplayName("B セル表示開始基点")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(TypeConverter20))> _
    Public Property StartKiten() As String
        Get
            Dim kiten As String = appclass.cNowDoc.GetStartkiten
            Return kiten
        End Get
        Set(ByVal value As String)
            ' The multi-file check comes first, so for a multi-file definition neither the Excel
            ' cell picker nor a typed cell reference is processed, and the grid refresh at the end
            ' of the setter is skipped as well.
            If MultiFileCheck() Then : Exit Property : End If '==> v2.9.0.2 新規追加 
            ' A value equal to the text under key COMMON_038 is a sentinel that starts an Excel
            ' cell selection from the current start cell instead of being stored as a cell
            ' reference.
            If appclass.cSub.GetDrsumString("COMMON_038").Equals(value) Then
                'マクロ複数セル選択"
                Try

                    Dim retStr As String = ""
                    Dim kitenArr() As String
                    retStr = appclass.cmdutil.ExcelCellSelect(appclass.cNowDoc.GetStartkiten)
                    ' ExcelCellSelect returns a cell or range text; splitting on ":" and taking
                    ' element 0 keeps only the first cell, so a selection of "B3:D10" yields "B3",
                    ' and a single cell "B3" also yields "B3".
                    kitenArr = Split(retStr, ":")
                    ' CellNoInputCheck in mode 1 validates the picked cell; if it fails, the
                    ' previous start cell stays in place.
                    If appclass.cSub.CellNoInputCheck(1, kitenArr(0)) = True Then
                        appclass.cNowDoc.SetStartkiten(kitenArr(0))
                    End If
                Catch ex As Exception

                End Try

            Else
                ' A typed value goes through the same mode-1 cell check as a picked one before it
                ' replaces the start cell.
                If appclass.cSub.CellNoInputCheck(1, value) = True Then
                    appclass.cNowDoc.SetStartkiten(value)
                End If

            End If
            'V2.7.0.0 直接更新
            appclass.frmPropertyDialog.PropertyGrid0.Refresh()
        End Set
    End Property


    <Category("1.基本設定")> _
        <Description("集計表の取得最大行数(シートに複数の集計表を表示する場合はシートクリアの範囲条件)")> _
    <PropertyDisplayName("C 取得行数")> _
    <[ReadOnly](False)> _
    Public Property SizeLow() As Integer
        Get
            Return appclass.cNowDoc.GetSizeLow
        End Get
        Set(ByVal value As Integer)
            If MultiFileCheck() Then : Exit Property : End If '==> v2.9.0.2 新規追加 
            ' Accepts 1 through RowCountMax; zero or a negative count fails the first test, so a
            ' value of 0 is rejected and the old row count is kept.
            If 0 < value And value <= appclass.cSub.RowCountMax Then
                appclass.cNowDoc.SetSizeLow((value))
            Else
                ' The rejection text depends on GetExcelAppMode: key MSG_272 when it returns True,
                ' MSG_271 otherwise; in both cases nothing is stored.
                If ExcelApi.GetExcelAppMode(appclass) Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_272"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_271"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                End If
            End If
        End Set
    End Property

    <Category("1.基本設定")> _
        <Description("集計表の取得最大列数(シートに複数の集計表を表示する場合はシートクリアの範囲条件)")> _
    <PropertyDisplayName("D 取得列数")> _
    <[ReadOnly](False)> _
    Public Property SizeColumn() As Integer
        Get
            Return appclass.cNowDoc.GetSizeColumn
        End Get
        Set(ByVal value As Integer)
            If MultiFileCheck() Then : Exit Property : End If '==> v2.9.0.2 新規追加 
            ' Same rule as the row count, with ColumnCountMax as the upper bound; for example a
            ' value 0 or ColumnCountMax + 1 is rejected.
            If 0 < value And value <= appclass.cSub.ColumnCountMax Then
                appclass.cNowDoc.SetSizeColumn(value)
            Else
                ' The column limit messages use keys MSG_274 and MSG_273, chosen by the same Excel
                ' mode test as the row count.
                If ExcelApi.GetExcelAppMode(appclass) Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_274"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_273"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                End If

            End If
        End Set
    End Property

    <Category("1.基本設定")> _
        <Description("集計表の表示確認ダイアログを表示する条件行数 (0行の場合は、無条件に表示されます)")> _
    <PropertyDisplayName("E 表示確認件数")> _
    <[ReadOnly](False)> _
    Public Property SheetDispWaitGyo() As Integer
        Get
            Return appclass.cNowDoc.GetSheetDispWaitGyo()
        End Get
        Set(ByVal value As Integer)
            ' Only 0 to RowCountMax is stored. Any other value shows the limit message and leaves
            ' the stored count unchanged.
            If 0 <= value And value <= appclass.cSub.RowCountMax Then
                ' Unlike the size settings, zero is accepted here, giving a range of 0 through
                ' RowCountMax.
                appclass.cNowDoc.SetSheetDispWaitGyo(value)
            Else
                ' Out-of-range values reuse the row-count messages MSG_272 and MSG_271, picked by
                ' the same Excel mode test.
                If ExcelApi.GetExcelAppMode(appclass) Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_272"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_271"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                End If
            End If
        End Set
    End Property

    <Category("1.基本設定")> _
        <Description("定義ファイルを使用できる権限グループ名")> _
    <PropertyDisplayName("F グループ")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(TypeConverter_Select))> _
    Public Property GroupName() As String
        Get
            Return appclass.cNowDoc.GetGroupName
        End Get
        Set(ByVal value As String)
            Dim RetStr As String = String.Empty
            ' The typed value is ignored: the group list dialog is opened with the current group
            ' name and whatever string it returns is stored without further checks.
            RetStr = appclass.frmUtility.ShowGroupListDialog(appclass.cNowDoc.GetGroupName)
            appclass.cNowDoc.SetGroupName(RetStr)
        End Set
    End Property

    '2集計設定
    <Category("2.集計設定")> _
        <Description("集計表の合計表示するかどうか")> _
    <PropertyDisplayName("A 合計表示区分")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(TypeConverter07))> _
    Public Property TotalDispId() As String
        Get
            Dim intRet As Integer = 0
            ' The stored total display code is turned into display text by GetName3; the setter
            ' maps it back with GetIndex3.
            intRet = appclass.cNowDoc.GetTotalDispId()
            Dim retStr As String = ""
            retStr = proutil.GetName3(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            Dim intRet As Integer = 0
            intRet = proutil.GetIndex3(value)
            appclass.cNowDoc.SetTotalDispId(intRet)
            Dim i As Integer = 1
            ' After the new code is stored, SetAllSumDisplay is called with 1 and then with 2; the
            ' starting value given to i in its declaration is replaced by the For loop.
            For i = 1 To 2
                appclass.frmUtility.SetAllSumDisplay(i)
            Next
        End Set
    End Property

    <Category("2.集計設定")> _
        <Description("集計表の合計表記にデータ名を添付する(データ/合計)")> _
    <PropertyDisplayName("B 前置文字列")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(TypeConverter08))> _
    Public Property TotalDisp() As String
        Get
            Dim intRet As Integer = 0
            ' Uses the GetName2/GetIndex2 pair to convert between the stored code and its text.
            intRet = appclass.cNowDoc.GetTotalDisp
            Dim retStr As String = ""
            retStr = proutil.GetName2(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            Dim intRet As Integer = 0
            intRet = proutil.GetIndex2(value)
            appclass.cNowDoc.SetTotalDisp(intRet)
        End Set
    End Property

    <Category("2.集計設定")> _
        <Description("集計表の集計項目タイトルを行または列側に配置する")> _
    <PropertyDisplayName("C 集計タイトルの配置方向")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(TypeConverter09))> _
    Public Property SyuukeiLayout() As String
        Get
            Dim intRet As Integer = 0
            ' Uses the GetName4/GetIndex4 pair for the layout code.
            intRet = appclass.cNowDoc.GetSyuukeiLayout
            Dim retStr As String = ""
            retStr = proutil.GetName4(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            Dim intRet As Integer = 0
            intRet = proutil.GetIndex4(value)
            appclass.cNowDoc.SetSyuukeiLayout(intRet)

        End Set
    End Property

    <Category("2.集計設定")> _
        <Description("集計の展開数・展開方向を設定する")> _
    <PropertyDisplayName("D 集計の展開")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(TypeConverter_Select))> _
    Public Property SyuukeiGyoArrangement() As String
        Get
            Dim retStr As String = String.Empty
            ' The shown text is a label plus a count: a row count above zero shows the PROP_042
            ' text, a comma and that row count, so a row count of 3 gives that label followed by
            ' ",3"; zero or a negative row count falls to the PROP_043 text with the column count
            ' instead.
            If appclass.cNowDoc.GetSyuukeiGyoSuu > 0 Then
                retStr = appclass.cSub.GetDrsumString("PROP_042") & "," & appclass.cNowDoc.GetSyuukeiGyoSuu
            Else
                retStr = appclass.cSub.GetDrsumString("PROP_043") & "," & appclass.cNowDoc.GetSyuukeiRetuSuu
            End If
            Return retStr
        End Get
        Set(ByVal value As String)
            '別フォームを表示

            Dim ret_Point() As Integer = {0, 0}
            Dim frm As TotalArrangementDirectionDialog
            frm = New TotalArrangementDirectionDialog(appclass)
            ret_Point = GetFormLocation(frm)
            frm.Location = New Point(ret_Point(0), ret_Point(1))

            ' Using disposes the modal dialog when it closes.
            Using frm
                frm.ShowDialog()
            End Using
        End Set
    End Property

    <Category("2.集計設定")> _
        <Description("集計表の合計行を上または下配置にする")> _
    <PropertyDisplayName("E 合計の行配置方向")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(TypeConverter10))> _
    Public Property SyuukeiGSortCId1() As String
        Get
            Dim intRet As Integer = 0
            ' Uses the GetName5/GetIndex5 pair for the row-placement code.
            intRet = appclass.cNowDoc.GetSyuukeiGSortCId1
            Dim retStr As String = ""
            retStr = proutil.GetName5(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            Dim intRet As Integer = 0
            intRet = proutil.GetIndex5(value)
            appclass.cNowDoc.SetSyuukeiGSortCId1(intRet)
        End Set
    End Property

    <Category("2.集計設定")> _
        <Description("集計表の合計列を左または右配置にする")> _
        <[ReadOnly](False)> _
    <PropertyDisplayName("F 合計の列配置方向")> _
    <TypeConverter(GetType(TypeConverter11))> _
    Public Property SyuukeiRSortCId1() As String
        Get
            Dim intRet As Integer = 0
            ' Uses the GetName6/GetIndex6 pair for the column-placement code.
            intRet = appclass.cNowDoc.GetSyuukeiRSortCId1
            Dim retStr As String = ""
            retStr = proutil.GetName6(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            Dim intRet As Integer = 0
            intRet = proutil.GetIndex6(value)
            appclass.cNowDoc.SetSyuukeiRSortCId1(intRet)
        End Set
    End Property

    <Category("2.集計設定")> _
        <Description("集計表のグループサプレス")> _
        <[ReadOnly](False)> _
    <PropertyDisplayName("G グループサプレス")> _
    <TypeConverter(GetType(TypeConverter01))> _
    Public Property GroupSup() As String
        Get
            Dim intRet As Integer = 0
            intRet = appclass.cNowDoc.GetGroupSup
            Dim retStr As String = ""
            ' GetName1/GetIndex1 is the shared pair also used by the search-condition and most
            ' format flags below.
            retStr = proutil.GetName1(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            Dim intRet As Integer = 0
            intRet = proutil.GetIndex1(value)
            appclass.cNowDoc.SetGroupSup(intRet)
            Dim i As Integer = 1
            ' After storing, SetAllGroupSapuresu is called with 1 and then 2, in the same way that
            ' TotalDispId calls SetAllSumDisplay.
            For i = 1 To 2
                appclass.frmUtility.SetAllGroupSapuresu(i)
            Next
        End Set
    End Property

    <Category("2.集計設定")> _
        <Description("集計表の表示後にウィンドウ枠を自動固定するかの設定")> _
        <[ReadOnly](False)> _
        <TypeConverter(GetType(TypeConverter_Select))> _
    <PropertyDisplayName("H ウィンドウ枠の自動固定")> _
    Public Property FreezePanes() As String
        Get
            Dim retStr As String = String.Empty
            Dim strs() As String
            Dim FreezeStr As String = appclass.cNowDoc.GetFreezePanes
            ' The stored setting is a comma-separated string read field by field: a first field of
            ' "0" shows the COMMON_033 text, with the second field appended after a comma when it
            ' is not empty; any other first field shows the COMMON_034 text. For example "0,B2"
            ' shows that text followed by ",B2", and "0," shows the text alone.
            strs = FreezeStr.Split(","c)
            If strs(0).Equals("0") Then
                retStr = appclass.cSub.GetDrsumString("COMMON_033")
                If strs(1).Length > 0 Then
                    retStr = retStr & "," & strs(1)
                End If
            Else
                retStr = appclass.cSub.GetDrsumString("COMMON_034")
            End If
            Return retStr
        End Get
        Set(ByVal value As String)
            ' The typed value is ignored; the window frame dialog is opened at the computed
            ' position and nothing is stored here.
            Dim ret_Point() As Integer = {0, 0}
            Dim frm As WindowFrameDialog
            frm = New WindowFrameDialog(appclass)
            ret_Point = GetFormLocation(frm)
            ' With a Manual start position, WinForms places the dialog at the assigned Location
            ' when it opens.
            frm.StartPosition = FormStartPosition.Manual
            frm.Location = New Point(ret_Point(0), ret_Point(1))

            Using frm
                frm.ShowDialog()
            End Using
        End Set
    End Property

    <Category("2.集計設定")> _
        <Description("集計表の上方に定義ファイルの定義名を表示するかどうか")> _
    <PropertyDisplayName("I 定義名表示")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(TypeConverter01))> _
    Public Property TitleDisp() As String
        Get
            Dim intRet As Integer = 0
            intRet = appclass.cNowDoc.GetTitleDisp()
            Dim retStr As String = ""
            ' This flag converts through the GetName9/GetIndex9 pair.
            retStr = proutil.GetName9(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            Dim intRet As Integer = 0
            intRet = proutil.GetIndex9(value)
            appclass.cNowDoc.SetTitleDisp(intRet)
        End Set
    End Property

    <Category("2.集計設定")> _
        <Description("集計表の上方に検索条件条件式に表示するかどうか")> _
    <PropertyDisplayName("J 検索条件式の表示")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(TypeConverter01))> _
    Public Property ConditionDisplay() As String
        Get
            Dim intRet As Integer = 0
            ' The setting is held in the document's Kensaku display field and converted through
            ' the shared GetName1/GetIndex1 pair.
            intRet = appclass.cNowDoc.GetKensakuDisp()
            Dim retStr As String = ""
            retStr = proutil.GetName1(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            Dim intRet As Integer = 0
            intRet = proutil.GetIndex1(value)
            appclass.cNowDoc.SetKensakuDisp(intRet)
        End Set
    End Property

    <Category("2.集計設定")> _
        <Description("'L 集計セル数制限'が'する'の場合、データ取得件数を設定する")> _
    <PropertyDisplayName("K 制限数")> _
    <[ReadOnly](False)> _
    Public Property MdiFirstSumSize() As Integer
        Get
            Return appclass.cNowDoc.GetMdiFirstSumSize
        End Get
        Set(ByVal value As Integer)
            ' The lowest accepted value is -1; anything below it shows MSG_275 and keeps the old
            ' limit. There is no upper bound, so -2 is rejected while -1, 0 and any larger number
            ' are stored.
            If value < -1 Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_275"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            Else
                appclass.cNowDoc.SetMdiFirstSumSize((value))
            End If
        End Set
    End Property

    <Category("2.集計設定")> _
        <Description("データ取得件数を制限し、上位の集計結果のみ表示するかどうか")> _
    <PropertyDisplayName("L 集計セル数制限")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(TypeConverter23))> _
    Public Property MdiFirstSumMode() As String
        Get
            ' The mode code and its text are converted by the dedicated MdiFirstSumMode name and
            ' index helpers.
            Return proutil.GetMdiFirstSumModeToName(appclass.cNowDoc.GetMdiFirstSumMode)
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetMdiFirstSumMode(proutil.GetMdiFirstSumModeToIndex(value))
        End Set
    End Property

    <Category("2.集計設定")> _
        <Description("NULLの表示用置き換え文字を指定する")> _
    <PropertyDisplayName("M NULL表示文字")> _
    <[ReadOnly](False)> _
    Public Property NullDispReplace() As String
        Get
            Return appclass.cNowDoc.GetNullDispReplace
        End Get
        Set(ByVal value As String)
            ' CheckInputDisplayName in mode 1 returning True means the text was rejected, so the
            ' replacement string is not stored; False lets it be saved.
            If appclass.frmUtility.CheckInputDisplayName(1, value) = True Then
                Exit Property
            End If
            appclass.cNowDoc.SetNullDispReplace(value)
        End Set
    End Property

    '3書式設定
    <Category("3.書式設定")> _
        <Description("セルの書式は基本書式設定のみ行う")> _
    <PropertyDisplayName("A 基本書式")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(TypeConverter16))> _
    Public Property BaseEditToName() As String
        Get
            Dim intRet As Integer = 0
            ' The base format code is converted by GetBaseEditToName, and the setter reverses it
            ' with GetBaseEditToIndex.
            intRet = appclass.cNowDoc.GetBaseEdit
            Dim retStr As String = ""
            retStr = proutil.GetBaseEditToName(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            ' When OperationControlGroup(5) is True, the setter shows MSG_198 as an exclamation
            ' and stores nothing; every setter in the format category performs this check first,
            ' while their getters still show the stored value.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            Else
                Dim intRet As Integer = 0
                intRet = proutil.GetBaseEditToIndex(value)
                appclass.cNowDoc.SetBaseEdit(intRet)
            End If

        End Set
    End Property

    <Category("3.書式設定")> _
        <Description("行のセル書式を一括で行う(基本書式が無効時)")> _
        <[ReadOnly](False)> _
        <TypeConverter(GetType(TypeConverter01))> _
    <PropertyDisplayName("B 行一括書式")> _
    Public Property JSyoshikiAll() As String
        Get
            Dim intRet As Integer = 0
            intRet = appclass.cNowDoc.GetJSyoshikiAll
            Dim retStr As String = ""
            retStr = proutil.GetName1(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            ' Same group-5 block as the base format; otherwise the flag goes through the shared
            ' GetIndex1 mapping.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            Else
                Dim intRet As Integer = 0
                intRet = proutil.GetIndex1(value)
                appclass.cNowDoc.SetJSyoshikiAll(intRet)

            End If

        End Set
    End Property


    <Category("3.書式設定")> _
        <Description("列のセル書式を一括で行う(基本書式が無効時)")> _
        <[ReadOnly](False)> _
        <TypeConverter(GetType(TypeConverter01))> _
    <PropertyDisplayName("C 列一括書式")> _
    Public Property CSyoshikiAll() As String
        Get
            Dim intRet As Integer = 0
            intRet = appclass.cNowDoc.GetCSyoshikiAll
            Dim retStr As String = ""
            retStr = proutil.GetName1(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            ' Same group-5 block and the shared GetName1/GetIndex1 pair, applied to the column
            ' bulk-format flag.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            Else
                Dim intRet As Integer = 0
                intRet = proutil.GetIndex1(value)
                appclass.cNowDoc.SetCSyoshikiAll(intRet)
            End If

        End Set
    End Property

    <Category("3.書式設定")> _
        <Description("集計のセル書式を一括で行う(基本書式が無効時)")> _
        <[ReadOnly](False)> _
        <TypeConverter(GetType(TypeConverter01))> _
    <PropertyDisplayName("D 集計一括書式")> _
    Public Property SSyoshikiAll() As String
        Get
            Dim intRet As Integer = 0
            intRet = appclass.cNowDoc.GetSSyoshikiAll
            Dim retStr As String = ""
            retStr = proutil.GetName1(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            ' Same group-5 block and the shared pair, applied to the summary bulk-format flag.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            Else
                Dim intRet As Integer = 0
                intRet = proutil.GetIndex1(value)
                appclass.cNowDoc.SetSSyoshikiAll(intRet)
            End If

        End Set
    End Property

    <Category("3.書式設定")> _
        <Description("合計のセル書式を別で行う(基本書式が無効時)")> _
        <[ReadOnly](False)> _
        <TypeConverter(GetType(TypeConverter01))> _
       <PropertyDisplayName("E 合計書式")> _
    Public Property GSyoshiki() As String
        Get
            Dim intRet As Integer = 0
            intRet = appclass.cNowDoc.GetGSyoshiki
            Dim retStr As String = ""
            retStr = proutil.GetName1(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            ' Same group-5 block and the shared pair, applied to the total-format flag.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            Else
                Dim intRet As Integer = 0
                intRet = proutil.GetIndex1(value)
                appclass.cNowDoc.SetGSyoshiki(intRet)
            End If

        End Set
    End Property

    <Category("3.書式設定")> _
        <Description("集計データの小数点桁数設定(基本書式が有効時)")> _
        <[ReadOnly](False)> _
    <PropertyDisplayName("F 小数点の桁数")> _
    Public Property SyosuuKeta() As Integer
        Get
            Return appclass.cNowDoc.GetSyosuuKeta
        End Get
        Set(ByVal value As Integer)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' Accepts 0 to 6 digits and also turns decimal display on; for example 2 stores
            ' display True and digits 2.
            If 0 <= value And value <= 6 Then
                appclass.cNowDoc.SetSyosuuDisp(True)
                appclass.cNowDoc.SetSyosuuKeta(value)
            Else
                ' An out-of-range value does more than reject: after MSG_201 it turns decimal
                ' display off and resets the digits to 0, so entering 7 leaves display False and
                ' digits 0 instead of keeping the earlier value.
                MsgBox(appclass.cSub.GetDrsumString("MSG_201"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                appclass.cNowDoc.SetSyosuuDisp(False)
                appclass.cNowDoc.SetSyosuuKeta(0)
            End If
        End Set
    End Property

    <Category("3.書式設定")> _
        <Description("集計データの小数点表示設定(基本書式が有効時)")> _
        <[ReadOnly](False)> _
        <TypeConverter(GetType(TypeConverter12))> _
    <PropertyDisplayName("G 小数点の表示")> _
    Public Property SyosuuType() As String
        Get
            Dim intRet As Integer = 0
            intRet = appclass.cNowDoc.GetSyosuuType
            Dim retStr As String = ""
            ' The decimal display type converts through the GetName7/GetIndex7 pair.
            retStr = proutil.GetName7(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            Else
                Dim intRet As Integer = 0
                intRet = proutil.GetIndex7(value)
                appclass.cNowDoc.SetSyosuuType(intRet)
            End If

        End Set
    End Property

    <Category("3.書式設定")> _
        <Description("列/集計データ/合計のセルの基準(基本書式が無効時)")> _
        <[ReadOnly](False)> _
        <TypeConverter(GetType(TypeConverter15))> _
    <PropertyDisplayName("H セル幅の優先")> _
    Public Property SyoShikiKetaId() As String
        Get
            Dim intRet As Integer = 0
            intRet = appclass.cNowDoc.GetSyoShikiKetaId
            Dim retStr As String = ""
            ' The cell-width priority code converts through its own named SyoShikiKetaId helpers.
            retStr = proutil.GetSyoShikiKetaIdToName(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If

            Dim intRet As Integer = 0
            intRet = proutil.GetSyoShikiKetaIdToIndex(value)
            appclass.cNowDoc.SetSyoShikiKetaId(intRet)

        End Set
    End Property

    <Category("3.書式設定")> _
        <Description("集計データ/合計セルの表示形式の基準(基本書式が無効時)")> _
        <[ReadOnly](False)> _
        <TypeConverter(GetType(TypeConverter14))> _
    <PropertyDisplayName("I  合計表示形式の優先")> _
    Public Property TotalDispSet() As String
        Get
            Dim intRet As Integer = 0
            intRet = appclass.cNowDoc.GetTotalDispSet()
            Dim retStr As String = ""
            ' The total display priority code converts through its own named TotalDispSet helpers.
            retStr = proutil.GetTotalDispSetToName(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If


            Dim intRet As Integer = 0
            intRet = proutil.GetTotalDispSetToIndex(value)
            appclass.cNowDoc.SetTotalDispSet(intRet)

        End Set
    End Property

    '4その他
    <Category("4.その他")> _
        <Description("集計表を表示後に実行するマクロ名")> _
        <[ReadOnly](False)> _
        <TypeConverter(GetType(TypeConverter21))> _
    <PropertyDisplayName("A マクロ定義")> _
    Public Property MacroName() As String
        Get
            Dim retStr As String = ""
            retStr = appclass.cNowDoc.GetMacroName
            Return retStr
        End Get
        Set(ByVal value As String)

            ' The typed value is ignored; the setter opens MacroDialog at the computed position,
            ' disposes it on close and stores no macro name itself.
            Dim ret_Point() As Integer = {0, 0}
            Dim frm As MacroDialog
            frm = New MacroDialog(appclass)
            ret_Point = GetFormLocation(frm)
            frm.Location = New Point(ret_Point(0), ret_Point(1))

            Using frm
                frm.ShowDialog()
            End Using

        End Set
    End Property

    <Category("4.その他")> _
        <Description("ブック起動時の自動実行設定")> _
        <[ReadOnly](False)> _
        <TypeConverter(GetType(TypeConverter13))> _
    <PropertyDisplayName("B 自動実行")> _
    Public Property AutoRun() As String
        Get
            Dim intRet As Integer = 0
            intRet = appclass.cNowDoc.GetAutoRun
            Dim retStr As String = ""
            ' The auto-run code converts through the GetName10/GetIndex10 pair.
            retStr = proutil.GetName10(intRet)
            Return retStr
        End Get
        Set(ByVal value As String)
            Dim intRet As Integer = 0
            intRet = proutil.GetIndex10(value)
            appclass.cNowDoc.SetAutoRun(intRet)
        End Set
    End Property

    <Category("4.その他")> _
        <Description("集計実行後のモード設定")> _
        <[ReadOnly](False)> _
        <TypeConverter(GetType(TypeConverter17))> _
    <PropertyDisplayName("C 集計実行後モード")> _
    Public Property RunExcelMode() As String
        Get
            ' The post-run mode code converts through the RunExcelMode name and index helpers.
            Return proutil.GetRunExcelModeToName(appclass.cNowDoc.GetRunExcelMode)
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetRunExcelMode(proutil.GetRunExcelModeToIndex(value))
        End Set
    End Property


    <Category("4.その他")> _
        <Description("明細表を表示する際に、シート上に表示するか、CSVファイルに出力するかを指定します（行のみ配置の場合に有効）")> _
        <[ReadOnly](False)> _
        <TypeConverter(GetType(TypeConverter_CsvFileRun))> _
    <PropertyDisplayName("D 明細出力タイプ")> _
    Public Property CsvFileRun() As String
        Get
            ' The output type is read from and written to the document's row-layout CSV setting
            ' through the CsvFileRun name and index helpers.
            Return proutil.GetCsvFileRunToName(appclass.cNowDoc.GetRowLayoutCsvFileRun)
        End Get
        Set(ByVal value As String)
            appclass.cNowDoc.SetRowLayoutCsvFileRun(proutil.GetCsvFileRunToIndex(value))
        End Set
    End Property

    ''' <summary>
    ''' Returns a screen position for a dialog as a two-element array, X then Y. The cursor offset
    ''' inside PropertyGrid0 is added to the property dialog's screen location, and the result is
    ''' moved left or up only when the dialog would run past the primary screen. For example, with a
    ''' screen width of 1920, a dialog X of 1000, a cursor X of 700 and a form width of 400, the
    ''' shift is 1920 - 2100 = -180, which gives X = 1520 so the right edge lands at 1920.
    ''' </summary>
    Private Function GetFormLocation(ByVal frm As Form) As Integer()
        Dim ret_Point() As Integer = {0, 0}
        'プロパティグリッドのスクリーン座標取得
        Dim Pos As Point = appclass.frmPropertyDialog.PropertyGrid0.PointToClient(Cursor.Position)
        ' The X and Y base values come from the property dialog's Location, while the cursor
        ' offset added to them is measured in PropertyGrid0 client coordinates.
        Dim PropertyGridPosX As Integer = appclass.frmPropertyDialog.Location.X
        Dim CurosorPosX As Integer
        Dim x_dif As Integer
        Dim PropertyGridPosY As Integer = appclass.frmPropertyDialog.Location.Y
        CurosorPosX = Pos.X
        Dim CurosorPosY As Integer = Pos.Y
        ' x_dif is the space left to the right of the form; a positive value (room to spare) is
        ' clamped to 0, so the form is only ever moved left, never right.
        x_dif = appclass.cSub.PrimaryScreenWidth - (PropertyGridPosX + CurosorPosX + frm.Width)
        If x_dif > 0 Then
            x_dif = 0
        End If
        ' y_dif works the same way for the bottom edge, except that any value that is not strictly
        ' positive also gets an extra 35 pixels upward. An exact fit (0) therefore moves up by 35,
        ' and with a height of 1080, a Y of 500, a cursor Y of 400 and a form height of 300, the
        ' shift is -120 - 35 = -155, giving Y = 745.
        Dim y_dif As Integer = appclass.cSub.PrimaryScreenHeight - (PropertyGridPosY + CurosorPosY + frm.Height)
        If y_dif > 0 Then
            y_dif = 0
        Else
            y_dif = y_dif - 35
        End If

        ' The final X is the base position plus the cursor offset plus the non-positive
        ' correction.
        ret_Point(0) = PropertyGridPosX + CurosorPosX + x_dif

        ret_Point(1) = PropertyGridPosY + CurosorPosY + y_dif


        ' Callers build a Point from element 0 and element 1.
        Return ret_Point
    End Function

    ''' <summary>
    ''' Calls DefinfileToMultiFileCheck(0, "") and treats any result of 0 or more as a multi-file
    ''' definition: it shows a fixed message and returns True so the calling setter exits. A
    ''' negative result leaves the function without a Return, so the Boolean default False comes
    ''' back and the edit continues.
    ''' </summary>
    Private Function MultiFileCheck() As Boolean
        '==> v2.9.0.2 新規追加 ==========================
        Dim JudgmentValue As Integer = appclass.cMDoc.DefinfileToMultiFileCheck(0, "")
        If JudgmentValue >= 0 Then
            MsgBox("マルチ集計関連ファイルです。変更できません。")
            Return True
        End If

    End Function
End Class
