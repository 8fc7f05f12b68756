Imports Microsoft.Office.Interop
Imports Datalizer.Datafactory
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Drawing.Design
Imports System.Xml.Serialization
''' <summary>
''' The PropertyGrid binds to this object: Category groups the rows, and each property's
''' TypeConverter supplies its drop-down entries. The object holds no setting of its own, so every
''' read and write reaches the current document through appclass at the moment the grid calls it.
''' </summary>
<TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_Definition_Cache_ja

    ''' <summary>
    ''' This is the only link to the host; cNowDoc, cMDoc, cSub, cmdutil, frmUtility and
    ''' frmPropertyDialog are all reached through it.
    ''' </summary>
    Private appclass As AddinDatalizerClass
    ''' <summary>
    ''' This converts between the stored indexes and the display names. Each setting uses one
    ''' matching pair, such as GetName5 with GetIndex5, and using another pair would store the wrong
    ''' index.
    ''' </summary>
    Dim proutil As PropertyUtility

    ''' <summary>
    ''' The instance must be built with the add-in object before the grid reads any property,
    ''' because every accessor dereferences appclass, and most also use proutil, which is created
    ''' here from the same object.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
        proutil = New PropertyUtility(app)
    End Sub

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_Select)), _
    Description("集計表を表示するシート名"), _
    PropertyDisplayName("A 表示シート"), _
    Category("1.基本設定")> _
    Public Property Sheet() As String
        Get
            Return appclass.cNowDoc.GetDspSheetName
        End Get
        Set(ByVal Value As String)
            ' The COMMON_023 entry stands for picking an existing sheet, as the comment in the
            ' Else branch says. Any other string is taken as a typed sheet name and must pass
            ' SheetNameCheck before it is stored.
            If Not Value.Equals(appclass.cSub.GetDrsumString("COMMON_023")) Then
                If MultiFileCheck() Then
                    Exit Property
                End If
                ' When SheetNameCheck returns False, the setter leaves without storing, so the
                ' document keeps its previous sheet name.
                If appclass.cSub.SheetNameCheck(1, Value) = False Then
                    Exit Property
                End If
                appclass.cNowDoc.SetDspSheetName(Value)
            Else
                ' 既存シートより選択する
                Dim x(1) As Integer
                ' In this branch the setter writes nothing to cNowDoc itself; whatever changes
                ' comes from SheetSelectDialog while it is shown.
                Dim frmd As SheetSelectDialog
                ' MultiFileCheck guards both the dialog path and a typed sheet name.
                If MultiFileCheck() Then
                    Exit Property
                End If

                frmd = New SheetSelectDialog(appclass)
                ' GetFormLocation returns the screen position {x, y} under the cursor, pulled back
                ' so the dialog fits on the primary screen.
                x = GetFormLocation(frmd)
                frmd.Location = New System.Drawing.Point(x(0), x(1))
                ' The Using block disposes the dialog once the modal ShowDialog call returns.
                Using frmd
                    frmd.ShowDialog()
                End Using

            End If
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter20)), _
    Description("集計表の表示開始セル名"), _
    PropertyDisplayName("B セル表示開始基点"), _
    Category("1.基本設定")> _
    Public Property StartKiten() As String
        Get
            Return appclass.cNowDoc.GetStartkiten()
        End Get
        Set(ByVal value As String)
            Dim Str() As String = Nothing
            Dim kitenstr As String
            If MultiFileCheck() Then
                Exit Property
            End If
            ' The COMMON_038 entry switches to picking a cell on the worksheet; any other value is
            ' treated as a typed cell reference.
            If appclass.cSub.GetDrsumString("COMMON_038").Equals(value) Then
                ' 手動選択時の処理
                Try
                    kitenstr = ""
                    ' The cell picker starts from the current start cell. Any exception from
                    ' picking, splitting or validating is swallowed by the empty Catch, and the
                    ' start cell is then left unchanged.
                    kitenstr = appclass.cmdutil.ExcelCellSelect(appclass.cNowDoc.GetStartkiten())
                    ' Only the first cell of a range is kept. For example, "B3:D10" splits into
                    ' {"B3", "D10"} and "B3" is stored, while a single "B3" stays "B3".
                    Str = Split(kitenstr, ":")

                    If appclass.cSub.CellNoInputCheck(1, Str(0)) Then
                        appclass.cNowDoc.SetStartkiten(Str(0))
                    End If
                Catch ex As Exception

                End Try
            Else
                If appclass.cSub.CellNoInputCheck(1, value) Then
                    appclass.cNowDoc.SetStartkiten(value)
                End If
            End If
            ' The grid is refreshed after both paths so that it shows what cNowDoc actually holds.
            ' That matters after a manual pick, and after a rejected value, when the grid reverts
            ' to the old one.
            appclass.frmPropertyDialog.PropertyGrid0.Refresh()

        End Set
    End Property

    <[ReadOnly](False), _
    Description("集計表の取得最大行数(シートに複数の集計表を表示する場合はシートクリアの範囲条件)"), _
    PropertyDisplayName("C 取得行数"), _
    Category("1.基本設定")> _
    Public Property SizeLow() As Integer
        Get
            Return appclass.cNowDoc.GetSizeLow()
        End Get
        Set(ByVal Value As Integer)
            If MultiFileCheck() Then
                Exit Property
            End If
            ' Only 1 through RowCountMax is accepted. A value of 0, a negative value, or
            ' RowCountMax + 1 shows a message and stores nothing.
            If 0 < Value And Value <= appclass.cSub.RowCountMax Then
                appclass.cNowDoc.SetSizeLow(Value)
            Else
                'Datalizerの行数制限値を超えている場合はエラーメッセージを表示
                If ExcelApi.GetExcelAppMode(appclass) Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_272"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_271"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                End If
            End If

        End Set
    End Property

    <[ReadOnly](False), _
    Description("集計表の取得最大列数(シートに複数の集計表を表示する場合はシートクリアの範囲条件)"), _
    PropertyDisplayName("D 取得列数"), _
   Category("1.基本設定")> _
    Public Property SizeColumn() As Integer
        Get
            Return appclass.cNowDoc.GetSizeColumn()
        End Get
        Set(ByVal Value As Integer)
            If MultiFileCheck() Then
                Exit Property
            End If
            ' This mirrors SizeLow but bounds the value by ColumnCountMax and uses the column
            ' messages MSG_274 and MSG_273.
            If 0 < Value And Value <= appclass.cSub.ColumnCountMax Then
                appclass.cNowDoc.SetSizeColumn(Value)
            Else
                'Datalizerの列数制限値を超えている場合はエラーメッセージを表示
                If ExcelApi.GetExcelAppMode(appclass) Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_274"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_273"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                End If
            End If
        End Set
    End Property

    <[ReadOnly](False), _
    Description("集計表の表示確認ダイアログを表示する条件行数 (0行の場合は、無条件に表示されます)"), _
    PropertyDisplayName("E 表示確認件数"), _
    Category("1.基本設定")> _
    Public Property SheetDispWaitGyo() As Integer
        Get
            Return appclass.cNowDoc.GetSheetDispWaitGyo()
        End Get
        Set(ByVal Value As Integer)
            ' Accepts 0 through RowCountMax, where 0 means the dialog is always shown.
            ' Unlike SizeLow, this setter does not call MultiFileCheck.
            If 0 <= Value And Value <= appclass.cSub.RowCountMax Then
                appclass.cNowDoc.SetSheetDispWaitGyo(Value)
            Else
                'Datalizerの行数制限値を超えている場合はエラーメッセージを表示
                If ExcelApi.GetExcelAppMode(appclass) Then
                    MsgBox(appclass.cSub.GetDrsumString("MSG_272"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                Else
                    MsgBox(appclass.cSub.GetDrsumString("MSG_271"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                End If
            End If
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_Select)), _
    Description("定義ファイルを使用できる権限グループ名"), _
   PropertyDisplayName("F グループ"), _
   Category("1.基本設定")> _
    Public Property GroupName() As String
        Get
            Return appclass.cNowDoc.GetGroupName()
        End Get
        Set(ByVal Value As String)
            Dim retval As String = String.Empty
            ' The grid's value is ignored. The group list dialog opens with the current group
            ' name, and whatever string it returns is stored, empty included.
            retval = appclass.frmUtility.ShowGroupListDialog(appclass.cNowDoc.GetGroupName())
            appclass.cNowDoc.SetGroupName(retval)
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_SheetClearType)), _
    Description(""), _
    PropertyDisplayName("G シートクリア方法"), _
    Category("1.基本設定")> _
    Public Property SheetClearType() As String
        Get
            ' The stored sheet-clear index is turned into its display name here and turned back
            ' into an index by the setter.
            Return proutil.GetSheetClearTypeToName(appclass.cNowDoc.GetSheetClearType())
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetSheetClearType(proutil.GetSheetClearTypeToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter07)), _
    Description("集計表の合計表示するかどうか"), _
    PropertyDisplayName("A 合計表示区分"), _
    Category("2.集計設定")> _
    Public Property TotalDispId() As String
        Get
            Return proutil.GetName3(appclass.cNowDoc.GetTotalDispId)
        End Get
        Set(ByVal Value As String)
            ' The index is stored first, and SetAllSumDisplay then runs for sheet objects 1 and 2
            ' in turn. That order lets the refresh see the new setting.
            appclass.cNowDoc.SetTotalDispId(proutil.GetIndex3(Value))
            For sheetobject As Integer = 1 To 2
                appclass.frmUtility.SetAllSumDisplay(sheetobject)
            Next
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter08)), _
    Description("集計表の合計表記にデータ名を添付する(データ/合計)"), _
    PropertyDisplayName("B 前置文字列"), _
    Category("2.集計設定")> _
    Public Property TotalDisp() As String
        Get
            Return proutil.GetName2(appclass.cNowDoc.GetTotalDisp)
        End Get
        Set(ByVal Value As String)
            ' The value is stored through GetIndex2, the counterpart of the GetName2 used by the
            ' getter.
            appclass.cNowDoc.SetTotalDisp(proutil.GetIndex2(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter09)), _
    Description("集計表の集計項目タイトルを行または列側に配置する"), _
    PropertyDisplayName("C 集計タイトルの配置方向"), _
    Category("2.集計設定")> _
    Public Property SyuukeiLayout() As String
        Get
            Return proutil.GetName4(appclass.cNowDoc.GetSyuukeiLayout)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetSyuukeiLayout(proutil.GetIndex4(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_Select)), _
    Description("集計の展開数・展開方向を設定する"), _
    PropertyDisplayName("D 集計の展開"), _
    Category("2.集計設定")> _
    Public Property SyuukeiGyoArrangement() As String
        Get
            Dim retval As String = String.Empty
            ' A positive row count takes priority. For example, a row count of 3 displays as the
            ' PROP_042 label followed by ",3". With a row count of 0, the PROP_043 label is shown
            ' followed by the column count.
            If appclass.cNowDoc.GetSyuukeiGyoSuu() > 0 Then
                retval = appclass.cSub.GetDrsumString("PROP_042") + "," & appclass.cNowDoc.GetSyuukeiGyoSuu()
            Else
                retval = appclass.cSub.GetDrsumString("PROP_043") + "," & appclass.cNowDoc.GetSyuukeiRetuSuu()
            End If
            Return retval
        End Get
        Set(ByVal Value As String)
            Dim x(1) As Integer
            Dim frmd As TotalArrangementDirectionDialog

            ' The typed value is ignored; the row and column expansion is edited only through
            ' TotalArrangementDirectionDialog.
            frmd = New TotalArrangementDirectionDialog(appclass)
            x = GetFormLocation(frmd)
            frmd.Location = New System.Drawing.Point(x(0), x(1))
            Using frmd
                frmd.ShowDialog()
            End Using

        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter10)), _
    Description("集計表の合計行を上または下配置にする"), _
    PropertyDisplayName("E 合計の行配置方向"), _
    Category("2.集計設定")> _
    Public Property SyuukeiGSortCId1() As String
        Get
            Return proutil.GetName5(appclass.cNowDoc.GetSyuukeiGSortCId1)
        End Get
        Set(ByVal Value As String)
            ' The display name is mapped back through GetIndex5, the counterpart of GetName5 in
            ' the getter.
            appclass.cNowDoc.SetSyuukeiGSortCId1(proutil.GetIndex5(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter11)), _
    Description("集計表の合計列を左または右配置にする"), _
    PropertyDisplayName("F 合計の列配置方向"), _
   Category("2.集計設定")> _
    Public Property SyuukeiRSortCId1() As String
        Get
            Return proutil.GetName6(appclass.cNowDoc.GetSyuukeiRSortCId1)
        End Get
        Set(ByVal Value As String)
            ' The display name is mapped back through GetIndex6, the counterpart of GetName6 in
            ' the getter.
            appclass.cNowDoc.SetSyuukeiRSortCId1(proutil.GetIndex6(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter01)), _
    Description("集計表のグループサプレス"), _
    PropertyDisplayName("G グループサプレス"), _
    Category("2.集計設定")> _
    Public Property GroupSup() As String
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetGroupSup)
        End Get
        Set(ByVal Value As String)
            ' This follows the TotalDispId pattern: the index is stored first, then
            ' SetAllGroupSapuresu runs for sheet objects 1 and 2.
            appclass.cNowDoc.SetGroupSup(proutil.GetIndex1(Value))
            For sheetobject As Integer = 1 To 2
                appclass.frmUtility.SetAllGroupSapuresu(sheetobject)
            Next
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_Select)), _
    Description("集計表の表示後にウィンドウ枠を自動固定するかの設定"), _
    PropertyDisplayName("H ウィンドウ枠の自動固定"), _
    Category("2.集計設定")> _
    Public Property FreezePanes() As String
        Get
            Dim str As String = String.Empty
            ' The stored value is comma separated. A first field of "0" shows the COMMON_033 label
            ' plus the second field when that field is not empty, so "0,B3" shows as
            ' "<COMMON_033>,B3". Any other first field, such as "1", shows COMMON_034. A "0" with
            ' no comma would leave getsplit(1) out of range.
            Dim getsplit() As String = appclass.cNowDoc.GetFreezePanes.Split(","c)
            If getsplit(0).Equals("0") Then
                str = appclass.cSub.GetDrsumString("COMMON_033")
                If getsplit(1).Length > 0 Then
                    str = str + "," + getsplit(1)
                End If
            Else
                str = appclass.cSub.GetDrsumString("COMMON_034")
            End If

            Return str
        End Get
        Set(ByVal Value As String)
            Dim x(1) As Integer
            Dim frmd As WindowFrameDialog

            frmd = New WindowFrameDialog(appclass)
            x = GetFormLocation(frmd)
            ' A Manual start position makes the form open at the Location set next rather than
            ' where Windows would choose.
            frmd.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            frmd.Location = New System.Drawing.Point(x(0), x(1))
            Using frmd
                frmd.ShowDialog()
            End Using
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter01)), _
    Description("集計表の上方に定義ファイルの定義名を表示するかどうか"), _
    PropertyDisplayName("I 定義名表示"), _
    Category("2.集計設定")> _
    Public Property TitleDisp() As String
        Get
            ' The title setting converts with the GetName9/GetIndex9 pair, even though its
            ' drop-down list comes from TypeConverter01.
            Return proutil.GetName9(appclass.cNowDoc.GetTitleDisp)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetTitleDisp(proutil.GetIndex9(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter01)), _
    Description("集計表の上方に検索条件条件式に表示するかどうか"), _
    PropertyDisplayName("J 検索条件式の表示"), _
    Category("2.集計設定")> _
    Public Property ConditionDisplay() As String
        Get
            ' The grid's "condition display" is stored in the document as KensakuDisp.
            Return proutil.GetName1(appclass.cNowDoc.GetKensakuDisp)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetKensakuDisp(proutil.GetIndex1(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    Description("'L 集計セル数制限'が'する'の場合、データ取得件数を設定する"), _
    PropertyDisplayName("K 制限数"), _
    Category("2.集計設定")> _
    Public Property MdiFirstSumSize() As Integer
        Get
            Return appclass.cNowDoc.GetMdiFirstSumSize
        End Get
        Set(ByVal Value As Integer)
            ' Only values below -1 are rejected, so -1, 0 and any positive count are stored.
            If Value < -1 Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_275"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
            Else
                appclass.cNowDoc.SetMdiFirstSumSize(Value)
            End If
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter23)), _
    Description("データ取得件数を制限し、上位の集計結果のみ表示するかどうか"), _
    PropertyDisplayName("L 集計セル数制限"), _
    Category("2.集計設定")> _
    Public Property MdiFirstSumMode() As String
        Get
            Return proutil.GetMdiFirstSumModeToName(appclass.cNowDoc.GetMdiFirstSumMode)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetMdiFirstSumMode(proutil.GetMdiFirstSumModeToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter02)), _
    Description("[しない]:集計タイトルが配置されている方向の集計データが全て空白またはゼロの場合に、集計データの内容を非表示にします(集計タイトルが行方向に配置されている場合は行が非表示になります)。[する]:集計データが空白またはゼロの場合も表示します。"), _
    PropertyDisplayName("M 空白行または列の表示"), _
    Category("2.集計設定")> _
    Public Property SequenceBlankDeletion() As String
        Get
            ' This grid row reads and writes the document's ColSpaceDisp field, mapped through the
            ' SequenceBlankDeletion name/index pair.
            Return proutil.GetSequenceBlankDeletionToName(appclass.cNowDoc.GetColSpaceDisp)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetColSpaceDisp(proutil.GetSequenceBlankDeletionToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter22)), _
    Description("外部マスタ参照・外部連携項目のＤＢ取得エラー時の対処方法"), _
    PropertyDisplayName("N 外部ＤＢ取得エラー時の対処"), _
    Category("2.集計設定")> _
    Public Property ExtErrorAction() As String
        Get
            Return proutil.GetExtErrorActionToName(appclass.cNowDoc.GetExtErrorAction)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetExtErrorAction(proutil.GetExtErrorActionToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_CsvEncodeType)), _
    Description(""), _
    PropertyDisplayName("O ドリルスルーCSV出力エンコード"), _
    Category("2.集計設定")> _
    Public Property CsvEncodeType() As String
        Get
            Return proutil.GetCsvEncodeTypeToName(appclass.cNowDoc.GetCsvEncodeType)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetCsvEncodeType(proutil.GetCsvEncodeTypeToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_MdiSortBase)), _
    Description(""), _
    PropertyDisplayName("P ソート基準"), _
    Category("2.集計設定")> _
    Public Property MdiSortBase() As String
        Get
            Return proutil.GetMdiSortBaseToName(appclass.cNowDoc.GetMdiSortBase)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetMdiSortBase(proutil.GetMdiSortBaseToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    Description(""), _
    PropertyDisplayName("Q 総合計"), _
    Category("2.集計設定")> _
    Public Property GrundTotalDispData() As String
        Get
            Return appclass.cNowDoc.GetGrundTotalDispData
        End Get
        Set(ByVal Value As String)
            ' CheckInputDisplayName returns True to reject the text, and the stored total label
            ' then stays unchanged.
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then
                Exit Property
            End If
            appclass.cNowDoc.SetGrundTotalDispData(Value)
        End Set
    End Property

    <[ReadOnly](False), _
    Description(""), _
    PropertyDisplayName("R 項目合計"), _
    Category("2.集計設定")> _
    Public Property TotalDispData() As String
        Get
            Return appclass.cNowDoc.GetTotalDispData
        End Get
        Set(ByVal Value As String)
            ' Uses the same rejection rule as GrundTotalDispData: a True result leaves the stored
            ' text as it was.
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then
                Exit Property
            End If
            appclass.cNowDoc.SetTotalDispData(Value)
        End Set
    End Property

    <[ReadOnly](False), _
    Description("NULLの表示用置き換え文字を指定する"), _
    PropertyDisplayName("S NULL表示文字"), _
    Category("2.集計設定")> _
    Public Property NullDispReplace() As String
        Get
            Return appclass.cNowDoc.GetNullDispReplace()
        End Get
        Set(ByVal Value As String)
            ' The NULL replacement text passes the same CheckInputDisplayName gate before it is
            ' stored.
            If appclass.frmUtility.CheckInputDisplayName(1, Value) Then
                Exit Property
            End If
            appclass.cNowDoc.SetNullDispReplace(Value)
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_CacheMode)), _
    Description(""), _
    PropertyDisplayName("T キャッシュモード"), _
    Category("2.集計設定")> _
    Public Property CacheMode() As String
        Get
            Return proutil.GetCacheModeToName(appclass.cNowDoc.GetCacheInfoMode)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetCacheInfoMode(proutil.GetCacheModeToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_Select)), _
    Description(""), _
    PropertyDisplayName("U キャッシュリミット"), _
    Category("2.集計設定")> _
    Public Property CacheLimit() As String
        Get
            Return appclass.cNowDoc.GetCacheInfoLimit()
        End Get
        Set(ByVal Value As String)
            ' The incoming Value is overwritten with the result of cmdutil.CacheLimit, which
            ' starts from the stored limit. Whatever that call returns is written back.
            Value = appclass.cmdutil.CacheLimit(appclass.cNowDoc.GetCacheInfoLimit)
            appclass.cNowDoc.SetCacheInfoLimit(Value)
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_CalcDirection)), _
    Description(""), _
    PropertyDisplayName("X Datalizer事後計算の計算方向"), _
    Category("2.集計設定")> _
    Public Property CalcDirection() As String
        Get
            Return proutil.GetCalcDirectionToName(appclass.cNowDoc.GetCalcDirection)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetCalcDirection(proutil.GetCalcDirectionToIndex(Value))
        End Set
    End Property



    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter16)), _
    Description("セルの書式は基本書式設定のみ行う"), _
    PropertyDisplayName("A 基本書式"), _
    Category("3.書式設定")> _
    Public Property BaseEditToName() As String
        Get
            Return proutil.GetBaseEditToName(appclass.cNowDoc.GetBaseEdit)
        End Get
        Set(ByVal Value As String)

            ' When OperationControlGroup(5) is True, MSG_198 is shown and nothing is stored. Every
            ' setter in the format category starts with this same check.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            appclass.cNowDoc.SetBaseEdit(proutil.GetBaseEditToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter01)), _
    Description("行のセル書式を一括で行う(基本書式が無効時)"), _
    PropertyDisplayName("B 行一括書式"), _
    Category("3.書式設定")> _
    Public Property JSyoshikiAll() As String
        Get
            Return proutil.GetName1(appclass.cNowDoc.GetJSyoshikiAll)
        End Get
        Set(ByVal Value As String)
            ' This is the format-category gate again; without it, row-wide formatting could be
            ' changed while group 5 blocks formatting.
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            appclass.cNowDoc.SetJSyoshikiAll(proutil.GetIndex1(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter01)), _
    Description("列のセル書式を一括で行う(基本書式が無効時)"), _
    PropertyDisplayName("C 列一括書式"), _
    Category("3.書式設定")> _
    Public Property CSyoshikiAll() As String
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

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter01)), _
    Description("集計のセル書式を一括で行う(基本書式が無効時)"), _
    PropertyDisplayName("D 集計一括書式"), _
    Category("3.書式設定")> _
    Public Property SSyoshikiAll() As String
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

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter01)), _
    Description("合計のセル書式を別で行う(基本書式が無効時)"), _
    PropertyDisplayName("E 合計書式"), _
    Category("3.書式設定")> _
    Public Property GSyoshiki() As String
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

    <[ReadOnly](False), _
    Description("集計データの小数点桁数設定(基本書式が有効時)"), _
    PropertyDisplayName("F 小数点の桁数"), _
    Category("3.書式設定")> _
    Public Property SyosuuKeta() As Integer
        Get
            Return appclass.cNowDoc.GetSyosuuKeta
        End Get
        Set(ByVal Value As Integer)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' A value from 0 through 6 turns decimal display on and stores the value. Anything
            ' else, such as 7 or -1, shows MSG_201, turns decimal display off and resets the
            ' digits to 0 instead of keeping the old value.
            If 0 <= Value And Value <= 6 Then
                appclass.cNowDoc.SetSyosuuDisp(True)
                appclass.cNowDoc.SetSyosuuKeta(Value)
            Else
                MsgBox(appclass.cSub.GetDrsumString("MSG_201"), MsgBoxStyle.Information, appclass.cSub.GetDrsumString("MSG_000"))
                appclass.cNowDoc.SetSyosuuDisp(False)
                appclass.cNowDoc.SetSyosuuKeta(0)
            End If
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter12)), _
    Description("集計データの小数点表示設定(基本書式が有効時)"), _
    PropertyDisplayName("G 小数点の表示"), _
    Category("3.書式設定")> _
    Public Property SyosuuType() As String
        Get
            Return proutil.GetName7(appclass.cNowDoc.GetSyosuuType)
        End Get
        Set(ByVal Value As String)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' The display name is mapped back through GetIndex7, the counterpart of GetName7 in
            ' the getter.
            appclass.cNowDoc.SetSyosuuType(proutil.GetIndex7(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter15)), _
    Description("列/集計データ/合計のセルの基準(基本書式が無効時)"), _
    PropertyDisplayName("H セル幅の優先"), _
    Category("3.書式設定")> _
    Public Property SyoShikiKetaId() As String
        Get
            Return proutil.GetSyoShikiKetaIdToName(appclass.cNowDoc.GetSyoShikiKetaId)
        End Get
        Set(ByVal Value As String)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' Stored only after the group-5 check, through the SyoShikiKetaId name/index pair.
            appclass.cNowDoc.SetSyoShikiKetaId(proutil.GetSyoShikiKetaIdToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter14)), _
    Description("集計データ/合計セルの表示形式の基準(基本書式が無効時)"), _
    PropertyDisplayName("I  合計表示形式の優先"), _
    Category("3.書式設定")> _
    Public Property TotalDispSet() As String
        Get
            Return proutil.GetTotalDispSetToName(appclass.cNowDoc.GetTotalDispSet)
        End Get
        Set(ByVal Value As String)
            If appclass.cSub.OperationControlGroup(5) Then
                MsgBox(appclass.cSub.GetDrsumString("MSG_198"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Exit Property
            End If
            ' Stored only after the group-5 check, through the TotalDispSet name/index pair.
            appclass.cNowDoc.SetTotalDispSet(proutil.GetTotalDispSetToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter21)), _
    Description("集計表を表示後に実行するマクロ名"), _
    PropertyDisplayName("A マクロ定義"), _
    Category("4.その他")> _
    Public Property MacroName() As String
        Get
            Return appclass.cNowDoc().GetMacroName()
        End Get
        Set(ByVal Value As String)
            Dim frmd As MacroDialog
            Dim x(1) As Integer

            ' The typed macro name is ignored; any change comes from MacroDialog while it is
            ' shown.
            frmd = New MacroDialog(appclass)
            x = GetFormLocation(frmd)
            frmd.Location = New System.Drawing.Point(x(0), x(1))
            Using frmd
                frmd.ShowDialog()
            End Using

        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter13)), _
    Description("ブック起動時の自動実行設定"), _
    PropertyDisplayName("B 自動実行"), _
    Category("4.その他")> _
    Public Property AutoRun() As String
        Get
            Return proutil.GetName10(appclass.cNowDoc.GetAutoRun)
        End Get
        Set(ByVal Value As String)
            ' The auto-run choice maps to its index through GetIndex10, the counterpart of
            ' GetName10 in the getter.
            appclass.cNowDoc.SetAutoRun(proutil.GetIndex10(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter01)), _
    Description("連続実行操作時の実行設定"), _
    PropertyDisplayName("C 連続実行"), _
    Category("4.その他")> _
    Public Property AllRun() As String
        Get
            Return proutil.GetAllRunToName(appclass.cNowDoc.GetAllRun)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetAllRun(proutil.GetAllRunToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter17)), _
    Description("集計実行後のモード設定"), _
    PropertyDisplayName("D 集計実行後モード"), _
    Category("4.その他")> _
    Public Property RunExcelMode() As String
        Get
            Return proutil.GetRunExcelModeToName(appclass.cNowDoc.GetRunExcelMode)
        End Get
        Set(ByVal Value As String)
            appclass.cNowDoc.SetRunExcelMode(proutil.GetRunExcelModeToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter_CsvFileRun)), _
    Description("明細表を表示する際に、シート上に表示するか、CSVファイルに出力するかを指定します（行のみ配置の場合に有効）"), _
    PropertyDisplayName("E 明細出力タイプ"), _
    Category("4.その他")> _
    Public Property CsvFileRun() As String
        Get
            Return proutil.GetCsvFileRunToName(appclass.cNowDoc.GetRowLayoutCsvFileRun)
        End Get
        Set(ByVal Value As String)
            ' The grid's "detail output type" is stored in the document as RowLayoutCsvFileRun.
            appclass.cNowDoc.SetRowLayoutCsvFileRun(proutil.GetCsvFileRunToIndex(Value))
        End Set
    End Property

    <[ReadOnly](False), _
    TypeConverter(GetType(TypeConverter01)), _
    Description("その他システムで集計実行許可"), _
    PropertyDisplayName("F 他システムの集計実行"), _
    Category("4.その他")> _
    Public Property UpdateControl1() As String
        Get
            Return proutil.GetUpdateControlToName(appclass.cNowDoc.GetRunPermission)
        End Get
        Set(ByVal Value As String)
            ' The grid row named UpdateControl1 reads and writes the document's RunPermission
            ' value.
            appclass.cNowDoc.SetRunPermission(proutil.GetUpdateControlToIndex(Value))
        End Set
    End Property


    ''' <summary>
    ''' Returns a two-element array {x, y}. It starts from the cursor's position relative to
    ''' PropertyGrid0 plus the property dialog's screen location. It shifts left or up only by as
    ''' much as the form would overrun the primary screen's width or height.
    ''' </summary>
    Private Function GetFormLocation(ByVal frm As System.Windows.Forms.Form) As Integer()
        Dim x(1) As Integer
        Dim point1 As System.Drawing.Point
        Dim dmx As Integer
        Dim dmy As Integer
        Dim formx As Integer
        Dim formy As Integer
        Dim xp As Integer
        Dim yp As Integer

        ' The cursor's screen position is turned into PropertyGrid0 client coordinates, and the
        ' property dialog's top-left corner is added back further down.
        point1 = appclass.frmPropertyDialog.PropertyGrid0.PointToClient(System.Windows.Forms.Cursor.Position)

        dmx = appclass.frmPropertyDialog.Location.X
        dmy = appclass.frmPropertyDialog.Location.Y

        xp = (point1.X)
        yp = ((point1.Y))
        ' The value is negative only on overflow. For example, with a screen width of 1920, dmx
        ' 1500, xp 300 and a form width of 400, formx = 1920 - 2200 = -280, so x(0) = 1520 and the
        ' right edge lands at 1920. A positive result is clamped to 0, so the form is never moved
        ' right.
        formx = (appclass.cSub.PrimaryScreenWidth - (dmx + xp + frm.Width))
        If formx > 0 Then
            formx = 0
        End If
        formy = (appclass.cSub.PrimaryScreenHeight - (dmy + yp + frm.Height))
        If formy > 0 Then

            formy = 0
        Else
            ' On vertical overflow, the form moves up 35 more than needed. For example, with a
            ' screen height of 1080, dmy 600, yp 300 and a form height of 300, formy = -120 - 35 =
            ' -155, so x(1) = 745 and the bottom edge sits at 1045.
            formy = formy - (35)
        End If

        x(0) = (dmx + xp + formx)
        x(1) = (dmy + yp + formy)

        Return x
    End Function


    ' マルチファイルの場合の変更対象かチェック
    Private Function MultiFileCheck() As Boolean
        ' A result of 0 or more marks the current definition as part of a multi-file aggregation.
        ' The function then shows a fixed message and returns True, and the calling setter exits
        ' without storing. Otherwise the function falls through and returns the default False.
        If appclass.cMDoc.DefinfileToMultiFileCheck(0, "") >= 0 Then
            ' Unlike the other messages in this class, this text is fixed here rather than looked
            ' up through GetDrsumString.
            MsgBox("マルチ集計関連ファイルです。変更できません。")
            Return True
        End If
    End Function

End Class
