' Runs the view, CSV and web-link executions against Excel, then defines two small helpers: a
' UTF-8 StringWriter and 1-based string functions in the style of VB. Each run first turns off the
' cancel key and, for the view and web runs, makes Excel non-interactive and stops screen
' updating. ViewModeDisplaySheetCheck decides whether the view and web runs may go ahead. The work
' is then handed to an ApiClass method: the plain method when SysRunCancelWindow is 1, otherwise
' its counterpart whose name ends in Thread. Afterwards Excel's state is restored, and
' CancelWindowClose(1) and StatusBarDisplayEnd are called.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml.Serialization
Imports Microsoft.Office.Interop.Excel

Partial Public Class SheetDisplay
    Implements IDisposable

    ''' <summary>
    ''' エクセルデータ表示(Callmode 3)
    ''' </summary>
    ''' <param name="Id"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ViewModeDisplay(ByVal Id As Integer) As Integer
        ' Rs starts at 1, so a refused sheet check returns nonzero and the run status is not
        ' reset.
        Dim Rs As Integer = 1
        Dim flg As Integer

        'エラーチェックが入った場合キャンセル要求があっても何もしない
        If CellNG Then Return Rs

        ' The cancel key stays disabled for the whole run and is set back to xlInterrupt at the
        ' end; the CellNG return above leaves before it is touched.
        AppClass.ThisApplication.EnableCancelKey = XlEnableCancelKey.xlDisabled

        'アクティブなシートを追加データシートとする
        'テンプレートシートは選択できない
        AppClass.cSub.ActiveWorkBookCheck()
        'アクティブシートがパラメータシートかシート指定なし
        flg = Me.ViewModeDisplaySheetCheck(DocClass.GetViewParamOutType, DocClass.DocName,
                                        DocClass.GetDspSheetName)
        ' Only a result of 0 runs the job; otherwise the code skips straight to the shared cleanup
        ' below.
        If flg = 0 Then

            AppClass.ThisApplication.Interactive = False
            AppClass.ThisApplication.ScreenUpdating = False

            If Id = 0 Then      'Calmodeから直接実行(3)
                'アクティブシートに選択中のセル範囲をデータに追加する
                If cClientSettings.Instance.SysRunCancelWindow = 1 Then
                    ' MultiRunMode 3 selects the multi-sheet run and 4 the join run; any other
                    ' value takes the single-sheet path.
                    If AppClass.cSub.MultiRunMode = 3 Or AppClass.cSub.MultiRunMode = 4 Then
                        'マルチシート一括実行 
                        If AppClass.cSub.MultiRunMode = 3 Then
                            Rs = ApiClass.RsMDIMultiViewExcute
                        Else
                            Rs = ApiClass.RsMDIJoinViewExcute()
                        End If
                    Else
                        '印票対応
                        If DocClass.RunCheck(0) = 2 Then
                            DocClass.MisaisyoRunPro(DocClass.GetDspSheetName())
                            Rs = ApiClass.RsDBIViewExcute(1) '印票より
                        Else
                            Rs = ApiClass.RsMDIViewExcute()
                        End If
                    End If
                Else
                    If AppClass.cSub.MultiRunMode = 3 Or AppClass.cSub.MultiRunMode = 4 Then
                        'マルチシート一括実行 
                        If AppClass.cSub.MultiRunMode = 3 Then
                            Rs = ApiClass.RsMDIMultiViewExcuteThread()
                        Else
                            Rs = ApiClass.RsMDIJoinViewExcuteThread()
                        End If
                    Else
                        '印票対応
                        If DocClass.RunCheck(0) = 2 Then
                            DocClass.MisaisyoRunPro(DocClass.GetDspSheetName())
                            Rs = ApiClass.RsDBIViewExcuteThread(1) '印票より
                        Else
                            Rs = ApiClass.RsMDIViewExcuteThread()
                        End If
                    End If
                End If
            Else            'Bookmodeから直接実行(4)
                ' A nonzero Id always uses RsDBIViewExcute with argument 0, whatever MultiRunMode
                ' is.
                If cClientSettings.Instance.SysRunCancelWindow = 1 Then
                    Rs = ApiClass.RsDBIViewExcute(0)
                Else
                    Rs = ApiClass.RsDBIViewExcuteThread(0)
                End If
            End If
            ' "G" is the general date/time pattern of the current culture.
            DocClass.SetDMakeDate(Now.ToString("G"))
            AppClass.ThisApplication.ScreenUpdating = True
            AppClass.ThisApplication.Interactive = True
        End If
        ' Only a zero result, meaning success, resets the run status.
        If Rs = 0 Then
            DocClass.SetRunStatus(0)
        End If

        ' This cleanup runs whether or not the sheet check let the job proceed.
        Call CancelWindowClose(1)
        Call StatusBarDisplayEnd()

        AppClass.ThisApplication.EnableCancelKey = XlEnableCancelKey.xlInterrupt
        Return Rs
    End Function

    ' 対象法人名データが一件の場合、そのデータのシートが開いているかを見て
    ' 開いていればデータ処理不可能（フラグを返す）
    Private Function ViewModeDisplaySheetCheck(ByVal OutType As Integer, ByVal DocName As String, _
                                               ByVal SheetName As String) As Integer

        '名前はディスプレイだけど、実行する前にチェック
        Dim ResultFlg As Integer
        ' 0 means the caller may run, and 1 means it must not.
        ResultFlg = 0

        'Pdf印刷は、以降の処理関係なし
        If OutType <> 0 Then Return ResultFlg

        ' シート存在をまずチェック
        Dim Ix As Integer
        Dim Find As Boolean = False
        ' Sheets are indexed from 1, and names are compared without regard to case. A hidden sheet
        ' with the name does not count, and the check at the top exits on the pass after a match.
        For Ix = 1 To AppClass.ThisApplication.ActiveWorkbook.Sheets.Count
            If Find Then
                Exit For
            End If
            If SheetName.ToUpper.Equals(UCase(AppClass.ThisApplication.ActiveWorkbook.Sheets(Ix).name)) Then
                If AppClass.ThisApplication.ActiveWorkbook.Sheets(Ix).Visible = XlSheetVisibility.xlSheetVisible Then
                    Find = True
                End If
            End If
        Next
        If Find = True Then
            ' データシートがアクティブにならない処置
            ' 同じ名前のシートであるが法人名が異なる時はアクティブにならない
            Dim Ir As Integer
            Dim Doc As Document
            ' There is a conflict when another document, with a different DocName, shows on the
            ' same sheet name. WebRunDisplay passes "" as DocName, so there any document with that
            ' sheet name and a non-empty DocName conflicts.
            For Ir = 0 To AppClass.GetDocumentCount - 1
                Doc = AppClass.GetDocument(Ir)
                If Not (DocName.Equals(Doc.DocName)) AndAlso SheetName.ToUpper.Equals(Doc.GetDspSheetName.ToUpper) Then
                    ResultFlg = 1
                    Exit For
                End If
            Next
            If ResultFlg = 1 Then
                ' データシートがアクティブにならない
                If AppClass.cSub.MultiRunMode Then
                    'マルチモード時はエラーにしない
                    ResultFlg = 0
                Else
                    ' No is the default button; only an explicit Yes lets the run go ahead on the
                    ' clashing sheet.
                    Dim R As Integer = MsgBox(AppClass.cSub.GetDrsumString("MSG_006") & SheetName & AppClass.cSub.GetDrsumString("MSG_045") _
                                   & Environment.NewLine & Environment.NewLine _
                                   & AppClass.cSub.GetDrsumString("MSG_185") & Environment.NewLine _
                                   & AppClass.cSub.GetDrsumString("MSG_046"), MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppClass.cSub.GetDrsumString("MSG_000"))
                    If R = MsgBoxResult.Yes Then
                        ResultFlg = 0
                    End If
                End If
            End If
        Else
            '同一のシートが見つからない場合
            ResultFlg = 0
        End If
        Return ResultFlg
    End Function

    ''' <summary>
    ''' CSV作成処理(calmode:20)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CsvFileDownLoad()
        ' Unlike the view run, this skips the CellNG and sheet checks and leaves ScreenUpdating
        ' unchanged.
        Dim Rs As Integer
        AppClass.ThisApplication.EnableCancelKey = XlEnableCancelKey.xlDisabled
        AppClass.ThisApplication.Interactive = False

        If cClientSettings.Instance.SysRunCancelWindow = 1 Then
            Rs = ApiClass.RsDBIExcuteMakeFile()
        Else
            Rs = ApiClass.RsDBIExcuteMakeFileThread()
        End If
        ' The file is downloaded only when the make-file call returned 0.
        If Rs = 0 Then
            AppClass.cSub.CsvFileDownLoad()
        End If
        AppClass.ThisApplication.Interactive = True

        Call CancelWindowClose(1)
        Call StatusBarDisplayEnd()

        AppClass.ThisApplication.EnableCancelKey = XlEnableCancelKey.xlInterrupt
    End Sub

    ''' <summary>
    ''' Web連携実行処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function WebRunDisplay() As Integer
        Dim Rs As Integer = 1
        Dim OutType As Integer
        Dim ErrS As Integer = 0

        'エラーチェックが入った場合キャンセル要求があっても何もしない
        If CellNG Then
            ' An error check already raised makes the method return 1 without disabling the cancel
            ' key or closing any window.
            ErrS = 1
            Return ErrS
        End If

        AppClass.ThisApplication.EnableCancelKey = XlEnableCancelKey.xlDisabled

        OutType = 0
        ' The comparison is case-sensitive, so only "pdf" exactly makes OutType 1. That makes the
        ' sheet check return 0 at once.
        If AppClass.cSub.WebRunOutType.Equals("pdf") Then
            OutType = 1
        End If

        ' The web run's file name serves as the sheet name to check, with "" as the document name.
        If Me.ViewModeDisplaySheetCheck(OutType, "", AppClass.cSub.WebRunFileName) = 0 Then
            AppClass.ThisApplication.Interactive = False
            AppClass.ThisApplication.ScreenUpdating = False

            If cClientSettings.Instance.SysRunCancelWindow = 1 Then
                Rs = ApiClass.RsWebExcute(AppClass.cSub.WebRunParamXml)
            Else
                Rs = ApiClass.RsWebExcuteThread(AppClass.cSub.WebRunParamXml)
            End If

            AppClass.ThisApplication.ScreenUpdating = True
            AppClass.ThisApplication.Interactive = True

        End If

        Call CancelWindowClose(1)
        Call StatusBarDisplayEnd()

        AppClass.ThisApplication.EnableCancelKey = XlEnableCancelKey.xlInterrupt
        Return Rs
    End Function

#Region " IDisposable Support "

    '' 実行API廃棄用
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the display disposes ApiClass, so ApiClass must not be used after this call.
        ApiClass.Dispose()
    End Sub

#End Region
End Class

Public Class UTF8StringWriter
    Inherits StringWriter

    ''' <summary>
    ''' StringWriter normally reports UTF-16. Writers that take their encoding from the TextWriter,
    ''' such as an XmlWriter, then declare utf-8 in the XML they write.
    ''' </summary>
    Public Overrides ReadOnly Property Encoding As System.Text.Encoding
        Get
            Return System.Text.Encoding.UTF8
        End Get
    End Property
End Class

Public Class VBStrings
    Public Shared Function [Left](ByVal nTarget As String, ByVal iLength As Integer) As String
        ' A length longer than the string returns the whole string: Left("abc", 5) gives "abc".
        If iLength <= nTarget.Length Then
            Return nTarget.Substring(0, iLength)
        End If
        Return nTarget
    End Function

    Public Shared Function [Right](ByVal nTarget As String, ByVal iLength As Integer) As String
        ' Right("abcde", 2) calls Substring(3), which gives "de".
        If iLength <= nTarget.Length Then
            Return nTarget.Substring(nTarget.Length - iLength)
        End If

        Return nTarget
    End Function

    Public Shared Function [Mid](ByVal nTarget As String, ByVal iStart As Integer) As String
        'SystemStringオブジェクトを取得
        If iStart <= nTarget.Length Then
            ' iStart is 1-based, so it must be at least 1; a start past the end gives "".
            ' Mid("abcde", 2) gives "bcde".
            Return nTarget.Substring(iStart - 1)
        End If
        Return String.Empty
    End Function

    Public Shared Function [Mid](ByVal nTarget As String, ByVal iStart As Integer, ByVal iLength As Integer) As String
        If iStart <= nTarget.Length Then
            ' Mid("abcde", 2, 3) checks 4 <= 5 and gives "bcd". Mid("abcde", 4, 5) checks 8 > 5
            ' and returns the tail, "de".
            If iStart + iLength - 1 <= nTarget.Length Then
                Return nTarget.Substring(iStart - 1, iLength)
            End If
            Return nTarget.Substring(iStart - 1)
        End If
        Return String.Empty
    End Function

    Public Shared Function [Len](ByVal nTarget As String) As Integer
        Return nTarget.Length
    End Function

    Public Shared Function [LenB](ByVal nTarget As String) As Integer
        ' This counts Shift_JIS bytes, so a full-width character counts 2 and an ASCII character
        ' 1.
        Dim myEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Return myEncoding.GetByteCount(nTarget)
    End Function

    Public Shared Function [InStr](ByVal nTarget As String, ByVal nFind As String) As Integer
        ' IndexOf returns -1 when nothing is found, so adding 1 gives 0 for no match and a 1-based
        ' position otherwise: InStr("abcabc", "c") gives 3.
        Return nTarget.IndexOf(nFind, 0, nTarget.Length) + 1
    End Function

    Public Shared Function [InStr](ByVal startPos As Integer, ByVal nTarget As String, ByVal nFind As String) As Integer
        ' startPos is 1-based, and the count runs from it to the end of the string.
        Return nTarget.IndexOf(nFind, startPos - 1, nTarget.Length - startPos + 1) + 1
    End Function

    Public Shared Function [InStrRev](ByVal nTarget As String, ByVal nFind As String) As Integer
        ' The search runs backward from the last character over the whole string:
        ' InStrRev("abcabc", "b") gives 5.
        Return nTarget.LastIndexOf(nFind, nTarget.Length - 1, nTarget.Length) + 1
    End Function

    Public Shared Function [InStrRev](ByVal nTarget As String, ByVal nFind As String, ByVal startPos As Integer) As Integer
        ' The search runs backward from 1-based startPos over the first startPos characters only.
        Return nTarget.LastIndexOf(nFind, startPos - 1, startPos) + 1
    End Function

    Public Shared Function [IsNumeric](ByVal nTarget As String) As Boolean
        Dim dbl As Double = 0.0
        ' NumberStyles.Any with no provider uses the current culture. It accepts currency symbols,
        ' group separators, parentheses and exponents, so "(1,000)" counts as numeric.
        Return Double.TryParse(nTarget, _
                        Globalization.NumberStyles.Any, Nothing, _
                        dbl)
    End Function

    Public Shared Function [IsNumeric](ByVal oTarget As Object) As Boolean
        ' The object is tested through its ToString text.
        Return [IsNumeric](oTarget.ToString)
    End Function

    Public Shared Function [Split](ByVal nTarget As String, ByVal nDelimiter As String) As String()
        ' This delegates to the VB runtime, which returns a one-element array holding the whole
        ' string when the delimiter is absent.
        Return Microsoft.VisualBasic.Strings.Split(nTarget, nDelimiter)
    End Function
End Class
