Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Text
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Data
Imports System.Data.SqlClient

Imports Microsoft.Office.Tools.Excel
Imports System.Linq
Imports System.Xml.Serialization.XmlSerializer
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel.ControlExtenders


Imports System.IO.Compression
Imports Lorririo.Webdl




Partial Public Class CommonSub
    Implements IDisposable

#Region " 宣言 "

#End Region


#Region " Viewer表示処理 "

    ' *-------------------------------------------------------------------------------
    '  機能 : 締めデータの表示を行う(その２）
    '  引数 : data      : 添付ファイルデータ
    '       : Mtype     : 添付ファイルタイプ
    '       : Fname     : 添付ファイル名
    '  機能説明 :
    '  備考 :
    ' *-------------------------------------------------------------------------------
    Public Sub ViewModeMimeTypePro(ByVal data As String, ByVal Mtype As String, ByVal Fname As String, _
                                   ByVal DocName As String, ByVal BookName As String, ByVal SheetName As String, _
                                   ByVal Doc As Document)

        ' With a document, the running timer is stopped and its value stored as the run time, then
        ' restarted at once so the display phase below is timed on its own; without a document no
        ' timing is done.
        If Not Doc Is Nothing Then
            Doc.SetTimeEnd()
            Doc.SetDRunTime(Doc.GetTimeData(1))     ' Doc.Run.s -> doc.RunEnd.s 間の時間
            Doc.SetTimeStart()
        End If

        Dim ii As Int32
        Dim sDocName() As String
        Dim sBookName() As String
        Dim sSheetName() As String

        ' メモリストリームからバイナリに変換
        sDocName = Split(DocName, "*@/-*")
        sBookName = Split(BookName, "*@/-*")
        sSheetName = Split(SheetName, "*@/-*")
        Dim b() As Byte
        ' A malformed Base64 string throws here, before the Try, so the caller gets the error
        ' whatever the MIME type.
        b = System.Convert.FromBase64String(data)

        'ファイル名称の作成
        filename = ""
        ' filename and filefullpath are class fields, not locals: ViewModeMimeTypeProEnd later
        ' closes the workbook by this name and deletes the file by this path, so it must be called
        ' after this method. The time stamp plus a 32-digit GUID keeps repeated calls from
        ' colliding.
        filename = "Datalizer" & Format(Now, "yyyyMMddHHmmss") & Guid.NewGuid().ToString("N")
        ' Only the extension of the attached file's name is kept, so Excel or the shell
        ' association in the non-Excel branch sees the right file type.
        filename = filename & System.IO.Path.GetExtension(Fname)
        'フルパス名称の作成
        filefullpath = Path.Combine(Path.GetTempPath(), filename)

        ' ファイルを作成する
        Dim fileObj As FileStream
        ' File.Create overwrites any file at the path, and the stream is closed before the file is
        ' opened by Excel or another program, so no handle of ours holds it. A failure here is not
        ' caught either.
        fileObj = File.Create(filefullpath)
        ' 中身を書き込む
        fileObj.Write(b, 0, b.Length)
        fileObj.Close()

        Dim ws As Worksheet
        Dim kk As Int32
        Dim NameBase As String
        Dim NameNew As String
        Dim flgChkSheet As Boolean
        Dim wsFlag As Boolean

        Try

            Select Case Mtype
                Case "application/vnd.ms-excel", "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet"

                    '-----------------------------------------------------------------------------------------
                    ' bug#178対応
                    '-----------------------------------------------------------------------------------------
                    ' Excelの新しいBookを開くといった動作が なぜかR/3フッタ印字対象となってしまうので、それを回避
                    '-----------------------------------------------------------------------------------------
                    ' bug178に対する追加ロジック（「end if」まで)
                    '-----------------------------------------------------------------------------------------
                    AppClass.ThisApplication.ActiveSheet.Range("A1").Value = AppClass.ThisApplication.ActiveSheet.Range("A1").Text
                    If AppClass.ThisApplication.Workbooks.Count = 1 Then
                        AppClass.ThisApplication.ActiveWorkbook.Saved = False
                    End If
                    '-----------------------------------------------------------------------------------------

                    ' Excelファイルを開く
                    AppClass.ThisApplication.Workbooks.Open(filefullpath)   'Excelでファイルを開くと履歴に残ってしまう
                    '[付加情報]オブジェクトの表示制御を隠蔽に設定
                    AppClass.ThisApplication.Windows(filename).Visible = False

                    ' ブックのシート数分ループ
                    For ii = 1 To AppClass.ThisApplication.Workbooks(filename).Worksheets.Count

                        ' Processing stops at the first sheet with no requested name. For example,
                        ' a workbook of 3 sheets with SheetName "A*@/-*B" handles sheets 1 and 2
                        ' only, and a trailing or doubled separator ends the loop at the empty
                        ' entry.
                        If sSheetName.Length < ii Then
                            Exit For
                        End If
                        If sSheetName(ii - 1).Length = 0 Then
                            Exit For
                        End If

                        ' Builds a spare name: the requested sheet name, "_", then the current
                        ' time with "/" and ":" removed and spaces turned into "_". The layout of
                        ' CStr(Now) follows the user's culture, so the length of the stamp varies.
                        NameBase = CStr(Now)
                        NameBase = Replace(NameBase, "/", "", 1, -1, CompareMethod.Text)
                        NameBase = Replace(NameBase, " ", "_", 1, -1, CompareMethod.Text)
                        NameBase = Replace(NameBase, ":", "", 1, -1, CompareMethod.Text)
                        NameBase = sSheetName(ii - 1) + "_" + NameBase
                        ' Excel sheet names are limited to 31 characters, so the rightmost 31 are
                        ' kept and the time stamp survives. For example, a 20-character sheet name
                        ' plus "_" plus a 14-character stamp gives 35 characters, and the first 4
                        ' characters of the sheet name are dropped.
                        If NameBase.Length >= 32 Then
                            NameBase = Strings.Right(NameBase, 31)
                        End If

                        ' These three values are reset for each incoming sheet, since the scan
                        ' below sets them afresh.
                        NameNew = ""
                        wsFlag = False
                        flgChkSheet = False
                        'シートのコピー
                        For kk = 1 To AppClass.ThisApplication.ActiveWorkbook.Worksheets.Count
                            If AppClass.ThisApplication.ActiveWorkbook.Sheets(kk).Visible = XlSheetVisibility.xlSheetVisible Then
                                NameNew = AppClass.ThisApplication.ActiveWorkbook.Sheets(kk).name
                                If sSheetName(ii - 1).ToUpper.Equals(UCase(AppClass.ThisApplication.ActiveWorkbook.Sheets(kk).name)) Then
                                    AppClass.ThisApplication.ActiveWorkbook.Sheets(kk).name = NameBase
                                    wsFlag = True
                                    Exit For
                                End If
                            Else
                                If sSheetName(ii - 1).ToUpper.Equals(UCase(AppClass.ThisApplication.ActiveWorkbook.Sheets(kk).name)) Then
                                    flgChkSheet = True
                                End If
                            End If
                        Next

                        ' The incoming sheet takes the requested name. If a hidden sheet of that
                        ' name exists in the target, the incoming sheet takes the spare name
                        ' instead, so the hidden sheet keeps its own name.
                        ws = AppClass.ThisApplication.Workbooks(filename).Worksheets.Item(ii)
                        ws.Name = sSheetName(ii - 1)
                        If flgChkSheet = True Then
                            ws.Name = NameBase
                        End If

                        'シートのコピー
                        If wsFlag = True Then
                            ws.Copy(, AppClass.ThisApplication.ActiveWorkbook.Worksheets(NameBase))
                            AppClass.ThisApplication.DisplayAlerts = False
                            AppClass.ThisApplication.ActiveWorkbook.Worksheets(NameBase).Delete()
                            AppClass.ThisApplication.DisplayAlerts = True
                        Else
                            ' Otherwise the new sheet is placed after the last visible sheet the
                            ' scan reached.
                            ws.Copy(, AppClass.ThisApplication.ActiveWorkbook.Worksheets(NameNew))
                        End If
                        ' Called once per copied sheet. With a document, the document and book
                        ' lists must have at least as many entries as the sheets handled, or the
                        ' index fails. Without one, the document name is empty and the active
                        ' workbook's name is used.
                        If Not Doc Is Nothing Then
                            ViewModeDisplayMultipleCheck(sDocName(ii - 1), sBookName(ii - 1), sSheetName(ii - 1))
                        Else
                            ViewModeDisplayMultipleCheck("", AppClass.ThisApplication.ActiveWorkbook.Name, sSheetName(ii - 1))
                        End If

                    Next
                Case Else

                    ' Anything that is not an Excel type is handed to the program the shell
                    ' associates with the file's extension.
                    Process.Start(filefullpath)
                    'PDFの場合
                    If Not Doc Is Nothing Then
                        ' Only in output mode 0 is the document put into the busy state after a
                        ' PDF or other file is launched.
                        If Doc.GetViewParamOutMode = 0 Then
                            Doc.SetDispBusy(PdfDispBusySave)
                        End If
                    End If

            End Select

            ' Reached only when no exception occurred. It stops the timer restarted above and
            ' stores the elapsed value as the display time.
            If Not Doc Is Nothing Then
                Doc.SetTimeEnd()
                Doc.SetDDispTime(Doc.GetTimeData(1))   ' Doc.RunEnd.s -> Doc.Warp.sの時間
            End If

        Catch ex As Exception
            ' A workbook that fails to open, or a sheet that fails to be renamed or copied, goes
            ' back to the caller, which shows the error and returns -909 instead of success. A PDF
            ' that no program opens is still passed over, as the file is written.
            If Mtype <> "application/pdf" Then Throw
        End Try


    End Sub

    ''' <summary>
    ''' Closes the hidden workbook opened by ViewModeMimeTypePro without saving it, deletes its
    ''' temporary file and clears both fields, so a second call does nothing. Any failure, including
    ''' Close finding no workbook of that name, silently skips the remaining steps and leaves the
    ''' fields set.
    ''' </summary>
    Public Sub ViewModeMimeTypeProEnd()

        Try
            If filename.Length <> 0 Then
                AppClass.ThisApplication.Workbooks(filename).Close(False)
                File.Delete(filefullpath) ' Bug#114対応
                filename = ""
                filefullpath = ""
            End If

        Catch ex As Exception

        End Try
    End Sub

    '一時ファイル全削除
    Public Sub TemporallyFileAllDelete(ByVal Name As String)
        ' Name is a search pattern and may hold wildcards. Only the top level of the temp folder
        ' is searched.
        Dim result As String()
        result = Directory.GetFiles(Path.GetTempPath(), Name)

        Dim i As Int32

        ' For no matches UBound is -1, so the loop does not run. Each file is deleted on its own,
        ' so a locked or vanished file does not stop the rest.
        For i = 0 To UBound(result)
            Try
                ' ファイルを削除する
                File.Delete(result(i))
            Catch ex As Exception
                ' Nothing
            End Try
        Next
    End Sub

#End Region


#Region " Viewパラメータ情報の初期化 "

    ''' <summary>
    ''' Builds a complete default parameter set: every string is "", every number is 0 except
    ''' FormatFlag and BgColorMode, and every array is allocated, so later code can index the arrays
    ''' without allocating them first.
    ''' </summary>
    Public Function ViewParamInit() As CommonTypeDef.ViewParamInfo

        Dim i As Int32
        Dim j As Int32
        Dim viewparam As CommonTypeDef.ViewParamInfo

        viewparam.RunOutputMode = 0
        viewparam.RunOutputType = 0

        '[Excel], [Pdf], [付加情報]オブジェクトを作成
        viewparam.PropertyParam.ExcelFileType = "xls"
        ' The Excel file type defaults to "xls" and becomes "xlsx" only when GetExcelAppMode
        ' reports True for this application.
        If ExcelApi.GetExcelAppMode(Me.AppClass) = True Then
            viewparam.PropertyParam.ExcelFileType = "xlsx"
        End If

        viewparam.PropertyParam.Comment = ""
        viewparam.PropertyParam.RemapPtn = ""

        viewparam.PropertyParam.FormatFlag = 1
        viewparam.PropertyParam.BgColorMode = 1 ' #331D
        viewparam.PropertyParam.BgColorModeDBI = 0 ' #093D

        viewparam.PropertyParam.DBISuppress = 0

        viewparam.PropertyParam.ExcelRunPtnId = ""
        viewparam.PropertyParam.ExcelMDITemplate = ""
        viewparam.PropertyParam.ExcelDBITemplate = ""

        viewparam.PropertyParam.ExcelStyleRefMode = 0

        viewparam.PropertyParam.PdfRunPtnId = ""
        viewparam.PropertyParam.PdfMDITemplate = ""                 ' MDIテンプレート
        viewparam.PropertyParam.PdfDBITemplate = ""                 ' DBIテンプレート
        viewparam.PropertyParam.PdfUpwd = ""                        ' ユーザーパスワード
        viewparam.PropertyParam.PdfSpwd = ""                        ' マスタパスワード
        viewparam.PropertyParam.PdfFontSize = ""                    '固定フォントサイズ
        viewparam.PropertyParam.PdfFontType = ""                    '固定フォントタイプ
        viewparam.PropertyParam.PdfMDIRowSize = ""                  '[MDI]行ヘッダサイズ
        viewparam.PropertyParam.PdfMDIColSumSize = ""               '[MDI]列・Σヘッダサイズ
        viewparam.PropertyParam.PdfDBIStrSize = ""                  '[DBI]文字項目サイズ
        viewparam.PropertyParam.PdfDBINumSize = ""                  '[DBI]数値項目サイズ
        viewparam.PropertyParam.PdfLeftTrim = 0                     '[文字列左側省略]
        viewparam.PropertyParam.DBILineNumber = 0                   'DBI行連番印字ON/OFF
        viewparam.PropertyParam.BgColorTemplate = ""                '背景色印字対象テンプレート

        ' #017D 2009.01.29 MDIラベル自動調整
        viewparam.PropertyParam.MDIRowValign = 0
        viewparam.PropertyParam.MDIRowAlign = 0
        viewparam.PropertyParam.MDIColAlign = 0
        viewparam.PropertyParam.MDISumAlign = 0
        viewparam.PropertyParam.MDIRowTTLAlign = 0
        viewparam.PropertyParam.MDIColTTLAlign = 0
        viewparam.PropertyParam.MDISumTTLAlign = 0
        viewparam.PropertyParam.MDIRowTotalAlign = 0
        viewparam.PropertyParam.MDIColTotalAlign = 0
        ' End #017b

        ' #3606
        viewparam.PropertyParam.NullCode = ""

        ' #1009A
        viewparam.PropertyParam.WindowFrame = 0

        ' #010Z
        viewparam.PropertyParam.DisplayTitle = 0

        ' DBI プロトタイプ
        viewparam.PropertyParam.DisplaySearch = 0

        viewparam.PropertyParam.DBILimitRow = 0
        viewparam.PropertyParam.MDIGrpSuppMode = 0

        ' ReDim with an upper bound of 64 gives 65 elements, indexed 0 to 64, for each of the row,
        ' column and sum format tables.
        ReDim viewparam.WebParam.RowFormat(64)
        For i = 0 To UBound(viewparam.WebParam.RowFormat)
            viewparam.WebParam.RowFormat(i).Id = 0
            viewparam.WebParam.RowFormat(i).BgColor = ""
            viewparam.WebParam.RowFormat(i).Format = ""
        Next

        ReDim viewparam.WebParam.ColFormat(64)
        For i = 0 To UBound(viewparam.WebParam.ColFormat)
            viewparam.WebParam.ColFormat(i).Id = 0
            viewparam.WebParam.ColFormat(i).BgColor = ""
            viewparam.WebParam.ColFormat(i).Format = ""
        Next

        ReDim viewparam.WebParam.SumFormat(64)
        For i = 0 To UBound(viewparam.WebParam.SumFormat)
            viewparam.WebParam.SumFormat(i).Id = 0
            viewparam.WebParam.SumFormat(i).BgColor = ""
            viewparam.WebParam.SumFormat(i).Format = ""
        Next

        viewparam.ChartParam.ChartBlock = 0
        viewparam.ChartParam.ChartBlockSize = 0

        ' Upper bound 100 gives 101 chart entries, each with 6 conditions (bounds 0 to 5), so 606
        ' condition records are cleared.
        ReDim viewparam.ChartParam.ChartProperty(100)
        For i = 0 To UBound(viewparam.ChartParam.ChartProperty)
            viewparam.ChartParam.ChartProperty(i).ChartPath = ""
            viewparam.ChartParam.ChartProperty(i).Title = ""
            viewparam.ChartParam.ChartProperty(i).Width = ""
            viewparam.ChartParam.ChartProperty(i).Height = ""
            viewparam.ChartParam.ChartProperty(i).Categories = ""
            viewparam.ChartParam.ChartProperty(i).Series = ""
            viewparam.ChartParam.ChartProperty(i).Fixed = ""
            viewparam.ChartParam.ChartProperty(i).Sort = 0
            viewparam.ChartParam.ChartProperty(i).EnableTotal = 0
            viewparam.ChartParam.ChartProperty(i).CategoriesFormat = 0
            viewparam.ChartParam.ChartProperty(i).SeriesFormat = 0
            viewparam.ChartParam.ChartProperty(i).DataFormat = 0
            viewparam.ChartParam.ChartProperty(i).FixedCount = 0
            ReDim viewparam.ChartParam.ChartProperty(i).ChartCondition(5)
            For j = 0 To UBound(viewparam.ChartParam.ChartProperty(i).ChartCondition)
                viewparam.ChartParam.ChartProperty(i).ChartCondition(j).Id = ""
                viewparam.ChartParam.ChartProperty(i).ChartCondition(j).Evaluation = ""
                viewparam.ChartParam.ChartProperty(i).ChartCondition(j).Data = ""
            Next
        Next

        Return viewparam

    End Function

    ''' <summary>
    ''' Clears selected format tables of a copy of web and returns it. Id 0 clears all three tables,
    ''' 1 only rows, 2 only columns and 3 only sums. Any other Id returns the input unchanged. The
    ''' arrays must already be allocated, for example by ViewParamInit, because UBound fails on an
    ''' unallocated array.
    ''' </summary>
    Public Function ViewWebParamInit(ByVal Id As Int32, ByVal web As CommonTypeDef.WebParamInfo) As CommonTypeDef.WebParamInfo

        Dim i As Int32
        Dim webparam As CommonTypeDef.WebParamInfo

        webparam = web

        If Id = 0 Or Id = 1 Then
            For i = 0 To UBound(webparam.RowFormat)
                webparam.RowFormat(i).Id = 0
                webparam.RowFormat(i).BgColor = ""
                webparam.RowFormat(i).Format = ""
            Next
        End If

        If Id = 0 Or Id = 2 Then
            For i = 0 To UBound(webparam.ColFormat)
                webparam.ColFormat(i).Id = 0
                webparam.ColFormat(i).BgColor = ""
                webparam.ColFormat(i).Format = ""
            Next
        End If

        If Id = 0 Or Id = 3 Then
            For i = 0 To UBound(webparam.SumFormat)
                webparam.SumFormat(i).Id = 0
                webparam.SumFormat(i).BgColor = ""
                webparam.SumFormat(i).Format = ""
            Next
        End If

        Return webparam

    End Function


    ''' <summary>
    ''' Returns an empty item format: Id 0 and empty format and background strings.
    ''' </summary>
    Public Function ViewItemFormatParamInit() As CommonTypeDef.ItemFormatParam

        Dim status As CommonTypeDef.ItemFormatParam

        status.Id = 0
        status.Format = ""
        status.BgColor = ""

        Return status

    End Function


    ''' <summary>
    ''' The Id is copied through. CHAR, VARCHAR and every other type receive the same format string,
    ''' so Kata does not change the result.
    ''' </summary>
    Public Function ViewItemFormatParamDefault(ByVal Id As Int32, ByVal Kata As String) As CommonTypeDef.ItemFormatParam

        Dim status As CommonTypeDef.ItemFormatParam

        status.Id = Id

        Select Case Kata
            Case "CHAR", "VARCHAR"
                status.Format = "*@/-*"
            Case Else
                status.Format = "*@/-*"
        End Select
        status.BgColor = ""

        Return status

    End Function

    ''' <summary>
    ''' Starts from the given property set and resets only the PDF template, password, font, size
    ''' and trim fields, plus DBILineNumber and BgColorTemplate. PdfRunPtnId and all Excel and
    ''' layout settings are returned as passed in.
    ''' </summary>
    Public Function ViewPropertyParamPdfInit(ByVal Pdfinfo As CommonTypeDef.PropertyParamInfo) As CommonTypeDef.PropertyParamInfo
        Dim pdf As CommonTypeDef.PropertyParamInfo

        pdf = Pdfinfo
        pdf.PdfMDITemplate = ""                 ' MDIテンプレート
        pdf.PdfDBITemplate = ""                 ' DBIテンプレート
        pdf.PdfUpwd = ""                        ' ユーザーパスワード
        pdf.PdfSpwd = ""                        ' マスタパスワード
        pdf.PdfFontSize = ""                    '固定フォントサイズ
        pdf.PdfFontType = ""                    '固定フォントタイプ
        pdf.PdfMDIRowSize = ""                  '[MDI]行ヘッダサイズ
        pdf.PdfMDIColSumSize = ""               '[MDI]列・Σヘッダサイズ
        pdf.PdfDBIStrSize = ""                  '[DBI]文字項目サイズ
        pdf.PdfDBINumSize = ""                  '[DBI]数値項目サイズ
        pdf.PdfLeftTrim = 0                     '[文字列左側省略]
        pdf.DBILineNumber = 0                   'DBI行連番印字ON/OFF
        pdf.BgColorTemplate = ""                '背景色印字対象テンプレート

        Return pdf

    End Function


#End Region


#Region " 文字列圧縮 "

    '文字列圧縮
    Public Function SetStringCompress(ByVal Data As String) As String

        Dim str As String
        Dim db() As Byte
        Dim ms As MemoryStream
        Dim ds As DeflateStream

        ' The text is encoded as UTF-8 and written through a raw Deflate stream, with no zlib or
        ' gzip header, then returned as Base64. GetStringDecompress reverses exactly these steps,
        ' so the two must stay in step.
        Dim dataBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(Data)

        ms = New MemoryStream
        ' leaveOpen is True so that closing the DeflateStream flushes its final block without
        ' closing ms. ToArray must come after that Close, or the output is cut short.
        ds = New DeflateStream(ms, CompressionMode.Compress, True)
        ds.Write(dataBytes, 0, dataBytes.Length)
        ds.Close()

        db = ms.ToArray()
        ms.Close()
        str = Convert.ToBase64String(db)

        Return str

    End Function

    '文字列解凍
    Public Function GetStringDecompress(ByVal Data As String) As String

        ' New Byte(BLOCKZIZE) allocates BLOCKZIZE + 1 bytes (131073), while each Read asks for at
        ' most 131072. The output is gathered block by block until Read returns 0, so input of any
        ' length is handled.
        Const BLOCKZIZE = 1024 * 128
        Dim data2() As Byte = New Byte(BLOCKZIZE) {}

        Dim db() As Byte
        Dim ms As New MemoryStream()

        ' Bad Base64 text throws FormatException, and data that is not valid Deflate throws while
        ' reading. Neither is caught here. For example, SetStringCompress("abc") passed back in
        ' returns "abc".
        db = Convert.FromBase64String(Data)
        ms.Write(db, 0, db.Length)
        ms.Position = 0

        Dim ds As New DeflateStream(ms, CompressionMode.Decompress, True)
        Dim outMs As New MemoryStream()
        Dim readLen As Int32 = ds.Read(data2, 0, BLOCKZIZE)
        Do While readLen > 0
            outMs.Write(data2, 0, readLen)
            readLen = ds.Read(data2, 0, BLOCKZIZE)
        Loop
        ds.Close()

        Dim str As String = System.Text.Encoding.UTF8.GetString(outMs.ToArray())
        outMs.Close()

        ms.Close()

        Return str

    End Function


#End Region

#Region " PropertyStreamサイズ設定の確認 "
    'True  → PropertyStreamサイズ設定あり
    'False → PropertyStreamサイズ設定なし
    Public Function IsPropertyStreamSize() As Boolean
        Dim ret As Boolean = False
        Dim Psize As Int32
        Dim reg As RegistryKey

        Try
            ' Excel version 0 reads the Office 11.0 key and any other version reads 12.0, both
            ' under the current user. The result is True only when MaxPropsStreamSize equals the
            ' tested value exactly.
            If ExcelApi.GetExcelVersion(AppClass) = 0 Then
                reg = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\11.0\Common", False)
                If reg IsNot Nothing Then
                    ' A missing value comes back as Nothing and converts to 0, giving False. A
                    ' value that cannot convert to Integer throws, which the empty Catch turns
                    ' into False.
                    Psize = CType(reg.GetValue("MaxPropsStreamSize"), Integer)
                    If Psize = 134217728 Then
                        ret = True
                    End If
                    reg.Close()
                End If
            Else
                reg = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\12.0\Common", False)
                If reg IsNot Nothing Then
                    Psize = CType(reg.GetValue("MaxPropsStreamSize"), Integer)
                    If Psize = 134217728 Then
                        ret = True
                    End If
                    reg.Close()
                End If
            End If
        Catch ex As Exception
        End Try
        Return ret
    End Function
#End Region

#Region " マシン単位のインストールが存在するか？ "
    Public Function IsMachineInstall() As Boolean
        Dim ret As Boolean = False
        Dim reg As RegistryKey

        Try
            If Strings.InStr("DlClientCN2007.3.01.0004", "DlClientCN2003") Then
                ' Only the presence of the machine-wide key is tested; none of its values are
                ' read. A missing key or a failure to open it, such as a denied registry read,
                ' gives False.
                reg = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Office\11.0\User Settings\Datalizer for Excel 2003", False)
                If reg IsNot Nothing Then
                    ret = True
                    reg.Close()
                End If
            Else
                reg = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Office\12.0\User Settings\Datalizer for Excel 2007", False)
                If reg IsNot Nothing Then
                    ret = True
                    reg.Close()
                End If
            End If

        Catch ex As Exception
        End Try
        Return ret

    End Function
#End Region

#Region " 入力セル範囲の正規化 "
    ''' <summary>
    ''' Turns a single cell into a one-cell range, for example "B2" into "B2:B2", and passes "B2:D5"
    ''' unchanged. Only the first cell is validated, and "" is returned when CellNoInputCheck
    ''' rejects it.
    ''' </summary>
    Public Function DispCellsRange(ByVal InpCells As String) As String
        Dim res As String
        Dim rng() As String
        Dim DispCells As String

        DispCells = ""
        rng = Split(InpCells, ":")

        res = InpCells
        If rng.Length = 1 Then
            res = rng(0)
            res = res & ":" & rng(0)
        End If

        If Me.AppClass.cSub.CellNoInputCheck(1, rng(0)) Then
            DispCells = res
        End If
        Return DispCells

    End Function

    Public Function DispCellsStart(ByVal InpCells As String) As String
        Dim rng() As String
        Dim NewCells As String
        Dim DispCells As String
        Dim NewSplit() As String
        DispCells = ""

        ' Without the compound layout (the start cell picked from the property grid) the cell stands alone.
        NewCells = If(Me.AppClass.frmMultiLayout Is Nothing, InpCells & ":" & InpCells, Me.AppClass.frmMultiLayout.GetDispCellRange)
        rng = Split(InpCells, ":")

        ' The first cell of the input must pass CellNoInputCheck. It then replaces the start of
        ' the current range, for example layout "B2:F9" with input "C3" gives "C3:F9". An empty
        ' layout range yields the bare cell.
        If Me.AppClass.cSub.CellNoInputCheck(1, rng(0)) Then
            If NewCells.Length = 0 Then
                NewCells = rng(0)
            Else
                NewSplit = Split(NewCells, ":")
                NewSplit(0) = rng(0)
                NewCells = Join(NewSplit, ":")
            End If
            ' The new range is returned only when DispCellsInputCheck returns False. Otherwise the
            ' result is "".
            If Me.AppClass.cSub.DispCellsInputCheck(NewCells) = False Then
                DispCells = NewCells
            End If
        End If
        Return DispCells
    End Function

    Public Function DispCellsEnd(ByVal InpCells As String) As String
        Dim rng() As String
        Dim NewCells As String
        Dim DispCells As String
        Dim NewSplit() As String
        DispCells = ""

        ' Unlike DispCellsStart, this needs frmMultiLayout to exist, because it is read without a
        ' Nothing check.
        NewCells = Me.AppClass.frmMultiLayout.GetDispCellRange
        rng = Split(InpCells, ":")

        ' Keeps the start of the layout range and replaces its end with the input's last cell. For
        ' example, layout "B2:F9" with input "H12" or "G3:H12" gives "B2:H12". An empty layout
        ' range gives "H12:H12". The input cell itself is not checked with CellNoInputCheck here.
        If NewCells.Length = 0 Then
            If rng.Length = 1 Then
                NewCells = rng(0) & ":" & rng(0)
            Else
                NewCells = rng(1) & ":" & rng(1)
            End If
        Else
            NewSplit = Split(NewCells, ":")
            If rng.Length = 1 Then
                NewCells = NewSplit(0) & ":" & rng(0)
            Else
                NewCells = NewSplit(0) & ":" & rng(1)
            End If
        End If

        If Me.AppClass.cSub.DispCellsInputCheck(NewCells) = False Then
            DispCells = NewCells
        End If
        Return DispCells
    End Function

#End Region

End Class
