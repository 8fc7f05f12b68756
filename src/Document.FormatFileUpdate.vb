' Converts between stored search-condition strings and the SQL and display forms built from them,
' adjusts version-dependent format settings, and runs the format update started from Excel. The
' search-condition functions split their input on the system condition delimiter, rewrite each
' piece, and rejoin or group the pieces. FormatFileUpdate keeps dispinfo and throughinfo in
' wdispinfo and wthroughinfo, calls cApi.RsGetFiledUpdate, and then uses FormatUpDateCheck to
' compare the two dimension layouts. It prompts only when that check reports a difference, and it
' puts the kept state back whenever no update is carried out.
Option Explicit On
Imports Microsoft.Office.Interop.Excel


Partial Public Class Document
    Implements System.IDisposable

    ''' <summary>
    ''' Returns True when the number is in a fixed accepted set, and the version read decides two of
    ''' the ranges. For versions before "3.3d" the set includes 76 and 1006, and for later ones it
    ''' does not. The check uses string CompareTo, so "3.3c" compares below "3.3d". For example,
    ''' no=76 gives True under "3.3c" and False under "3.3d" unless another test matches it.
    ''' </summary>
    Public Function TemplateReadNoCheck(ByVal no As Integer) As Boolean
        Dim retc As Boolean = False
        ' 0,5,,,,,,13,18,20,,,,,,22
        If no = 0 Then
            retc = True
        End If
        If no >= 5 And no <= 13 Then
            retc = True
        End If
        If no = 18 Then
            retc = True
        End If
        If no >= 20 And no <= 22 Then
            retc = True
        End If
        ' 48-49 Change
        If no >= 48 And no <= 49 Then
            retc = True
        End If
        If no = 67 Then
            retc = True
        End If
        ' 70-75 Change
        If dispinfo.ReadVersion.CompareTo("3.3d") < 0 Then
            ' Older versions accept one extra number, 76, in this range.
            If no >= 70 And no <= 76 Then
                retc = True
            End If
        Else
            If no >= 70 And no <= 75 Then
                retc = True
            End If
        End If
        ' 1000 - 1005 Change
        If dispinfo.ReadVersion.CompareTo("3.3d") < 0 Then
            If no >= 1000 And no <= 1006 Then
                retc = True
            End If
        Else
            If no >= 1000 And no <= 1005 Then
                retc = True
            End If
        End If
        If no = 450 Then
            retc = True
        End If
        If no = 500 Then
            retc = True
        End If
        If no = 510 Then
            retc = True
        End If
        If no >= 600 And no <= 601 Then
            retc = True
        End If
        If no >= 700 And no <= 712 Then
            retc = True
        End If
        If no >= 724 Then
            retc = True
        End If
        If no >= 725 Then
            retc = True
        End If
        ' Starts as False, so any number that no test matches returns False.
        TemplateReadNoCheck = retc

    End Function

    ''' <summary>
    ''' For versions read before "3.3d", each FormSet entry from 0 to 5 takes the value of the next
    ''' index up, shifting the settings down by one slot.
    ''' </summary>
    Public Sub SyoshikiDataUpdate()
        ' Add 2007/05/29 Check
        If dispinfo.ReadVersion.CompareTo("3.3d") < 0 Then
            ' 3.3dより以前の場合、３次元項目が変更なので、印刷日,タイトルを上書きする。
            dispinfo.FormSet(0) = dispinfo.FormSet(1)
            dispinfo.FormSet(1) = dispinfo.FormSet(2)
            dispinfo.FormSet(2) = dispinfo.FormSet(3)
            dispinfo.FormSet(3) = dispinfo.FormSet(4)
            dispinfo.FormSet(4) = dispinfo.FormSet(5)
            dispinfo.FormSet(5) = dispinfo.FormSet(6)
            ' Index 6 moves only for templates; otherwise it keeps its value, so entries 5 and 6
            ' end up equal.
            If template Then dispinfo.FormSet(6) = dispinfo.FormSet(7)
        End If
    End Sub

    ' SQL文への条件、Select文用の変換処理
    Public Function SearchConditionConvert(ByVal Data As String, ByVal id As Integer) As String
        ' ｎｕｌｌ文字
        Dim i As Integer
        Dim ii As Integer
        Dim bufc As String
        Dim buff As String
        Dim bufd As String
        Dim retc As String = ""
        Dim cols() As String
        Dim idelmt As Integer
        Dim bufe As String
        ' Empty input returns an empty string. Otherwise each delimited piece is rewritten
        ' according to the column type from GetJigenKata2(id), and the pieces are joined with no
        ' separator, so the delimiters are dropped.
        If Data.Length <> 0 Then
            bufc = AppClass.cSub.GetSystemCondDelmit
            cols = Split(Data, bufc)
            For i = 0 To UBound(cols)
                bufe = cols(i)
                ' CHAR and VARCHAR pieces lose the sqlnull marker and have their quoted text
                ' re-escaped for SQL.
                If Me.GetJigenKata2(id).Equals("CHAR") Or Me.GetJigenKata2(id).Equals("VARCHAR") Then
                    bufe = Replace(bufe, "/@*sqlnull*-/", "", 1, -1, CompareMethod.Text)
                    ' ダブルコーテーションチェック　SYW154
                    idelmt = InStr(bufe, """")
                    If idelmt <> 0 Then
                        bufd = cols(i)
                        bufe = ""
                        ' Copies the characters after the first quote up to, but not including,
                        ' the last character, and doubles each embedded quote. For example, :"a"b"
                        ' becomes :"a""b".
                        For ii = idelmt + 1 To bufd.Length - 1
                            buff = Mid(bufd, ii, 1)
                            If buff = """" Then
                                buff = buff & """"
                            End If
                            bufe = bufe & buff
                        Next
                        ' Puts back the text before the first quote and wraps the escaped body in
                        ' a fresh pair of quotes.
                        bufe = Mid(bufd, 1, idelmt - 1) & """" & bufe & """"
                    End If
                ElseIf Me.GetJigenKata2(id).Equals("DATE") Or _
                       Me.GetJigenKata2(id).Equals("TIME") Or _
                       Me.GetJigenKata2(id).Equals("TIMESTAMP") Or _
                       Me.GetJigenKata2(id).Equals("INTERVAL") Then
                    bufe = Replace(bufe, "/@*sqlnull*-/", "", 1, -1, CompareMethod.Text)
                    ' For date and time types, the position returned by ChangeDimensionCondition3
                    ' marks where the value starts. The value is quoted unless it is already an
                    ' empty literal or the null marker.
                    idelmt = AppClass.cSub.ChangeDimensionCondition3(bufe)
                    If idelmt > 1 Then
                        If Not Mid(bufe, idelmt).Equals("""""") And Not Mid(bufe, idelmt).Equals("/@*null*-/") Then
                            bufd = Left(bufe, idelmt - 1)
                            bufd = bufd & """"
                            bufd = bufd & Mid(bufe, idelmt)
                            bufd = bufd & """"
                            bufe = bufd
                        End If
                    End If
                    ' A piece that starts with ":" has the rest quoted as well, so :X becomes
                    ' :"X", while :"" and the null marker stay as they are.
                    If Left(bufe, 1).Equals(":") Then
                        If Not Mid(bufe, 2).Equals("""""") And Not Mid(bufe, 2).Equals("/@*null*-/") Then
                            bufd = Left(bufe, 1)
                            bufd = bufd & """"
                            bufd = bufd & Mid(bufe, 2)
                            bufd = bufd & """"
                            bufe = bufd
                        End If
                    End If
                ElseIf InStr(bufe, "/@*sqlnull*-/") <> 0 Then
                    ' Other column types get the same quoting only when the piece carries the
                    ' sqlnull marker; pieces without it pass through unchanged.
                    bufe = Replace(bufe, "/@*sqlnull*-/", "", 1, -1, CompareMethod.Text)
                    idelmt = AppClass.cSub.ChangeDimensionCondition3(bufe)
                    If idelmt > 1 Then
                        If Not Mid(bufe, idelmt).Equals("""""") And Not Mid(bufe, idelmt).Equals("/@*null*-/") Then
                            bufd = Left(bufe, idelmt - 1)
                            bufd = bufd & """"
                            bufd = bufd & Mid(bufe, idelmt)
                            bufd = bufd & """"
                            bufe = bufd
                        End If
                    End If
                    If Left(bufe, 1).Equals(":") Then
                        If Not Mid(bufe, 2).Equals("""""") And Not Mid(bufe, 2).Equals("/@*null*-/") Then
                            bufd = Left(bufe, 1)
                            bufd = bufd & """"
                            bufd = bufd & Mid(bufe, 2)
                            bufd = bufd & """"
                            bufe = bufd
                        End If
                    End If
                End If
                ' The null marker becomes the SQL keyword NULL for every type, after the quoting
                ' steps have skipped it.
                bufe = Replace(bufe, "/@*null*-/", "NULL", 1, -1, CompareMethod.Text)
                cols(i) = bufe
            Next
            retc = Join(cols, "")
        End If
        SearchConditionConvert = retc
        Exit Function
    End Function

    ' SQL文への条件、Select文用の変換処理
    Public Function SearchConditionConvertArry(ByVal Data As String, ByVal id As Integer) As ArrayList
        ' Converts each piece in the same way as SearchConditionConvert but returns a list. A
        ' piece holding the null marker becomes its own entry, and neighbouring non-null pieces
        ' are merged into one entry. For example, pieces A, B, C (with the marker) and D give
        ' "AB", "C" with NULL, and "D". Empty input returns an empty list.
        Dim arrstr As String = ""
        Dim arrstr2 As String = ""
        Dim i As Integer
        Dim ii As Integer
        Dim bufc As String
        Dim buff As String
        Dim bufe As String
        Dim retw As New ArrayList
        Dim cols() As String
        Dim idelmt As Integer
        retw.Clear()
        ' bufe accumulates converted pieces that have no null marker until the next null piece or
        ' the end of the input.
        bufe = ""
        buff = ""
        If Data.Length <> 0 Then
            bufc = AppClass.cSub.GetSystemCondDelmit
            cols = Split(Data, bufc)
            For i = 0 To UBound(cols)
                arrstr = cols(i)
                If Me.GetJigenKata2(id).Equals("CHAR") Or Me.GetJigenKata2(id).Equals("VARCHAR") Then
                    arrstr = Replace(arrstr, "/@*sqlnull*-/", "", 1, -1, CompareMethod.Text)
                    ' ダブルコーテーションチェック　SYW154
                    idelmt = InStr(arrstr, """")
                    If idelmt <> 0 Then
                        arrstr2 = cols(i)
                        arrstr = ""
                        For ii = idelmt + 1 To arrstr2.Length - 1
                            buff = Mid(arrstr2, ii, 1)
                            If buff = """" Then
                                buff = buff & """"
                            End If
                            arrstr = arrstr & buff
                        Next
                        arrstr = Mid(arrstr2, 1, idelmt - 1) & """" & arrstr & """"
                    End If
                ElseIf Me.GetJigenKata2(id).Equals("DATE") Or _
                       Me.GetJigenKata2(id).Equals("TIME") Or _
                       Me.GetJigenKata2(id).Equals("TIMESTAMP") Or _
                       Me.GetJigenKata2(id).Equals("INTERVAL") Then
                    arrstr = Replace(arrstr, "/@*sqlnull*-/", "", 1, -1, CompareMethod.Text)
                    idelmt = AppClass.cSub.ChangeDimensionCondition3(arrstr)
                    If idelmt > 1 Then
                        If Not Mid(arrstr, idelmt).Equals("""""") And Not Mid(arrstr, idelmt).Equals("/@*null*-/") Then
                            arrstr2 = Left(arrstr, idelmt - 1)
                            arrstr2 = arrstr2 & """"
                            arrstr2 = arrstr2 & Mid(arrstr, idelmt)
                            arrstr2 = arrstr2 & """"
                            arrstr = arrstr2
                        End If
                    End If
                    If Left(arrstr, 1).Equals(":") Then
                        If Not Mid(arrstr, 2).Equals("""""") And Not Mid(arrstr, 2).Equals("/@*null*-/") Then
                            arrstr2 = Left(arrstr, 1)
                            arrstr2 = arrstr2 & """"
                            arrstr2 = arrstr2 & Mid(arrstr, 2)
                            arrstr2 = arrstr2 & """"
                            arrstr = arrstr2
                        End If
                    End If
                ElseIf InStr(arrstr, "/@*sqlnull*-/") <> 0 Then
                    arrstr = Replace(arrstr, "/@*sqlnull*-/", "", 1, -1, CompareMethod.Text)
                    idelmt = AppClass.cSub.ChangeDimensionCondition3(arrstr)
                    If idelmt > 1 Then
                        If Not Mid(arrstr, idelmt).Equals("""""") And Not Mid(arrstr, idelmt).Equals("/@*null*-/") Then
                            arrstr2 = Left(arrstr, idelmt - 1)
                            arrstr2 = arrstr2 & """"
                            arrstr2 = arrstr2 & Mid(arrstr, idelmt)
                            arrstr2 = arrstr2 & """"
                            arrstr = arrstr2
                        End If
                    End If
                    If Left(arrstr, 1).Equals(":") Then
                        If Not Mid(arrstr, 2).Equals("""""") And Not Mid(arrstr, 2).Equals("/@*null*-/") Then
                            arrstr2 = Left(arrstr, 1)
                            arrstr2 = arrstr2 & """"
                            arrstr2 = arrstr2 & Mid(arrstr, 2)
                            arrstr2 = arrstr2 & """"
                            arrstr = arrstr2
                        End If
                    End If
                End If
                ' Flushes the pending non-null text first, so the entries keep the order of the
                ' input.
                If InStr(arrstr, "/@*null*-/") <> 0 Then
                    arrstr = Replace(arrstr, "/@*null*-/", "NULL", 1, -1, CompareMethod.Text)
                    If bufe.Length <> 0 Then
                        retw.Add(bufe)
                    End If
                    retw.Add(arrstr)
                    bufe = ""
                Else
                    ' Pieces without the marker are concatenated with no delimiter, as in
                    ' SearchConditionConvert.
                    bufe = bufe & arrstr
                End If
            Next
            ' Adds whatever non-null text is left after the last null piece.
            If bufe.Length <> 0 Then
                retw.Add(bufe)
            End If
        End If
        SearchConditionConvertArry = retw
        Exit Function
    End Function

    ' SQL文以降の表示用データへの変換処理
    Public Function FormatSearchDataConvert(ByVal Data As String) As String
        ' Inserts the system delimiter before the | and & operators and before the ":" separators,
        ' splits on it, and rejoins the parts with it. This turns one condition string into
        ' delimiter-separated parts for display.
        Dim retc As String = ""
        Dim i As Integer
        Dim ii As Integer
        Dim bufc As String
        Dim bufd As String
        Dim cols() As String
        Dim keta As Integer
        bufc = AppClass.cSub.GetSystemCondDelmit
        bufd = AppClass.cSub.GetSystemCondMaskSt
        ' When quotes are present, a delimiter goes before | or & only where it follows a closing
        ' quote and comes before "[", with the mask-start marker allowed in between. Operators
        ' inside quoted text are therefore left alone.
        If InStr(Data, """") <> 0 Then
            retc = Replace(Data, """|[", """" & bufc & "|[", Compare:=CompareMethod.Text)
            retc = Replace(retc, """&[", """" & bufc & "&[", Compare:=CompareMethod.Text)
            retc = Replace(retc, """|" & bufd & "[", """" & bufc & "|" & bufd & "[", Compare:=CompareMethod.Text)
            retc = Replace(retc, """&" & bufd & "[", """" & bufc & "&" & bufd & "[", Compare:=CompareMethod.Text)
            retc = Replace(retc, """" & bufd & "|[", """" & bufd & bufc & "|[", Compare:=CompareMethod.Text)
            retc = Replace(retc, """" & bufd & "&[", """" & bufd & bufc & "&[", Compare:=CompareMethod.Text)
            retc = Replace(retc, """" & bufd & "&" & bufd & "[", """" & bufd & bufc & "&" & bufd & "[", Compare:=CompareMethod.Text)
            retc = Replace(retc, """" & bufd & "|" & bufd & "[", """" & bufd & bufc & "|" & bufd & "[", Compare:=CompareMethod.Text)
        Else
            ' Without quotes, every | and & gets a delimiter in front of it.
            retc = Replace(Data, "|", bufc & "|", Compare:=CompareMethod.Text)
            retc = Replace(retc, "&", bufc & "&", Compare:=CompareMethod.Text)
            retc = Replace(Data, "|", bufc & "|", Compare:=CompareMethod.Text)
            retc = Replace(retc, "&", bufc & "&", Compare:=CompareMethod.Text)
        End If
        ' Splits on the delimiter that was just inserted, so each operator now starts its own
        ' part.
        cols = Split(retc, bufc)
        For i = 0 To UBound(cols)
            ' In a quoted part only the ":" that sits between two quotes is split.
            If InStr(cols(i), """") <> 0 Then
                retc = Replace(cols(i), """:""", """" & bufc & ":""", Compare:=CompareMethod.Text)
            Else
                ' Counts the colons in an unquoted part.
                keta = 0
                ii = 1
                While True
                    ii = InStr(ii, cols(i), ":")
                    If ii = 0 Then
                        Exit While
                    End If
                    ii = ii + 1
                    keta = keta + 1
                End While
                ' This is true only when there are exactly five colons. In that case only the
                ' third colon gets the delimiter, so a:b:c:d:e:f becomes a:b:c, delimiter, :d:e:f.
                If keta \ 2 = 2 And keta Mod 2 = 1 Then
                    keta = 0
                    ii = 1
                    While True
                        ii = InStr(ii, cols(i), ":")
                        ii = ii + 1
                        keta = keta + 1
                        If keta = 2 Then
                            ' After the loop, ii is one past the second colon. The text up to it
                            ' is kept, and Replace with a start position returns only the
                            ' remainder with its first colon split.
                            retc = Left(cols(i), ii - 1)
                            retc = retc & Replace(cols(i), ":", bufc & ":", ii, 1, CompareMethod.Text)
                            Exit While
                        End If
                    End While
                Else
                    ' For any other colon count, every colon gets the delimiter, so a:b:c becomes
                    ' a, delimiter, :b, delimiter, :c.
                    retc = Replace(cols(i), ":", bufc & ":", Compare:=CompareMethod.Text)
                End If
            End If
            cols(i) = retc
        Next
        retc = Join(cols, bufc)
        FormatSearchDataConvert = retc
        Exit Function
    End Function

    ' SQL文条件POSデータ変換処理
    Public Function PosSearchConvertion(ByVal Data As String) As String
        ' Returns Data unchanged when it is empty or when the version read is "3.3f" or later.
        Dim retc As String = Data
        Dim i As Integer, bufc As String, bufd As String
        If retc.Length <> 0 Then
            If dispinfo.ReadVersion.CompareTo("3.3f") < 0 Then
                bufc = AppClass.cSub.GetSystemCondDelmit
                Dim buf() As String = Split(Data, bufc)
                bufd = AppClass.cSub.GetSystemCondMaskSt
                For i = 0 To UBound(buf)
                    retc = buf(i)
                    ' For older versions, any piece containing the mask-start marker is blanked.
                    If InStr(retc, bufd) <> 0 Then
                        retc = ""
                    End If
                    buf(i) = retc
                Next
                retc = ""
                ' Rejoins only the non-empty pieces with the delimiter, so no empty fields are
                ' left. For example, A, B with the marker, and C give "A", delimiter, "C".
                For i = 0 To UBound(buf)
                    If buf(i).Length <> 0 Then
                        If retc.Length <> 0 Then retc = retc & bufc
                        retc = retc & buf(i)
                    End If
                Next
            End If
        End If
        Return (retc)
    End Function

    ' ACCESS更新処理
    Public Function FormatFileUpdate(ByVal Fname As String) As Integer
        ' Return codes: 0 when the setting is off, when no difference is found, or for the result
        ' of FormatUpdateStart. 1 when RsGetFiledUpdate fails, 2 when the user answers No, and 3
        ' when the user answers Cancel.
        Dim retc As Integer = 0
        Dim ret As Integer
        Dim bufa As Integer
        Dim bufb As Boolean
        Dim bufc As String

        ' The whole update runs only when the client setting SysFormatUpdate is 1.
        If cClientSettings.Instance.SysFormatUpdate = 1 Then
            Try
                ' The current Excel cursor is saved so that the Finally block can restore it on
                ' every exit path.
                bufa = CType(AppClass.ThisApplication, _Application).Cursor()
                ' The current display and through state are held so that FormatUpDateCheck can
                ' compare against them and so that they can be restored if no update happens.
                wdispinfo = dispinfo
                wthroughinfo = throughinfo
                bufb = False
                CType(AppClass.ThisApplication, _Application).Cursor = XlMousePointer.xlWait
                ' A negative result shows MSG_040/MSG_041 and returns 1, leaving the layout
                ' unchanged.
                If cApi.RsGetFiledUpdate(wdispinfo.ServerName, wdispinfo.DBName, wdispinfo.TableName) >= 0 Then
                    ' The prompt is shown only when FormatUpDateCheck reports that the dimension
                    ' layouts differ. Otherwise retc stays 0 and the state is restored below.
                    If FormatUpDateCheck() = 1 Then
                        While True
                            bufc = Fname
                            If bufc.Length = 0 Then
                                bufc = wdispinfo.TeiFileName
                            End If
                            If bufc.Length <> 0 Then
                                ' OkCancel (1) plus AbortRetryIgnore (2) add up to the YesNoCancel
                                ' button set, so the answer is Yes, No or Cancel. The file name
                                ' comes from Fname, or from TeiFileName when Fname is empty.
                                ret = CType(MsgBox("[" & bufc & "]" & Chr(13) & Chr(10) & _
                                AppClass.cSub.GetDrsumString("MSG_038") & Chr(13) & Chr(10) & _
                                AppClass.cSub.GetDrsumString("MSG_039"), _
                                MsgBoxStyle.Information + MsgBoxStyle.OkCancel + _
                                MsgBoxStyle.AbortRetryIgnore + _
                                MsgBoxStyle.DefaultButton1, _
                                AppClass.cSub.GetDrsumString("MSG_000")), MsgBoxResult)
                            Else
                                ret = CType(MsgBox(AppClass.cSub.GetDrsumString("MSG_038") & Chr(13) & Chr(10) & _
                                AppClass.cSub.GetDrsumString("MSG_039"), _
                                MsgBoxStyle.Information + MsgBoxStyle.OkCancel + _
                                MsgBoxStyle.AbortRetryIgnore + _
                                MsgBoxStyle.DefaultButton1, _
                                AppClass.cSub.GetDrsumString("MSG_000")), MsgBoxResult)
                            End If

                            ' Yes first collects the items through GetFormatNotItem. When both
                            ' uitems and mitems report format updates, the definition dialog is
                            ' shown, and it must change UpInpPara from 0 for the update to go
                            ' ahead.
                            If ret = MsgBoxResult.Yes Then
                                bufb = True
                                GetFormatNotItem()
                                If uitems.FormatUpCount <> 0 And mitems.FormatUpCount <> 0 Then
                                    UpInpPara = 0
                                    Using updinp As New UpdateDefinitionDialog(AppClass, Me)
                                        updinp.ShowDialog()
                                    End Using

                                    ' If the dialog leaves UpInpPara at 0, the update is dropped
                                    ' and the loop shows the prompt again.
                                    If UpInpPara = 0 Then
                                        bufb = False
                                    End If
                                End If

                                If bufb Then
                                    CType(AppClass.ThisApplication, _Application).Cursor = XlMousePointer.xlWait
                                    ' FormatUpdateStart supplies the return code, and the document
                                    ' is then marked as saved.
                                    retc = FormatUpdateStart()
                                    ' Add 2008/01/08
                                    SetDocumentSavedEx(True)
                                Else
                                    ' Jumps to the end of the loop body, so the While True loop
                                    ' asks again.
                                    GoTo TOP_DO
                                End If
                                Exit While
                            ElseIf ret = MsgBoxResult.Cancel Then
                                ' Cancel returns 3 without updating.
                                retc = 3
                                Exit While
                            Else
                                ' Any other answer, which here is No, returns 2.
                                retc = 2
                                Exit While
                            End If
TOP_DO:
                        End While
                    End If
                Else
                    MsgBox(AppClass.cSub.GetDrsumString("MSG_040") & Chr(13) & Chr(10) & _
                         AppClass.cSub.GetDrsumString("MSG_041"), MsgBoxStyle.Exclamation _
                        , AppClass.cSub.GetDrsumString("MSG_000"))
                    retc = 1
                End If
                ' Whenever no update was carried out, dispinfo and throughinfo are put back from
                ' the held copies. The TableUpTime now in dispinfo is copied over first so that it
                ' survives the restore.
                If Not bufb Then
                    wdispinfo.TableUpTime = dispinfo.TableUpTime
                    dispinfo = wdispinfo
                    throughinfo = wthroughinfo
                End If
            Finally
                ' Runs even if an exception is thrown, so the wait cursor never stays on.
                CType(AppClass.ThisApplication, _Application).Cursor = bufa
            End Try
        End If
        FormatFileUpdate = (retc)
    End Function

    ''' <summary>
    ''' Returns 1 when the dimension layouts in wdispinfo and dispinfo differ in a way that matters,
    ''' and 0 when they match.
    ''' </summary>
    Private Function FormatUpDateCheck() As Integer
        Dim retc As Integer = 0
        Dim i As Integer
        ' A different JigenTotal or DJigenSuu counts as a difference straight away, and the
        ' per-slot loop is skipped.
        If wdispinfo.JigenTotal <> dispinfo.JigenTotal Then
            retc = 1
        End If
        If wdispinfo.DJigenSuu <> dispinfo.DJigenSuu Then
            retc = 1
        End If
        If retc = 0 Then
            For i = 0 To wdispinfo.DJigenSuu - 1
                ' retc is reset for each slot, and the loop stops on the first 1, so a final 0
                ' means every slot matched.
                retc = 0
                ' A slot where both ids are -1 is empty on both sides and counts as a match. If
                ' only one side is -1, the slot counts as a difference.
                If Not wdispinfo.DJigenId(i) = -1 Or _
                   Not dispinfo.DJigenId(i) = -1 Then
                    retc = 1
                    If Not wdispinfo.DJigenId(i) = -1 And Not dispinfo.DJigenId(i) = -1 Then
                        If wdispinfo.DJigen(i).Equals(dispinfo.DJigen(i)) Then
                            ' DJigenId values are 1-based indexes into JigenRel and JigenKata,
                            ' hence the -1. The slot must match in DJigen and JigenRel, and in
                            ' JigenKata or a compatible type.
                            If wdispinfo.JigenRel(wdispinfo.DJigenId(i) - 1).Equals(dispinfo.JigenRel(dispinfo.DJigenId(i) - 1)) Then
                                If wdispinfo.JigenKata(wdispinfo.DJigenId(i) - 1).Equals(dispinfo.JigenKata(dispinfo.DJigenId(i) - 1)) Then
                                    retc = 0
                                Else
                                    ' Compatible type groups are CHAR/VARCHAR, INTEGER/INT, and
                                    ' DOUBLE/REAL/NUMERIC.
                                    If wdispinfo.JigenKata(wdispinfo.DJigenId(i) - 1).Equals("CHAR") Or wdispinfo.JigenKata(wdispinfo.DJigenId(i) - 1).Equals("VARCHAR") Then
                                        If dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("CHAR") Or dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("VARCHAR") Then
                                            retc = 0
                                        End If
                                    End If
                                    If wdispinfo.JigenKata(wdispinfo.DJigenId(i) - 1).Equals("INTEGER") Or wdispinfo.JigenKata(wdispinfo.DJigenId(i) - 1).Equals("INT") Then
                                        If dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("INTEGER") Or dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("INT") Then
                                            retc = 0
                                        End If
                                    End If
                                    If wdispinfo.JigenKata(wdispinfo.DJigenId(i) - 1).Equals("DOUBLE") Or wdispinfo.JigenKata(wdispinfo.DJigenId(i) - 1).Equals("REAL") Or wdispinfo.JigenKata(wdispinfo.DJigenId(i) - 1).Equals("NUMERIC") Then
                                        If dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("DOUBLE") Or dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("REAL") Or dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("NUMERIC") Then
                                            retc = 0
                                        End If
                                    End If
                                    ' NUMERIC in wdispinfo with INTEGER in dispinfo is also
                                    ' accepted. The reverse, INTEGER in wdispinfo with NUMERIC in
                                    ' dispinfo, still counts as a difference.
                                    If wdispinfo.JigenKata(wdispinfo.DJigenId(i) - 1).Equals("NUMERIC") Then
                                        If dispinfo.JigenKata(dispinfo.DJigenId(i) - 1).Equals("INTEGER") Then
                                            retc = 0
                                        End If
                                    End If
                                End If

                            End If
                        End If
                    End If
                    ' Stops at the first slot that differs, so later slots are not checked.
                    If retc = 1 Then
                        Exit For
                    End If
                End If
            Next
        End If

        Return (retc)
    End Function

End Class
