' Sends file, chart, favorite, filter, cache, calculation, link and user-variable requests to the
' server and turns each reply into a simple result. Each function builds a text body of KEY:=value
' lines and sends it through Rsexecute to the cClientSettings address plus RS_SVC with a command
' constant. It then loads the returned XML into the shared parser and reads its status element. A
' non-empty status goes to RsApiErrorMsgDisplay: True resends the whole request, and False ends
' with a failure value, as do an empty reply and any exception caught in the Try. Every function
' shows the wait cursor during the call and restores the cursor saved in the shared preCursor
' field at the Err_return label. Integer results are 0 for success and -1 for failure, and string
' results hold one reply element or an empty string.
Option Explicit On 

Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Xml
Imports System.Windows.Forms
Imports System.Web
Imports System.text.RegularExpressions


Partial Public Class DatalizerApi
    Inherits Datalizer.DataPaste
    Implements IDisposable

    ''' <summary>
    ''' 条件付き集約指標一覧取得
    ''' </summary>
    ''' <returns>一覧</returns>
    Function RsGetEaCalcPatternList() As String
        ' Returns the data element of the CMD_EACALCPTN reply to a request with an empty body. It
        ' returns an empty string when the reply is empty, when the status is an error that is not
        ' retried, or when an exception is caught.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        ' The cursor is saved in the field preCursor, which every function here shares, not in a
        ' local. Only one of these calls should be in progress at a time, or the restore at
        ' Err_return may bring back a wait cursor set by another call.
        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ' ApiRcnt is zeroed once per call before the loop, not on each pass, so any count kept in
        ' it runs across all resends of this one request.
        ApiRcnt = 0
        ' The loop ends only through Exit While after a handled reply or through GoTo Err_return.
        ' It repeats only when RsApiErrorMsgDisplay returns True, so a run of resends stops only
        ' when that method returns False or a reply has an empty status.
        While (True)
            ' The body is reset at the top of every pass, so a resend after Continue While sends
            ' the same empty request as the first attempt.
            data = ""

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_EACALCPTN, data)

                If rtnXml.Length <> 0 Then
                    ' The shared parser is reloaded with this reply before any element is read, so
                    ' the status and data reads below come from this response only.
                    parser.create(rtnXml)

                    status = parser.getCData("status")

                    ' A non-empty status marks a server error. An empty status is treated as
                    ' success, and only then is the payload element read.
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            data = ""
                            GoTo Err_return
                        End If
                    Else
                        ' The default passed to getCDataEx is empty, so a successful reply without
                        ' a data element returns the same empty string as a failure does.
                        data = parser.getCDataEx("data", "")
                    End If
                Else
                    data = ""
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions from the request, from loading the parser or from reading elements
                ' are shown through ExceptionMessageDisplay and not rethrown. The caller sees only
                ' the empty result, and no resend is tried.
                ExceptionMessageDisplay(ex, 0)

                data = ""
                GoTo Err_return
            End Try

            Exit While
        End While

' The success path, falling out of the loop after Exit While, and every failure path reach this
' label, so the cursor is restored for each case handled inside the loop.
Err_return:
        Cursor.Current = preCursor
        RsGetEaCalcPatternList = data
    End Function

    ''' <summary>
    ''' フォーマットファイル削除
    ''' </summary>
    ''' <param name="Filename">フォーマットファイル名</param>
    ''' <param name="FileId">ファイルID</param>
    ''' <returns>0：成功　-1：失敗</returns>
    Function RsFormatFileDelete(ByVal Filename As String, ByVal FileId As String) As Integer
        ' Asks CMD_FILECTL to delete a format file named by file name, by file ID or by both.
        ' Returns 0 unless a failure path sets -1.
        Dim rtnXml As String
        Dim param As String
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ' The result starts at 0 and is only overwritten with -1. A reply with an empty status
        ' therefore returns 0 without any other element being read.
        RsFormatFileDelete = 0
        ApiRcnt = 0
        While (True)
            ' The body is rebuilt from scratch on every pass. Appending to an earlier body on a
            ' resend would repeat the RS_RUNFILE and RS_FILEID lines.
            param = "RS_MODE:=DELETE" & vbCrLf

            ' Filename and FileId have their Length read before the Try, so neither may be
            ' Nothing. An empty string only leaves its line out: Filename empty and FileId 42
            ' sends the mode line and then RS_FILEID followed by 42.
            If Filename.Length <> 0 Then
                param = param & RS_RUNFILE & Filename & Environment.NewLine
            End If

            If FileId.Length <> 0 Then
                param = param & RS_FILEID & FileId & Environment.NewLine
            End If

            Try
                ' The first argument 1 and the URL are the same for every request in this class;
                ' only the command constant and the body change from one function to another.
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_FILECTL, param)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    ' On success nothing else in the reply is read, and the empty Else leaves the
                    ' initial 0 as the result.
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            RsFormatFileDelete = -1
                            GoTo Err_return
                        End If
                    Else
                    End If
                Else
                    RsFormatFileDelete = -1
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' A caught exception is displayed and mapped to -1, and the GoTo leaves the loop
                ' without resending.
                ExceptionMessageDisplay(ex, 0)

                RsFormatFileDelete = -1
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
    End Function

    ''' <summary>
    ''' フォーマットファイル移動
    ''' </summary>
    ''' <param name="NewFilename">フォーマットファイル名</param>
    ''' <param name="FileId">ファイルID</param>
    ''' <param name="NewDirId">移動先ディレクトリID</param>
    ''' <returns>0：成功　-1：失敗</returns>
    Function RsFormatFileMove(ByVal NewFilename As String, ByVal FileId As String, ByVal NewDirId As String) As Integer
        ' Sends a MOVE request through CMD_FILECTL. Each of the new file name, the file ID and the
        ' target directory ID is optional, and only non-empty values add a line, so one call can
        ' carry a new name, a new directory or both.
        Dim rtnXml As String
        Dim param As String
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        RsFormatFileMove = 0
        ApiRcnt = 0
        While (True)
            param = "RS_MODE:=MOVE" & vbCrLf

            ' All three parameters have their Length read outside the Try, so none may be Nothing.
            ' For example, NewFilename empty, FileId 7 and NewDirId 3 give the mode line, then
            ' RS_FILEID 7, then RS_NEWDIRID 3, always in this fixed order.
            If NewFilename.Length <> 0 Then
                param = param & RS_NEWRUNFILE & NewFilename & Environment.NewLine
            End If

            If FileId.Length <> 0 Then
                param = param & RS_FILEID & FileId & Environment.NewLine
            End If

            If NewDirId.Length <> 0 Then
                param = param & RS_NEWDIRID & NewDirId & Environment.NewLine
            End If

            Try
                ' This is the same command used for delete, copy, auth and public requests, so the
                ' RS_MODE line and the fields that follow are all that set this request apart.
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_FILECTL, param)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    ' A status that RsApiErrorMsgDisplay accepts for retry rebuilds the body and
                    ' resends it; any other status ends with -1.
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            RsFormatFileMove = -1
                            GoTo Err_return
                        End If
                    Else
                    End If
                Else
                    RsFormatFileMove = -1
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions become -1 after being displayed, and the request is not resent.
                ExceptionMessageDisplay(ex, 0)

                RsFormatFileMove = -1
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
    End Function

    ''' <summary>
    ''' フォーマットファイル公開許可済み認証設定
    ''' </summary>
    ''' <param name="FileId">ファイルID</param>
    ''' <param name="AuthType">アクセス管理タイプ<br/>
    ''' 0：追加<br/>
    ''' 1：解除</param>
    ''' <returns>0：成功　-1：失敗</returns>
    Function RsFormatFileAuth(ByVal FileId As String, _
                ByVal AuthType As Integer, _
                ByVal AuthValue As Integer) As Integer
        ' Sends an AUTH request through CMD_FILECTL that adds or removes an access setting for
        ' FileId, with AuthValue carried as a number. Returns 0 on an empty status and -1 on any
        ' failure.
        Dim rtnXml As String
        Dim param As String
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        RsFormatFileAuth = 0
        ApiRcnt = 0
        While (True)
            param = "RS_MODE:=AUTH" & vbCrLf
            ' FileId must not be Nothing because its Length is read before the Try. An empty
            ' FileId drops the RS_FILEID line, but the auth lines below are still sent.
            If FileId.Length <> 0 Then
                param = param & RS_FILEID & FileId & Environment.NewLine
            End If

            ' Only AuthType 0 sends UPDATE. Every other value, the documented 1 as well as numbers
            ' such as 2 or -1, sends DELETE.
            If AuthType = 0 Then
                param = param & "RS_AUTHTYPE:=UPDATE" & vbCrLf & Environment.NewLine
            Else
                param = param & "RS_AUTHTYPE:=DELETE" & vbCrLf & Environment.NewLine
            End If
            ' The & operator turns the Integer into its decimal text, so AuthValue 5 becomes the
            ' character 5. This line is sent on every pass, unlike RS_FILEID, which is skipped
            ' when FileId is empty.
            param = param & RS_AUTHVALUE & AuthValue & Environment.NewLine

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_FILECTL, param)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    ' Success reads nothing from the reply and keeps the initial 0.
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            RsFormatFileAuth = -1
                            GoTo Err_return
                        End If
                    Else
                    End If
                Else
                    RsFormatFileAuth = -1
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' A caught exception is displayed and returns -1 without a resend.
                ExceptionMessageDisplay(ex, 0)

                RsFormatFileAuth = -1
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
    End Function

    ''' <summary>
    ''' フォーマットファイルコピー
    ''' </summary>
    ''' <param name="FileId">ファイルID</param>
    ''' <param name="NewDirId">コピー先ディレクトリID</param>
    ''' <returns>0：成功　-1：失敗</returns>
    Function RsFormatFileCopy(ByVal FileId As String, ByVal NewDirId As String) As Integer
        ' Sends a COPY request through CMD_FILECTL with the source file ID and the target
        ' directory ID, each left out when empty. Reports only 0 or -1, and no element of the
        ' reply is read on success.
        Dim rtnXml As String
        Dim param As String
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        RsFormatFileCopy = 0
        ApiRcnt = 0
        While (True)
            ' Resetting the body at the top of each pass keeps a resend the same as the first
            ' request.
            param = "RS_MODE:=COPY" & vbCrLf

            ' FileId and NewDirId must be non-Nothing because Length is read outside the Try. With
            ' both empty, only the mode line is sent.
            If FileId.Length <> 0 Then
                param = param & RS_FILEID & FileId & Environment.NewLine
            End If

            If NewDirId.Length <> 0 Then
                param = param & RS_NEWDIRID & NewDirId & Environment.NewLine
            End If

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_FILECTL, param)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    ' A non-empty status is retried only if RsApiErrorMsgDisplay returns True;
                    ' otherwise the result becomes -1.
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            RsFormatFileCopy = -1
                            GoTo Err_return
                        End If
                    Else
                    End If
                Else
                    RsFormatFileCopy = -1
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and mapped to -1 with no resend.
                ExceptionMessageDisplay(ex, 0)

                RsFormatFileCopy = -1
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
    End Function

    ''' <summary>
    ''' フォーマットファイル公開コピー
    ''' </summary>
    ''' <param name="FileId">ファイルID</param>
    ''' <param name="NewDirId">コピー先ディレクトリID</param>
    ''' <returns>0：成功　-1：失敗</returns>
    Function RsFormatFilePublicMove(ByVal FileId As String, ByVal NewDirId As String) As Integer
        ' Sends a PUBLIC request through CMD_FILECTL, built the same way as the copy request from
        ' the file ID and target directory ID lines. Returns 0 or -1.
        Dim rtnXml As String
        Dim param As String
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        RsFormatFilePublicMove = 0
        ApiRcnt = 0
        While (True)
            ' Only the mode text differs from RsFormatFileCopy, so the optional-field rules are
            ' the same. For example, FileId 10 and NewDirId empty send the mode line and RS_FILEID
            ' 10 only.
            param = "RS_MODE:=PUBLIC" & vbCrLf

            If FileId.Length <> 0 Then
                param = param & RS_FILEID & FileId & Environment.NewLine
            End If

            If NewDirId.Length <> 0 Then
                param = param & RS_NEWDIRID & NewDirId & Environment.NewLine
            End If

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_FILECTL, param)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    ' An error status either resends the request or returns -1, depending on
                    ' RsApiErrorMsgDisplay.
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            RsFormatFilePublicMove = -1
                            GoTo Err_return
                        End If
                    Else
                    End If
                Else
                    RsFormatFilePublicMove = -1
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and mapped to -1 without a resend.
                ExceptionMessageDisplay(ex, 0)

                RsFormatFilePublicMove = -1
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
    End Function

    ''' <summary>
    ''' チャート情報一覧取得
    ''' </summary>
    ''' <returns>一覧</returns>
    Function RsGetChartInfoList() As String
        ' Requests a list through CMD_CHARTCTL in LIST mode and returns the data element of the
        ' reply as it stands, leaving any parsing of that text to the caller.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ApiRcnt = 0
        While (True)
            ' The variable data holds first the request body and later the result, so it has to be
            ' rebuilt here on every pass before it is sent.
            data = "RS_MODE:=LIST" & vbCrLf

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_CHARTCTL, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            data = ""
                            GoTo Err_return
                        End If
                    Else
                        ' Reading the data element overwrites the request body held in the same
                        ' variable. This works only because the loop leaves through Exit While
                        ' right after.
                        data = parser.getCDataEx("data", "")
                    End If
                Else
                    data = ""
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and yield an empty string.
                ExceptionMessageDisplay(ex, 0)

                data = ""
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
        ' The result is assigned after the cursor is restored, so every path, including the
        ' failures that set data to empty, returns through this line.
        RsGetChartInfoList = data
    End Function

    ''' <summary>
    ''' チャート情報新規追加
    ''' </summary>
    ''' <returns>チャートパス</returns>
    Function RsGetChartInfoAdd() As String
        ' Sends ADD mode through CMD_CHARTCTL with no other field and returns the chartPath
        ' element of the reply, or an empty string on failure.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ApiRcnt = 0
        While (True)
            ' The body holds the mode line only and is rebuilt on each pass, so a resend is the
            ' same as the first request.
            data = "RS_MODE:=ADD" & vbCrLf

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_CHARTCTL, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            data = ""
                            GoTo Err_return
                        End If
                    Else
                        ' The chartPath element is read here, not data. A success reply without it
                        ' returns empty, just as a failure does.
                        data = parser.getCDataEx("chartPath", "")
                    End If
                Else
                    data = ""
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and give an empty result.
                ExceptionMessageDisplay(ex, 0)

                data = ""
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
        RsGetChartInfoAdd = data
    End Function

    ''' <summary>
    ''' チャート情報削除
    ''' </summary>
    ''' <param name="chartPath">チャートパス</param>
    ''' <returns>0：成功　-1：失敗</returns>
    Function RsGetChartInfoDelete(ByVal chartPath As String) As Integer
        ' Deletes the chart at chartPath through CMD_CHARTCTL in DELETE mode and returns 0, or -1
        ' on failure.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        RsGetChartInfoDelete = 0
        ApiRcnt = 0
        While (True)
            data = "RS_MODE:=DELETE" & vbCrLf
            ' There is no Length check here, so an empty or Nothing chartPath still sends the
            ' RS_CHARTPATH line with no value, since & treats Nothing as an empty string.
            data = data & RS_CHARTPATH & chartPath & Environment.NewLine

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_CHARTCTL, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    ' An error status resends only when RsApiErrorMsgDisplay returns True;
                    ' otherwise the result becomes -1.
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            RsGetChartInfoDelete = -1
                            GoTo Err_return
                        End If
                    Else
                    End If
                Else
                    RsGetChartInfoDelete = -1
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and mapped to -1.
                ExceptionMessageDisplay(ex, 0)

                RsGetChartInfoDelete = -1
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
    End Function

    ''' <summary>
    ''' チャート情報複製
    ''' </summary>
    ''' <param name="chartPath">チャートパス</param>
    ''' <returns>チャートパス</returns>
    Function RsGetChartInfoCopy(ByVal chartPath As String) As String
        ' Duplicates the chart at chartPath through CMD_CHARTCTL in COPY mode and returns the
        ' chartPath element of the reply, or an empty string on failure.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ' This early value is always replaced at the end by the contents of data, so it never
        ' reaches the caller.
        RsGetChartInfoCopy = 0
        ApiRcnt = 0
        While (True)
            data = "RS_MODE:=COPY" & vbCrLf
            ' chartPath is appended without any check, so the RS_CHARTPATH line is sent even when
            ' it is empty.
            data = data & RS_CHARTPATH & chartPath & Environment.NewLine

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_CHARTCTL, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            data = ""
                            GoTo Err_return
                        End If
                    Else
                        ' The chartPath read from the reply replaces the request body in data and
                        ' becomes the return value.
                        data = parser.getCDataEx("chartPath", "")
                    End If
                Else
                    data = ""
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and give an empty result.
                ExceptionMessageDisplay(ex, 0)

                data = ""
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
        RsGetChartInfoCopy = data
    End Function

    ''' <summary>
    ''' お気に入り一覧取得
    ''' </summary>
    ''' <returns>一覧</returns>
    Function RsGetFavoriteList() As String
        ' Requests the list through CMD_FAVCTL in LIST mode and returns the text of the data
        ' element, or an empty string on failure or when the element is missing.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ApiRcnt = 0
        While (True)
            ' The body is rebuilt on every pass because data is later reused for the result.
            data = "RS_MODE:=LIST" & vbCrLf

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_FAVCTL, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            data = ""
                            GoTo Err_return
                        End If
                    Else
                        ' A successful reply replaces the request body with the data element.
                        data = parser.getCDataEx("data", "")
                    End If
                Else
                    data = ""
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and return an empty string.
                ExceptionMessageDisplay(ex, 0)

                data = ""
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
        RsGetFavoriteList = data
    End Function

    ''' <summary>
    ''' お気に入り新規登録
    ''' </summary>
    ''' <param name="FileName">フォーマットファイル名</param>
    ''' <returns>0：成功　-1：失敗</returns>
    Function RsGetFavoriteAdd(ByVal FileName As String) As Integer
        ' Registers a format file by name through CMD_FAVCTL in ADD mode. Adding sends the name
        ' after RS_RUNFILE, while RsGetFavoriteDelete sends a file ID after RS_FILEID, so callers
        ' need the name to add an entry and the ID to remove it.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        RsGetFavoriteAdd = 0
        ApiRcnt = 0
        While (True)
            data = "RS_MODE:=ADD" & vbCrLf
            ' FileName is appended without a Length check, so an empty value still sends an
            ' RS_RUNFILE line with nothing after it.
            data = data & RS_RUNFILE & FileName & Environment.NewLine

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_FAVCTL, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    ' A successful reply is not read further, and the result stays 0.
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            RsGetFavoriteAdd = -1
                            GoTo Err_return
                        End If
                    Else
                    End If
                Else
                    RsGetFavoriteAdd = -1
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and return -1.
                ExceptionMessageDisplay(ex, 0)

                RsGetFavoriteAdd = -1
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
    End Function

    ''' <summary>
    ''' お気に入り削除
    ''' </summary>
    ''' <param name="FileId">ファイルID</param>
    ''' <returns>0：成功　-1：失敗</returns>
    Function RsGetFavoriteDelete(ByVal FileId As String) As Integer
        ' Removes a favorite by file ID through CMD_FAVCTL in DELETE mode and returns 0, or -1 on
        ' failure.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        RsGetFavoriteDelete = 0
        ApiRcnt = 0
        While (True)
            data = "RS_MODE:=DELETE" & vbCrLf
            ' The RS_FILEID line is sent whether or not FileId is empty.
            data = data & RS_FILEID & FileId & Environment.NewLine

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_FAVCTL, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            RsGetFavoriteDelete = -1
                            GoTo Err_return
                        End If
                    Else
                    End If
                Else
                    RsGetFavoriteDelete = -1
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and return -1.
                ExceptionMessageDisplay(ex, 0)

                RsGetFavoriteDelete = -1
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
    End Function

    ''' <summary>
    ''' 拡張フィルタ一覧取得
    ''' </summary>
    ''' <returns>一覧</returns>
    Function RsGetExtFilterList() As String
        ' Requests a list through CMD_EXTFILTER and returns the data element of the reply, or an
        ' empty string on failure.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ApiRcnt = 0
        While (True)
            data = "RS_FILTER_TYPE:=LIST" & vbCrLf
            data = "RS_FILTER_MODE:=TOP" & vbCrLf

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_EXTFILTER, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            data = ""
                            GoTo Err_return
                        End If
                    Else
                        ' On success the reply's data element replaces the request body and is
                        ' returned.
                        data = parser.getCDataEx("data", "")
                    End If
                Else
                    data = ""
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and give an empty result.
                ExceptionMessageDisplay(ex, 0)

                data = ""
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
        RsGetExtFilterList = data
    End Function

    ''' <summary>
    ''' キャッシュ有無取得
    ''' </summary>
    ''' <param name="FileId">ファイルID</param>
    ''' <returns>-1：失敗 0：キャシュ無 1：キャッシュ有</returns>
    Function RsCheckCache(ByVal FileId As String) As Integer
        ' Asks CMD_CACHECTL in CHECK mode whether a cache exists for FileId. The reply maps to
        ' three results: 1 when the cache element is the text 1, 0 for any other successful reply,
        ' and -1 on failure.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        RsCheckCache = 0
        ApiRcnt = 0
        While (True)
            data = "RS_MODE:=CHECK" & vbCrLf
            ' The RS_FILEID line is always sent, even when FileId is empty.
            data = data & RS_FILEID & FileId & Environment.NewLine

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_CACHECTL, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            RsCheckCache = -1
                            GoTo Err_return
                        End If
                    Else
                        ' The result is reset to 0 before the test, so a success reply decides it
                        ' on its own. Cache 1 gives 1, while 0, an empty or missing element, true,
                        ' or 1 with padding spaces give 0, because Equals compares exact,
                        ' case-sensitive text.
                        RsCheckCache = 0
                        data = parser.getCDataEx("cache", "")

                        If (data.Equals("1")) Then
                            RsCheckCache = 1
                        End If
                    End If
                Else
                    ' An empty reply is a failure, which callers can tell from a missing cache
                    ' because it returns -1, not 0.
                    RsCheckCache = -1
                    GoTo Err_return
                End If
            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)

                ' Exceptions are displayed and return -1.
                RsCheckCache = -1
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
    End Function

    ''' <summary>
    ''' キャッシュ削除
    ''' </summary>
    ''' <param name="FileId">ファイルID</param>
    ''' <returns>0：成功　-1：失敗</returns>
    Function RsDeleteCache(ByVal FileId As String) As Integer
        ' Deletes the cache for FileId through CMD_CACHECTL in DELETE mode. Returns 0 on a reply
        ' with an empty status and -1 otherwise.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        RsDeleteCache = 0
        ApiRcnt = 0
        While (True)
            data = "RS_MODE:=DELETE" & vbCrLf
            ' FileId is sent without a Length check.
            data = data & RS_FILEID & FileId & Environment.NewLine

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_CACHECTL, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            RsDeleteCache = -1
                            GoTo Err_return
                        End If
                    Else
                        ' Success reads nothing further from the reply.
                        RsDeleteCache = 0
                    End If
                Else
                    RsDeleteCache = -1
                    GoTo Err_return
                End If
            Catch ex As Exception
                ExceptionMessageDisplay(ex, 0)

                ' Exceptions are displayed and return -1.
                RsDeleteCache = -1
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
    End Function

    ''' <summary>
    ''' リミットキャルク評価実行
    ''' </summary>
    ''' <param name="Calc">比較式文字列</param>
    ''' <param name="Basetime">基準日時</param>
    ''' <returns>評価結果</returns>
    Function RsGetLimitCalc(ByVal Calc As String, ByVal Basetime As String) As String
        ' Sends a comparison expression and a base time to CMD_LIMITCALC in CALC mode and returns
        ' the returnString element. An empty result means either failure or a reply without that
        ' element.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ApiRcnt = 0
        While (True)
            data = "RS_MODE:=CALC" & vbCrLf
            ' The expression goes in under the literal key RS_CALCSTRING:= and, like Basetime, is
            ' inserted as is, so each value should be on a single line to stay within its own
            ' KEY:=value line of the body.
            data = data & "RS_CALCSTRING:=" & Calc & Environment.NewLine
            data = data & RS_BASETIME & Basetime & Environment.NewLine

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_LIMITCALC, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            data = ""
                            GoTo Err_return
                        End If
                    Else
                        ' The returnString element replaces the request body and becomes the
                        ' result.
                        data = parser.getCDataEx("returnString", "")
                    End If
                Else
                    data = ""
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and give an empty result.
                ExceptionMessageDisplay(ex, 0)

                data = ""
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
        RsGetLimitCalc = data
    End Function

    ''' <summary>
    ''' リンク情報作成
    ''' </summary>
    ''' <param name="Job">1：RUN　2：COPY</param>
    ''' <param name="FileId">ファイルID</param>
    ''' <param name="Title">名称</param>
    ''' <returns>リンク情報文字列</returns>
    Function RsCreateLink(ByVal Job As Integer, ByVal FileId As String, ByVal Title As String) As String
        ' Asks CMD_LINKCTL in CREATE mode to build link text for a file and returns the
        ' downloadUrl element of the reply, or an empty string on failure.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ApiRcnt = 0
        While (True)
            data = "RS_MODE:=CREATE" & vbCrLf
            ' Job 1 adds RS_JOB:=RUN and Job 2 adds RS_JOB:=COPY. Any other value, such as 0 or 3,
            ' adds no RS_JOB line at all, and the request is still sent.
            Select Case Job
                Case 1
                    data = data & "RS_JOB:=RUN" & vbCrLf
                Case 2
                    data = data & "RS_JOB:=COPY" & vbCrLf
            End Select
            ' FileId and Title are appended without checks, so both lines are sent even when
            ' empty.
            data = data & RS_FILEID & FileId & Environment.NewLine
            data = data & RS_TITLE & Title & Environment.NewLine

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_LINKCTL, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            data = ""
                            GoTo Err_return
                        End If
                    Else
                        ' A successful reply gives the downloadUrl element, or empty when it is
                        ' missing.
                        data = parser.getCDataEx("downloadUrl", "")
                    End If
                Else
                    data = ""
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and give an empty result.
                ExceptionMessageDisplay(ex, 0)

                data = ""
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
        RsCreateLink = data
    End Function

    ''' <summary>
    ''' リンク情報解析
    ''' </summary>
    ''' <param name="Xml">リンク情報</param>
    ''' <returns>ファイルID</returns>
    Function RsGetLinkData(ByVal Xml As String) As String
        ' Sends link text to CMD_LINKCTL in GET mode and returns the fileId element. It also
        ' stores the job and file type from the reply in AppClass.cSub.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ApiRcnt = 0
        While (True)
            data = "RS_MODE:=GET" & vbCrLf
            ' The Xml argument is inserted after RS_INFO unchanged, so a line break inside it
            ' would spread it over several lines of the body.
            data = data & RS_INFO & Xml & Environment.NewLine

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_LINKCTL, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            data = ""
                            GoTo Err_return
                        End If
                    Else
                        ' The job element is stored before the file type is converted. If CInt
                        ' then fails, LinkFileJobStatus has already changed even though the
                        ' function returns empty.
                        data = parser.getCDataEx("job", "")
                        AppClass.cSub.LinkFileJobStatus = data

                        ' A missing fileType defaults to 0. CInt accepts numeric text such as 2,
                        ' and text it cannot convert throws, which the Catch below turns into an
                        ' empty result.
                        data = parser.getCDataEx("fileType", "0")
                        AppClass.cSub.LinkFileType = CInt(data)

                        ' data is reused one last time for the fileId, which becomes the return
                        ' value. A missing fileId returns empty even though both cSub fields were
                        ' set.
                        data = parser.getCDataEx("fileId", "")
                    End If
                Else
                    data = ""
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions, including a failed CInt conversion, are displayed and return an
                ' empty string.
                ExceptionMessageDisplay(ex, 0)

                data = ""
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
        RsGetLinkData = data
    End Function

    ''' <summary>
    ''' ユーザ変数一覧取得
    ''' </summary>
    ''' <returns>一覧</returns>
    Function RsGetUserVarList() As String
        ' Requests the list through CMD_USERVAR in LIST mode and returns the data element, or an
        ' empty string on failure.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ApiRcnt = 0
        While (True)
            data = "RS_MODE:=LIST" & vbCrLf

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_USERVAR, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    If status.Length <> 0 Then
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            data = ""
                            GoTo Err_return
                        End If
                    Else
                        ' The data element replaces the request body on success.
                        data = parser.getCDataEx("data", "")
                    End If
                Else
                    data = ""
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and give an empty result.
                ExceptionMessageDisplay(ex, 0)

                data = ""
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
        RsGetUserVarList = data
    End Function

    ''' <summary>
    ''' ユーザ変数書込み
    ''' </summary>
    ''' <param name="VarCode">ユーザ変数</param>
    ''' <param name="Value">値</param>
    ''' <returns>0：成功　-1：失敗</returns>
    Function RsWriteUserVar(ByVal VarCode As String, ByVal Value As String) As Integer
        ' Writes Value to the user variable VarCode through CMD_USERVAR in WRITE mode and returns
        ' 0, or -1 on failure.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        RsWriteUserVar = 0
        ApiRcnt = 0
        While (True)
            data = "RS_MODE:=WRITE" & vbCrLf
            ' Both lines are always sent. An empty Value sends RS_VALUE with nothing after it,
            ' which this code treats like any other value.
            data = data & RS_VARCODE & VarCode & Environment.NewLine
            data = data & RS_VALUE & Value & Environment.NewLine

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_USERVAR, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    If status.Length <> 0 Then
                        ' A retried status rebuilds both lines and resends them; any other error
                        ' status returns -1.
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            RsWriteUserVar = -1
                            GoTo Err_return
                        End If
                    Else
                        RsWriteUserVar = 0
                    End If
                Else
                    RsWriteUserVar = -1
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and return -1.
                ExceptionMessageDisplay(ex, 0)

                RsWriteUserVar = -1
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
    End Function

    ''' <summary>
    ''' ユーザ変数削除
    ''' </summary>
    ''' <param name="VarCode">ユーザ変数</param>
    ''' <param name="Value">値</param>
    ''' <returns>0：成功　-1：失敗</returns>
    Function RsDeleteUserVar(ByVal VarCode As String, ByVal Value As String) As Integer
        ' Deletes the user variable VarCode through CMD_USERVAR in DELETE mode and returns 0, or
        ' -1 on failure.
        Dim rtnXml As String
        Dim data As String = ""
        Dim status As String

        preCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        RsDeleteUserVar = 0
        ApiRcnt = 0
        While (True)
            data = "RS_MODE:=DELETE" & vbCrLf
            ' The body carries only the mode line and the RS_VARCODE line, and VarCode is sent
            ' even when empty.
            data = data & RS_VARCODE & VarCode & Environment.NewLine

            Try
                rtnXml = Rsexecute(1, cClientSettings.Instance.Address & RS_SVC, CMD_USERVAR, data)

                If rtnXml.Length <> 0 Then
                    parser.create(rtnXml)

                    status = parser.getCData("status")
                    If status.Length <> 0 Then
                        ' An error status resends only if RsApiErrorMsgDisplay returns True;
                        ' otherwise the result becomes -1.
                        If RsApiErrorMsgDisplay(status) = True Then
                            Continue While
                        Else
                            RsDeleteUserVar = -1
                            GoTo Err_return
                        End If
                    Else
                        RsDeleteUserVar = 0
                    End If
                Else
                    RsDeleteUserVar = -1
                    GoTo Err_return
                End If
            Catch ex As Exception
                ' Exceptions are displayed and return -1 without a resend.
                ExceptionMessageDisplay(ex, 0)

                RsDeleteUserVar = -1
                GoTo Err_return
            End Try

            Exit While
        End While

Err_return:
        Cursor.Current = preCursor
    End Function

End Class
