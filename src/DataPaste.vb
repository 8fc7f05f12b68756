' Holds a block of tab-separated text whose rows end in CR LF and hands it out in pieces, either
' through the clipboard or as a two-dimensional array. SetPasteData or SetPasteDataAdd must run
' first: the SysClipBoard setting picks whether they fill the string read by the clipboard methods
' or the StringBuilder read by the array method, and they rewind the shared cursors. Each Get call
' resumes at DataCnt and scans one character at a time. A double quote toggles a quoted state in
' which tabs and line breaks are ordinary characters. The call stops at a size or row limit.
' PageScnt and PageCnt bracket the rows of each piece, so callers loop until a call returns 0, or
' -1 on clipboard failure.
Imports System.Text

Public Class DataPaste

    ''' <summary>
    ''' Owner object; used here only to fetch the caption of the clipboard error message.
    ''' </summary>
    Private dpcDapp As AddinDatalizerClass
    Public Property cDapp() As AddinDatalizerClass
        Get
            Return dpcDapp
        End Get
        Set(ByVal value As AddinDatalizerClass)
            dpcDapp = value
        End Set
    End Property

    ''' <summary>
    ''' 1-based column at which the latest chunk began; above 1 means the chunk continues a row that
    ''' was split at a tab.
    ''' </summary>
    Private dpColSPos As Integer
    Public Property ColSPos() As Integer
        Get
            Return dpColSPos
        End Get
        Set(ByVal value As Integer)
            dpColSPos = value
        End Set
    End Property

    ''' <summary>
    ''' Fallback when a setting is 0: a byte limit per clipboard chunk, but a row limit in
    ''' GetPasteDataDivisionTabNoClipBoard.
    ''' </summary>
    Private Const PasteSize As Integer = 10000
    ''' <summary>
    ''' Fallback number of clipboard write attempts when the retry setting is 0.
    ''' </summary>
    Private Const RetyCount As Integer = 10
    ''' <summary>
    ''' Text source for the clipboard methods; filled only when SysClipBoard is True.
    ''' </summary>
    Private PasteData As String
    ''' <summary>
    ''' Last 1-based character index to scan; set to 0 once a row limit is hit so later calls find
    ''' nothing.
    ''' </summary>
    Private DataCount As Integer
    ''' <summary>
    ''' 1-based index of the next character to read; each Get call resumes here.
    ''' </summary>
    Private DataCnt As Integer
    ''' <summary>
    ''' Next 1-based row number, that is rows ended so far plus one.
    ''' </summary>
    Private PageCnt As Integer
    ''' <summary>
    ''' Row number the next returned chunk starts with; after each chunk it catches up with PageCnt.
    ''' </summary>
    Private PageScnt As Integer
    ''' <summary>
    ''' 1-based column of the field being read in the current row.
    ''' </summary>
    Private dpColPos As Integer
    ''' <summary>
    ''' Set to 1 at a row end and 2 when a chunk is cut at a tab; reset to 0 when data is loaded.
    ''' </summary>
    Private ClipFlg As Integer

    ''' <summary>
    ''' Text source for the array method; filled only when SysClipBoard is False.
    ''' </summary>
    Private PasteDataB As System.Text.StringBuilder

    ''' <summary>
    ''' Exposes PageCnt, the next row number, not a count of finished rows.
    ''' </summary>
    Public Property RowCnt() As Integer
        Get
            Return PageCnt
        End Get
        Set(ByVal value As Integer)
            PageCnt = value
        End Set
    End Property


    ''' <summary>
    ''' Empties only the string source and rewinds row and character cursors; PasteDataB, the column
    ''' and ClipFlg keep their values, and with DataCount at 0 the scanning clipboard methods return
    ''' 0.
    ''' </summary>
    Public Sub SetPasteDataReset()
        PasteData = ""
        DataCount = PasteData.Length
        DataCnt = 1
        PageCnt = 1
        PageScnt = 1
    End Sub

    ''' <summary>
    ''' Replaces the source and rewinds every cursor to the first character, row and column; the
    ''' source filled here must be the one the later Get method reads.
    ''' </summary>
    Public Sub SetPasteData(ByVal pd As String)

        If cClientSettings.Instance().SysClipBoard = False Then
            PasteDataB = New System.Text.StringBuilder(pd)
            DataCount = PasteDataB.Length
        Else
            PasteData = pd
            DataCount = PasteData.Length
        End If

        DataCnt = 1
        PageCnt = 1
        PageScnt = 1
        dpColPos = 1
        dpColSPos = 1
        ClipFlg = 0

    End Sub


    ''' <summary>
    ''' Appends to the current source and rewinds all cursors, so reading restarts at the first
    ''' character of the combined text; in StringBuilder mode PasteDataB must already exist from
    ''' SetPasteData.
    ''' </summary>
    Public Sub SetPasteDataAdd(ByVal pd As String)

        If cClientSettings.Instance().SysClipBoard = False Then
            PasteDataB = PasteDataB.Append(pd)
            DataCount = PasteDataB.Length
        Else
            PasteData = PasteData & pd
            DataCount = PasteData.Length
        End If

        DataCnt = 1
        PageCnt = 1
        PageScnt = 1
        dpColPos = 1
        dpColSPos = 1
        ClipFlg = 0

    End Sub


    ''' <summary>
    ''' Copies text to the clipboard in one piece and leaves the cursors untouched. With GetGyo 0
    ''' the whole string goes; otherwise copying runs up to and including the GetGyo-th LF after a
    ''' CR outside quotes, or to the end if there are fewer rows. Returning Nothing yields 0.
    ''' </summary>
    Public Function GetPasteDataAll(ByVal GetGyo As Integer) As Integer
        Dim data As String
        Dim LF As Integer
        Dim Mdata As String
        Dim imax As Integer
        Dim i As Integer
        Dim cnt As Integer

        Mdata = ""
        LF = 0
        cnt = 0
        Dim s2 As Integer
        If GetGyo <> 0 Then
            imax = DataCount
            For i = 1 To imax
                data = Mid$(PasteData, i, 1)
                ' A double quote flips s2; while it is 1, CR and LF are copied without being
                ' counted, so quoted line breaks stay inside a row.
                If data.Equals(CStr(ChrW(&H22))) Then
                    If s2 = 0 Then
                        s2 = 1
                    Else
                        s2 = 0
                    End If
                End If

                If s2 = 0 Then
                    If LF = 0 Then
                        '' 復帰?
                        If data.Equals(vbCr) Then LF = 1
                    Else
                        '' 改行 ?
                        If data.Equals(vbLf) Then
                            '' 復帰改行の確認
                            LF = 0
                            cnt = cnt + 1
                            If cnt = GetGyo Then
                                LF = 2
                            End If
                        End If
                    End If
                    Mdata = Mdata & data
                    If (LF = 2) Then Exit For
                Else
                    Mdata = Mdata & data
                End If
            Next
            My.Computer.Clipboard.SetText(Mdata)
        Else
            My.Computer.Clipboard.SetText(Mid$(PasteData, 1))
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Puts the next chunk of whole rows on the clipboard, starting at DataCnt. A chunk closes at a
    ''' row end once its UTF-16 byte size reaches the limit, so it can overrun by up to one row:
    ''' with 10000 bytes and 3000-character rows, one row makes 6000 bytes and two make 12000, so
    ''' two rows go. Returns the chunk's first row number, 0 when nothing is left, or -1 after the
    ''' retries fail.
    ''' </summary>
    Public Function GetPasteDataDivision(ByVal GetGyo As Integer) As Integer
        Dim data As String
        Dim LF As Integer
        Dim Mdata As String
        Dim imax As Integer
        Dim i As Integer
        Dim Scnt As Integer
        Dim SE As Integer
        Dim f As Integer

        Dim s As System.Text.StringBuilder
        s = New System.Text.StringBuilder

        Dim s2 As Integer

        ' Limits are read from client settings on every call; 0 means unset and selects the
        ' constants.
        SE = cClientSettings.Instance().SysClipboardPasteSize
        If SE = 0 Then SE = PasteSize

        Scnt = cClientSettings.Instance().SysClipboardRetryCnt
        If Scnt = 0 Then Scnt = RetyCount

        Mdata = ""
        LF = 0
        s2 = 0
        f = 1

        Dim dlenG As Integer
        dlenG = 0

        imax = DataCount

        For i = DataCnt To imax

            data = Mid$(PasteData, i, 1)

            s.Append(data)
            ' A BMP character counts two bytes, so a 10000-byte limit is about 5000 characters.
            dlenG = dlenG + System.Text.Encoding.Unicode.GetByteCount(data)

            ' Advanced before any exit so the next call starts at the following character.
            DataCnt = i + 1

            If data.Equals(CStr(ChrW(&H22))) Then
                If s2 = 0 Then
                    s2 = 1
                Else
                    s2 = 0
                End If
            End If

            If s2 = 0 Then
                If LF = 0 Then
                    '' 復帰?
                    If data.Equals(vbCr) Then LF = 1
                Else
                    '' 改行 ?
                    If data.Equals(vbLf) Then
                        '' 復帰改行の確認
                        LF = 0
                        PageCnt = PageCnt + 1
                        ' After the GetGyo-th row end PageCnt is GetGyo plus 1, e.g. 4 for GetGyo
                        ' 3; zeroing DataCount makes this and later calls find no text.
                        If GetGyo <> 0 Then
                            If PageCnt > GetGyo Then
                                DataCount = 0
                                LF = 2
                            End If
                        End If
                        If SE <= dlenG Then
                            LF = 2
                        End If

                    End If
                End If

                If (LF = 2) Then Exit For

            End If

        Next

        ' Empty when the text is exhausted or DataCount was zeroed; the clipboard is not touched
        ' then.
        If s.Length = 0 Then
            Return 0
        End If

        Dim retry As Integer
        retry = 0
        ' SetText throws while another process holds the clipboard, so it is tried up to Scnt
        ' times, pumping messages between attempts.
        Do
            Try
                My.Computer.Clipboard.SetText(s.ToString())
                ' Success returns the old PageScnt and moves it to PageCnt, so the chunk held rows
                ' PageScnt to PageCnt minus 1.
                f = PageScnt
                PageScnt = PageCnt
                Exit Do
            Catch ex As Exception
                retry = retry + 1
                If retry = Scnt Then
                    ' Err is filled from the caught exception; after the last failure the user is
                    ' told and -1 is returned, with DataCnt already past the unsent chunk.
                    MsgBox("Error: " & Err.Number & Environment.NewLine & Err.Description, MsgBoxStyle.Exclamation, cDapp.cSub.GetDrsumString("MSG_000"))
                    f = -1
                    Exit Do
                End If
                Application.DoEvents()
            End Try
        Loop

        s = Nothing
        Return f

    End Function

    ''' <summary>
    ''' Like GetPasteDataDivision, but it may also cut a long row at a tab. A chunk that starts
    ''' mid-row ends no later than that row's end. Within a row, a tab reached past the byte limit
    ''' ends the chunk with the tab included and dpColPos on the next field. Example: one
    ''' 8000-character row with a 10000-byte limit is cut at the first tab after 5000 characters,
    ''' and the next call continues from that column.
    ''' </summary>
    Public Function GetPasteDataDivisionTab(ByVal GetGyo As Integer) As Integer
        Dim data As String
        Dim LF As Integer
        Dim Mdata As String
        Dim imax As Integer
        Dim i As Integer
        Dim Scnt As Integer
        Dim SE As Integer
        Dim f As Integer

        Dim s As System.Text.StringBuilder
        s = New System.Text.StringBuilder

        Dim s2 As Integer

        SE = cClientSettings.Instance().SysClipboardPasteSize
        If SE = 0 Then SE = PasteSize

        Scnt = cClientSettings.Instance().SysClipboardRetryCnt
        If Scnt = 0 Then Scnt = RetyCount

        Mdata = ""
        LF = 0
        s2 = 0
        f = 1

        Dim dlenG As Integer
        dlenG = 0

        ' Column where this chunk begins, exposed as ColSPos.
        dpColSPos = dpColPos

        imax = DataCount

        For i = DataCnt To imax

            data = Mid$(PasteData, i, 1)

            s.Append(data)
            dlenG = dlenG + System.Text.Encoding.Unicode.GetByteCount(data)

            DataCnt = i + 1

            If data.Equals(CStr(ChrW(&H22))) Then
                If s2 = 0 Then
                    s2 = 1
                Else
                    s2 = 0
                End If
            End If

            If s2 = 0 Then
                If LF = 0 Then
                    '' 復帰?
                    If data.Equals(vbCr) Then LF = 1
                Else
                    '' 改行 ?
                    If data.Equals(vbLf) Then
                        '' 復帰改行の確認
                        LF = 0
                        PageCnt = PageCnt + 1
                        If GetGyo <> 0 Then
                            If PageCnt > GetGyo Then
                                DataCount = 0
                                LF = 2
                            End If
                        End If
                        If SE <= dlenG Then
                            LF = 2
                        End If
                        ' A new row starts at column 1; a chunk that began mid-row stops here so
                        ' it holds only the rest of that row.
                        dpColPos = 1
                        If dpColSPos > 1 Then
                            LF = 2
                        End If
                        ClipFlg = 1
                    End If
                End If


                ' Tabs count only outside quotes and while the chunk is still open; LF 3 marks a
                ' cut inside a row.
                If data.Equals(vbTab) Then
                    If LF <> 2 Then
                        dpColPos = dpColPos + 1
                        If SE <= dlenG Then
                            ClipFlg = 2
                            LF = 3
                        End If
                    End If
                End If

                If (LF = 2 Or LF = 3) Then Exit For

            End If

        Next

        If s.Length = 0 Then
            Return 0
        End If

        Dim retry As Integer
        retry = 0
        Do
            Try
                My.Computer.Clipboard.SetText(s.ToString())
                f = PageScnt
                PageScnt = PageCnt
                Exit Do
            Catch ex As Exception
                retry = retry + 1
                If retry = Scnt Then
                    MsgBox("Error: " & Err.Number & Environment.NewLine & Err.Description, MsgBoxStyle.Exclamation, cDapp.cSub.GetDrsumString("MSG_000"))
                    f = -1
                    Exit Do
                End If
                Application.DoEvents()
            End Try
        Loop

        s = Nothing
        Return f

    End Function


    ''' <summary>
    ''' Fills res with the next block of rows from PasteDataB instead of using the clipboard. Fields
    ''' split at tabs and rows end at the character after a CR, both only outside quotes. Only
    ''' fields closed by a tab or row end are stored. Returns the block's first row number, or 0
    ''' once PageCnt is past GetGyo or has reached data_gcnt.
    ''' </summary>
    Public Function GetPasteDataDivisionTabNoClipBoard(ByVal GetGyo As Integer, ByVal data_gcnt As Integer, ByVal data_rcnt As Integer, ByRef res As Object(,)) As Integer
        Dim data As String
        Dim LF As Integer
        Dim AddFlg As Boolean
        Dim Mdata As String
        Dim i As Integer
        Dim scnt As Integer
        Dim SE As Integer
        Dim f As Integer
        Dim gcnt As Integer
        Dim mlen As Integer

        Dim sb As StringBuilder
        sb = New StringBuilder

        Dim mstr_f As String
        Dim mstr_e As String

        Dim s2 As Integer

        ' Here the setting and its fallback are a row count, not bytes.
        SE = cClientSettings.Instance().SysPasteRowSize
        If SE = 0 Then SE = PasteSize

        scnt = SE

        ' scnt, the array's row bound, is the limit capped by data_gcnt minus PageCnt, e.g. 25000
        ' minus 20000 gives 5000; res is then rebuilt as scnt+1 by data_rcnt+1 zero-based cells,
        ' dropping earlier contents.
        If PageCnt > 1 Then
            If SE > data_gcnt - PageCnt Then
                scnt = data_gcnt - PageCnt
            End If
        Else
            If SE > data_gcnt Then
                scnt = data_gcnt
            End If
        End If

        If GetGyo <> 0 Then
            If PageCnt > GetGyo Then
                ' データ取得済みなので終了
                Application.DoEvents()
                Return 0
            End If
        End If

        If PageCnt >= data_gcnt Then
            ' データ取得済みなので終了
            Application.DoEvents()
            Return 0
        End If

        ' 10000レコード分のメモリーを準備
        ReDim res(scnt, data_rcnt)

        Mdata = ""
        LF = 0

        s2 = 0

        f = 1

        dpColSPos = dpColPos

        AddFlg = True

        ' データ格納行
        gcnt = PageCnt - (PageScnt - 1)

        ' gcnt is the 1-based row within this block and starts at 1 because PageScnt equals
        ' PageCnt between calls; i is 1-based, so the StringBuilder is read at i minus 1.
        For i = DataCnt To DataCount
            ' データ取得
            data = CStr(PasteDataB(i - 1))

            DataCnt = i + 1

            If data.Equals(CStr(ChrW(&H22))) Then
                If s2 = 0 Then
                    s2 = 1
                Else
                    s2 = 0
                End If
            End If

            If s2 = 0 Then
                ' AddFlg decides whether this character joins the field; CR, the row-ending LF and
                ' tabs are dropped.
                AddFlg = True

                If LF = 0 Then
                    ' 復帰?
                    If data.Equals(vbCr) Then
                        LF = 1
                        AddFlg = False
                    End If
                Else
                    ' 改行 ?
                    If data.Equals(vbLf) Then
                        AddFlg = False
                        LF = 0
                        ' One enclosing pair of quotes is stripped: a 5-character field of quote,
                        ' a, tab, b, quote is stored as its middle 3; a lone quote is kept.
                        mlen = sb.Length
                        If mlen > 1 Then
                            mstr_f = CStr(sb(0))
                            mstr_e = CStr(sb(mlen - 1))

                            If mstr_f.Equals(CStr(ChrW(&H22))) And mstr_e.Equals(CStr(ChrW(&H22))) Then
                                sb.Remove(mlen - 1, 1)
                                sb.Remove(0, 1)
                            End If
                        End If
                    End If

                    ' データを格納
                    res(gcnt - 1, dpColPos - 1) = sb.ToString
                    ' The row's last field has been stored at column dpColPos; sb is cleared and
                    ' the counters move to the next row.
                    sb.Length = 0

                    ' 総レコードの10000表示用の為、ページを上げる
                    PageCnt = PageCnt + 1
                    gcnt = gcnt + 1

                    ' 任意のレコード取得制限
                    If GetGyo <> 0 Then
                        ' Same as PageCnt above GetGyo: with GetGyo 3 the block stops after the
                        ' third row.
                        If GetGyo + 1 <= PageCnt Then
                            LF = 2
                        End If
                    End If

                    ' データ取得済みの場合
                    If SE <= gcnt Then
                        ' gcnt already points past the stored row, so with SE 3 rows go to index 0
                        ' and 1 and the block stops at gcnt 3.
                        LF = 2
                    End If

                    dpColPos = 1
                End If

                ' フィールド区切り(tab)の場合
                If data.Equals(vbTab) Then
                    AddFlg = False
                    ' Skipped when this same character already closed the block.
                    If LF <> 2 Then
                        mlen = sb.Length
                        If mlen > 1 Then
                            mstr_f = CStr(sb(0))
                            mstr_e = CStr(sb(mlen - 1))

                            If mstr_f.Equals(CStr(ChrW(&H22))) And mstr_e.Equals(CStr(ChrW(&H22))) Then
                                sb.Remove(mlen - 1, 1)
                                sb.Remove(0, 1)
                            End If
                        End If

                        ' データを格納
                        res(gcnt - 1, dpColPos - 1) = sb.ToString
                        sb.Length = 0

                        ' フィールドカウントを上げる
                        dpColPos = dpColPos + 1
                    End If
                End If

                ' 改行が来たとき終了
                If (LF = 2) Then Exit For
                If AddFlg Then sb.Append(data)

            Else
                ' Inside quotes every character, including tabs and line breaks, stays in the
                ' field.
                sb.Append(data)
            End If

        Next

        ' As in the clipboard methods, the block held rows PageScnt to PageCnt minus 1, and
        ' PageScnt moves up for the next call.
        f = PageScnt
        PageScnt = PageCnt

        sb = Nothing
        Application.DoEvents()
        Return f

    End Function


End Class
