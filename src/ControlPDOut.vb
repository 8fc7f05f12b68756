' Provides helpers for the report-display mode on the active Excel sheet, plus a gzip layer for
' SOAP web service calls. The CommonSub part checks cell ranges, looks up guide-list values,
' starts report display through SheetDisplay in normal, drill-through or web-run mode, and clears
' the active sheet or its shapes. Each display path disposes its SheetDisplay and then calls
' ViewModeMimeTypeProEnd. CompressionExtensionAttribute names CompressionExtension as the
' extension type. CompressionExtension swaps the message stream in ChainStream, gzips outgoing
' messages after serialization, and unzips incoming gzip messages before deserialization. Every
' stage of ProcessMessage works on the two stream fields that ChainStream sets.
Imports System.IO
Imports Microsoft.Office.Interop

Partial Class CommonSub
    Implements IDisposable
#Region "変数"
#End Region
#Region "キーワードチェック"
    ''' <summary>
    ''' Returns True and shows a warning when the start cell of an "A1:B2" style reference comes
    ''' after its end cell: either the start row is larger, or the rows match and the start column
    ''' is larger. For "C4:A4" the rows match and column 3 &gt; 1, so it is an error; "A1:C9" passes
    ''' and returns False.
    ''' </summary>
    Public Function DispCellsInputCheck(ByVal Data As String) As Boolean
        DispCellsInputCheck = False
        Dim Err As Boolean = False
        Dim CheckData As String
        Dim keyword() As String
        CheckData = Data
        ' keyword(0) is the start address and keyword(1) is the end address, and each is resolved
        ' against the active sheet.
        keyword = Split(CheckData, ":")
        Dim sr As Excel.Range
        Dim spRow As Integer
        Dim spColumn As Integer
        sr = AppClass.ThisApplication.ActiveSheet.Range(keyword(0))
        spRow = sr.Row

        sr = AppClass.ThisApplication.ActiveSheet.Range(keyword(1))

        If spRow > sr.Row Then
            Err = True
        ElseIf spRow = sr.Row Then
            ' sr now holds the end cell, so the start range is resolved again only to read its
            ' column.
            sr = AppClass.ThisApplication.ActiveSheet.Range(keyword(0))
            spColumn = sr.Column
            sr = AppClass.ThisApplication.ActiveSheet.Range(keyword(1))
            If spColumn > sr.Column Then
                Err = True
            End If
        End If

        If Err Then
            MsgBox(AppClass.cSub.GetDrsumString("MSG_246"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
        End If

        DispCellsInputCheck = Err
    End Function
#End Region
#Region "GetListの取得"
    ''' <summary>
    ''' Each guide list holds "key*@/-*value" strings, and the first entry whose key equals Key
    ''' exactly gives the value. "" comes back when no key matches or when Id is not 1 to 10. For
    ''' example, an entry "7*@/-*Gothic" with Key "7" returns "Gothic".
    ''' </summary>
    Public Function GetGuideListData(ByVal Id As String, ByVal Key As String) As String
        Dim tmpList As ArrayList
        Select Case Id
            Case 1                                          'データカテゴリ
                ' Copying the shared list into a new ArrayList lets the search run on a snapshot;
                ' an unknown Id gives an empty list, so the loop does nothing.
                tmpList = New ArrayList(cmGuideDataCategoryIdList)
            Case 2                                          '書式設定
                tmpList = New ArrayList(cmGuideFormatList)
            Case 3                                          'レイアウトPDFパターン
                tmpList = New ArrayList(cmGuidePtnPdfMdiList)
            Case 4                                          'データPDFパターン
                tmpList = New ArrayList(cmGuidePtnPdfDbiList)
            Case 5                                          'Excel出力パターン
                tmpList = New ArrayList(cmGuidePtnExcelList)
            Case 6                                          'PDFフォント設定
                tmpList = New ArrayList(cmGuidePtnPdfFontList)
            Case 7                                          'フォント置換設定
                tmpList = New ArrayList(cmGuidePtnRemapList)
            Case 8                                          '背景色種類設定
                tmpList = New ArrayList(cmGuidePtnBgColorList)
            Case 9                                          'データ種類初期値設定
                tmpList = New ArrayList(cmGuideTypeDefaultFormatList)
            Case 10                                         '計算初期値設定
                tmpList = New ArrayList(cmGuideCalcDefaultFormatList)
            Case Else
                tmpList = New ArrayList()
        End Select

        GetGuideListData = ""
        Dim Tmp() As String

        For i As Integer = 0 To tmpList.Count - 1
            ' Only the first two parts of the split are used, so a value that contains the
            ' separator is cut at its first occurrence.
            Tmp = Split(tmpList.Item(i), "*@/-*")
            If Tmp(0).Equals(Key) Then
                GetGuideListData = Tmp(1)
                Exit Function
            End If
        Next
    End Function
    ''' <summary>
    ''' Empties all ten guide lists that GetGuideListData reads, after which every lookup returns
    ''' "".
    ''' </summary>
    Public Sub GuideListReset()
        cmGuideDataCategoryIdList.Clear()                'データカテゴリ
        cmGuideFormatList.Clear()                        '書式設定一覧
        cmGuidePtnPdfMdiList.Clear()                     'レイアウトPDFパターン設定一覧
        cmGuidePtnPdfDbiList.Clear()                     'データPDFパターン設定一覧
        cmGuidePtnExcelList.Clear()                      'エクセルパターン設定一覧
        cmGuidePtnPdfFontList.Clear()                    'PDFフォント設定一覧
        cmGuidePtnRemapList.Clear()                      'フォント置換設定一覧
        cmGuidePtnBgColorList.Clear()                    '背景色種類一覧
        cmGuideTypeDefaultFormatList.Clear()             'データ種類初期値設定一覧
        cmGuideCalcDefaultFormatList.Clear()             '計算初期値設定一覧
    End Sub
#End Region
#Region "帳票モード"
    ''' <summary>
    ''' Type 0 or 1 may first show the condition dialog, and its result decides whether the display
    ''' runs. Type 2, other types, or a cmMultiRunMode of 3 or more skip the dialog and display
    ''' directly. When the dialog returns False, nothing is displayed and 0 is returned.
    ''' </summary>
    Public Function SheetDisplayPro(ByVal Id As Integer, ByVal Type As Integer, ByVal doc As Document) As Integer
        Dim ret As Integer
        Dim Err_Code As Boolean = True
        If cmMultiRunMode < 3 Then
            Select Case Type
                Case 2
                Case 0
                    If AppClass.cNowDoc.GetRunConditionDisp() Then
                        Err_Code = AppClass.frmUtility.ShowConditionExecutiondialog
                    End If
                Case 1
                    If AppClass.cNowDoc.GetConditionDisp() Then
                        Err_Code = AppClass.frmUtility.ShowConditionExecutiondialog
                    End If
                Case Else
            End Select
        End If

        If Err_Code Then
            ' The document's busy flag is saved in PdfDispBusySave before the display runs.
            PdfDispBusySave = doc.GetDispBusy()
            ' Mode 1 is passed to SheetDisplay here, and the object is disposed as soon as
            ' RsMdiDisplay returns.
            Dim WorkObj As New SheetDisplay(AppClass, doc, 1)
            ret = WorkObj.RsMdiDisplay()
            WorkObj.Dispose()
            ' Id 1 also shows the summary dialog before the closing ViewModeMimeTypeProEnd call.
            If Id = 1 Then
                AppClass.frmUtility.SummaryDailog_Show()
            End If
            ViewModeMimeTypeProEnd()
        End If
        Return ret
    End Function
#End Region
#Region "DrillThrough"
    ''' <summary>
    ''' Runs the same display sequence as SheetDisplayPro, but without the condition dialog or the
    ''' busy-flag save; param goes straight to SheetDisplay as its mode.
    ''' </summary>
    Public Function DrillThroughSheetDisplayPro(ByVal Id As Integer, ByVal doc As Document, ByVal param As Integer) As Integer
        Dim WorkObj As New SheetDisplay(AppClass, doc, param)
        Dim ret As Integer = WorkObj.RsMdiDisplay()
        WorkObj.Dispose()
        If Id = 1 Then
            AppClass.frmUtility.SummaryDailog_Show()
        End If
        ViewModeMimeTypeProEnd()
        Return ret
    End Function
#End Region
#Region "WebRun"
    ''' <summary>
    ''' Stores the request XML, file name and output type in shared fields first, then runs the
    ''' display in mode 4 on the current document.
    ''' </summary>
    Public Function WebRunSheetDisplayPro(ByVal Id As Integer, ByVal FileName As String, ByVal OutType As String, ByVal Data As String) As Integer
        AppClass.cSub.ActiveWorkBookCheck()
        cmWebRunParamXml = Data

        ' Makes the outType tag match the Excel mode: xls becomes xlsx when GetExcelAppMode is
        ' True, and the reverse otherwise. The replace ignores case and changes every occurrence.
        If ExcelApi.GetExcelAppMode(AppClass) Then
            cmWebRunParamXml = Replace(cmWebRunParamXml, "<outType>xls</outType>", "<outType>xlsx</outType>", 1, -1, CompareMethod.Text)
        Else
            cmWebRunParamXml = Replace(cmWebRunParamXml, "<outType>xlsx</outType>", "<outType>xls</outType>", 1, -1, CompareMethod.Text)
        End If
        ' The file name passes through SheetNameCheckUpdate before it is stored.
        cmWebRunFileName = SheetNameCheckUpdate(FileName)
        cmWebRunOutType = OutType


        Dim WorkObj As New SheetDisplay(AppClass, AppClass.cNowDoc, 4)
        Dim ret As Integer = WorkObj.RsMdiDisplay()
        WorkObj.Dispose()
        If Id = 1 Then
            AppClass.frmUtility.SummaryDailog_Show()
        End If
        ViewModeMimeTypeProEnd()
        Return ret
    End Function
#End Region
#Region "帳票モードオブジェクト削除"
    ''' <summary>
    ''' Deletes every shape on the active sheet by removing Shapes(1) repeatedly. The loop count is
    ''' read once, and each delete shifts the remaining shapes down, so index 1 is always the next
    ''' one. Any error ends the loop silently.
    ''' </summary>
    Public Sub SheetObjectDelete()
        Dim XlShape As Excel.Shape
        Try
            If AppClass.ThisApplication.ActiveSheet.Shapes.count <> 0 Then
                For i As Integer = 1 To AppClass.ThisApplication.ActiveSheet.Shapes.count
                    XlShape = AppClass.ThisApplication.ActiveSheet.Shapes(1)
                    XlShape.Delete()
                Next i
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "帳票モードシート削除"
    ''' <summary>
    ''' Clears the active sheet by replacing it: the sheet is renamed to a temporary name, a new
    ''' sheet with the old name is inserted at its position, and the renamed sheet is deleted.
    ''' </summary>
    Public Sub SheetAddToDelete()
        ' Alerts are turned off so Excel does not ask to confirm the delete; they are turned back
        ' on after the Try block, even if a step failed.
        AppClass.ThisApplication.DisplayAlerts = False
        Dim tmpsheetname As String = AppClass.ThisApplication.ActiveSheet.name
        Dim tmpIndex As Integer = AppClass.ThisApplication.ActiveSheet.index
        Dim tmppusheetname As String

        Try
            ' The current time is converted to text, with "/" and ":" removed and spaces turned
            ' into "_", to give a suffix that separates the temporary name from the original.
            tmppusheetname = Now
            tmppusheetname = Replace(tmppusheetname, "/", "", 1, -1, CompareMethod.Text)
            tmppusheetname = Replace(tmppusheetname, " ", "_", 1, -1, CompareMethod.Text)
            tmppusheetname = Replace(tmppusheetname, ":", "", 1, -1, CompareMethod.Text)

            tmppusheetname = tmpsheetname & tmppusheetname
            ' Excel sheet names allow at most 31 characters, so only the rightmost 31 are kept.
            ' For example, if a 25-character name and a 14-character suffix give 39 characters,
            ' the first 8 are dropped.
            If tmppusheetname.Length >= 32 Then
                tmppusheetname = Microsoft.VisualBasic.Right(tmppusheetname, 31)
            End If

            AppClass.ThisApplication.ActiveWorkbook.Worksheets(tmpIndex).name = tmppusheetname
            ' Add with a Before sheet inserts the new sheet ahead of the renamed one, so the new
            ' sheet takes index tmpIndex.
            AppClass.ThisApplication.ActiveWorkbook.Worksheets.Add(AppClass.ThisApplication.ActiveWorkbook.Worksheets(tmpIndex)).Name = tmpsheetname
            AppClass.ThisApplication.ActiveWorkbook.Worksheets(tmppusheetname).delete
        Catch ex As Exception
        End Try
        AppClass.ThisApplication.DisplayAlerts = True
    End Sub
#End Region
#Region "帳票モード複数起動チェック"
    ''' <summary>
    ''' Looks for other documents shown on the same book and sheet. Each one that is still busy has
    ''' its busy flag cleared and its file name added to a quoted list separated by " , ". Returns 1
    ''' and shows that list in a warning when any were found; otherwise returns 0.
    ''' </summary>
    Public Function ViewModeDisplayMultipleCheck(ByVal DocName As String, ByVal BookName As String, ByVal SheetName As String) As Integer
        ViewModeDisplayMultipleCheck = 0
        Dim doc As Document
        Dim idx As Integer
        Dim StopFileName As String
        StopFileName = ""
        For idx = 0 To AppClass.GetDocumentCount - 1
            doc = AppClass.GetDocument(idx)
            ' The document named DocName is skipped, so only other documents are checked.
            If Not DocName.Equals(doc.DocName) Then
                If BookName.Equals(doc.GetDspBookName) Then
                    If SheetName.Equals(doc.GetDspSheetName) Then
                        If doc.GetDispBusy() Then
                            doc.SetDispBusy(False)
                            If StopFileName.Length <> 0 Then
                                StopFileName = StopFileName & " , "
                            End If
                            StopFileName = StopFileName & "'" & doc.GetTeiFileName & "'"
                            ViewModeDisplayMultipleCheck = 1
                        End If
                    End If
                End If
            End If
        Next idx

        If ViewModeDisplayMultipleCheck = 1 Then
            MsgBox(StopFileName & Environment.NewLine & AppClass.cSub.GetDrsumString("MSG_184"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
        End If

    End Function

    ''' <summary>
    ''' Returns "" unless logged in. Otherwise it builds a label from a fixed server word, then "
    ''' Express" only when the edition value is 0, then " Server", then " Ver" with cmApiUseVersion
    ''' appended directly.
    ''' </summary>
    Public Function GetConnectServerInfo() As String
        GetConnectServerInfo = ""
        If cmLoginStatus = DrsumLoginStatus.Login Then
            GetConnectServerInfo = "Datalizer"
            If cmDatalizerServerEdition = 0 Then
                GetConnectServerInfo = GetConnectServerInfo & " Express"
            End If
            GetConnectServerInfo = GetConnectServerInfo & " Server"
            GetConnectServerInfo = GetConnectServerInfo & " Ver" & cmApiUseVersion
        End If
    End Function

#End Region
#Region "後始末"
    ''' <summary>
    ''' Disposes the UpDatefrm and AxWebBrowser1 members held by this class.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.UpDatefrm.Dispose()
        Me.AxWebBrowser1.Dispose()
    End Sub
#End Region
End Class
#Region "圧縮クラス-CompressionExtension"
''' <summary>
''' Acts as a SOAP extension that compresses request bodies with gzip and unzips gzip responses,
''' using the stream pair set up in ChainStream.
''' </summary>
Public Class CompressionExtension
    Inherits System.Web.Services.Protocols.SoapExtension

    ''' <summary>
    ''' Used as the upper bound of the receive buffer array, which therefore holds 32769 bytes.
    ''' </summary>
    Const RECEIVE_BUFF_SIZE As Integer = 32768

    ' WseStreamを使わずに設計した場合のストリームへの参照
    Private oldStream As IO.Stream
    ' 読み込む、または書き込むためのストリームへの参照
    Private newStream As IO.Stream

    ' Attributeのラッパー
    Private attribute As CompressionExtensionAttribute

    ''' <summary>
    ''' SOAPエクステンション属性にこのオブジェクトの参照を返す
    ''' </summary>
    ''' <param name="methodInfo"></param>
    ''' <param name="attribute"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetInitializer(ByVal methodInfo As System.Web.Services.Protocols.LogicalMethodInfo, ByVal attribute As System.Web.Services.Protocols.SoapExtensionAttribute) As Object

        ' The attribute returned here is the initializer object that the framework later passes to
        ' Initialize.
        Return CType(attribute, CompressionExtensionAttribute)

    End Function

    ''' <summary>
    ''' このクラスの型を返す
    ''' </summary>
    ''' <param name="t"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetInitializer(ByVal t As System.Type) As Object

        ' For type-based registration, the initializer is the extension's own Type object.
        Return GetType(CompressionExtension)

    End Function

    ''' <summary>
    ''' SoapExtensionがConfigFileから起動されたときに呼ばれる
    ''' GetInitializerはこれより前に呼ばれる
    ''' </summary>
    ''' <param name="initializer"></param>
    ''' <remarks></remarks>
    Public Overrides Sub Initialize(ByVal initializer As Object)

        ' イニシャライザに渡された引数(属性?)のObjectをAttributeにキャストして保持する
        attribute = CType(initializer, CompressionExtensionAttribute)

    End Sub

    ''' <summary>
    ''' クライアントプロキシ内で実行
    ''' 以下の呼ばれる順序はSOAPエンベロープのシリアライズ時
    ''' 
    ''' コンストラクター：クライアントがMethodを初めて呼んだ時
    ''' InitializeはWebService初回呼び出し時に１度だけ呼ばれる
    ''' 
    ''' 
    ''' </summary>
    ''' <param name="message"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ProcessMessage(ByVal message As System.Web.Services.Protocols.SoapMessage)

        ' Outgoing messages pass through BeforeSerialize and then AfterSerialize; incoming ones
        ' pass through BeforeDeserialize and then AfterDeserialize. Any other stage raises an
        ' exception.
        Select Case message.Stage
            ' Setting ContentEncoding to "gzip" before serialization marks the request as
            ' compressed; the body itself is compressed in the AfterSerialize stage.
            Case System.Web.Services.Protocols.SoapMessageStage.BeforeSerialize
                ' SOAPエンベロープをシリアライズする前
                '送信用メッセージをgzip形式に

                ' 圧縮済みデータであることを示す圧縮識別子をメッセージクラスへ設定
                message.ContentEncoding = "gzip"
            Case System.Web.Services.Protocols.SoapMessageStage.AfterSerialize
                ' SOAPエンベロープをシリアライズした後
                '送信用メッセージを圧縮する

                ' データを圧縮
                AfterSerialize()
            ' At this stage, oldStream holds the received bytes and newStream is the empty buffer
            ' the deserializer will read.
            Case System.Web.Services.Protocols.SoapMessageStage.BeforeDeserialize
                ' 受信したSOAPエンベロープをデシリアライズする前
                '受信メッセージを解凍する

                ' 受信してきたデータを解凍
                '受信したデータがgzip形式(データ圧縮を行っている)かチェック
                If message.ContentEncoding = "gzip" Then
                    BeforeDeserialize()
                Else
                    ' Non-gzip responses are copied as text into newStream and rewound; the copy
                    ' ends with an extra line break added by WriteLine.
                    Copy(oldStream, newStream)
                    newStream.Position = 0
                End If
            Case System.Web.Services.Protocols.SoapMessageStage.AfterDeserialize
                ' 受信したSOAPエンベロープをデシリアライズした後

            Case Else
                Throw New Exception("invalid stage")
        End Select
    End Sub

    ''' <summary>
    ''' 引数に渡されたストリーム内のデータをコピー
    ''' |         from     |---copy--->|      to       |
    ''' </summary>
    ''' <param name="from"></param>
    ''' <param name="to"></param>
    ''' <remarks></remarks>
    Public Sub Copy(ByVal from As IO.Stream, ByVal [to] As IO.Stream)

        ' Reads the whole source as text and writes it to the target with the writer's default
        ' encoding. Flushing pushes the text into the target stream without closing it.
        Dim reader As IO.TextReader = New IO.StreamReader(from)
        Dim writer As IO.TextWriter = New IO.StreamWriter([to])
        writer.WriteLine(reader.ReadToEnd())
        writer.Flush()

    End Sub


    ''' <summary>
    ''' The serializer has written the XML into newStream, so it is rewound and its content is
    ''' compressed into oldStream, the stream that is actually sent.
    ''' </summary>
    Public Sub AfterSerialize()
        ' newStreamに格納されているデータを圧縮してoldStreamに書き込む
        newStream.Position = 0
        Comp(newStream, oldStream)
    End Sub

    '送信データをnewStream(テキストデータ)からoldStream(圧縮データ)へ圧縮コピー
    Public Sub Comp(ByVal fromStream As System.IO.Stream, ByVal toStream As System.IO.Stream)
        ' The text is read from the current position to the end, and the compressed bytes are
        ' written directly to toStream.
        Dim reader As New System.IO.StreamReader(fromStream)
        Dim writer As New System.IO.StreamWriter(toStream)

        '送信元(newStream)からデータを読み込み
        Dim uncompressedString As String = reader.ReadToEnd()
        '圧縮する
        Dim compBytes() As Byte = CompressBytes(uncompressedString)

        '圧縮データをストリームに書き込み、送信
        toStream.Write(compBytes, 0, compBytes.Length)
    End Sub

    'データの圧縮(gzip)
    Public Function CompressBytes(ByVal uncompressedString As String) As Byte()
        ' The text is encoded as UTF-8 before compression, so the gzip payload carries UTF-8
        ' bytes.
        Dim uncompressedData As Byte() = System.Text.Encoding.UTF8.GetBytes(uncompressedString)

        Dim compressBuffer As New IO.MemoryStream()
        Dim compressingStream As IO.Stream = New IO.Compression.GZipStream(compressBuffer, IO.Compression.CompressionMode.Compress)
        compressingStream.Write(uncompressedData, 0, uncompressedData.Length)
        ' Closing the GZipStream writes its final block and footer. ToArray still works on the
        ' closed MemoryStream and returns the complete gzip data.
        compressingStream.Close()

        Return compressBuffer.ToArray()
    End Function

    ''' <summary>
    ''' WebSerivices用に入出力ストリームを置き換えている
    ''' メモリーストリーム(newStream)を圧縮ストリーム用として設定している
    ''' </summary>
    ''' <param name="stream"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ChainStream(ByVal stream As System.IO.Stream) As System.IO.Stream
        ' The original stream is kept as oldStream and a new memory buffer is returned. The
        ' framework then serializes into or deserializes from newStream, while this class moves
        ' data between the two.
        oldStream = stream
        newStream = New System.IO.MemoryStream
        Return newStream
    End Function

    '受信データを解凍して受信したデータを通常データへ
    Sub BeforeDeserialize()
        ' Unzips the received bytes in oldStream into newStream.
        DeComp(oldStream, newStream)

    End Sub

    '受信データをoldStream(圧縮データ)からnewStream(テキストデータ)へ圧縮解除
    Private Sub DeComp(ByVal fromStream As IO.Stream, ByVal toStream As IO.Stream)
        ' The gzip stream wraps fromStream and decompresses the data as it is read.
        Dim compStrm As IO.Stream = Nothing
        compStrm = getGZipCompressedStream(fromStream)

        ' DeCompStrmには、もとに戻されたデータが入っている
        Dim deCompStrm As New IO.MemoryStream

        deCompStrm = toStream

        ' 解凍された文字列をバッファへ書き込んでいきます。
        Dim buff(RECEIVE_BUFF_SIZE) As Byte
        ' Reads until Read returns 0 and writes only the len bytes actually filled each time. The
        ' target is then rewound to position 0 so deserialization starts at the beginning.
        Dim len As Integer = 0
        len = compStrm.Read(buff, 0, buff.Length)

        Do While (len > 0)
            deCompStrm.Write(buff, 0, len)
            len = compStrm.Read(buff, 0, buff.Length)
        Loop

        ' 先頭に戻します。
        deCompStrm.Seek(0, IO.SeekOrigin.Begin)

    End Sub

    ' 圧縮されたストリームを引数として解凍を行う
    Private Function getGZipCompressedStream(ByVal strm As IO.Stream) As IO.Stream
        ' Decompress mode reads gzip data from strm as the returned stream is read.
        Return New IO.Compression.GZipStream(strm, IO.Compression.CompressionMode.Decompress)
    End Function

End Class
#End Region
''' <summary>
''' Ties a web method to CompressionExtension: ExtensionType supplies the class to create and
''' Priority the order value.
''' </summary>
Public Class CompressionExtensionAttribute
    Inherits System.Web.Services.Protocols.SoapExtensionAttribute

    Private _priority As Integer
    Public Overrides ReadOnly Property ExtensionType() As System.Type
        Get
            Return GetType(CompressionExtension)
        End Get
    End Property

    ''' <summary>
    ''' Priority is stored as given, and is 0 when it has never been set.
    ''' </summary>
    Public Overrides Property Priority() As Integer
        Get
            Return _priority
        End Get
        Set(ByVal Value As Integer)
            _priority = Value
        End Set
    End Property

End Class


'Namespace-Datalizer
