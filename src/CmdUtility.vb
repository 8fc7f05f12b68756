' Turns the add-in's user commands into actions on the shared application object `appclass`. That
' object holds the current document (`cNowDoc`), the multi-page document (`cMDoc`), the helper set
' `cSub`, the form helper `frmUtility` and the references to open modeless dialogs. Most commands
' build a modal dialog, call `ShowDialog`, and dispose the dialog in a `Finally` block. Toggle
' commands decide between show and close by whether `appclass` still holds a reference to that
' form. Server requests each create a fresh `DatalizerApi` for the current document and dispose it
' right after the call. Book saves wrap the Excel save between writing every document into the
' book and showing, then hiding, a sheet.
Imports Datalizer.LicenseUtility
Imports Microsoft.Office.Interop

''' <summary>
''' Holds no state of its own beyond the references passed to the constructor; every command reads
''' and changes state through `appclass`.
''' </summary>
Public Class CmdUtility
    Private appclass As AddinDatalizerClass
    Private exceladdin As ThisAddIn
    Private WithEvents AxWebBrowser1 As AxSHDocVw.AxWebBrowser

    ''' <summary>
    ''' Both arguments are kept as given; every later command dereferences `appclass`, so it must
    ''' not be Nothing.
    ''' </summary>
    Sub New(ByVal app As AddinDatalizerClass, ByVal addin As ThisAddIn)
        appclass = app
        exceladdin = addin
    End Sub

    ''ログインダイアログ表示
    Public Sub login()
        ' Only forwards to the form helper; any login state change happens there.
        appclass.frmUtility.ShowLoginDialog()
    End Sub

    ''ログアウト処理
    Public Sub Logout()
        Dim LogoutFlg As MsgBoxResult

        'ログアウトの確認
        LogoutFlg = MsgBox(appclass.cSub.GetDrsumString("MSG_001"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
        If (LogoutFlg = MsgBoxResult.Yes) = True Then

            'すべてのフォームを閉じる
            appclass.frmUtility.AllFormClose(1)

            Dim API As DatalizerApi
            ' The API object is bound to the current document and used for this one request only.
            API = New DatalizerApi(appclass, appclass.cNowDoc)
            API.RsLogout()
            API.Dispose()
        End If
    End Sub

    ''定義新規作成
    Public Sub DefinitionNew(ByVal type As Boolean)
        ' When this control group check returns True the command ends silently, without a message
        ' and before anything is closed.
        If appclass.cSub.OperationControlGroup(11) = True Then
            Exit Sub
        End If
        'Click + Dialog Show
        appclass.frmUtility.DefinitionChangeClose()

        'Macro Code
        If appclass.cSub.IsDatalizerExpress() Then
            ' The Express check overrides the caller's flag, so in that edition the table dialog
            ' is always built with False.
            type = False
        End If
        Dim frmShowDialog As TableSelectDialog = New TableSelectDialog(appclass, type, False)
        Try
            frmShowDialog.ShowDialog()
        Finally
            If frmShowDialog Is Nothing = False Then
                frmShowDialog.Dispose()
            End If
        End Try
    End Sub

    ''定義新規作成(マルチページ用)
    Public Sub DefinitionNewMulti()
        'Click 

        'Macro Code
        If appclass.cMDoc.GetMultiInfoCount() < 1 Then
            appclass.cMDoc.AddMultiInfo()
        ElseIf appclass.mLayoutUtility.MultieFileClose() Then
            appclass.cMDoc.AddMultiInfo()
        Else
            'その他の書類を閉じない場合該当のドキュメントのみでしか実行できないため処理無し
        End If
        appclass.cmdbarCtl.DesignMsfStateChange()
        appclass.frmUtility.MultiLayoutDialogShow()
    End Sub

    ''定義新規作成(連動用)
    Public Sub DefinitionNewLink()
        'Click 

        Dim frmShowDialog As SearchPatternDialog = New SearchPatternDialog(appclass)
        ' Exceptions from the search pattern dialog are swallowed; the dialog is still disposed.
        Try
            'Dialog Show
            frmShowDialog.ShowDialog()
        Catch ex As Exception
        Finally
            If frmShowDialog Is Nothing = False Then
                frmShowDialog.Dispose()
            End If
        End Try

    End Sub

    ''定義開く(自動認識)
    Public Sub DefinitionOpen_Excel(ByVal type As Boolean)
        ' Mode 0 is passed through to `FileSelectDialog`; `DefinitionOpen_Web` passes 1 for the
        ' same call.
        Call DefinitionOpen(type, 0)
    End Sub
    ''定義開く
    Public Sub DefinitionOpen_Web(ByVal type As Boolean)
        Call DefinitionOpen(type, 1)
    End Sub

    ''定義開く
    Public Sub DefinitionOpen(ByVal type As Boolean, ByVal mode As Integer)

        'Macro Code
        If appclass.cSub.IsDatalizerExpress() Then
            ' The Express override comes before the document count check, so in Express the
            ' maximum-count check is skipped.
            type = False
        End If

        If type = True Then
            ' When `CheckMaxDocumentCount` returns True, the command stops before any form is
            ' closed or a dialog is created.
            If appclass.cSub.CheckMaxDocumentCount(1) Then
                Exit Sub
            End If
        End If

        'Click + Dialog Show
        appclass.frmUtility.DefinitionChangeClose()
        ' The dialog kind `kbn_kaku` selects the open flow; the caller's mode and the possibly
        ' overridden flag are passed on unchanged.
        Dim frmShowDialog As FileSelectDialog = New FileSelectDialog(appclass, FileSelectDialog.enumkbn.kbn_kaku, type, False, mode)
        Try
            frmShowDialog.ShowDialog()
        Finally
            If frmShowDialog Is Nothing = False Then
                frmShowDialog.Dispose()
            End If
        End Try
    End Sub

    ''定義を開き実行を開始する(自動認識)
    Public Sub DefinitionOpenExcute_Excel(ByVal type As Boolean)
        ' Mode 0 takes the `Else` branch of `DefinitionOpenExcute`, with the count check and the
        ' Express override; the Web variant passes 2.
        Call DefinitionOpenExcute(type, 0)
    End Sub

    ''定義を開き実行を開始する
    Public Sub DefinitionOpenExcute_Web(ByVal type As Boolean)
        Call DefinitionOpenExcute(type, 2)
    End Sub

    ''定義を開き実行を開始する
    Public Sub DefinitionOpenExcute(ByVal type As Boolean, ByVal mode As Integer)

        ' Mode 2 skips the document count check, the definition-change close and the Express
        ' override, and always passes False as the flag. Any other mode runs those steps first.
        If mode = 2 Then
            'Click + Dialog Show
            Dim frmShowDialog As FileSelectDialog = New FileSelectDialog(appclass, FileSelectDialog.enumkbn.kbn_jik, False, False, mode)
            Try
                frmShowDialog.ShowDialog()
            Finally
                If frmShowDialog Is Nothing = False Then
                    frmShowDialog.Dispose()
                End If
            End Try
        Else
            'Macro Code
            If appclass.cSub.CheckMaxDocumentCount(1) Then
                ' Leaves before any dialog is built when `CheckMaxDocumentCount` reports True.
                Exit Sub
            End If

            'Click + Dialog Show
            appclass.frmUtility.DefinitionChangeClose()
            If appclass.cSub.IsDatalizerExpress() Then
                type = False
            End If
            Dim frmShowDialog As FileSelectDialog = New FileSelectDialog(appclass, FileSelectDialog.enumkbn.kbn_jik, type, False, mode)
            Try
                frmShowDialog.ShowDialog()
            Finally
                If frmShowDialog Is Nothing = False Then
                    frmShowDialog.Dispose()
                End If
            End Try
        End If

    End Sub

    ''注目セルの定義を開く（自動認識）
    Public Function WebDefinitionExcute(ByVal fileId As String, ByVal fileName As String, ByVal outPut As Integer) As Boolean
        ' Stays False if the dialog throws, because the exception is caught and `CommonStatus` is
        ' never read.
        WebDefinitionExcute = False
        Dim frmw As WebExtractionConditionDialog
        frmw = New WebExtractionConditionDialog(appclass)
        Dim outType As String
        frmw.CommonFileId = fileId
        ' An output value of 1 requests "pdf". Any other value requests "xlsx" or "xls", depending
        ' on what `ExcelApi.GetExcelAppMode` returns; for example, 0 with that mode True gives
        ' "xlsx".
        If outPut = 1 Then
            outType = "pdf"
        Else
            If ExcelApi.GetExcelAppMode(appclass) Then
                outType = "xlsx"
            Else
                outType = "xls"
            End If
        End If
        frmw.CommonOutputType = outType
        ' The display locale is taken from `cSub` at call time, so a change made through `Locale`
        ' applies to later calls.
        frmw.CommonLocale = appclass.cSub.GetSystemDispLocal()
        frmw.CommonFileName = fileName
        Try
            frmw.ShowDialog()
            WebDefinitionExcute = frmw.CommonStatus
        Catch ex As Exception
        Finally
            If frmw Is Nothing = False Then
                frmw.Dispose()
                frmw = Nothing
            End If
        End Try
    End Function
    ''定義保存
    Public Function DefinitionSave(ByVal id As Integer) As Boolean
        Dim value As Integer
        Dim value2 As Integer
        ' The result stays False on the early exit and whenever the save code does not report
        ' success.
        DefinitionSave = False
        'Macro Code
        If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
            Exit Function
        End If

        'データモード保存
        If appclass.cNowDoc.GetViewParamOutMode() = 1 Then
            value = 1
        Else
            value = 0
        End If
        ' Only id 0 can save in place without a dialog; every other id always opens the save
        ' dialog.
        If id = 0 Then

            '定義ファイル名が未定の場合true
            Dim teipath As String = appclass.cNowDoc.GetTeiFilePath
            If teipath.Contains("*@/-*") Then
                '未定
            End If

            Dim fileID As String = appclass.cNowDoc.GetFileId
            ' A file ID containing this marker sequence is sent to the save dialog. Any other ID
            ' is saved straight to the stored path and name.
            If fileID.Contains("*@/-*") Then
                'Click + Dialog Show
                Dim frmShowDialog As FileSelectDialog = New FileSelectDialog(appclass, FileSelectDialog.enumkbn.kbn_hoz, False, False, value)
                Try
                    frmShowDialog.ShowDialog()
                    DefinitionSave = frmShowDialog.CommonFileSaved
                Finally
                    If frmShowDialog Is Nothing = False Then
                        frmShowDialog.Dispose()
                    End If
                End Try
            Else
                Dim API As DatalizerApi = New DatalizerApi(appclass, appclass.cNowDoc)
                Dim SaveFilePath As String = String.Empty
                ' The path and name are joined with no separator, so the stored path is expected
                ' to end with one.
                SaveFilePath = appclass.cNowDoc.GetTeiFilePath() + appclass.cNowDoc.GetTeiFileName()
                API.Dispose()
                API = New DatalizerApi(appclass, appclass.cNowDoc)
                'データモード保存
                If value = 1 Then
                    ' Out mode 1 uses request code 4, otherwise code 2; a return value of 0 is the
                    ' only one treated as success.
                    value2 = API.RsSFLCtlEx(4, SaveFilePath, appclass.cNowDoc.GetFileId)
                Else
                    value2 = API.RsSFLCtlEx(2, SaveFilePath, appclass.cNowDoc.GetFileId)
                End If
                API.Dispose()
                If value2 = 0 Then
                    DefinitionSave = True
                End If
            End If
        Else
            'Click + Dialog Show
            Dim frmShowDialog As FileSelectDialog = New FileSelectDialog(appclass, FileSelectDialog.enumkbn.kbn_hoz, False, False, value)
            Try
                frmShowDialog.ShowDialog()
                DefinitionSave = frmShowDialog.CommonFileSaved
            Finally
                If frmShowDialog Is Nothing = False Then
                    frmShowDialog.Dispose()
                End If
            End Try
        End If

    End Function

    ''ブックの保存
    Public Sub BookSave()

        ' Nothing is saved when the current document has no entries for `GetJigenSuu(0)`.
        If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
            Exit Sub
        End If

        Dim result As MsgBoxResult
        Dim existFlg As Boolean

        'ファイルを上書きしてよいか確認
        result = MsgBox(appclass.cSub.GetDrsumString("MSG_190"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
        If result = MsgBoxResult.Yes Then
            existFlg = False

            Dim path As String = appclass.Path
            ' A non-empty `appclass.Path` leads to an in-place save; an empty path falls through
            ' to `BookSaveAs`.
            If path.Length > 0 Then
                If CInt(appclass.ThisApplication.Version) > 11 Then
                    existFlg = True
                Else
                    existFlg = True
                End If
            End If

            '存在する場合、上書き保存で処理
            If existFlg Then
                ' The book's stored document data is cleared and rewritten under the current name
                ' before Excel saves, so the saved file carries the current documents.
                appclass.AllDocumentBookClear()
                appclass.AllDocumentBookWrite(appclass.Name)

                '集計シート表示
                appclass.cSub.SheetDisplayOrHidden(2)

                Try
                    '上書き保存
                    appclass.ThisApplication.ActiveWorkbook.Save()
                    If cClientSettings.Instance.SysBookShortcut = 1 Then
                        path = appclass.Path
                        ' The shortcut target is the folder and the book name joined with a
                        ' backslash.
                        path = path + "\" + appclass.Name
                        appclass.cSub.ShortcutOfMake(".xls", path, "Datalizer Book", -1)
                    End If

                Catch ex As Exception
                    ' A save failure is shown to the user and not rethrown.
                    MsgBox(ex.Message, vbOKOnly Or vbExclamation, appclass.cSub.GetDrsumString("MSG_000"))
                Finally
                    '集計シート非表示
                    appclass.cSub.SheetDisplayOrHidden(1)
                End Try
            Else
                '上書き保存対象ファイルが存在しない場合
                BookSaveAs()
            End If
        End If

    End Sub

    ''ブックの別名で保存
    Public Sub BookSaveAs()
        Dim DefaultFormat As Integer
        Dim result As String
        ' Versions above 11 use a format-aware dialog whose initial filter follows the active
        ' book's extension.
        If CInt(appclass.ThisApplication.Version) > 11 Then
            DefaultFormat = 1
            ' The extension is compared exactly: ".xlsx" gives 1, ".xlsm" 2, ".xlsb" 3 and ".xls"
            ' 4. Any other value keeps 1.
            Dim ex As String = System.IO.Path.GetExtension(appclass.ThisApplication.ActiveWorkbook.Name)
            If ex = ".xlsx" Then
                DefaultFormat = 1
            ElseIf ex = ".xlsm" Then
                DefaultFormat = 2
            ElseIf ex = ".xlsb" Then
                DefaultFormat = 3
            ElseIf ex = ".xls" Then
                DefaultFormat = 4
            End If
            ' The third argument of `GetSaveAsFilename` is the filter index, so the dialog opens
            ' on the filter that matches the current format.
            result = appclass.ThisApplication.GetSaveAsFilename(appclass.ThisApplication.ActiveWorkbook.Name, appclass.cSub.GetDrsumString("MSG_270"), DefaultFormat)
        Else
            result = appclass.ThisApplication.GetSaveAsFilename(appclass.ThisApplication.ActiveWorkbook.Name, appclass.cSub.GetDrsumString("MSG_109"))
        End If

        ' Excel's `GetSaveAsFilename` returns False when cancelled, which reads here as the string
        ' "False"; in that case nothing is written or saved.
        If result.Equals("False") Then
        Else
            appclass.AllDocumentBookClear()
            ' Documents are written into the book using what `GetPathFromFileName` derives from
            ' the chosen path, before the `SaveAs` call.
            appclass.AllDocumentBookWrite(appclass.cSub.GetPathFromFileName(result))
            'Sheet Disply
            appclass.cSub.SheetDisplayOrHidden(2)

            Try
                ' On newer versions the `SaveAs` file format follows the chosen extension. An
                ' extension matching none of the four leads to no `SaveAs` call, but the shortcut
                ' step still runs.
                If CInt(appclass.ThisApplication.Version) > 11 Then
                    Dim ex As String = System.IO.Path.GetExtension(result)
                    If ex = ".xls" Then
                        appclass.ThisApplication.ActiveWorkbook.SaveAs(result, Excel.XlFileFormat.xlExcel8)
                    ElseIf ex = ".xlsx" Then
                        appclass.ThisApplication.ActiveWorkbook.SaveAs(result, Excel.XlFileFormat.xlOpenXMLWorkbook)
                    ElseIf ex = ".xlsm" Then
                        appclass.ThisApplication.ActiveWorkbook.SaveAs(result, Excel.XlFileFormat.xlOpenXMLWorkbookMacroEnabled)
                    ElseIf ex = ".xlsb" Then
                        ' The ".xlsb" case maps to `xlExcel12`, the binary workbook format.
                        appclass.ThisApplication.ActiveWorkbook.SaveAs(result, Excel.XlFileFormat.xlExcel12)
                    End If

                Else
                    ' Older versions pass only the file name and let Excel choose the format.
                    appclass.ThisApplication.ActiveWorkbook.SaveAs(result)
                End If
                If cClientSettings.Instance.SysBookShortcut = 1 Then
                    appclass.cSub.ShortcutOfMake(".xls", result, "Datalizer Book", -1)
                End If
            Catch ex As Exception
                MsgBox(ex.Message, vbOKOnly Or vbExclamation, appclass.cSub.GetDrsumString("MSG_000"))
            Finally
                'Sheet Hidden
                appclass.cSub.SheetDisplayOrHidden(1)
            End Try
        End If

    End Sub

    ''ブックの複写保存
    Public Sub BookCopyAs()
        Dim result As String
        If CInt(appclass.ThisApplication.Version) > 11 Then
            ' The filter text from the resource is adapted to the active book's format. `Replace`
            ' is case-insensitive and changes every "xls" in it; for example, an xlsm book turns
            ' each "xls" into "xlsm". Other formats keep the text as it is.
            result = appclass.cSub.GetDrsumString("MSG_109")
            Select Case appclass.ThisApplication.ActiveWorkbook.FileFormat
                    'xls>xlsx
                Case Excel.XlFileFormat.xlOpenXMLWorkbook
                    result = Replace(result, "xls", "xlsx", , , CompareMethod.Text)
                    'xlsm
                Case Excel.XlFileFormat.xlOpenXMLWorkbookMacroEnabled
                    result = Replace(result, "xls", "xlsm", , , CompareMethod.Text)
                    'xlsb
                Case Excel.XlFileFormat.xlExcel12
                    result = Replace(result, "xls", "xlsb", , , CompareMethod.Text)
            End Select
            result = appclass.ThisApplication.GetSaveAsFilename(appclass.ThisApplication.ActiveWorkbook.Name, result)
        Else
            result = appclass.ThisApplication.GetSaveAsFilename(appclass.ThisApplication.ActiveWorkbook.Name, appclass.cSub.GetDrsumString("MSG_109"))
        End If

        ' A cancelled dialog returns the string "False", and the copy is skipped.
        If result.Equals("False") Then
        Else
            ' Copying onto the book's own path is refused with a message, so the open book's file
            ' is not replaced through `SaveCopyAs`.
            If result.Equals(IO.Path.Combine(appclass.WorkBookPath, appclass.Name)) Then
                MsgBox("'" & appclass.Name & "' " & appclass.cSub.GetDrsumString("MSG_197"), vbOKOnly Or vbExclamation, appclass.cSub.GetDrsumString("MSG_000"))
            Else
                ' Custom document data is saved before the copy and loaded again after it, so the
                ' copy carries that data.
                appclass.cSub.CustomDocumentSave()
                appclass.ThisApplication.ActiveWorkbook.SaveCopyAs(result)
                appclass.cSub.CustomDocumentLoad()
            End If
        End If
    End Sub

    ''定義保存して実行
    Public Sub DefinitionExcute(ByVal id As Integer, ByVal type As Integer)

        '集計表が開かれている場合は、フォームを閉じる
        appclass.frmUtility.AllCloseDialog()

        '定義実行
        Select Case appclass.cNowDoc.RunCheck(1)
            Case 1, 2
                appclass.cSub.SheetDisplayPro(id, type, appclass.cNowDoc)
        End Select

    End Sub
    ''定義実行継続
    Public Sub DefinitionExcuteContinuation()

        'すべてのフォームを閉じる
        appclass.frmUtility.AllCloseDialog()

        '定義実行
        appclass.cSub.AllDocumentRun(0)

        '集計表表示
        appclass.frmUtility.SummaryDailog_Show()
    End Sub

    ''マルチ定義実行
    Public Sub DefinitionExcuteMulti()
        appclass.mLayoutUtility.MultiRun()
    End Sub

    ''定義保存してPDF出力
    Public Sub DefinitionPDFOutput(ByVal id As Integer, ByVal type As Integer)

        '集計表が開かれている場合は、フォームを閉じる
        appclass.frmUtility.AllCloseDialog()

        '出力方法を変更
        Dim outType As Integer = appclass.cNowDoc.GetViewParamOutType()
        appclass.cNowDoc.SetViewParamOutType(1)

        Try
            '定義実行
            Select Case appclass.cNowDoc.RunCheck(1)
                Case 1, 2
                    appclass.cSub.SheetDisplayPro(id, type, appclass.cNowDoc)
            End Select
        Finally
            '出力方法を戻す
            appclass.cNowDoc.SetViewParamOutType(outType)
        End Try
    End Sub

    ''マルチ定義PDF出力
    Public Sub DefinitionPDFOutputMulti()

        '出力方法を変更
        Dim outType As Integer = appclass.cMDoc.GetMultViewParamOutType()
        appclass.cMDoc.SetMultViewParamOutType(1)

        Try
            '定義実行
            appclass.mLayoutUtility.MultiRun()
        Finally
            '出力方法を戻す
            appclass.cMDoc.SetMultViewParamOutType(outType)
        End Try
    End Sub

    ''シート消去
    Public Sub SheetClear()
        'Macro Code
        If appclass.cSub.CellInputEditCheck(1) Then
            ' The sheet is cleared only when `CellInputEditCheck(1)` returns True.
            appclass.cSub.ActiveSheetAllClear()
        End If
    End Sub

    ''Excelモード
    Public Sub ExcelMode()
        'Macro Code
        appclass.cNowDoc.Pause()
    End Sub

    ''実行結果
    Public Sub RunInfo()
        appclass.frmUtility.ExecutionResultDialogShow()
    End Sub

    ''定義を閉じる
    Public Sub DefinitionClose()
        'Click + Dialog Show
        appclass.frmUtility.LayoutDesignClose(0, False)
    End Sub

    ''定義を閉じる(マルチページ)
    Public Sub MultiDefinitionClose()
        'Click + Dialog Show
        appclass.frmUtility.LayoutDesignClose(0, True)
    End Sub

    ''すべての定義を閉じる
    Public Sub DefinitionAllClose()
        ' The upper bound is read once when the loop starts. Each pass closes the current document
        ' with index 0, so the loop runs once per document that was open at the start.
        For i As Integer = 0 To appclass.GetDocumentCount - 1
            appclass.frmUtility.LayoutDesignClose(0, False)
        Next
    End Sub

    ''レイアウト設定及び解除
    Public Sub Layout()

        'Macro Code
        If appclass.cNowDoc.GetJigenSuu(0) > 0 Then
            If appclass.frmLayoutDialog Is Nothing Then
                'Click + Dialog Show
                appclass.frmUtility.LayoutDialogShow(True)
            Else
                'Click + Dialog Close
                appclass.frmUtility.LayoutDialogClose()
            End If
        End If
    End Sub

    ''項目一覧表示
    Public Sub ItemList()

        ' Same toggle rule: a non-Nothing form reference means the dialog is open and is closed.
        If appclass.frmItemListDialog Is Nothing Then
            appclass.frmUtility.ItemListDialogShow()
        Else
            appclass.frmUtility.ItemListDialogClose()
        End If

    End Sub

    ''項目プロパティ設定
    Public Sub PropertyList()
        If appclass.frmPropertyDialog Is Nothing Then
            appclass.frmUtility.PropertyDialogShow()
        Else
            appclass.frmUtility.PropertyDialogClose()
        End If
    End Sub

    ''マルチページレイアウト
    Public Sub MultiLayout()
        If appclass.frmMultiLayout Is Nothing Then
            appclass.frmUtility.MultiLayoutDialogShow()
        Else
            appclass.frmUtility.MultiLayoutDialogClose()
        End If
    End Sub

    ''検索条件設定
    Public Sub Search()

        'サンプル以外では無効なコマンド
        If appclass.cSub.OperationControlGroup(6) = True Then
            'vbs Mod
            MsgBox(appclass.cSub.GetDrsumString("MSG_158"), vbOKOnly Or vbInformation, appclass.cSub.GetDrsumString("MSG_000"))
            Exit Sub
        End If

        If appclass.frmSearchCondition Is Nothing Then
            appclass.frmUtility.ConditionFormulaDialogShow(True)
        Else
            appclass.frmUtility.ConditionFormulaDialogClose()
        End If
    End Sub

    ''レイアウト表示をスクロール
    Public Sub ExpostCalculation()
        ' Opens the same dialog as `EXparam`.
        appclass.frmUtility.ExpansionItemDialogShow()
    End Sub


    ''EA計算パターン設定
    Public Sub EaCalcPatern(ByVal type As Integer, ByVal columnID As String)

        Dim execFlg As Boolean
        ' When `GetJigenSuu(3)` is below 1, the message replaces the dialog and `execFlg` stays
        ' False.
        If appclass.cNowDoc.GetJigenSuu(3) < 1 Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_281"), vbExclamation, appclass.cSub.GetDrsumString("MSG_000"))
        Else
            execFlg = True
        End If

        If execFlg Then
            'Click + Dialog Show
            Dim frmShowDialog As EaCalcPatternDialog = New EaCalcPatternDialog(appclass, type, columnID)
            Try
                frmShowDialog.ShowDialog()
            Catch ex As Exception
            Finally
                If frmShowDialog Is Nothing = False Then
                    frmShowDialog.Dispose()
                End If
            End Try
        End If

    End Sub

    '拡張後計算の設定
    Public Sub DatalizerCacl(ByVal id As Integer, ByVal type As Integer, ByVal cid As String)
        'Click + Dialog Show
        Dim frm As AfterCalcExpansionDialog = New AfterCalcExpansionDialog(appclass)
        Try
            ' The settings are assigned before `ShowDialog` so the dialog can read them when it
            ' opens.
            frm.commonId = id
            frm.commonType = type
            frm.commonCalcId = cid
            frm.ShowDialog()
        Finally
            If frm Is Nothing = False Then
                frm.Dispose()
            End If
        End Try
    End Sub

    ''拡張パラメータ選択
    Public Sub EXparam()

        '検索条件設定
        appclass.frmUtility.ExpansionItemDialogShow()
    End Sub

    ''SQL関数４
    Public Sub SQLFunction(ByVal fieldID As String)

        'Click + Dialog Show
        Dim frmShowDialog As SQLFunctionDialog = New SQLFunctionDialog(appclass, fieldID)
        Try
            frmShowDialog.ShowDialog()
        Catch ex As Exception
        Finally
            If frmShowDialog Is Nothing = False Then
                frmShowDialog.Dispose()
            End If
        End Try

    End Sub

    ''フィルタリスト
    Public Sub Filterlist()
        Dim execFlg As Boolean
        ' `execFlg` is always True here, so the dialog is always built.
        execFlg = True

        If execFlg Then
            'Click + Dialog Show
            Dim frmShowDialog As FilterlistDialog = New FilterlistDialog(appclass)
            Try
                ' Here `Dispose` is only reached through the `Catch`; there is no `Finally`.
                frmShowDialog.ShowDialog()
            Catch ex As Exception
                If frmShowDialog Is Nothing = False Then
                    frmShowDialog.Dispose()
                End If
            End Try
        End If
    End Sub

    ''フィルタ設定
    Public Sub FilterSetting(ByVal id As Integer, ByVal ptnID As String)

        Dim execFlg As Boolean
        ' Same guard as `EaCalcPatern`: a result below 1 shows the message and skips the dialog.
        If appclass.cNowDoc.GetJigenSuu(3) < 1 Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_281"), vbExclamation, appclass.cSub.GetDrsumString("MSG_000"))
        Else
            execFlg = True
        End If

        If execFlg Then
            'Click + Dialog Show
            Dim frmShowDialog As FilterSettingDilaog = New FilterSettingDilaog(appclass, id, ptnID)
            Try
                frmShowDialog.ShowDialog()
            Catch ex As Exception
            Finally
                If frmShowDialog Is Nothing = False Then
                    frmShowDialog.Dispose()
                End If
            End Try
        End If

    End Sub

    ''ドリルパターン
    Public Sub DrillPattern()

        'サンプル以外では無効なコマンド
        If appclass.cSub.OperationControlGroup(8) = True Then
            'vbs Mod Message Change
            MsgBox(appclass.cSub.GetDrsumString("MSG_158"), vbOKOnly Or vbInformation, appclass.cSub.GetDrsumString("MSG_000"))
            Exit Sub
        End If

        If appclass.frmDrillPattern Is Nothing Then
            appclass.frmUtility.DrillPatternDialogShow()
        Else
            appclass.frmUtility.DrillPatternDialogClose()
        End If

    End Sub

    ''集計並べ変え
    Public Sub SummarySort()
        appclass.frmUtility.ShowTotalSortDialog()
    End Sub

    ''データパターンリスト
    Public Sub DataPattern()

        Dim execFlg As Boolean
        execFlg = True

        If execFlg Then
            'Click + Dialog Show
            Dim frmShowDialog As DataPatternListDialog = New DataPatternListDialog(appclass)
            Try
                frmShowDialog.ShowDialog()
            Catch ex As Exception
            Finally
                If frmShowDialog Is Nothing = False Then
                    frmShowDialog.Dispose()
                End If
            End Try
        End If
    End Sub

    ''データグルLIST
    Public Sub DataGroup()

        Dim execFlg As Boolean
        ' The dialog is always built; disposal happens only in the `Catch`, as in `Filterlist`.
        execFlg = True

        If execFlg Then
            'Click + Dialog Show
            Dim frmShowDialog As DataGroupListDialog = New DataGroupListDialog(appclass)
            Try
                frmShowDialog.ShowDialog()
            Catch ex As Exception
                If frmShowDialog Is Nothing = False Then
                    frmShowDialog.Dispose()
                End If
            End Try
        End If
    End Sub
    ''データパターン選択
    Public Function GuideDataPattern(ByVal value As Boolean, ByVal type As Integer, ByVal data As String) As String
        Dim ret As String = String.Empty
        ' The incoming data seeds `commonData`. After the dialog closes, a non-empty `commonData`
        ' is returned; otherwise an empty string is returned, including when an exception occurs.
        Dim frm As GuideDataPatternDialog = New GuideDataPatternDialog(appclass, type, value)
        Try
            frm.commonData = data
            frm.ShowDialog()
            If frm.commonData.Length > 0 Then
                ret = frm.commonData
            End If
        Catch ex As Exception
        Finally
            If frm Is Nothing = False Then
                frm.Dispose()
            End If
        End Try
        Return ret
    End Function
    ''データグループ選択
    Public Function GuideDataGroup(ByVal data As String) As String

        Dim ret As String = String.Empty
        'Click + Dialog Show
        Dim frm As GuideDataGroupDialog = New GuideDataGroupDialog(appclass)
        Try
            frm.commonData = data
            frm.ShowDialog()
            ' Returns the dialog's `commonData` only when it is non-empty; errors are swallowed
            ' and give an empty string.
            If frm.commonData.Length > 0 Then
                ret = frm.commonData
            End If
        Catch ex As Exception
        End Try
        Return ret
    End Function

    ''複数行設定
    Public Function CacheLimit(ByVal calc As String) As String
        Dim ret As String = String.Empty

        Dim frm As CacheLimitDialog = New CacheLimitDialog(appclass)
        ' The seed value is set outside the `Try`. The dialog's `CommonData` is returned as is,
        ' even unchanged, and an exception gives an empty string.
        frm.CommonData = calc
        Try
            frm.ShowDialog()
            ret = frm.CommonData
        Catch ex As Exception
        Finally
            If frm Is Nothing = False Then
                frm.Dispose()
            End If
        End Try
        Return ret
    End Function

    ''キャッシュクリア
    Public Sub CacheClear()
        Dim execFlg As Boolean

        ' Always True, so the cache clear dialog always opens.
        execFlg = True

        If execFlg Then

            'Click + Dialog Show
            Dim frmShowDialog As CacheClearDialog = New CacheClearDialog(appclass)
            Try
                frmShowDialog.ShowDialog()
            Catch ex As Exception
            Finally
                If frmShowDialog Is Nothing = False Then
                    frmShowDialog.Dispose()
                End If
            End Try
        End If
    End Sub

    ''システム設定
    Public Sub SystemSetting()

        'Click + Dialog Show
        Dim frmShowDialog As SystemSettingDialog = New SystemSettingDialog(appclass)
        Try
            frmShowDialog.ShowDialog()
        Finally
            If frmShowDialog Is Nothing = False Then
                frmShowDialog.Dispose()
            End If
        End Try
    End Sub

    ''最新版チェック
    Public Sub UpdateCheck()

        Dim API As DatalizerApi
        API = New DatalizerApi(appclass, appclass.cNowDoc)
        ' Sends the configured server address with request code 2 through a short-lived API
        ' object.
        API.RsDPVER(cClientSettings.Instance.Address, 2)
        API.Dispose()

    End Sub

    ''ヘルプ
    Public Sub Help()
        Dim baseAddress As String
        Dim argL1 As Object
        Dim argL2 As Object
        Dim argL3 As Object
        Dim argL4 As Object
        Dim helpVersion As String
        Dim helpId As String
        Dim helpLcid As String
        Dim fileId As String
        ' The four empty objects fill the optional `Navigate2` arguments.
        argL1 = New Object
        argL2 = New Object
        argL3 = New Object
        argL4 = New Object
        helpId = String.Empty
        fileId = String.Empty
        Try
            appclass.HelpViewer = New HelpViewerDialog(appclass)
            appclass.HelpViewer.errFlg = False
            ' Only addresses longer than 10 characters are used; shorter ones open no help window.
            ' The last 10 characters are dropped; for example, a 30-character address keeps its
            ' first 20.
            If cClientSettings.Instance.Address.Length > 10 Then
                baseAddress = VBStrings.Mid(cClientSettings.Instance.Address, 1, cClientSettings.Instance.Address.Length - 10)
                helpVersion = "3.01"
                ' LCID 1041 maps to "ja", 2052 to "cn", and any other locale to "en".
                Select Case (cClientSettings.Instance.GetSysLocaleCnv())
                    Case 1041
                        helpLcid = "ja"
                    Case 2052
                        helpLcid = "cn"
                    Case Else
                        helpLcid = "en"
                End Select
                ' `helpId` and `fileId` are still empty here, so the query carries empty `id` and
                ' `m` values.
                baseAddress = baseAddress & "/Help.rse?system=exc" & "&locale=" & helpLcid & "&version=" & helpVersion & "&id=" & helpId & "&m=" & fileId & ""
                appclass.HelpViewer.AxWebBrowser1.Navigate2(baseAddress, argL1, argL2, argL3, argL4)


                ' The viewer is shown modeless and stored on `appclass`, so it stays open after
                ' this method returns.
                appclass.HelpViewer.Show()

            End If

        Catch ex As Exception
        End Try
    End Sub

    ''DSI取込
    Public Sub ImportDSI()

        Dim result As MsgBoxResult

        'Macro Code
        If appclass.cSub.CheckMaxDocumentCount(1) Then
            Exit Sub
        End If

        'Click + Dialog Show
        appclass.frmUtility.DefinitionChangeClose()
        Dim ex As String = cClientSettings.Instance.SysExtension
        Dim frmShowDialog As OpenFileDialog
        frmShowDialog = New OpenFileDialog
        frmShowDialog.FileName = String.Empty
        frmShowDialog.InitialDirectory = String.Empty
        ' The filter is built from resource text, the configured extension and a further resource
        ' suffix, giving a pattern such as "*." plus that extension.
        frmShowDialog.Filter = appclass.cSub.GetDrsumString("COMMON_059") + ex + ")|*." + ex + appclass.cSub.GetDrsumString("MSG_170")
        frmShowDialog.FilterIndex = 0
        frmShowDialog.Title = appclass.cSub.GetDrsumString("COMMON_057")
        frmShowDialog.RestoreDirectory = True
        Try
            If frmShowDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then

                '定義ファイル名が未定の場合
                If appclass.cSub.IsDatalizerExpress() Then
                    ' In Express, an already saved document asks for confirmation first. Answering
                    ' No leaves through the `Finally`, so the dialog is still disposed.
                    If appclass.cNowDoc.GetDocumentSaved() = True Then
                        result = MsgBox(appclass.cSub.GetDrsumString("MSG_202"), vbYesNo Or vbInformation Or vbDefaultButton2, appclass.cSub.GetDrsumString("MSG_000"))
                        If result = MsgBoxResult.No Then
                            Exit Sub
                        End If
                    End If
                Else
                    ' Outside Express, a new document is added when the current one already has
                    ' entries, before the file is read.
                    If appclass.cNowDoc.GetJigenSuu(0) > 0 Then
                        appclass.AddDocument()
                    End If
                End If

                Dim OldName As String
                ' The name is captured before the read so the document can be removed by that name
                ' if the read fails.
                OldName = appclass.cNowDoc.DocName
                Select Case appclass.cNowDoc.YoushikiFileRead1(frmShowDialog.FileName)
                    ' A read result of 1 deletes the document, closes all forms if the current
                    ' document is empty afterwards, and refreshes the definition list and design
                    ' state. Any other result counts as success.
                    Case 1 'NG
                        appclass.DeleteDocumentDoc(OldName)
                        If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
                            appclass.frmUtility.AllFormClose(0)
                        End If
                        appclass.cmdbarCtl.DefinitionList()
                        appclass.cmdbarCtl.DesignStateChange()
                    Case Else 'OK
                        ' Only the file name part of the chosen path is stored as the definition
                        ' file name.
                        appclass.cNowDoc.SetTeiFileName(System.IO.Path.GetFileName(frmShowDialog.FileName))
                        If appclass.cSub.IsDatalizerExpress() Then
                            appclass.frmUtility.DefaultDailog_Show(False)
                        Else
                            appclass.frmUtility.DefaultDailog_Show(True)
                        End If

                End Select

            End If
        Catch ex1 As Exception
        Finally
            If frmShowDialog Is Nothing = False Then
                frmShowDialog.Dispose()
            End If
        End Try
    End Sub

    ''DSI書出
    Public Sub ExportDSI()
        Dim wrk As String
        Dim ex As String
        Dim frmShowDialog As SaveFileDialog
        frmShowDialog = New SaveFileDialog
        ex = cClientSettings.Instance.SysExtension
        frmShowDialog.FileName = ""
        frmShowDialog.InitialDirectory = ""
        frmShowDialog.Filter = appclass.cSub.GetDrsumString("COMMON_059") + ex + ")|*." + ex
        frmShowDialog.FilterIndex = 0
        frmShowDialog.Title = appclass.cSub.GetDrsumString("COMMON_058")
        frmShowDialog.RestoreDirectory = True
        Try
            If frmShowDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The current definition file name is saved so it can be restored after writing.
                wrk = appclass.cNowDoc.GetTeiFileName()
                ' While writing, the definition file name is set temporarily to the chosen file's
                ' name.
                appclass.cNowDoc.SetTeiFileName(System.IO.Path.GetFileName(frmShowDialog.FileName))
                Try
                    appclass.cNowDoc.YoushikiFileWrite1(frmShowDialog.FileName)
                Finally
                    ' Restores the earlier name even when the write throws, so exporting does not
                    ' rename the open definition.
                    appclass.cNowDoc.SetTeiFileName(wrk)
                End Try
            End If
        Finally
            If frmShowDialog Is Nothing = False Then
                frmShowDialog.Dispose()
            End If
        End Try

    End Sub

    ''ショートカット生成
    Public Sub CreateShortcut(ByVal job As Integer, ByVal fileid As String, ByVal title As String)
        Dim API As DatalizerApi

        API = New DatalizerApi(appclass, appclass.cNowDoc)
        ' The API object is lent to `ShortCutRequest` and disposed once that call returns.
        appclass.cSub.ShortCutRequest(API, appclass.cNowDoc, job, fileid, title)
        API.Dispose()

    End Sub

    ''ShotCut Open
    Public Sub OpenShortcut()
        Dim wrkFileContol As FileControl
        wrkFileContol = New FileControl(appclass)
        wrkFileContol.ShortcutFile_Open()
    End Sub

    ''パスワード変更
    Public Sub PasswordChange()
        'Click + Dialog Show
        Dim frmShowDialog As PasswordChangeDialog = New PasswordChangeDialog(appclass)
        ' The shared `OutPara1` is reset to 0 before the dialog opens, so a value left by an
        ' earlier call does not carry over.
        appclass.cSub.OutPara1 = 0
        Try
            frmShowDialog.ShowDialog()
        Finally
            If frmShowDialog Is Nothing = False Then
                frmShowDialog.Dispose()
            End If
        End Try
    End Sub

    ''ロケール設定
    Public Sub Locale(ByVal lcid As Integer)
        'Macro Code
        cClientSettings.Instance.SetSysLocaleCnv(lcid)
        appclass.cSub.SetLocale(cClientSettings.Instance.GetSysLocaleCnv)
        appclass.filterUtility.LoadFilterXmlFile()
        appclass.cmdbarCtl.Locale()
        appclass.cSub.GuideFormatList.Clear()

    End Sub

    ''バージョン情報
    Public Sub Version()
        'Click + Dialog Show
        Dim frmShowDialog As Global.Datalizer.Version = New Global.Datalizer.Version(appclass)
        Try
            frmShowDialog.ShowDialog()
        Finally
            If frmShowDialog Is Nothing = False Then
                frmShowDialog.Dispose()
            End If
        End Try

    End Sub

    ''PDF設定
    Public Sub PdfSetting()
        Dim frmShowDialog As PDFSettingDialog
        frmShowDialog = New PDFSettingDialog(appclass)
        Try
            frmShowDialog.ShowDialog()
        Finally
            If frmShowDialog Is Nothing = False Then
                frmShowDialog.Dispose()
            End If
        End Try
    End Sub

    ''パターンHTML表示
    Public Sub PdfHtml(ByVal pfrm As System.Windows.Forms.Form, ByVal ptnType As String, ByVal ptnId As String, ByVal ptnName As String)
        Dim wrkList As ArrayList = New ArrayList()
        Dim API As DatalizerApi

        API = New DatalizerApi(appclass, appclass.cNowDoc)
        ' `CInt` throws if `ptnType` is not numeric. The first list item is used as the HTML, and
        ' an empty list shows nothing.
        wrkList = API.RsGetGuideDataList(4, CInt(ptnType), ptnId)
        API.Dispose()

        If wrkList.Count > 0 Then
            Dim frm As HTMlDisplayDialog = New HTMlDisplayDialog
            frm.Owner = pfrm
            frm.Title = ptnName
            frm.HtmlData = CStr(wrkList.Item(0))
            ' Shown modeless with `pfrm` as owner, so it stays open beside the calling form and is
            ' not disposed here.
            frm.Show()
        End If

    End Sub


    ''Web書式設定
    Public Sub WebFormat(ByVal id As Integer, ByVal ps As Integer)
        Dim ip As CommonTypeDef.ItemFormatParam

        Dim frmShowDialog As WebFormatDialog
        frmShowDialog = New WebFormatDialog(appclass)
        ' ID "1" marks the column-format use of the dialog; `WebFormat_Join` uses "2".
        frmShowDialog.ID = "1"
        ip = appclass.cNowDoc.GetViewItenFormatParam(id, ps)
        frmShowDialog.ColumnId = CStr(ip.Id)
        Dim ary() As String
        ' For IDs classed 2, the column type is the third tab-separated field of the
        ' post-calculation data; for example, "a\tb\tc" gives "c", and fewer than three fields
        ' give an empty string. Other IDs take the type from `GetJigenKata2`.
        Select Case appclass.cSub.IsItemListId(ip.Id)
            Case 2
                ary = Split(appclass.cNowDoc.GetPostCalPatterInfoData(ip.Id), vbTab, , CompareMethod.Binary)
                If ary.Length > 2 Then
                    frmShowDialog.ColumnType = ary(2)
                Else
                    frmShowDialog.ColumnType = ""
                End If
            Case Else
                frmShowDialog.ColumnType = appclass.cNowDoc.GetJigenKata2(ip.Id)
        End Select

        frmShowDialog.Format = ip.Format

        Try
            frmShowDialog.ShowDialog()
            ' The dialog's `Format` is written back however the dialog was closed, and the whole
            ' parameter is stored again for this id and ps.
            ip.Format = frmShowDialog.Format
            appclass.cNowDoc.SetViewItenFormatParam(id, ps, ip)
        Finally
            If frmShowDialog Is Nothing = False Then
                frmShowDialog.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the format dialog in mode "2", seeded with the current format and a default. Whatever
    ''' `Format` holds after it closes is returned.
    ''' </summary>
    Public Function WebFormat_Join(ByVal cid As String, ByVal type As String, ByVal data As String, ByVal def As String) As String
        Dim frmShowDialog As WebFormatDialog
        Dim ret As String = ""
        frmShowDialog = New WebFormatDialog(appclass)
        frmShowDialog.ID = "2"
        frmShowDialog.Format = data
        frmShowDialog.DefaultFormat = def

        Try
            frmShowDialog.ShowDialog()
            ret = frmShowDialog.Format
        Finally
            If frmShowDialog Is Nothing = False Then
                frmShowDialog.Dispose()
            End If
        End Try
        Return ret
    End Function

    ''セル選択
    Public Function ExcelCellSelect(ByVal defalt As String) As String
        ' Starts empty so that a cancel or error falls back to `defalt` at the end.
        ExcelCellSelect = ""
        Dim wrkCellRnage As Excel.Range
        Dim wrkCellAddress As String
        Try
            '入力ダイアログの準備
            If Not (appclass.frmLayoutDialog Is Nothing) Then appclass.frmLayoutDialog.Visible = False
            If Not (appclass.frmPropertyDialog Is Nothing) Then appclass.frmPropertyDialog.Visible = False
            If Not (appclass.frmItemListDialog Is Nothing) Then appclass.frmItemListDialog.Visible = False
            If Not (appclass.frmSearchCondition Is Nothing) Then appclass.frmSearchCondition.Visible = False
            If Not (appclass.frmSortTotal Is Nothing) Then appclass.frmSortTotal.Visible = False
            If Not (appclass.frmDrillPattern Is Nothing) Then appclass.frmDrillPattern.Visible = False
            If Not (appclass.frmExecutionResult Is Nothing) Then appclass.frmExecutionResult.Visible = False
            If Not (appclass.frmMultiLayout Is Nothing) Then appclass.frmMultiLayout.Visible = False

            '入力ダイアログの表示
            wrkCellRnage = appclass.ThisApplication.InputBox(appclass.cSub.GetDrsumString("COMMON_152"), , defalt, , , , , 8)
            ' `Address(False)` gives a row-relative address; a multi-cell selection contains ":"
            ' and is converted with `DispCellsRange`, a single cell with `DispCellsStart`.
            wrkCellAddress = wrkCellRnage.Address(False)
            If InStr(wrkCellAddress, ":") > 0 Then
                '選択されたセルのアドレスをアドインクラスに渡す
                ExcelCellSelect = appclass.cSub.DispCellsRange(wrkCellAddress)
            Else
                '選択されたセルのアドレスをアドインクラスに渡す
                ExcelCellSelect = appclass.cSub.DispCellsStart(wrkCellAddress)
            End If

        Catch ex As Exception
        Finally
            '入力ダイアログをもとに戻す
            If Not (appclass.frmLayoutDialog Is Nothing) Then appclass.frmLayoutDialog.Visible = True
            If Not (appclass.frmPropertyDialog Is Nothing) Then appclass.frmPropertyDialog.Visible = True
            If Not (appclass.frmItemListDialog Is Nothing) Then appclass.frmItemListDialog.Visible = True
            If Not (appclass.frmSearchCondition Is Nothing) Then appclass.frmSearchCondition.Visible = True
            If Not (appclass.frmSortTotal Is Nothing) Then appclass.frmSortTotal.Visible = True
            If Not (appclass.frmDrillPattern Is Nothing) Then appclass.frmDrillPattern.Visible = True
            If Not (appclass.frmExecutionResult Is Nothing) Then appclass.frmExecutionResult.Visible = True
            If Not (appclass.frmMultiLayout Is Nothing) Then appclass.frmMultiLayout.Visible = True
        End Try
        ' An empty result, from a cancel, an error or an empty conversion, returns the caller's
        ' default unchanged.
        If ExcelCellSelect.Length < 1 Then
            ExcelCellSelect = defalt
        End If
    End Function
End Class
