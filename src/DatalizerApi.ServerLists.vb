' Runs the client side of a remote list service: logout, password change, server status check, and
' the server, database, table, field and group lists for both the CMD_EALIST and CMD_EXTLIST
' commands. Every call follows the same path. It saves the cursor in preCursor and shows the wait
' cursor, then builds an RS_MODE request under the Again label and sends it through Rsexecute. It
' parses the reply with the shared parser and treats an empty status element as success. When the
' status is not empty, RsApiErrorMsgDisplay decides whether the request goes back to Again. The
' access code, document field data and server info from a reply are written into cClientSettings,
' cDoc and AppClass.cSub, where other calls read them.
Option Explicit On
Imports System
Imports System.Diagnostics
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class DatalizerApi
	Inherits DataPaste
	Implements System.IDisposable

	'****************************************************************************
	'Logout for EA SERVER
	'****************************************************************************

	Public Function RsLogout() As Integer
		' Returns 0 on success or when no login is in effect, -1 for an empty reply or a status
		' that is not retried, and -909 on an exception. The local resets after the outer If run
		' in every case, so the client clears its own state even when the server rejects the
		' logout.
		Dim strwk As String
		Dim reqstr As String
		Dim ret As Integer

		preCursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor

		ret = 0
		If AppClass.cSub.LoginStatus = DrsumLoginStatus.Login Then
			' ApiRcnt is zeroed before the Again label, so a jump back to Again does not zero it
			' again.
			ApiRcnt = 0	' 20120712Debug RsLogout 20120624 Debug
Again:
			' The request is rebuilt on each pass through Again; a True from RsApiErrorMsgDisplay
			' resends the same LOGOUT request.
			reqstr = RS_MODE + "LOGOUT" + vbCrLf

			Try
				strwk = Me.Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_USERCTL, reqstr)
				' An empty reply skips all the success cleanup below, but the resets after the
				' outer If still run.
				If strwk.Length = 0 Then
					ret = -1
				Else
					parser.create(strwk)
					strwk = parser.getCData("status")
					If strwk.Length = 0 Then
						AppClass.cSub.LoginStatus = 1
						If AppClass.cSub.IsDatalizerExpress = False AndAlso _
						   AppClass.cSub.GetDatalizerSystemPara(3) Then
							' ServerTimeout still holds its value from before the logout here,
							' because it is cleared only after the Try. The two profile updates
							' therefore run only when it was already 0.
							If AppClass.cSub.ServerTimeout = 0 Then
								RsUpdateProFileData(1)
								RsUpdateProFileData(2)
							End If
						End If
						' The settings are written to the XML file before the documents and server
						' info are cleared.
						cClientSettings.Instance.SetExitConfig()
						cClientSettings.SaveToXmlFile(False)
						AppClass.AllDeleteDocument()
						AppClass.cSub.SetEaServerInfoClear()
						AppClass.cSub.LoginMessage = ""

						If AppClass.cSub.SummryRequest = 0 Then
							AppClass.cSub.ExcelMenuToolBarUpdate(0)
						End If

						ret = 0
					Else
						If RsApiErrorMsgDisplay(strwk) Then
							GoTo Again
						End If
						ret = -1
					End If
				End If
			Catch ex As Exception
				' -909 keeps an exception apart from a server-side failure, which returns -1.
				Me.ExceptionMessageDisplay(ex, 0)
				ret = -909
			End Try
			' Cleared whatever the outcome, exceptions included, but only when a login was in
			' effect.
			AppClass.cSub.ServerTimeout = 0
		End If

		' The group list from RsGetGroupList and the login status are reset even when no logout
		' request was sent.
		AppClass.cSub.GroupNameList = ""
		AppClass.cSub.LoginStatus = 1
		AppClass.cSub.SheetDisplayOrHidden(2)

		AppClass.cSub.ApiUseVersion = ""

		If AppClass.cSub.IsDatalizerExpress = False AndAlso _
		   AppClass.cSub.IsPdfProcess = True Then
			AppClass.cSub.TemporallyFileAllDelete("Datalizer*.pdf")
		End If

		AppClass.cSub.GuideListReset()

		' No branch returns early, so every path reaches this restore of the cursor saved in
		' preCursor, including retries and exceptions.
		Cursor.Current = preCursor
		Return ret
	End Function

	Public Function RsLogout2() As Integer
		' A lighter logout: it sends the request without checking LoginStatus. On success it only
		' clears the server info and the login message; it leaves the login status, documents,
		' settings file and toolbar alone. ServerTimeout and ApiUseVersion are reset whatever the
		' result.
		Dim strwk As String
		Dim reqstr As String
		Dim ret As Integer

		preCursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor

		ret = 0
		ApiRcnt = 0	' 20120712Debug RsLogout 20120624 Debug
Again:
		reqstr = RS_MODE + "LOGOUT" + vbCrLf

		Try
			strwk = Me.Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_USERCTL, reqstr)
			If strwk.Length = 0 Then
				ret = -1
			Else
				parser.create(strwk)
				strwk = parser.getCData("status")
				If strwk.Length = 0 Then
					'20151008 EA server info clear
					AppClass.cSub.SetEaServerInfoClear()
					AppClass.cSub.LoginMessage = ""
					ret = 0
				Else
					If RsApiErrorMsgDisplay(strwk) Then
						GoTo Again
					End If
					ret = -1
				End If
			End If
		Catch ex As Exception
			Me.ExceptionMessageDisplay(ex, 0)
			ret = -909
		End Try
		AppClass.cSub.ServerTimeout = 0
		AppClass.cSub.ApiUseVersion = ""

		Cursor.Current = preCursor
		Return ret
	End Function

	'**********************************************************************************************************************
	Public Function RsChangePassword(ByVal newpass As String) As String
		'新パスワードの変更
		'パスワードに不備があれより変更できない
		'1.半角英数字のみ 2.文字数は6文字以上20文字未満 3.アルファベットの大文字が含まれていること
		'4.数字が含まれていること 5.記号は2種類ほど含まれていること 全角スペースは含まない
		'USERCTLコマンドに"RS_MODE:=CHGPWD"を加える
		'USERCTLコマンドに以下の3変数を加える
		'RS_USER=ユーザのID
		'RS_OLDPWD=古いパスワード
		'RS_NEWPWD=新パスワード
		'この3つを実行しAPIのstatusをみてエラーが発生した場合エラーメッセージを表示する
		Dim strwk As String
		' Returns "" when the change is accepted, "-1" for an empty reply or a rejected status,
		' and "-909" on an exception. The stored PassWord goes out unchanged as the old password,
		' and the new one goes out after PassWordEncryption2(0, ...). That same encrypted form is
		' what gets stored on acceptance, so the next change sends it as the old password.
		Dim reqstr As String
		Dim rs As String
		Dim dlg As PasswordChangeDialog
		Dim msresult As Integer

		preCursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor

		rs = ""
		ApiRcnt = 0				' 20120712Debug RsLogout 20120624 Debug
Again:
		' PassWord changes only after acceptance, so a retry through Again sends the same old
		' password again.
		reqstr = RS_MODE + "CHGPWD" + vbCrLf
		reqstr += RS_USER + AppClass.cSub.PassUserID + Environment.NewLine
		reqstr += RS_OLDPWD + AppClass.cSub.PassWord + Environment.NewLine
		reqstr += RS_NEWPWD + AppClass.cSub.PassWordEncryption2(0, newpass) + Environment.NewLine

		Try
			strwk = Me.Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_USERCTL, reqstr)
			If strwk.Length = 0 Then
				rs = "-1"
			Else
				parser.create(strwk)
				strwk = parser.getCData("status")
				' Length is used as a Boolean here, so any non-zero length takes this branch for a
				' non-empty status.
				If strwk.Length Then
					' Status C2150 counts as acceptance with a notice. The new password is stored
					' and LoginCommonResponse(1) runs before the message box appears.
					If strwk.Equals(C2150) Then
						rs = strwk
						AppClass.cSub.PassWord = AppClass.cSub.PassWordEncryption2(0, newpass)
						LoginCommonResponse(1)

						' パスワード情報
						msresult = MsgBox(AppClass.cSub.GetDrsumString("MSG_053") + parser.getCData("passwordLimit") + AppClass.cSub.GetDrsumString("MSG_054"), vbYesNo + vbInformation + vbDefaultButton2, AppClass.cSub.GetDrsumString("MSG_000"))

						' The box places passwordLimit from the reply between the MSG_053 and
						' MSG_054 texts and defaults to No. Only Yes opens PasswordChangeDialog,
						' with OutPara1 zeroed first, and Finally disposes the dialog even if
						' ShowDialog throws.
						If msresult = MsgBoxResult.Yes Then

							dlg = New PasswordChangeDialog(AppClass)
							AppClass.cSub.OutPara1 = 0
							Try
								dlg.ShowDialog()
							Finally
								dlg.Dispose()
							End Try
						End If
						' Reset after the C2150 path, so the caller sees the same result as a
						' plain success.
						rs = ""
					Else
						If RsApiErrorMsgDisplay(strwk) Then
							GoTo Again
						End If
						rs = "-1"
						' Checked only after RsApiErrorMsgDisplay declined a retry. C3081 still
						' counts as accepted: the password is stored and "" is returned.
						If strwk.Equals(C3081) Then
							AppClass.cSub.PassWord = AppClass.cSub.PassWordEncryption2(0, newpass)
							LoginCommonResponse(1)
							rs = ""
						End If
					End If
				Else
					' An empty status is plain acceptance, handled the same way minus the notice.
					AppClass.cSub.PassWord = AppClass.cSub.PassWordEncryption2(0, newpass)
					LoginCommonResponse(1)
					rs = ""
				End If
			End If
		Catch ex As Exception
			Me.ExceptionMessageDisplay(ex, 0)
			rs = "-909"
		End Try
		Cursor.Current = preCursor
		Return rs
	End Function

	'************************************************************************************
	'EAやうサーバーの状態を返す
	'**********************************************************************************************************************
	Public Function RsGetEAServerStatus(ByVal SvName As String) As String
		' rs is both the request body and the result. An empty SvName sends an empty body and
		' returns the whole EA_status text; a named server returns one field from it. "" means an
		' empty reply, an error status or an exception.
		Dim strwk As String
		Dim reqstr As String

		Dim list() As String
		Dim rs As String

		preCursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor

		rs = ""
		ApiRcnt = 0				' 20120712Debug RsLogout 20120624 Debug
Again:
		rs = ""
		' Only a non-empty name adds the RS_SERVER line; the Length-as-Boolean test is true for
		' any non-zero length.
		If SvName.Length Then
			rs = RS_SERVER + SvName + Environment.NewLine
		End If
		Try
			strwk = Me.Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_SVRCHK, rs)
			If strwk.Length = 0 Then
				rs = ""
			Else
				parser.create(strwk)
				strwk = parser.getCData("status")
				If strwk.Length Then
					If RsApiErrorMsgDisplay(strwk) Then
						GoTo Again
					End If
					rs = ""
				Else
					rs = parser.getCDataEx("EA_status", "")
					'2015/12/21 debug Start
'20160723 Debug name 名前なしのとき対応
					If SvName.Length = 0 Then
						' Without a name, the full status text is also cached in EAstatus for
						' other callers.
						AppClass.cSub.EAstatus = rs
					Else
						' Line breaks are removed, the text is split on tabs and the second field
						' is returned. For example "srv\tON\r\n" becomes "srv\tON", then
						' {"srv","ON"}, then "ON". Text with no tab has no list(1); the resulting
						' exception ends in the Catch and "" is returned.
						rs = Replace(rs, Environment.NewLine, "", 1, -1, CompareMethod.Text)
						list = Split(rs, vbTab)
						rs = list(1)
					End If
					'2015/12/21 debug End
				End If
			End If
		Catch ex As Exception
			Me.ExceptionMessageDisplay(ex, 0)
			rs = ""
		End Try
		Cursor.Current = preCursor
		Return rs
	End Function

	'************************************************************************************
	'メニューバーのデータサーバを開く用リスト取得
	'**********************************************************************************************************************
	Public Function RsGetServerList() As String
		' Sends SERVER mode on CMD_EALIST and passes the data to SetEaServerInfoLoad before
		' returning it, so the caller and the server-info store get the same text. A failure also
		' returns "", which cannot be told apart from an empty list.
		Dim strwk As String
		Dim reqstr As String
		Dim ret As String
		Dim rs As String

		preCursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor

		rs = ""
		ApiRcnt = 0				' 20120712Debug RsLogout 20120624 Debug
Again:
		rs = RS_MODE + "SERVER" + vbCrLf
		Try
			strwk = Me.Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_EALIST, rs)
			If strwk.Length = 0 Then
				rs = ""
			Else
				parser.create(strwk)
				ret = parser.getCData("status")
				If ret.Length Then
					If RsApiErrorMsgDisplay(ret) Then
						GoTo Again
					End If
					rs = ""
				Else
					rs = parser.getCDataEx("data", "")
					AppClass.cSub.SetEaServerInfoLoad(rs)
				End If
			End If
		Catch ex As Exception
			Me.ExceptionMessageDisplay(ex, 0)
			rs = ""
		End Try
		Cursor.Current = preCursor
		Return rs
	End Function

	'************************************************************************************
	'メニューバーのデータサーバを探すリスト取得
	'**********************************************************************************************************************
	Public Function RsGetDBList(ByVal svr As String) As String
		' On success the RS_ACD from the reply is stored in both cClientSettings and cDoc, the
		' same pair of writes the TABLE and FIELD calls make.
		Dim strwk As String
		Dim reqstr As String
		Dim ret As String
		Dim rs As String

		preCursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor

		rs = ""
		ApiRcnt = 0				' 20120712Debug RsLogout 20120624 Debug
Again:
		reqstr = RS_MODE + "DATABASE" + vbCrLf
		reqstr = reqstr + RS_SERVER + svr + Environment.NewLine
		Try
			strwk = Me.Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_EALIST, reqstr)
			If strwk.Length = 0 Then
				rs = ""
			Else
				parser.create(strwk)
				ret = parser.getCData("status")
				If ret.Length Then
					If RsApiErrorMsgDisplay(ret) Then
						GoTo Again
					End If
					rs = ""
				Else
					cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
					cDoc.SetAccessCode(parser.getCData("RS_ACD"))
					rs = parser.getCData("data")
				End If
			End If
		Catch ex As Exception
			Me.ExceptionMessageDisplay(ex, 0)
			rs = ""
		End Try
		Cursor.Current = preCursor
		Return rs
	End Function

	'************************************************************************************
	'メニューバーのデータベースを開く用リスト(テーブル名を列挙として)
	'**********************************************************************************************************************
	Public Function RsGetTableList(ByVal svr As String, ByVal db As String) As String
		' TABLE mode needs both the server and database lines; the access code is handled as in
		' RsGetDBList.
		Dim strwk As String
		Dim reqstr As String
		Dim ret As String
		Dim rs As String

		preCursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor

		rs = ""
		ApiRcnt = 0				' 20120712Debug RsLogout 20120624 Debug
Again:
		reqstr = RS_MODE + "TABLE" + vbCrLf
		reqstr = reqstr + RS_SERVER + svr + Environment.NewLine
		reqstr = reqstr + RS_DATABASE + db + Environment.NewLine
		Try
			strwk = Me.Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_EALIST, reqstr)
			If strwk.Length = 0 Then
				rs = ""
			Else
				parser.create(strwk)
				ret = parser.getCData("status")
				If ret.Length Then
					If RsApiErrorMsgDisplay(ret) Then
						GoTo Again
					End If
					rs = ""
				Else
					cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
					cDoc.SetAccessCode(parser.getCData("RS_ACD"))
					rs = parser.getCData("data")
				End If
			End If
		Catch ex As Exception
			Me.ExceptionMessageDisplay(ex, 0)
			rs = ""
		End Try
		Cursor.Current = preCursor
		Return rs
	End Function

	'************************************************************************************
	'メニューバーのテーブルを使用し作業ダイアログの項目情報と行ID情報作成
	'同時に開くテーブルの更新生成時刻をバックアップされる
	'時間はx'x/xx/xx xx:xx:xx形式で表示 表示する場合はVal()で数字取り出しFormat()で変換表示
	'**********************************************************************************************************************
	Public Function RsGetFiledList(ByVal svr As String, ByVal db As String, ByVal tbl As String) As Integer
		Dim rc As Integer
		' Id 1 makes RsGetItemList back up the display info before loading fields and run
		' DispinfoItemCheck after.
		rc = RsGetItemList(1, svr, db, tbl)
		Return rc
	End Function
	Public Function RsGetFiledUpdate(ByVal svr As String, ByVal db As String, ByVal tbl As String) As Integer
		Dim rc As Integer
		' Id 2 reloads the field definitions without that backup and check.
		rc = RsGetItemList(2, svr, db, tbl)
		Return rc
	End Function
	Public Function RsGetItemList(ByVal Id As Integer, ByVal svr As String, ByVal db As String, ByVal tbl As String) As Integer
		' Sends FIELD mode and loads the reply into cDoc as field definitions: one row per line
		' and one tab column per attribute. Returns 0, -1 or -909. On success it also records the
		' server, database, table, time stamp and server version, rebuilds the mask list and cache
		' info, and marks the document unsaved.
		Dim strwk As String
		Dim reqstr As String
		Dim ret As String
		Dim rc As Integer


		preCursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor

		ApiRcnt = 0	' 20120712Debug RsLogout 20120624 Debug
Again:
		reqstr = RS_MODE + "FIELD" + vbCrLf
		reqstr = reqstr + RS_SERVER + svr + Environment.NewLine
		reqstr = reqstr + RS_DATABASE + db + Environment.NewLine
		reqstr = reqstr + RS_TABLENAME + tbl + Environment.NewLine

		Dim list() As String
		Dim listii() As String
		Dim indexwk() As String
		Dim i As Integer
		Dim idx As Integer
		Dim Pwd As Integer
		Dim setindex As String
		Dim olditem As String
		Try
			strwk = Me.Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_EALIST, reqstr)
			If strwk.Length = 0 Then
				rc = -1
			Else
				parser.create(strwk)
				ret = parser.getCData("status")
				If ret.Length Then
					If RsApiErrorMsgDisplay(ret) Then
						GoTo Again
					End If
					rc = -1
				Else
					cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
					cDoc.SetAccessCode(parser.getCData("RS_ACD"))


					'バックアップ
					If Id = 1 Then
						' The backup is taken before any field setter runs, and its matching
						' DispinfoItemCheck comes after every row is loaded.
						cDoc.DispinfoBackup()
					End If
					strwk = parser.getCData("data")
					' Each row ends in a newline, so Split leaves one empty trailing element and
					' UBound(list) equals the row count. For example "a…\r\nb…\r\n" splits into 3
					' parts with UBound 2, rows 0 and 1 are loaded, and SetJigenSuu(0, 2) follows.
					' Data without a final newline leaves its last row out.
					list = Split(strwk, System.Environment.NewLine)
					cDoc.DispCtlInfoInit(UBound(list), 1)
					olditem = ""
					setindex = ""
					idx = 0
					For i = 0 To UBound(list) - 1
						listii = Split(list(i), vbTab)
						' Columns map by position. Columns 0 and 6 go to setters taking (0, i),
						' and the others to setters taking i + 1. Empty columns 4, 5 and 7 become
						' 0 instead of reaching CType.
						For Pwd = 0 To UBound(listii)
							Select Case Pwd
								Case 0
									cDoc.SetJigen(0, i, listii(Pwd))
								Case 1
									cDoc.SetJigenKata(i + 1, listii(Pwd))
								Case 2
									cDoc.SetJigenRel(i + 1, listii(Pwd))	'リレーショナル

									'20120406Test
									If CType(listii(6), Integer) <> -1 Then
										If olditem.Equals(listii(Pwd)) = False Then
											olditem = listii(Pwd)
											idx = idx + 1
											If setindex.Length Then
												setindex = setindex + ","
											End If
											setindex = setindex + CType(idx, String)
										End If
									End If
								Case 3
									cDoc.SetJigenComment(i + 1, listii(Pwd))
								Case 4
									If listii(Pwd).Length = 0 Then
										cDoc.SetJigenNullInfo(i + 1, 0)	'20110316SpaceSet
									Else
										cDoc.SetJigenNullInfo(i + 1, CType(listii(Pwd), Integer))	'実体なし
									End If
								Case 5
									If listii(Pwd).Length = 0 Then
										cDoc.SetJigenMultiInfo(i + 1, 0)	'20110316SpaceSet
									Else
										cDoc.SetJigenMultiInfo(i + 1, CType(listii(Pwd), Integer))	'多重定義
									End If
								Case 6
									cDoc.SetJigenId(0, i, CType(listii(Pwd), Integer))
'20120619 Debug
'asterisk 桁数にする
								Case 7
									If listii(Pwd).Length = 0 Then
										cDoc.SetJigenRelationSuu(i + 1, 0)	'20110316SpaceSet
									Else
										cDoc.SetJigenRelationSuu(i + 1, CType(listii(Pwd), Integer))
									End If
							End Select
						Next
					Next
					' The count is set only after every row is stored.
					cDoc.SetJigenSuu(0, UBound(list))
					' バックアップ
					If Id = 1 Then
						cDoc.DispinfoItemCheck()
					End If
					cDoc.SetViewIndex(setindex)
					cDoc.SetServerName(svr)
					cDoc.SetVDirPath(db)
					cDoc.SetCQueryName(tbl)
					'ver2追加2010.10.21
					cDoc.SetJDataVDirPath(db) '"JDATA整理番号"
					cDoc.SetJDataQueryName(tbl) '"JDATIフォーム"

					strwk = parser.getCDataEx("timeStamp", "")
					cDoc.SetTableUpTime(strwk) 'テーブル更新時刻 
					'2019/03/15
					strwk = parser.getCDataEx("serverVersion", "")
					cDoc.SetEAVersion(strwk) 'キャッシュのバージョン
					' The mask list and cache info are rebuilt only after all field and table data
					' are set; the document is then flagged unsaved.
					cDoc.MaskItemListMake()
					cDoc.AddCacheInfoNewMake()
					cDoc.SetDocumentSaved(False)				' 20110126
					rc = 0
				End If
			End If
		Catch ex As Exception
			Me.ExceptionMessageDisplay(ex, 0)
			rc = -909
		End Try
		Cursor.Current = preCursor
		Return rc
	End Function

	Public Function RsGetFiledListEx(ByVal svr As String, ByVal db As String, ByVal tbl As String) As String
		' Sends the same FIELD request as RsGetItemList but returns the raw data text. Only the
		' access code is stored; the field definitions in cDoc are not touched.
		Dim strwk As String
		Dim reqstr As String
		Dim ret As String
		Dim rs As String

		preCursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor

		rs = ""
		ApiRcnt = 0				' 20120712Debug RsLogout 20120624 Debug
Again:
		reqstr = RS_MODE + "FIELD" + vbCrLf
		reqstr = reqstr + RS_SERVER + svr + Environment.NewLine
		reqstr = reqstr + RS_DATABASE + db + Environment.NewLine
		reqstr = reqstr + RS_TABLENAME + tbl + Environment.NewLine

		Try
			strwk = Me.Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_EALIST, reqstr)
			If strwk.Length = 0 Then
				rs = ""
			Else
				parser.create(strwk)
				ret = parser.getCData("status")
				If ret.Length Then
					If RsApiErrorMsgDisplay(ret) Then
						GoTo Again
					End If
					rs = ""
				Else
					cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
					cDoc.SetAccessCode(parser.getCData("RS_ACD"))
					rs = parser.getCData("data")
				End If
			End If
		Catch ex As Exception
			Me.ExceptionMessageDisplay(ex, 0)
			rs = ""
		End Try
		Cursor.Current = preCursor
		Return rs
	End Function

	Public Function RsGetGroupList(ByVal svr As String) As Integer
		' Keeps the raw group data in GroupNameList until RsLogout clears it; returns 0, -1 or
		' -909.
		Dim strwk As String
		Dim reqstr As String
		Dim ret As String
		Dim rc As Integer

		preCursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor

		ApiRcnt = 0	' 20120712Debug RsLogout 20120624 Debug
Again:
		reqstr = RS_MODE + "GROUP" + vbCrLf
		reqstr = reqstr + RS_SERVER + svr + Environment.NewLine

		Try
			strwk = Me.Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_EALIST, reqstr)
			If strwk.Length = 0 Then
				rc = -1
			Else
				parser.create(strwk)
				ret = parser.getCData("status")
				If ret.Length Then
					If RsApiErrorMsgDisplay(ret) Then
						GoTo Again
					End If
					rc = -1
				Else
					cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
					cDoc.SetAccessCode(parser.getCData("RS_ACD"))
					strwk = parser.getCData("data")
					'2020.4.1 外部帳票収集プログラム対応
					AppClass.cSub.GroupNameList = strwk

					rc = 0
				End If
			End If
		Catch ex As Exception
			Me.ExceptionMessageDisplay(ex, 0)
			rc = -909
		End Try
		Cursor.Current = preCursor
		Return rc
	End Function

	Public Function RsGetExServerList(ByVal Id As Integer) As String
		' The same SERVER request sent on CMD_EXTLIST, with Id added as RS_SERVERTYPE (2 becomes
		' "2"); the data is also loaded through SetEaServerInfoLoad.
		Dim strwk As String
		Dim reqstr As String
		Dim ret As String
		Dim rs As String

		preCursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor

		rs = ""
		ApiRcnt = 0				' 20120712Debug RsLogout 20120624 Debug
Again:
		reqstr = RS_MODE + "SERVER" + vbCrLf
		reqstr = reqstr + RS_SERVERTYPE + CType(Id, String) + Environment.NewLine
		Try
			strwk = Me.Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_EXTLIST, reqstr)
			If strwk.Length = 0 Then
				rs = ""
			Else
				parser.create(strwk)
				ret = parser.getCData("status")
				If ret.Length Then
					If RsApiErrorMsgDisplay(ret) Then
						GoTo Again
					End If
					rs = ""
				Else
					rs = parser.getCDataEx("data", "")
					AppClass.cSub.SetEaServerInfoLoad(rs)
				End If
			End If
		Catch ex As Exception
			Me.ExceptionMessageDisplay(ex, 0)
			rs = ""
		End Try
		Cursor.Current = preCursor
		Return rs
	End Function
	Public Function RsGetExDataBaseList(ByVal svr As String) As String
		' Unlike RsGetDBList, the database list goes through SetEaServerInfoLoad and no access
		' code is stored.
		Dim strwk As String
		Dim reqstr As String
		Dim ret As String
		Dim rs As String

		preCursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor

		rs = ""
		ApiRcnt = 0				' 20120712Debug RsLogout 20120624 Debug
Again:
		reqstr = RS_MODE + "DATABASE" + vbCrLf
		reqstr = reqstr + RS_SERVER + svr + Environment.NewLine
		Try
			strwk = Me.Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_EXTLIST, reqstr)
			If strwk.Length = 0 Then
				rs = ""
			Else
				parser.create(strwk)
				ret = parser.getCData("status")
				If ret.Length Then
					If RsApiErrorMsgDisplay(ret) Then
						GoTo Again
					End If
					rs = ""
				Else
					rs = parser.getCDataEx("data", "")
					AppClass.cSub.SetEaServerInfoLoad(rs)
				End If
			End If
		Catch ex As Exception
			Me.ExceptionMessageDisplay(ex, 0)
			rs = ""
		End Try
		Cursor.Current = preCursor
		Return rs
	End Function
	Public Function RsGetExTableList(ByVal svr As String, ByVal dbase As String) As String
		' Stores the access code like RsGetTableList but reads the data through getCDataEx.
		Dim strwk As String
		Dim reqstr As String
		Dim ret As String
		Dim rs As String

		preCursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor

		rs = ""
		ApiRcnt = 0				' 20120712Debug RsLogout 20120624 Debug
Again:
		reqstr = RS_MODE + "TABLE" + vbCrLf
		reqstr = reqstr + RS_SERVER + svr + Environment.NewLine
		reqstr = reqstr + RS_DATABASE + dbase + Environment.NewLine
		Try
			strwk = Me.Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_EXTLIST, reqstr)
			If strwk.Length = 0 Then
				rs = ""
			Else
				parser.create(strwk)
				ret = parser.getCData("status")
				If ret.Length Then
					If RsApiErrorMsgDisplay(ret) Then
						GoTo Again
					End If
					rs = ""
				Else
					cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
					cDoc.SetAccessCode(parser.getCData("RS_ACD"))
					rs = parser.getCDataEx("data", "")
				End If
			End If
		Catch ex As Exception
			Me.ExceptionMessageDisplay(ex, 0)
			rs = ""
		End Try
		Cursor.Current = preCursor
		Return rs
	End Function
	Public Function RsGetExFiledList(ByVal svr As String, ByVal dbase As String, ByVal tbl As String) As String
		' Returns the raw field rows for a CMD_EXTLIST server and stores the access code; no field
		' definitions are loaded into cDoc.
		Dim strwk As String
		Dim reqstr As String
		Dim ret As String
		Dim rs As String

		preCursor = Cursor.Current
		Cursor.Current = Cursors.WaitCursor

		rs = ""
		ApiRcnt = 0				' 20120712Debug RsLogout 20120624 Debug
Again:
		reqstr = RS_MODE + "FIELD" + vbCrLf
		reqstr = reqstr + RS_SERVER + svr + Environment.NewLine
		reqstr = reqstr + RS_DATABASE + dbase + Environment.NewLine
		reqstr = reqstr + RS_TABLENAME + tbl + Environment.NewLine

		Try
			strwk = Me.Rsexecute(1, cClientSettings.Instance.Address + RS_SVC, CMD_EXTLIST, reqstr)
			If strwk.Length = 0 Then
				rs = ""
			Else
				parser.create(strwk)
				ret = parser.getCData("status")
				If ret.Length Then
					If RsApiErrorMsgDisplay(ret) Then
						GoTo Again
					End If
					rs = ""
				Else
					cClientSettings.Instance.AccessCode = parser.getCData("RS_ACD")
					cDoc.SetAccessCode(parser.getCData("RS_ACD"))
					rs = parser.getCData("data")
				End If
			End If
		Catch ex As Exception
			Me.ExceptionMessageDisplay(ex, 0)
			rs = ""
		End Try
		Cursor.Current = preCursor
		Return rs
	End Function
End Class
