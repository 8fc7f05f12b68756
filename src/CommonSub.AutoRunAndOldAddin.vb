' Loads report definitions stored in workbook custom properties, runs the documents flagged for
' automatic execution after logging in, and handles an older add-in that shares Excel's menu bar.
' AutoRunPro logs in with saved settings or through the login dialog, then walks every document
' held by AppClass. It refreshes, permission-checks and displays each qualifying sheet, and
' finally restores the document that was current before. WorkBookDsiInfoRead turns a comma list
' from the workbook into documents and keeps only those that pass UserGroupCheck. The remaining
' functions detect a second running client, uninstall and reinstall the older add-in through the
' shared AppClass.Addin state, map between two numbering schemes, and rewrite condition strings.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Xml.XPath
Imports System.Management

Partial Public Class CommonSub : Implements IDisposable
    'ログイン関連
    ''' <summary>
    ''' Colon-separated list, compared entry by entry in the group checks.
    ''' </summary>
    ''' <summary>
    ''' Shown after an automatic login when it is not empty.
    ''' </summary>

    'マルチ処理関連

    'シートコントロール状態戻し用
    ''' <summary>
    ''' Cleared together with cmRunSheetName at the start of every auto run.
    ''' </summary>

    'アプリケーションクラス



    Public Function AutoRunPro() As Boolean
#If cDebugConst = 1 Then
        ' Compiled only when cDebugConst is 1. It traces entry into the method in the debug output
        ' and has no effect on the result; the same holds for the matching lines in the other
        ' methods.
        Debug.Print("Call " + vbCrLf + "   Function:AutoRunPro" + vbCrLf + "   Module:CommonSub" + vbCrLf + "   Path:CommonSub.vb")
#End If
        Dim loginFlg As Boolean
        Dim udobj As DatalizerApi = Nothing
        Dim doc As Document
        Dim docInfo As Boolean
        Dim teiPath As String
        Dim DO_CNT As Integer
        Dim SHEET_CNT As Integer

        loginFlg = False
        Dim nowdoc As Document

        ' All of the work is gated on the workbook property DsmAutoRun being exactly "1". For any
        ' other value nothing changes and the function returns False.
        If GetCustomDocumentEx("DsmAutoRun").Equals("1") Then

            ' Multi-run mode 2 is held only while the auto run lasts. It is set back to 0 after
            ' the outer Try, both on success and after its Catch.
            cmMultiRunMode = 2
            cmRunSheetName.Clear()
            cmRunSheetCtl.Clear()
            ' The status bar visibility is captured outside the Try so that the outer Catch can
            ' restore it even when the failure happens after it was forced on.
            Dim org_disp As Boolean = AppClass.ThisApplication.DisplayStatusBar

            Try
                udobj = New DatalizerApi(AppClass, AppClass.cNowDoc)
                ' Automatic login happens only when both the login and the password save flags
                ' equal 1. With any other combination the login dialog is shown instead.
                If cClientSettings.Instance.SysLoginSave = 1 And cClientSettings.Instance.SysLoginPasswordSave = 1 Then
                    Dim in_disp As Boolean
                    in_disp = AppClass.ThisApplication.DisplayStatusBar
                    AppClass.ThisApplication.DisplayStatusBar = True
                    AppClass.ThisApplication.StatusBar = GetDrsumString("MSG_097")
                    ' The caller treats an empty returned string as a successful login. Any other
                    ' text skips cmdbarCtl.Login and the login message, and no error is shown
                    ' here.
                    Dim res As String = udobj.RsLogin(cClientSettings.Instance.ServerName, _
                                                           cClientSettings.Instance.Address, _
                                                           cClientSettings.Instance.User, _
                                                           cClientSettings.Instance.Password)
                    If res.Length = 0 Then
                        AppClass.cmdbarCtl.Login()
                        If cmLoginMessage.Length <> 0 Then
                            MsgBox(cmLoginMessage, MsgBoxStyle.Information, GetDrsumString("MSG_000"))
                        End If
                    End If
                    ' Assigning False to StatusBar gives the status bar text back to Excel. The
                    ' visibility saved just before the message is then restored.
                    AppClass.ThisApplication.StatusBar = False
                    AppClass.ThisApplication.DisplayStatusBar = in_disp
                    SetLocale(cClientSettings.Instance.GetSysLocaleCnv())
                Else
                    ' loginFlg becomes True as soon as the dialog is shown, whatever the dialog's
                    ' outcome. Whether documents are processed is decided later by cmLoginStatus.
                    loginFlg = True
                    AppClass.frmUtility.ShowLoginDialog()
                End If

                udobj.Dispose()
                udobj = Nothing

                ' The property is read again after login. Documents are processed only when
                ' cmLoginStatus reports Login, which covers both the automatic login and the
                ' dialog path.
                If GetCustomDocumentEx("DsmAutoRun").Equals("1") Then
                    If cmLoginStatus = DrsumLoginStatus.Login Then
                        AppClass.cMDoc.MultiDocumentAutoRun()
                        loginFlg = True
                        nowdoc = AppClass.cNowDoc
                        Try
                            ' docInfo starts False for each document. Only when it is still True
                            ' at the end of the checks is the document made current and its sheet
                            ' displayed.
                            For DO_CNT = 0 To AppClass.GetDocumentCount() - 1
                                docInfo = False
                                doc = AppClass.GetDocument(DO_CNT)
                                ' A document is considered only when DefinfileToMultiFileCheck(1,
                                ' fileId) returns a negative value and its AutoRun setting is
                                ' above 0.
                                If AppClass.cMDoc.DefinfileToMultiFileCheck(1, doc.GetFileId()) < 0 Then
                                    If doc.GetAutoRun() > 0 Then
                                        docInfo = True
                                        ' AutoRun 2 documents that have a file id are rebuilt from
                                        ' their definition file before the run check. AutoRun 1
                                        ' documents, and AutoRun 2 documents with an empty file
                                        ' id, go straight to the run check.
                                        If doc.GetAutoRun() = 2 Then
                                            If doc.GetFileId().Length <> 0 Then
                                                teiPath = doc.GetTeiFilePath()
                                                If teiPath.Length <> 0 Then
                                                    udobj = New DatalizerApi(AppClass, doc)
                                                    teiPath = teiPath + doc.GetTeiFileName()
                                                    ' SHEET_CNT is borrowed here to hold the view output
                                                    ' mode, which is written back after RsSFLCtlEx so
                                                    ' the call cannot leave it changed. A nonzero result
                                                    ' from RsSFLCtlEx drops the document.
                                                    SHEET_CNT = doc.GetViewParamOutMode()
                                                    If udobj.RsSFLCtlEx(1, teiPath, doc.GetFileId()) <> 0 Then
                                                        docInfo = False
                                                    End If
                                                    doc.SetViewParamOutMode(SHEET_CNT)
                                                    ' With Id 1, a failed group check shows a message
                                                    ' naming the definition file. The document is then
                                                    ' skipped, but the loop carries on with the next
                                                    ' one.
                                                    If UserGroupCheck2(1, doc) = False Then
                                                        docInfo = False
                                                    End If
                                                    udobj.Dispose()
                                                    udobj = Nothing
                                                Else
                                                    docInfo = False
                                                End If
                                            End If
                                        End If

                                        If docInfo = True Then
                                            docInfo = False
                                            ' Final gate: RunCheck(0) must be positive and the
                                            ' document's display sheet name must match a sheet of
                                            ' the active workbook, ignoring case. For example,
                                            ' "sales" matches a sheet named "SALES", while an
                                            ' empty name never qualifies.
                                            If doc.RunCheck(0) > 0 Then
                                                If doc.GetDspSheetName().Length <> 0 Then
                                                    For SHEET_CNT = 1 To AppClass.ThisApplication.ActiveWorkbook.Sheets.Count
                                                        If doc.GetDspSheetName().ToUpper.Equals(UCase(AppClass.ThisApplication.ActiveWorkbook.Sheets.Item(SHEET_CNT).name)) Then
                                                            docInfo = True
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                                If docInfo = True Then
                                    ' SheetDisplayPro is given AppClass.cNowDoc, so the current
                                    ' document is switched first. The document saved in nowdoc is
                                    ' restored after the loop.
                                    AppClass.cNowDoc = doc
                                    SheetDisplayPro(0, 1, AppClass.cNowDoc)
                                End If
                            Next
                        Catch ex As Exception
                            If udobj IsNot Nothing Then
                                udobj.Dispose()
                                udobj = Nothing
                            End If
                        End Try
                        AppClass.cNowDoc = nowdoc
                        NowDocSheetActivate()
                    End If
                End If
            Catch ex As Exception
                If udobj IsNot Nothing Then
                    udobj.Dispose()
                End If
                AppClass.ThisApplication.StatusBar = False
                AppClass.ThisApplication.DisplayStatusBar = org_disp
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, GetDrsumString("MSG_000"))
            End Try

            cmMultiRunMode = 0

        End If

        ' Returns False when auto run is off or when login fails before the dialog path. Returns
        ' True when the dialog was shown or when document processing was reached.
        AutoRunPro = loginFlg
    End Function

    Public Sub WorkBookDsiInfoRead()
#If cDebugConst = 1 Then
        Debug.Print("Call " + vbCrLf + "   Proc:WorkBookDsiInfoRead" + vbCrLf + "   Module:CommonSub" + vbCrLf + "   Path:CommonSub.vb")
#End If
        Dim sheetName As String
        Dim udobj As DatalizerApi
        Dim sheetinfo As String
        Dim docName As String
        Dim clientVersion As Integer

        ' Without a configured server address nothing is loaded from the workbook.
        If cClientSettings.Instance.Address.Length = 0 Then
            Exit Sub
        End If

        Dim clientInfo As Boolean = True

        ' When the workbook records a server URL that differs from the configured address, the
        ' user is asked to confirm. Answering No skips loading entirely.
        If GetCustomDocumentEx("DsmServerUrl").Length <> 0 Then
            If cClientSettings.Instance.Address.Equals(GetCustomDocumentEx("DsmServerUrl")) = False Then
                Dim retBtn As Integer = MsgBox(GetDrsumString("MSG_294") + System.Environment.NewLine + GetDrsumString("MSG_295"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, GetDrsumString("MSG_000"))
                If retBtn = MsgBoxResult.No Then
                    clientInfo = False
                End If
            End If
        End If

        If clientInfo = True Then
            ' The two properties are joined with no separator before splitting on commas. The list
            ' therefore continues wherever the first property's text ends.
            sheetinfo = GetCustomDocumentEx("DsmRsDocName")
            sheetName = GetCustomDocumentEx("DsmRsDocName2")
            If sheetName.Length <> 0 Then
                sheetinfo = sheetinfo + sheetName
            End If

            If sheetinfo.Length <> 0 Then
                Dim runsheet() As String
                Dim sheet_cnt As Integer = 0
                Dim DO_CNT As Integer
                runsheet = Split(sheetinfo, ",")
                ' sheet_cnt counts accepted entries. A new document is added only once one has
                ' been accepted. For "A,B,C" where B is rejected: A fills the current document, B
                ' gets a new document that is deleted again, and C gets another new one, leaving
                ' two.
                For DO_CNT = 0 To UBound(runsheet, 1)
                    If sheet_cnt <> 0 Then
                        AppClass.AddDocument()
                    End If

                    ' The name is taken before the read so that a rejected entry can later be
                    ' removed by that name.
                    docName = AppClass.cNowDoc.DocName

                    AppClass.cNowDoc.YoushikiFileRead2("", 3, runsheet(DO_CNT))

                    ' Versions are compared as numbers. "4.2" counts as newer than "4.15", and
                    ' so does "10.00".
                    If Val(AppClass.cNowDoc.GetReadVersion()) < 4.15 Then
                        ' As in AutoRunPro, the view output mode is saved around the conversion
                        ' and written back afterwards. Only definitions whose read version is
                        ' numerically below 4.15 are converted.
                        clientVersion = AppClass.cNowDoc.GetViewParamOutMode
                        udobj = New DatalizerApi(AppClass, AppClass.cNowDoc)
                        udobj.RsDsiConvert(1, "3.00", "")
                        udobj.Dispose()
                        AppClass.cNowDoc.SetViewParamOutMode(clientVersion)
                    End If

                    ' The display sheet name is saved before the group check and written back
                    ' after the accept-or-reject step. Whichever document is current at that point
                    ' keeps it, including a reinitialized first document.
                    sheetName = AppClass.cNowDoc.GetDspSheetName()

                    ' Id 2 makes a failed check show the "not permitted" style message that names
                    ' the definition file.
                    If Me.UserGroupCheck(2) = True Then
                        sheet_cnt = sheet_cnt + 1
                    Else
                        ' A rejected first entry cannot be deleted, because it occupies the
                        ' original document, so that document is reinitialized and reused by the
                        ' next entry. Later rejects are deleted.
                        If sheet_cnt <> 0 Then
                            AppClass.DeleteDocumentDoc(docName)
                        Else
                            AppClass.cNowDoc.Document_Initialize()
                        End If

                    End If

                    AppClass.cNowDoc.SetDspSheetName(sheetName)

                Next

                ' The multi-document info and the four form strings are read only when at least
                ' one entry was accepted.
                If sheet_cnt <> 0 Then
                    AppClass.cMDoc.MultiInfoBookDataRead()
                    formInfo(0) = GetCustomDocumentEx("DsmQueryInfo")
                    formInfo(1) = GetCustomDocumentEx("DsmItemListInfo")
                    formInfo(2) = GetCustomDocumentEx("DsmPropetyInfo")
                    formInfo(3) = GetCustomDocumentEx("DsmConditionInfo")
                End If
            End If
        End If
    End Sub

    Public Function UserGroupCheck(ByVal Id As Integer) As Boolean
#If cDebugConst = 1 Then
        Debug.Print("Call " + vbCrLf + "   Function:UserGroupCheck" + vbCrLf + "   Module:CommonSub" + vbCrLf + "   Path:CommonSub.vb")
#End If
        Dim DO_CNT As Integer
        Dim Group_CNT As Integer
        Dim CMP_LIST() As String
        Dim GROUP_LIST() As String

        UserGroupCheck = True

        ' A document with an empty group name is open to everyone, so the result is True.
        ' Otherwise the result is True only if one of its colon-separated groups also appears in
        ' cmLoginGroupList.
        If AppClass.cNowDoc.GetGroupName().Length <> 0 Then
            UserGroupCheck = False
            GROUP_LIST = Split(AppClass.cNowDoc.GetGroupName(), ":")
            CMP_LIST = Split(cmLoginGroupList, ":")
            ' Matching is exact and case-sensitive, and the search stops at the first hit. For
            ' example, groups "A:B" against the login list "C:B" succeed at B, while "a" against
            ' "A" fails.
            For DO_CNT = 0 To UBound(GROUP_LIST, 1)
                For Group_CNT = 0 To UBound(CMP_LIST, 1)
                    If GROUP_LIST(DO_CNT).Equals(CMP_LIST(Group_CNT)) Then
                        UserGroupCheck = True
                        Exit For
                    End If
                Next
                If UserGroupCheck = True Then
                    Exit For
                End If
            Next
        End If

        ' Id 0 checks silently. Id 1 and every other nonzero Id show different messages naming the
        ' document's definition file.
        If UserGroupCheck = False Then
            If Id <> 0 Then
                If Id = 1 Then
                    MsgBox("'" + AppClass.cNowDoc.GetTeiFileName() + "' " + GetDrsumString("MSG_180"), MsgBoxStyle.Exclamation, GetDrsumString("MSG_000"))
                Else
                    MsgBox("'" + AppClass.cNowDoc.GetTeiFileName() + "' " + GetDrsumString("MSG_081"), MsgBoxStyle.Exclamation, GetDrsumString("MSG_000"))
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Same rule as UserGroupCheck, but applied to the given document instead of AppClass.cNowDoc.
    ''' This lets AutoRunPro check each document in its loop without switching the current one.
    ''' </summary>
    Public Function UserGroupCheck2(ByVal Id As Integer, ByVal doc As Document) As Boolean
#If cDebugConst = 1 Then
        Debug.Print("Call " + vbCrLf + "   Function:UserGroupCheck" + vbCrLf + "   Module:CommonSub" + vbCrLf + "   Path:CommonSub.vb")
#End If
        Dim DO_CNT As Integer
        Dim Group_CNT As Integer
        Dim CMP_LIST() As String
        Dim GROUP_LIST() As String

        UserGroupCheck2 = True

        If doc.GetGroupName().Length <> 0 Then
            UserGroupCheck2 = False
            GROUP_LIST = Split(doc.GetGroupName(), ":")
            CMP_LIST = Split(cmLoginGroupList, ":")
            For DO_CNT = 0 To UBound(GROUP_LIST, 1)
                For Group_CNT = 0 To UBound(CMP_LIST, 1)
                    If GROUP_LIST(DO_CNT).Equals(CMP_LIST(Group_CNT)) Then
                        UserGroupCheck2 = True
                        Exit For
                    End If
                Next
                If UserGroupCheck2 = True Then
                    Exit For
                End If
            Next
        End If

        If UserGroupCheck2 = False Then
            If Id <> 0 Then
                If Id = 1 Then
                    MsgBox("'" + doc.GetTeiFileName() + "' " + GetDrsumString("MSG_180"), MsgBoxStyle.Exclamation, GetDrsumString("MSG_000"))
                Else
                    MsgBox("'" + doc.GetTeiFileName() + "' " + GetDrsumString("MSG_081"), MsgBoxStyle.Exclamation, GetDrsumString("MSG_000"))
                End If
            End If
        End If
    End Function

    Public Function ClientDoublestartingCheck() As Integer
#If cDebugConst = 1 Then
        Debug.Print("Call " + vbCrLf + "   Function:ClientDoublestartingCheck" + vbCrLf + "   Module:CommonSub" + vbCrLf + "   Path:CommonSub.vb")
#End If
        Dim cb As Microsoft.Office.Core.CommandBarControl
        Dim DateLizerMenuStatus As Integer = 0

        ' Looks for a top-level control on the Excel menu bar whose caption equals the localized
        ' MenuBar_000 text, ignoring case. The scan stops at the first match.
        For Each cb In AppClass.ThisApplication.CommandBars.Item(ExcelMenu).Controls
            If cb Is Nothing = False Then
                If cb.Caption.ToUpper().Equals(UCase(GetDrsumString("MenuBar_000"))) Then
                    DateLizerMenuStatus = 1
                    Exit For
                End If
            End If
        Next
        ' A found menu is not treated as a duplicate when only one workbook is open. It is also
        ' not treated as one when exactly one open workbook carries the _AssemblyName custom
        ' property.
        If DateLizerMenuStatus <> 0 Then
            If AppClass.ThisApplication.Workbooks.Count = 1 Then
                DateLizerMenuStatus = 0
            End If

            Dim addinCount As Integer = 0
            For dob_Count = 1 To AppClass.ThisApplication.Workbooks.Count
                Dim datalizer As String
                Try
                    ' Reading a property that a workbook does not have throws. The Catch turns
                    ' that case into an empty string, so the workbook is not counted.
                    datalizer = AppClass.ThisApplication.Workbooks(dob_Count).CustomDocumentProperties.Item("_AssemblyName").Value()
                Catch ex As Exception
                    datalizer = ""
                End Try
                If datalizer.Length <> 0 Then
                    addinCount = addinCount + 1
                End If

            Next
            If addinCount = 1 Then
                DateLizerMenuStatus = 0
            End If
        End If

        ' A status still at 1 means another instance owns the menu. The user is warned and the
        ' active workbook is closed.
        If DateLizerMenuStatus <> 0 Then
            If DateLizerMenuStatus = 1 Then
                MsgBox(GetDrsumString("MSG_091") + _
                       System.Environment.NewLine + _
                       GetDrsumString("MSG_150") + _
                       System.Environment.NewLine + _
                       GetDrsumString("MSG_151"), MsgBoxStyle.Exclamation, GetDrsumString("MSG_000"))
                ' Marking the workbook as saved suppresses Excel's save prompt, so Close discards
                ' unsaved changes without asking.
                AppClass.ThisApplication.ActiveWorkbook.Saved = True
                AppClass.ThisApplication.ActiveWorkbook.Close()
            Else
                AppClass.ThisApplication.Quit()
                MsgBox(GetDrsumString("MSG_145") + _
                       System.Environment.NewLine + _
                       GetDrsumString("MSG_146"), MsgBoxStyle.Exclamation, GetDrsumString("MSG_000"))
            End If
        End If

        ' Returns 0 when no duplicate was found. A nonzero value means the warning was shown and
        ' the workbook closed.
        ClientDoublestartingCheck = DateLizerMenuStatus
    End Function
    Public Function OldAddinLogin() As Boolean
#If cDebugConst = 1 Then
        Debug.Print("Call " + vbCrLf + "   Function:OldAddinLogin" + vbCrLf + "   Module:CommonSub" + vbCrLf + "   Path:CommonSub.vb")
#End If
        Dim cb As Microsoft.Office.Core.CommandBarControl
        Dim jk As Microsoft.Office.Core.CommandBarControl
        OldAddinLogin = False
        ' Only the first top-level control whose caption matches the literal, ignoring case, is
        ' examined. Its child controls are then searched for the localized PMENU_050 caption.
        For Each cb In AppClass.ThisApplication.CommandBars.Item(ExcelMenu).Controls
            If cb Is Nothing = False Then
                If cb.Caption.ToUpper().Equals("DrSum".ToUpper()) Then
                    For Each jk In CObj(cb).Controls
                        If jk Is Nothing = False Then
                            If jk.Caption.ToUpper().Equals(UCase(GetDrsumString("PMENU_050"))) Then
                                ' The result is True only when that child control exists and is
                                ' visible. A hidden or missing control gives False.
                                If jk.Visible = False Then
                                    Exit For
                                Else
                                    OldAddinLogin = True
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    Exit For
                End If
            End If
        Next
    End Function
    Public Sub OldAddinUnInstall()
#If cDebugConst = 1 Then
        Debug.Print("Call " + vbCrLf + "   Proc:OldAddinUnInstall" + vbCrLf + "   Module:CommonSub" + vbCrLf + "   Path:CommonSub.vb")
#End If
        Dim DO_CNT As Integer

        ' AppClass.Addin records the older add-in state shared with OldAddinInstall: 0 means not
        ' installed or an error occurred, 1 means installed, and 2 means uninstalled here and
        ' awaiting reinstall.
        AppClass.Addin = 0
        For DO_CNT = 1 To AppClass.ThisApplication.AddIns.Count
            ' The add-in is matched by file name, ignoring case. Only the first match decides
            ' whether the state becomes 1.
            If AppClass.ThisApplication.AddIns(DO_CNT).Name.ToUpper().Equals("Drsum.xla".ToUpper) Then
                If AppClass.ThisApplication.AddIns(DO_CNT).Installed = False Then
                    Exit For
                Else
                    AppClass.Addin = 1
                End If
                Exit For
            End If
        Next

        If AppClass.Addin = 1 Then
            Try
                ' The state is set to 2 before uninstalling, so OldAddinInstall knows this code
                ' removed it. Any failure resets the state to 0, and no reinstall is then
                ' attempted.
                AppClass.Addin = 2
                AppClass.ThisApplication.AddIns("Drsum").Installed = False
                Dim cb As Microsoft.Office.Core.CommandBarControl
                ' After uninstalling, the first top-level menu whose caption matches the literal,
                ' ignoring case, is deleted from the menu bar.
                For Each cb In AppClass.ThisApplication.CommandBars.Item(ExcelMenu).Controls
                    If cb Is Nothing = False Then
                        If cb.Caption.ToUpper().Equals(UCase("DrSum")) Then
                            cb.Delete()
                            Exit For
                        End If
                    End If
                Next
            Catch
                AppClass.Addin = 0
            End Try
        End If
    End Sub
    Public Sub OldAddinInstall()
#If cDebugConst = 1 Then
        Debug.Print("Call " + vbCrLf + "   Proc:OldAddinInstall" + vbCrLf + "   Module:CommonSub" + vbCrLf + "   Path:CommonSub.vb")
#End If
        ' Reinstalls only what OldAddinUnInstall removed, that is, state 2. Success sets the state
        ' to 1 and failure sets it to 0, so a second call does nothing.
        If AppClass.Addin = 2 Then
            Try
                AppClass.ThisApplication.AddIns("Drsum").Installed = True
                AppClass.Addin = 1
            Catch
                AppClass.Addin = 0
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Converts between two numberings of 12 entries. With id 0, an index is mapped to its position
    ''' and 1 is added; for example, index 9 gives position 2 and returns 3. Any other id performs
    ''' the reverse lookup, so index 3 becomes case 2 and returns 9.
    ''' </summary>
    Public Function SyuukeiDispIdConvert(ByVal id As Integer, ByVal index As Integer) As Integer
#If cDebugConst = 1 Then
        Debug.Print("Call " + vbCrLf + "   Function:SyuukeiDispIdConvert" + vbCrLf + "   Module:CommonSub" + vbCrLf + "   Path:CommonSub.vb")
#End If
        SyuukeiDispIdConvert = 0
        If id = 0 Then
            Select Case index
                Case 0
                    SyuukeiDispIdConvert = 0
                Case 1
                    SyuukeiDispIdConvert = 1
                Case 9
                    SyuukeiDispIdConvert = 2
                Case 2
                    SyuukeiDispIdConvert = 3
                Case 3
                    SyuukeiDispIdConvert = 4
                Case 10
                    SyuukeiDispIdConvert = 5
                Case 4
                    SyuukeiDispIdConvert = 6
                Case 11
                    SyuukeiDispIdConvert = 7
                Case 5
                    SyuukeiDispIdConvert = 8
                Case 6
                    SyuukeiDispIdConvert = 9
                Case 7
                    SyuukeiDispIdConvert = 10
                Case 8
                    SyuukeiDispIdConvert = 11
            End Select
            ' Applied after the Select, so an index outside 0 to 11 still returns 1 when id is 0.
            SyuukeiDispIdConvert = SyuukeiDispIdConvert + 1
        Else
            ' The reverse lookup first removes the 1-based offset. An input outside 1 to 12 falls
            ' through and returns 0.
            Select Case index - 1
                Case 0
                    SyuukeiDispIdConvert = 0
                Case 1
                    SyuukeiDispIdConvert = 1
                Case 2
                    SyuukeiDispIdConvert = 9
                Case 3
                    SyuukeiDispIdConvert = 2
                Case 4
                    SyuukeiDispIdConvert = 3
                Case 5
                    SyuukeiDispIdConvert = 10
                Case 6
                    SyuukeiDispIdConvert = 4
                Case 7
                    SyuukeiDispIdConvert = 11
                Case 8
                    SyuukeiDispIdConvert = 5
                Case 9
                    SyuukeiDispIdConvert = 6
                Case 10
                    SyuukeiDispIdConvert = 7
                Case 11
                    SyuukeiDispIdConvert = 8
            End Select
        End If
    End Function
    ''' <summary>
    ''' A five-entry mapping. With id 0, data 1 to 5 become 0, 5, 7, 1 and 4. Any other id reverses
    ''' it, so 5 returns 2. Unlisted values return 0 in both directions.
    ''' </summary>
    Public Function SyuukeiDispIdConvertEx(ByVal id As Integer, ByVal data As Integer) As Integer
#If cDebugConst = 1 Then
        Debug.Print("Call " + vbCrLf + "   Function:SyuukeiDispIdConvertEx" + vbCrLf + "   Module:CommonSub" + vbCrLf + "   Path:CommonSub.vb")
#End If
        SyuukeiDispIdConvertEx = 0
        If id = 0 Then
            Select Case data
                Case 1
                    SyuukeiDispIdConvertEx = 0
                Case 2
                    SyuukeiDispIdConvertEx = 5
                Case 3
                    SyuukeiDispIdConvertEx = 7
                Case 4
                    SyuukeiDispIdConvertEx = 1
                Case 5
                    SyuukeiDispIdConvertEx = 4
            End Select
        Else
            Select Case data
                Case 0
                    SyuukeiDispIdConvertEx = 1
                Case 5
                    SyuukeiDispIdConvertEx = 2
                Case 7
                    SyuukeiDispIdConvertEx = 3
                Case 1
                    SyuukeiDispIdConvertEx = 4
                Case 4
                    SyuukeiDispIdConvertEx = 5
            End Select
        End If
    End Function

    '項目条件変換(#イメージ#=指定)
    Public Function ChangeDimensionCondition2(ByVal d As String, ByVal index As Integer, ByVal doc As Document) As String
#If cDebugConst = 1 Then
        Debug.Print("Call " + vbCrLf + "   Function: ChangeDimensionCondition2" + vbCrLf + "   Module:DsmGrid.cls" + vbCrLf + "   Path:script/DsmGrid.cls")
#End If
        Dim ddd As String
        Dim dd As String
        Dim gop As String

        Dim newStr As String

        Dim op As Integer
        Dim dem As String
        Dim ord As Integer
        Dim word As String
        Dim data As String
        Dim dataCnt As Integer
        Dim operator_list() As String

        ' The condition string is split on the system condition delimiter. Each part is rewritten
        ' on its own, and the parts are joined again with the same delimiter.
        dem = GetSystemCondDelmit()

        operator_list = Split(d, dem)
        gop = "1"
        ddd = " "
        For dataCnt = 0 To UBound(operator_list, 1)
            data = operator_list(dataCnt)
            ' A two-digit dimension id placeholder is replaced by the dimension name. For example,
            ' id 5 gives "[05]", which is replaced, first occurrence only and ignoring case, by
            ' "[" plus the name plus "]".
            word = "[" + Format(doc.GetJigenId(0, index), "0#") + "]"
            newStr = "[" + doc.GetJigen(0, index) + "]"
            data = Replace(data, word, newStr, 1, 1, CompareMethod.Text)

            ' ord marks where the value begins: the first double quote, otherwise "auto",
            ' otherwise three characters past the first "]". An operator counts only if it starts
            ' before ord, so operator characters inside a quoted value are ignored.
            ord = VBStrings.InStr(data, """")
            If ord = 0 Then
                ord = VBStrings.InStr(data, "auto")
                If ord = 0 Then
                    ord = VBStrings.InStr(data, "]")
                    ord = ord + 3
                End If
            End If

            ' Operators are tried from longest to shortest. This order makes "!*=*" win over
            ' "*=*", "=*", "*=" and "=", which it contains; reordering the checks would split
            ' compound operators.
            op = VBStrings.InStr(data, "!*=*")
            ' For example, in [Name]="abc" the quote is at position 8 and "=" is at 7, so "=" is
            ' the operator that gets rewritten.
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2("!*=*")
                    ' ddd holds one space, so the text returned by ChangeOperator2 is padded with
                    ' a space on each side.
                    dd = ddd + dd + ddd
                Else
                    dd = " !*=* "
                End If
                ' Only the first occurrence is replaced, which leaves any later copies of the
                ' operator in the value unchanged.
                dd = Replace(data, "!*=*", dd, 1, 1, CompareMethod.Text)
                GoTo dimensionConditionChange2_1
            End If

            op = VBStrings.InStr(data, "!=*")
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2("!=*")
                    dd = ddd + dd + ddd
                Else
                    dd = " !=* "
                End If
                dd = Replace(data, "!=*", dd, 1, 1, CompareMethod.Text)
                GoTo dimensionConditionChange2_1
            End If

            op = VBStrings.InStr(data, "!*=")
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2("!*=")
                    dd = ddd + dd + ddd
                Else
                    dd = " !*= "
                End If
                dd = Replace(data, "!*=", dd, 1, 1, CompareMethod.Text)
                GoTo dimensionConditionChange2_1
            End If

            op = VBStrings.InStr(data, "*=*")
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2("*=*")
                    dd = ddd + dd + ddd
                Else
                    dd = " *=* "
                End If
                dd = Replace(data, "*=*", dd, 1, 1, CompareMethod.Text)
                GoTo dimensionConditionChange2_1
            End If

            op = VBStrings.InStr(data, "=*")
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2("=*")
                    dd = ddd + dd + ddd
                Else
                    dd = " =* "
                End If
                dd = Replace(data, "=*", dd, 1, 1, CompareMethod.Text)
                GoTo dimensionConditionChange2_1
            End If

            op = VBStrings.InStr(data, "*=")
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2("*=")
                    dd = ddd + dd + ddd
                Else
                    dd = " *= "
                End If
                dd = Replace(data, "*=", dd, 1, 1, CompareMethod.Text)
                GoTo dimensionConditionChange2_1
            End If

            op = VBStrings.InStr(data, "!=")
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2("!=")
                    dd = ddd + dd + ddd
                Else
                    dd = " != "
                End If
                dd = Replace(data, "!=", dd, 1, 1, CompareMethod.Text)
                GoTo dimensionConditionChange2_1
            End If

            op = VBStrings.InStr(data, ">=")
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2(">=")
                    dd = ddd + dd + ddd
                Else
                    dd = " >= "
                End If
                dd = Replace(data, ">=", dd, 1, 1, CompareMethod.Text)
                GoTo dimensionConditionChange2_1
            End If

            op = VBStrings.InStr(data, "<=")
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2("<=")
                    dd = ddd + dd + ddd
                Else
                    dd = " <= "
                End If
                dd = Replace(data, "<=", dd, 1, 1, CompareMethod.Text)
                GoTo dimensionConditionChange2_1
            End If

            op = VBStrings.InStr(data, "=")
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2("=")
                    dd = ddd + dd + ddd
                Else
                    dd = " = "
                End If
                dd = Replace(data, "=", dd, 1, 1, CompareMethod.Text)
                GoTo dimensionConditionChange2_1
            End If

            op = VBStrings.InStr(data, ">")
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2(">")
                    dd = ddd + dd + ddd
                Else
                    dd = " > "
                End If
                dd = Replace(data, ">", dd, 1, 1, CompareMethod.Text)
                GoTo dimensionConditionChange2_1
            End If

            op = VBStrings.InStr(data, "<")
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2("<")
                    dd = ddd + dd + ddd
                Else
                    dd = " < "
                End If
                dd = Replace(data, "<", dd, 1, 1, CompareMethod.Text)
                GoTo dimensionConditionChange2_1
            End If

            op = VBStrings.InStr(data, "!?")
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2("!?")
                    dd = ddd + dd + ddd
                Else
                    dd = " !? "
                End If
                dd = Replace(data, "!?", dd, 1, 1, CompareMethod.Text)
                GoTo dimensionConditionChange2_1
            End If

            op = VBStrings.InStr(data, "?")
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2("?")
                    dd = ddd + dd + ddd
                Else
                    dd = " ? "
                End If
                dd = Replace(data, "?", dd, 1, 1, CompareMethod.Text)
                GoTo dimensionConditionChange2_1
            End If

            ' A colon marks an entry that continues the previous one. For every entry except the
            ' first, the first "=" in the previous, already rewritten entry is replaced with the
            ' converted colon operator, and the current entry is kept unchanged.
            op = VBStrings.InStr(data, ":")
            If op > 0 And op < ord Then
                '検索文字列がtrueなら
                If gop.Equals("1") And dataCnt > 0 Then
                    'and検索ならor検索に、or検索ならand検索にする
                    dd = ChangeOperator2(":")
                    dd = ddd + dd + ddd
                    operator_list(dataCnt - 1) = Replace(operator_list(dataCnt - 1), "=", dd, 1, 1, CompareMethod.Text)
                End If
                dd = data
                GoTo dimensionConditionChange2_1
            End If
            ' An entry with no recognized operator is kept as it is. A message is shown for each
            ' such entry that is not empty, while empty entries pass silently.
            dd = data
            If data.Length <> 0 Then
                MsgBox(GetDrsumString("MSG_058"), MsgBoxStyle.Exclamation, GetDrsumString("MSG_000"))
            End If
dimensionConditionChange2_1:
            operator_list(dataCnt) = dd

        Next

        ' Rejoining with the same delimiter keeps the number and order of the entries as they were
        ' in the input.
        data = Join(operator_list, dem)

        ChangeDimensionCondition2 = data

    End Function
End Class
