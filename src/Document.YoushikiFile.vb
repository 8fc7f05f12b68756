' Maps a worksheet cell address to a column dimension, a row dimension or a summary item, and
' shifts summary items between row and column counts. It also reads and writes the layout
' definition held in `dispinfo`. Both readers parse lines of the form `id:...=value` and pass each
' pair to `ListDispCtlReadDataEdit`. They then run the same follow-up chain: `SyoshikiDataUpdate`,
' `MaskItemListMake`, `AddCacheInfoNewMake`, and, outside template mode, `FormatFileUpdate`. The
' writers only build optional view-parameter XML and delegate serialization to
' `cSub.YoushikiDataMake1`. The readers disable the Excel cancel key while loading and set it back
' to xlInterrupt on every return path.
Imports System.IO
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Math
Imports System.Text.Encoding

Partial Public Class Document
    Implements System.IDisposable  'IDisposableインターフェイス参照

    ''' <summary>
    ''' Returns GRAF_ID, RRET_ID, SYUUKEI_JIKOU or 0, and sets index to the matching dimension or
    ''' summary position. Column dimensions are checked first, then row dimensions, then summary
    ''' items, and the first match stops the search. Each candidate cell is computed relative to
    ''' dispinfo.JKiten, where Cells(1,1) is JKiten itself and zero or negative indexes step up or
    ''' left.
    ''' </summary>
    Public Function CellNoToJigenCheck2(ByVal Cname As String, ByRef index As Integer) As Integer

        Dim dtmpCname As String
        Dim ret As Integer
        Dim fcount As Integer
        Dim dcount As Integer
        Dim ix As Integer
        Dim dcell As Microsoft.Office.Interop.Excel.Range

        ' Index is reset to 0, which is also a valid position, so callers must test the return
        ' value rather than index to know whether anything matched.
        index = 0
        ret = 0
        dtmpCname = ""
        fcount = 0
        dcount = 0
        ' Walks the header columns (dimensions and their master columns) from last to first. fcount
        ' is the cell offset from JKiten and also advances for master columns, so their slots stay
        ' reserved. dcount counts only dimensions and maps back to the dimension index.
        For ix = 0 To GetJigenSuu(1) - 1 + GetMdiMasterItemCount(1)
            If GetMdiActionStatus(4, GetJigenSuu(1) - 1 + GetMdiMasterItemCount(1) - ix, XCOL) = CMD_ENABLED Then
                ' Entries whose sort id is not 0 have no header cell. They still consume a
                ' dimension index through dcount but do not move the cell offset fcount.
                If GetSortId(1, XCOL, dispinfo.GJigenSuu - 1 - dcount) = 0 Then
                    If GetSyuukeiLayout() = CMD_ENABLED Then
                        ' Example: with fcount = 2 this is Cells(1, -1), two columns left of
                        ' JKiten.
                        dcell = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1, 1 - fcount)
                    Else
                        ' In the other layout, column headers sit further left by the number of
                        ' CELLDISP items actually displayed.
                        dcell = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1, 1 - fcount - GetJigenJituDispSuu(CELLDISP))
                        If GetSpaceRowDelete() > 0 Then
                            ' Cells(0, 1) of a single-cell range is the cell directly above it.
                            dcell = dcell.Cells(0, 1)
                        End If
                    End If
                    ' The address has no dollar signs and is in A1 style (third argument 1), for
                    ' example "C5", so Cname must be passed in the same form to match.
                    dtmpCname = dcell.Address(False, False, 1)
                    ' Drops the COM range reference before the next iteration.
                    dcell = Nothing
                    If dtmpCname.Equals(Cname) Then
                        ret = GRAF_ID
                        index = dispinfo.GJigenSuu - 1 - dcount
                        Exit For
                    End If
                    fcount = fcount + 1
                End If
                dcount = dcount + 1
            Else
                fcount = fcount + 1
            End If
        Next

        ' Row dimensions are searched only when no column dimension matched. Both counters restart
        ' because offsets are measured from JKiten again.
        If ret = 0 Then
            fcount = 0
            dcount = 0
            For ix = 0 To GetJigenSuu(2) - 1 + GetMdiMasterItemCount(2)
                If GetMdiActionStatus(5, GetJigenSuu(2) - 1 + GetMdiMasterItemCount(2) - ix, XCOL) = CMD_ENABLED Then
                    If GetSortId(2, XCOL, dispinfo.RJigenSuu - 1 - dcount) = 0 Then
                        If GetSyuukeiLayout() = CMD_ENABLED Then
                            ' Row dimension headers step upward one row per fcount, starting above
                            ' the block of CELLPAGE items displayed.
                            dcell = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 - fcount - GetJigenJituDispSuu(CELLPAGE), 1)
                        ElseIf GetSpaceRowDelete() = 0 Then
                            ' Without space-row deletion, the row header column is shifted left by
                            ' one less than the displayed CELLDISP count.
                            dcell = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 - fcount - 1, 1 - (GetJigenJituDispSuu(CELLDISP) - 1))
                        Else
                            dcell = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 - fcount - 1, 1)
                        End If
                        dtmpCname = dcell.Address(False, False, 1)
                        dcell = Nothing
                        If dtmpCname.Equals(Cname) Then
                            ret = RRET_ID
                            index = dispinfo.RJigenSuu - 1 - dcount
                            Exit For
                        End If
                        fcount = fcount + 1
                    End If
                    dcount = dcount + 1
                Else
                    fcount = fcount + 1
                End If
            Next
        End If

        ' Summary items are tried last, and their starting row offset depends on the layout and
        ' space-row settings.
        If ret = 0 Then
            If GetSyuukeiLayout() = CMD_ENABLED Then
                ' Example: with 3 CELLPAGE items displayed, fcount starts at 2, so row 1 - 2 +
                ' SyuukeiDX(ix) is used below.
                fcount = GetJigenJituDispSuu(CELLPAGE) - 1
            Else
                fcount = 1
                If GetSpaceRowDelete() > 0 AndAlso GetSyuukeiLayout() = CMD_DISABLED Then
                    fcount = 0
                End If
            End If
            dcount = 0
            For ix = 0 To dispinfo.SyuukeiSuu - 1
                ' Items flagged 1 in SortId2 from slot 128 onward have no cell and are skipped
                ' without any match attempt.
                If dispinfo.SortId2(128 + ix) <> 1 Then
                    If GetSyuukeiLayout() = CMD_ENABLED Then
                        ' SyuukeiDX and SyuukeiDY are per-item row and column offsets added to the
                        ' base position for the current layout.
                        dcell = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 - fcount + dispinfo.SyuukeiDX(ix), 2 + dispinfo.SyuukeiDY(ix))
                    Else
                        dcell = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.JKiten).Cells(1 + fcount + dispinfo.SyuukeiDX(ix), 1 - (GetJigenJituDispSuu(CELLDISP) - 1) + dispinfo.SyuukeiDY(ix))
                    End If
                    dtmpCname = dcell.Address(False, False, 1)
                    dcell = Nothing
                    If dtmpCname.Equals(Cname) Then
                        ret = SYUUKEI_JIKOU
                        ' For summary items, index is the position within the summary list, not a
                        ' dimension index.
                        index = ix
                        Exit For
                    End If
                End If
            Next
        End If

        Return ret
    End Function
    ''' <summary>
    ''' For CELLDISP, one summary moves from the column count to the row count. Example: RetuSuu 1,
    ''' GyoSuu 0 becomes RetuSuu 0, GyoSuu 1, while RetuSuu 3 only drops to 2. CELLPAGE is the
    ''' mirror case, and any other id toggles SyuukeiLayout between enabled and disabled.
    ''' </summary>
    Public Sub SyuukeiCntUpDate(ByVal id As Integer)

        If id = CELLDISP Then
            If dispinfo.SyuukeiRetuSuu <> 0 Then
                dispinfo.SyuukeiRetuSuu = dispinfo.SyuukeiRetuSuu - 1
                If dispinfo.SyuukeiRetuSuu = 0 Then
                    dispinfo.SyuukeiGyoSuu = dispinfo.SyuukeiGyoSuu + 1
                End If
            Else
                dispinfo.SyuukeiGyoSuu = dispinfo.SyuukeiGyoSuu + 1
            End If
        ElseIf id = CELLPAGE Then
            If dispinfo.SyuukeiGyoSuu <> 0 Then
                dispinfo.SyuukeiGyoSuu = dispinfo.SyuukeiGyoSuu - 1
                If dispinfo.SyuukeiGyoSuu = 0 Then
                    dispinfo.SyuukeiRetuSuu = dispinfo.SyuukeiRetuSuu + 1
                End If
            Else
                dispinfo.SyuukeiRetuSuu = dispinfo.SyuukeiRetuSuu + 1
            End If
        Else
            If dispinfo.SyuukeiLayout = CMD_ENABLED Then
                dispinfo.SyuukeiLayout = CMD_DISABLED
            Else
                dispinfo.SyuukeiLayout = CMD_ENABLED
            End If
        End If

        ' Called after every branch, so each of the three kinds of update goes through
        ' SetDocumentSavedEx(True).
        SetDocumentSavedEx(True)
    End Sub
    Public Sub YoushikiFileWrite1(ByVal FillPath As String)

    End Sub
    ''' <summary>
    ''' Builds the layout data string for the current document with detail id 0. When Wtype is 0, no
    ''' view-parameter XML is made and an empty string is passed on.
    ''' </summary>
    Public Function YoushikiFileWrite2(ByVal Wtype As Integer) As String
        Dim ViewParamXml As String

        ViewParamXml = ""
        If Wtype <> 0 Then
            With New XMLMake(AppClass)
                ViewParamXml = .ViewParameterXmlMake(0, GetViewParamData)
                ' The XMLMake instance is disposed as soon as the XML string has been taken.
                .Dispose()
            End With
        End If
        ' SetPostScriptSet runs before YoushikiDataMake1 reads dispinfo.
        SetPostScriptSet()
        Return AppClass.cSub.YoushikiDataMake1(Wtype, dispinfo, throughinfo, Dthroughinfo, dcDocName, 0, cmLinkFileJobStatus, ViewParamXml)

    End Function
    ''' <summary>
    ''' Same as YoushikiFileWrite2 except that the caller's MeiId is passed through instead of 0.
    ''' </summary>
    Public Function YoushikiFileWrite3(ByVal Wtype As Integer, ByVal MeiId As Integer) As String
        Dim ViewParamXml As String

        ViewParamXml = ""
        If Wtype <> 0 Then
            With New XMLMake(AppClass)
                ViewParamXml = .ViewParameterXmlMake(0, GetViewParamData)
                .Dispose()
            End With
        End If
        SetPostScriptSet()
        Return AppClass.cSub.YoushikiDataMake1(Wtype, dispinfo, throughinfo, Dthroughinfo, dcDocName, MeiId, cmLinkFileJobStatus, ViewParamXml)
    End Function
    ''' <summary>
    ''' Reads a layout file line by line and returns FormatId: 0 when the load result is usable, 1
    ''' when FormatFileUpdate or an exception marks it otherwise.
    ''' </summary>
    Public Function YoushikiFileRead1(ByVal Fpath As String) As Integer
        Dim rFilePath As String
        Dim FileNo As Integer
        Dim FileOpenFlag As Boolean = False
        Dim buf As String
        Dim pos As Integer
        Dim rData As String
        Dim id As Integer
        Dim ret As Integer
        Dim realid As Integer
        Dim FormatId As Integer
        Dim yoshiki_crpt As Boolean

        Try
            ' Turning off the cancel key stops Esc or Ctrl+Break from interrupting a partially
            ' applied load.
            AppClass.ThisApplication.EnableCancelKey = Excel.XlEnableCancelKey.xlDisabled

            ' wShiboriCtl starts at 0, so dispinfo.ShiboriCtl is overridden after reading only if
            ' it ends up nonzero.
            RunBMask = False
            wShiboriCtl = 0
            rFilePath = Fpath
            ' FileOpenFlag records that the handle exists so the Catch block closes it only when
            ' it was opened.
            FileNo = FreeFile()
            FileOpen(FileNo, rFilePath, OpenMode.Input)
            FileOpenFlag = True
            yoshiki_crpt = False

            '印刷帳票の場合かどうかは、CRPTしかありえないので関数呼出時点で判定可能
            '↓元々のコードが間違っている→ssortidとなっていると、自動保存で呼ばれてここに入ってこない。
            If template = False Then
                'Cash情報保存関係を消去
                ssortid = False
                ' Outside template mode, display control info and both control arrays are cleared
                ' before reading, so the file's values are applied to an empty state.
                DispCtlInfoInit(0, 0)
                ReDim GCtlInfo(0)
                ReDim RCtlInfo(0)
                '書き込み順序をチェックして読んでいたが、書き込み順不同の可能性が出てきたので"n:の書式は残して
                'nの条件をチェックするように変更
            End If
            id = 0
            Do Until EOF(FileNo)
                buf = LineInput(FileNo)
                ' Lines without a colon are ignored.
                pos = InStr(buf, ":")
                If pos <> 0 Then
                    rData = Left(buf, pos - 1)
                    ' If the text before the colon is not numeric, CInt throws. The error message
                    ' then shows id from the last line that parsed.
                    id = CInt(rData)
                    ' The value is everything after the first "=", for example "12:AB=C=5" gives
                    ' id 12 and data "C=5". With no "=", InStr returns 0 and the whole line is
                    ' taken.
                    pos = InStr(buf, "=")
                    rData = Mid$(buf, pos + 1)
                    ret = ListDispCtlReadDataEdit(id, rData)
                    ' Any line returning 1 sets the flag, and a single warning is shown after the
                    ' whole file is read.
                    If ret = 1 Then yoshiki_crpt = True
                End If
            Loop
            FileClose(FileNo)
            FormatId = 0
            If yoshiki_crpt = True Then
                MsgBox(AppClass.cSub.GetDrsumString("MSG_089") & Environment.NewLine & AppClass.cSub.GetDrsumString("MSG_090"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
            End If
            SyoshikiDataUpdate()
            If wShiboriCtl <> 0 Then
                dispinfo.ShiboriCtl = wShiboriCtl
            End If
            MaskItemListMake()
            AddCacheInfoNewMake()
            If Not template Then
                ' FormatFileUpdate receives the file name without extension. Result 1 or 3 gives
                ' FormatId 1, result 2 keeps 0 but sets RunBMask, and any other value leaves
                ' FormatId at 0.
                realid = FormatFileUpdate(System.IO.Path.GetFileNameWithoutExtension(Fpath))
                If realid <> 0 Then
                    Select Case realid
                        Case 1
                            FormatId = 1
                        Case 2
                            FormatId = 0
                            RunBMask = True
                        Case 3
                            FormatId = 1
                    End Select
                End If
                ' Only an unmasked result with FormatId 0 gets its current format copied from the
                ' JSyoshikiAll and FormSet(5) values. Its title names are also cleared, and drill
                ' group ids are refreshed.
                If FormatId = 0 Then
                    If RunBMask = False Then
                        dispinfo.CSyoshikiAll = dispinfo.JSyoshikiAll
                        dispinfo.FormSet(1) = dispinfo.FormSet(5)
                        dispinfo.ConditionDisp = False
                        ' ConditionDisp ends up True only when ConditionDispItem has a nonzero
                        ' length.
                        If dispinfo.ConditionDispItem.Length <> 0 Then
                            dispinfo.ConditionDisp = True
                        End If
                        SyuukeiItemTitleCheck()
                        dispinfo.TitleDispName = ""
                        dispinfo.WTitleDispName = ""
                        DrillGroupIdUpdate()
                    End If
                End If
                '自動保存対応でさらに追加
                SetDispBusy(False)      '自動保存処理対応（暫定）
                SSortCtlDataReset()     '自動保存処理対応（暫定）

            End If
            AppClass.ThisApplication.EnableCancelKey = Excel.XlEnableCancelKey.xlInterrupt
            Return FormatId
        Catch ex As Exception
            '例外が発生したときの処理
            If FileOpenFlag = True Then
                FileClose(FileNo)
            End If
            If template = False Then
                ' Outside template mode, the partly loaded state is discarded and RunBMask is set
                ' along with FormatId 1.
                DispCtlInfoInit(0, 0)
                FormatId = 1
                RunBMask = True
                MsgBox(AppClass.cSub.GetDrsumString("MSG_036") & " [" & id & "]" & Environment.NewLine & AppClass.cSub.GetDrsumString("MSG_037"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
            Else
                FormatId = 1
                MsgBox(AppClass.cSub.GetDrsumString("MSG_036"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
            End If
            AppClass.ThisApplication.EnableCancelKey = Excel.XlEnableCancelKey.xlInterrupt
            Return FormatId
        End Try

    End Function

    ''' <summary>
    ''' For summary items with SyuukeiId below 1000, that id is a 1-based index into DJigen.
    ''' Example: id 3 with DJigen(2) = "Area" and title "Sum" becomes "Area" &amp; vbTab &amp;
    ''' "Sum", unless the title already equals "Area".
    ''' </summary>
    Private Sub SyuukeiItemTitleCheck()
        Dim ix As Integer

        For ix = 0 To dispinfo.SyuukeiSuu - 1
            If dispinfo.SyuukeiId(ix) < 1000 Then
                If dispinfo.Syuukei(ix).Equals(dispinfo.DJigen(dispinfo.SyuukeiId(ix) - 1)) = False Then
                    dispinfo.Syuukei(ix) = dispinfo.DJigen(dispinfo.SyuukeiId(ix) - 1) & vbTab & dispinfo.Syuukei(ix)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Loads layout data from a string (Rtype 1 or 2) or from numbered custom document properties
    ''' (Rtype 3), using the same id:...=value line format as YoushikiFileRead1.
    ''' </summary>
    Public Function YoushikiFileRead2(ByVal Data As String, ByVal Rtype As Integer, ByVal Docname As String) As Integer
        Dim rbuf() As String
        Dim buf As String
        Dim tmpbuf As String
        Dim yoshiki_crpt As Boolean
        Dim pos As Integer
        Dim rData As String
        Dim id As Integer
        Dim ret As Integer
        Dim realid As Integer
        Dim FormatId As Integer
        'SPEC200601(PIVOT対応)_start
        Dim FileDsc As String
        Dim Val As String
        Dim ctr As Integer
        'SPEC200601(PIVOT対応)_end

        Try
            AppClass.ThisApplication.EnableCancelKey = Excel.XlEnableCancelKey.xlDisabled
            AppClass.cSub.ActiveWorkBookCheck()

            RunBMask = False
            wShiboriCtl = 0
            '印刷帳票の場合かどうかは、CRPTしかありえないので関数呼出時点で判定可能
            yoshiki_crpt = False
            If template = False Then
                ssortid = False
                'Cash情報保存関係を消去
                DispCtlInfoInit(0, 0)
                ReDim GCtlInfo(0)
                ReDim RCtlInfo(0)
            End If
            ' FormatId starts at 1 and becomes 0 only after a non-empty buffer has been parsed.
            FormatId = 1
            'SPEC200601(PIVOT対応)_start
            If (Rtype <= 2) Then            'CRPT_TAG=1     SORTID=2
                buf = Data
            Else                            'XML_TAG=3
                FileDsc = "DrsumInfo"
                tmpbuf = ""
                ctr = 1
                Do While True
                    ' Chunks are named "DrsumInfo" & Docname & 1, 2, 3 and so on. Reading stops at
                    ' the first empty one, and the chunks are concatenated in order.
                    Val = AppClass.cSub.GetCustomDocumentEx(FileDsc & Docname & ctr)
                    If (Val.Length = 0) Then
                        Exit Do
                    End If
                    tmpbuf = tmpbuf + Val
                    ctr = ctr + 1
                Loop
                ' No chunk was found: return 1 at once. Outside template mode, the state was
                ' already cleared above.
                If ctr = 1 Then
                    FormatId = 1
                    AppClass.ThisApplication.EnableCancelKey = Excel.XlEnableCancelKey.xlInterrupt
                    Return FormatId
                End If
                If (AppClass.cSub.GetCustomDocumentEx("DsmPropertyCompress").Equals("1")) Then
                    tmpbuf = AppClass.cSub.GetStringDecompress(tmpbuf)
                End If
                ' Stored text uses Chr(3) in place of line breaks, and it is turned back into
                ' newlines only after optional decompression.
                buf = Replace(tmpbuf, Chr(3), Environment.NewLine, 1, -1, CompareMethod.Text)
            End If
            If buf.Length <> 0 Then
                If Rtype = 1 Then
                    rbuf = Split(buf, Environment.NewLine)
                Else
                    rbuf = Split(buf, Environment.NewLine)
                End If
                ' The loop stops before the last split element, so text after the final newline is
                ' not parsed. For example, in "1:a=x" & NewLine & "2:b=y", only id 1 is read.
                For cnt As Integer = 0 To UBound(rbuf) - 1
                    pos = InStr(rbuf(cnt), ":")
                    If pos <> 0 Then
                        buf = Left(rbuf(cnt), pos - 1)
                        'SPEC160310_s　追加
                        If buf.Equals("RS_XML") Then
                            buf = "9999"    'RS_IDに提案による値としてありえない9999を定義する
                        End If
                        If buf.Equals("RS_VIEW_PARAM") Then
                            buf = "9998"    'RS_IDに提案による値としてありえない9998を定義する
                        End If
                        'SPEC160310_e　追加
                        id = CInt(buf)
                        pos = InStr(rbuf(cnt), "=")
                        'SPEC160310_s　textの場合改行コードは3に置き換え3de渡されてくる
                        rData = Mid$(rbuf(cnt), pos + 1)
                        ' Unlike YoushikiFileRead1, lines with an empty value are skipped and
                        ' never reach ListDispCtlReadDataEdit.
                        If rData.Length <> 0 Then
                            ret = ListDispCtlReadDataEdit(id, rData)
                            If ret = 1 Then yoshiki_crpt = True
                        End If

                    End If
                Next
                FormatId = 0
            End If
            If yoshiki_crpt = True Then
                MsgBox(AppClass.cSub.GetDrsumString("MSG_089") & Environment.NewLine & AppClass.cSub.GetDrsumString("MSG_090"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
            End If
            SyoshikiDataUpdate()
            If wShiboriCtl <> 0 Then
                dispinfo.ShiboriCtl = wShiboriCtl
            End If
            MaskItemListMake()
            AddCacheInfoNewMake()
            'SPEC151126_s 画面外のセルの情報を削除する
            LimitRowColumn(dispinfo.SKiten)
            'SPEC151126_e 画面外のセルの情報を削除する
            If template = False Then
                '暫定対応
                '帳票定義は変換時にElongxlの処理を利用したいので、残念だが暫定は筋が悪いがしょうがない
                If Rtype <> 2 Then
                    ' For Rtype 1 and 3, FormatFileUpdate gets an empty name. FormatId is then
                    ' reset to 0 and mapped from its result as in YoushikiFileRead1, even when the
                    ' buffer was empty.
                    realid = FormatFileUpdate("")
                    FormatId = 0
                    If realid <> 0 Then
                        Select Case realid
                            Case 1
                                FormatId = 1
                            Case 2
                                FormatId = 0
                                RunBMask = True
                            Case 3
                                FormatId = 1
                        End Select
                    End If
                End If
                '自動保存対応でさらに追加
                SetDispBusy(False)      '自動保存処理対応（暫定）
                ' Runs for every Rtype outside template mode, including Rtype 2, which skips
                ' FormatFileUpdate.
                SSortCtlDataReset()     '自動保存処理対応（暫定）
            End If
            AppClass.ThisApplication.EnableCancelKey = Excel.XlEnableCancelKey.xlInterrupt
            Return FormatId
        Catch ex As Exception
            '例外が発生したときの処理
            If template = False Then
                ' No file handle is involved here, so the Catch block only resets state, reports
                ' the last parsed id and returns 1.
                DispCtlInfoInit(0, 0)
                FormatId = 1
                RunBMask = True
                MsgBox(AppClass.cSub.GetDrsumString("MSG_036") & " [" & id & "]" & Environment.NewLine & AppClass.cSub.GetDrsumString("MSG_037"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
            Else
                FormatId = 1
                MsgBox(AppClass.cSub.GetDrsumString("MSG_036"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
            End If
            AppClass.ThisApplication.EnableCancelKey = Excel.XlEnableCancelKey.xlInterrupt
            Return FormatId

        End Try

    End Function
End Class
