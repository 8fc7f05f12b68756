' Turns stored extraction-condition strings into display text. SearchCalDisplayConvert splits the
' condition list on the system delimiter. For each piece it reads the connector, the grouping
' marks, the nesting level and the dimension number. It quotes date and time values, using
' ChangeDimensionCondition3Ex to find where each value starts, and replaces the dimension number
' with its name from the Document. It then applies masks, adding masked text to CondMaskList, and
' builds parentheses from the nesting levels. ChangeDimensionConditionEx and
' ChangeDimensionCondition1Ex instead split a single condition into delimiter-joined fields, and
' ChangeOperator2 maps an operator token to its output wording. The operator searches all test
' tokens in a fixed priority order and accept a match only if it starts before a boundary taken
' from the first quote, "auto" or the closing "]".
Partial Public Class CommonSub

    ''' <summary>
    ''' [抽出条件]抽出条件を解析
    ''' </summary>
    ''' <param name="v"></param>
    ''' <returns></returns>
    ''' <remarks>Base64システムサポート</remarks>
    Function ChangeDimensionCondition3(ByVal v As String) As Integer

        ' Returns the 1-based position where the condition's value begins, just after the first
        ' operator token that qualifies. It returns 1 when no token qualifies, so a caller can
        ' treat a result above 1 as "operator found".
        Dim i As Integer, j As Integer

        Dim pe As Integer

        ' j is the boundary: a token only counts if it starts before the first double quote, or
        ' else before "auto", or else within the two characters after the dimension's closing "]".
        ' Operator characters inside a quoted value are therefore never taken as the operator.
        ' Example without quotes: for "[01]=5" the "]" is at 4, so j = 7.
        j = InStr(v, """")             ' ""で囲われている文字列の先頭を検索する
        If j = 0 Then
            j = InStr(v, "auto")               ' "autoで囲われている文字列の先頭を検索する
            If j = 0 Then
                j = InStr(v, "]")              ' dimentionの閉じの"]"を検索する
                ' If v has no "]" either, InStr returns 0 and j becomes 3, so only tokens starting
                ' at position 1 or 2 qualify.
                j = j + 3
            End If
        End If
        '* 連想文字列に一致した位置を求める
        pe = InStr(v, "IN")
        ' "IN" is tested before "NOT IN". For a NOT IN condition the inner "IN" sits 4 characters
        ' after the start of "NOT IN", so pe + 2 gives the same position that pe + 6 would give
        ' for "NOT IN".
        If pe > 0 And pe < j Then
            i = pe + 2       '# IN,条件長分をプラスしておく
        Else
            pe = InStr(v, "NOT IN")
            If pe > 0 And pe < j Then
                i = pe + 6
            Else
                ' Tokens built around "=", "<", ">" or "?" are tested before those single
                ' characters. Thus "!=5" is read as "!=" with the value at pe + 2, not as "=" one
                ' character later.
                pe = InStr(v, "!*=*")
                If pe > 0 And pe < j Then
                    i = pe + 4
                Else
                    pe = InStr(v, "!=*")
                    If pe > 0 And pe < j Then
                        i = pe + 3
                    Else
                        pe = InStr(v, "!*=")
                        If pe > 0 And pe < j Then
                            i = pe + 3
                        Else
                            pe = InStr(v, "*=*")
                            If pe > 0 And pe < j Then
                                i = pe + 3
                            Else
                                pe = InStr(v, "=*")
                                If pe > 0 And pe < j Then
                                    i = pe + 2
                                Else
                                    pe = InStr(v, "*=")
                                    If pe > 0 And pe < j Then
                                        i = pe + 2
                                    Else
                                        pe = InStr(v, "!=")
                                        If pe > 0 And pe < j Then
                                            i = pe + 2
                                        Else
                                            pe = InStr(v, ">=")
                                            ' Example: for `[01]>="5"` the quote at 7 is the
                                            ' boundary, ">=" starts at 5, and the result 7 points
                                            ' at the opening quote of the value.
                                            If pe > 0 And pe < j Then
                                                i = pe + 2
                                            Else
                                                pe = InStr(v, "<=")
                                                If pe > 0 And pe < j Then
                                                    i = pe + 2
                                                Else
                                                    pe = InStr(v, "=")
                                                    If pe > 0 And pe < j Then
                                                        i = pe + 1
                                                    Else
                                                        pe = InStr(v, ">")
                                                        If pe > 0 And pe < j Then
                                                            i = pe + 1
                                                        Else
                                                            pe = InStr(v, "<")
                                                            If pe > 0 And pe < j Then
                                                                i = pe + 1
                                                            Else
                                                                pe = InStr(v, "!?")
                                                                If pe > 0 And pe < j Then
                                                                    i = pe + 2
                                                                Else
                                                                    pe = InStr(v, "?")
                                                                    If pe > 0 And pe < j Then
                                                                        i = pe + 1
                                                                    Else
                                                                        ' No token before the boundary: 1 means the value is
                                                                        ' the whole string.
                                                                        i = 1
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return i

    End Function
    ''' <summary>
    ''' [抽出条件]抽出条件を解析(マスク時)
    ''' </summary>
    ''' <param name="v"></param>
    ''' <returns></returns>
    ''' <remarks>Base64システムサポート</remarks>
    Function ChangeDimensionCondition3Ex(ByVal v As String) As Integer

        ' Same token order and boundary rule as ChangeDimensionCondition3. SearchCalDisplayConvert
        ' calls this one on each colon-split part of a date or time condition to find where the
        ' value to be quoted starts.
        Dim i As Integer, j As Integer

        Dim pe As Integer

        j = InStr(v, """")             ' ""で囲われている文字列の先頭を検索する
        If j = 0 Then
            j = InStr(v, "auto")               ' "autoで囲われている文字列の先頭を検索する
            If j = 0 Then
                j = InStr(v, "]")              ' dimentionの閉じの"]"を検索する
                j = j + 3
            End If
        End If
        '* 連想文字列に一致した位置を求める
        pe = InStr(v, "IN")
        If pe > 0 And pe < j Then
            i = pe + 2       '# IN,条件長分をプラスしておく
        Else
            pe = InStr(v, "NOT IN")
            If pe > 0 And pe < j Then
                i = pe + 6
            Else
                pe = InStr(v, "!*=*")
                If pe > 0 And pe < j Then
                    i = pe + 4
                Else
                    pe = InStr(v, "!=*")
                    If pe > 0 And pe < j Then
                        i = pe + 3
                    Else
                        pe = InStr(v, "!*=")
                        If pe > 0 And pe < j Then
                            i = pe + 3
                        Else
                            pe = InStr(v, "*=*")
                            If pe > 0 And pe < j Then
                                i = pe + 3
                            Else
                                pe = InStr(v, "=*")
                                If pe > 0 And pe < j Then
                                    i = pe + 2
                                Else
                                    pe = InStr(v, "*=")
                                    If pe > 0 And pe < j Then
                                        i = pe + 2
                                    Else
                                        pe = InStr(v, "!=")
                                        If pe > 0 And pe < j Then
                                            i = pe + 2
                                        Else
                                            pe = InStr(v, ">=")
                                            If pe > 0 And pe < j Then
                                                i = pe + 2
                                            Else
                                                pe = InStr(v, "<=")
                                                If pe > 0 And pe < j Then
                                                    i = pe + 2
                                                Else
                                                    pe = InStr(v, "=")
                                                    If pe > 0 And pe < j Then
                                                        i = pe + 1
                                                    Else
                                                        pe = InStr(v, ">")
                                                        If pe > 0 And pe < j Then
                                                            i = pe + 1
                                                        Else
                                                            pe = InStr(v, "<")
                                                            If pe > 0 And pe < j Then
                                                                i = pe + 1
                                                            Else
                                                                pe = InStr(v, "!?")
                                                                If pe > 0 And pe < j Then
                                                                    i = pe + 2
                                                                Else
                                                                    pe = InStr(v, "?")
                                                                    If pe > 0 And pe < j Then
                                                                        i = pe + 1
                                                                    Else
                                                                        ' A part such as ":5", the second value after a
                                                                        ' colon, has no operator before the boundary and
                                                                        ' gets 1. SearchCalDisplayConvert handles that part
                                                                        ' through its leading ":" instead.
                                                                        i = 1
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return i

    End Function

    ''' <summary>
    ''' [抽出条件]、[フォーマット条件]演算子をcsv出力用に変換する演算子の分だけにする
    ''' </summary>
    ''' <param name="v"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeOperator2(ByVal v As String) As String

        ' Comparison tokens pass through unchanged, except "!=", which becomes "<>". ":" and the
        ' text-match tokens take their wording from GetDrsumString message keys. Any other input,
        ' including an empty string, yields "".
        Dim r As String
        Dim r2 As String

        r2 = ""
        Select Case v
            Case "IN"
                r2 = "IN"
            Case "NOT IN"
                r2 = "NOT IN"
            Case "="
                r2 = "="
            Case "!="
                r2 = "<>"
            Case ">="
                r2 = ">="
            Case "<="
                r2 = "<="
            Case ">"
                r2 = ">"
            Case "<"
                r2 = "<"
            Case ":"
                '抽出結果文字列 
                r2 = GetDrsumString("DISPMSG_001")
            Case "=*"
                'で始まる
                r2 = GetDrsumString("DISPMSG_002")
            Case "*=*"
                'を含む
                r2 = GetDrsumString("DISPMSG_003")
            Case "*="
                'で終わる
                r2 = GetDrsumString("DISPMSG_004")
            Case "!=*"
                'で始まらない
                r2 = GetDrsumString("DISPMSG_005")
            Case "!*=*"
                'を含まない
                r2 = GetDrsumString("DISPMSG_006")
            Case "!*="
                'で終わらない
                r2 = GetDrsumString("DISPMSG_007")
            Case "?"
                '文字列が含まれる　（EXCEL連携用）
                r2 = GetDrsumString("DISPMSG_008")
            Case "!?"
                '文字列が含まれない　（EXCEL連携用）
                r2 = GetDrsumString("DISPMSG_009")

            Case Else

                r2 = ""

        End Select

        ' Every call with an unknown token shows a modal warning box before the empty string is
        ' returned. The caller still receives "" and must handle it.
        If r2.Length = 0 Then
            MsgBox(GetDrsumString("MSG_058"), MsgBoxStyle.Exclamation, GetDrsumString("MSG_000"))
        End If

        r = r2
        ChangeOperator2 = r

    End Function
    ''' <summary>
    ''' [抽出条件]抽出条件の１条件を文字列に変換
    ''' </summary>
    ''' <param name="v"></param>
    ''' <param name="doc">データモデルへの参照(次元名取得のために必要となります)</param>
    ''' <returns></returns>
    ''' <remarks>Base64システムサポート</remarks>
    Public Function ChangeDimensionConditionEx(ByVal v As String, ByVal doc As Document) As String

        Dim v3 As String

        Dim j As Integer
        Dim pe As Integer


        '* 対象文字列の生成
        v3 = ""
        ' Same boundary rule as ChangeDimensionCondition3, but here the matched token itself, not
        ' a position, is handed to ChangeDimensionCondition1Ex.
        j = InStr(v, """")             ' ""で囲われている文字列の先頭を検索する
        If j = 0 Then
            j = InStr(v, "auto")               ' "autoで囲われている文字列の先頭を検索する
            If j = 0 Then
                j = InStr(v, "]")              ' dimentionの閉じの"]"を検索する
                j = j + 3
            End If
        End If

        '* 連想文字列に一致した位置を求める
        pe = InStr(v, "NOT IN")
        If pe > 0 And pe < j Then
            v3 = ChangeDimensionCondition1Ex(v, "NOT IN", doc)
        Else
            pe = InStr(v, "IN")
            If pe > 0 And pe < j Then
                v3 = ChangeDimensionCondition1Ex(v, "IN", doc)
            Else
                pe = InStr(v, "!*=*")
                If pe > 0 And pe < j Then
                    v3 = ChangeDimensionCondition1Ex(v, "!*=*", doc)
                Else
                    pe = InStr(v, "!=*")
                    If pe > 0 And pe < j Then
                        v3 = ChangeDimensionCondition1Ex(v, "!=*", doc)
                    Else
                        pe = InStr(v, "!*=")
                        If pe > 0 And pe < j Then
                            v3 = ChangeDimensionCondition1Ex(v, "!*=", doc)
                        Else
                            pe = InStr(v, "*=*")
                            If pe > 0 And pe < j Then
                                v3 = ChangeDimensionCondition1Ex(v, "*=*", doc)
                            Else
                                pe = InStr(v, "=*")
                                If pe > 0 And pe < j Then
                                    v3 = ChangeDimensionCondition1Ex(v, "=*", doc)
                                Else
                                    pe = InStr(v, "*=")
                                    If pe > 0 And pe < j Then
                                        v3 = ChangeDimensionCondition1Ex(v, "*=", doc)
                                    Else
                                        pe = InStr(v, "!=")
                                        If pe > 0 And pe < j Then
                                            v3 = ChangeDimensionCondition1Ex(v, "!=", doc)
                                        Else
                                            pe = InStr(v, ">=")
                                            If pe > 0 And pe < j Then
                                                v3 = ChangeDimensionCondition1Ex(v, ">=", doc)
                                            Else
                                                pe = InStr(v, "<=")
                                                If pe > 0 And pe < j Then
                                                    v3 = ChangeDimensionCondition1Ex(v, "<=", doc)
                                                Else
                                                    pe = InStr(v, "=")
                                                    If pe > 0 And pe < j Then
                                                        v3 = ChangeDimensionCondition1Ex(v, "=", doc)
                                                    Else
                                                        pe = InStr(v, ">")
                                                        If pe > 0 And pe < j Then
                                                            v3 = ChangeDimensionCondition1Ex(v, ">", doc)
                                                        Else
                                                            pe = InStr(v, "<")
                                                            If pe > 0 And pe < j Then
                                                                v3 = ChangeDimensionCondition1Ex(v, "<", doc)
                                                            Else
                                                                pe = InStr(v, "!?")
                                                                If pe > 0 And pe < j Then
                                                                    v3 = ChangeDimensionCondition1Ex(v, "!?", doc)
                                                                Else
                                                                    pe = InStr(v, "?")
                                                                    If pe > 0 And pe < j Then
                                                                        v3 = ChangeDimensionCondition1Ex(v, "?", doc)
                                                                    Else
                                                                        ' ":" is tried only after every comparison token, so
                                                                        ' a ":" in the string never hides a real operator
                                                                        ' that also starts before the boundary.
                                                                        pe = InStr(v, ":")
                                                                        If pe > 0 And pe < j Then
                                                                            v3 = ChangeDimensionCondition1Ex(v, ":", doc)
                                                                        Else
                                                                            ' When no token qualifies, "_" is passed.
                                                                            ' ChangeDimensionCondition1Ex splits the string only
                                                                            ' if it contains "_"; otherwise it returns just the
                                                                            ' three delimiters with all fields empty.
                                                                            v3 = ChangeDimensionCondition1Ex(v, "_", doc)
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return v3

    End Function
    ''' <summary>
    ''' [抽出条件]抽出条件１つ分を文字列へ
    ''' </summary>
    ''' <param name="v1">抽出条件文字列</param>
    ''' <param name="v2">抽出条件文字列上の機種条件演算子を表す文字列</param>
    ''' <param name="doc">データモデルへの参照(次元名取得のために必要となります)</param>
    ''' <returns></returns>
    ''' <remarks>3.0.0.7</remarks>
    Public Function ChangeDimensionCondition1Ex(ByVal v1 As String, ByVal v2 As String, ByVal doc As Document) As String

        ' Splits one condition into four fields joined by the system delimiter: the dimension
        ' number, the converted operator, the first value and an optional second value. v2 must be
        ' the token exactly as it appears in v1, since its position and length decide the cut.
        Dim sTmp As String = ""
        Dim v2rp0 As String = "", sv1 As String, sv2 As String, sv3 As String
        Dim dclist9 As String()
        Dim fl As Integer, fl2 As Integer, l As Integer

        Dim sParam3 As String
        Dim s9 As String
        Dim p As Integer
        Dim dim1 As Integer
        Dim suu As Integer
        Dim i As Integer

        v2rp0 = ""
        sv1 = ""
        sv2 = ""
        sv3 = ""
        sParam3 = GetSystemCondDelmit()    '1文字目：区切り文字　２文字目以降：実際の引数
        ' s9 is the delimiter with ":" inserted after its second character, built the same way as
        ' dimtmp2 in SearchCalDisplayConvert. s9 followed by one more ":" separates the first
        ' value from the second.
        s9 = Strings.Left(sParam3, 2) & ":"
        s9 = s9 & Strings.Mid(sParam3, 3)

        '対象文字列 これに前方文字列と比較文字列と後方文字列が含まれている
        fl = InStr(v1, v2)

        '文字列の全体の長さ (v2:比較文字列)
        l = v2.Length() - 1

        '前方文字列と後方文字列を得る
        If fl > 0 Then
            ' Worked example: for v1 = `[01]>="5"` and v2 = ">=", fl = 5, l = 1 and the length is
            ' 9. So sv1 = "[01]" and sv3 = Right(v1, 9 - 6) = `"5"`.
            fl2 = v1.Length
            '次元コードを取り出す
            '[2]XX～の場合は fl は 1 になっているので(-1)を追加  
            sv1 = Strings.Left(v1, fl - 1)
            v2rp0 = v2
            sv3 = Strings.Right(v1, fl2 - (fl + l))

            '元が[2]だったのが[ ]2[ ]となっているので元の[2]に戻す
            dclist9 = Strings.Split(sv1, "[")
            ' Every non-empty piece between the brackets overwrites sv1 and is converted with
            ' CInt, so the last piece wins: "[01]" yields sv1 = "01" and i = 1. Each such piece
            ' must be an integer string, because CInt throws on any other text before, between or
            ' after the brackets.
            For dim1 = 0 To UBound(dclist9)
                For suu = 0 To UBound(Strings.Split(dclist9(dim1), "]"))
                    If Strings.Split(dclist9(dim1), "]")(suu).Length <> 0 Then
                        sv1 = Strings.Split(dclist9(dim1), "]")(suu)
                        i = CInt(Strings.Split(dclist9(dim1), "]")(suu))
                    End If
                Next
            Next

            '次元によって判断を行う
            sTmp = sv3
            sv2 = ""
            ' If the value part contains s9 followed by ":", the condition has two values. The
            ' operator becomes the EnzansiConvert form of ":" when the token was "=", and of "!:"
            ' for any other token. The text is cut into sv3 (before) and sv2 (after); any pieces
            ' past the second are dropped.
            p = Strings.InStr(sTmp, s9 & ":")
            If p > 0 Then
                If v2rp0.Equals("=") Then
                    v2rp0 = EnzansiConvert(2, ":")
                Else
                    v2rp0 = EnzansiConvert(2, "!:")
                End If

                dclist9 = Strings.Split(sTmp, s9 & ":")
                sv3 = dclist9(0)
                sv2 = dclist9(1)
            Else
                ' A single-value condition converts its own token with the same first argument 2.
                v2rp0 = EnzansiConvert(2, v2rp0)
            End If
            'X[0]=*aa*&*bb~~~
            If doc.GetJigenKata2(i).Equals("CHAR") Or _
               doc.GetJigenKata2(i).Equals("VARCHAR") Then
                'sv3を取得
                If Not sv3.Equals("/@*null*-/") Then
                    ' For CHAR and VARCHAR dimensions the first and last characters of each value,
                    ' the surrounding quotes, are dropped; the null marker is kept as is. This
                    ' needs at least two characters, since an empty or one-character sv3 gives
                    ' Strings.Mid a negative length, which it rejects with an ArgumentException.
                    sTmp = Strings.Mid(sv3, 2, sv3.Length - 2)
                    sv3 = sTmp
                End If
                If sv2.Length <> 0 AndAlso Not sv2.Equals("/@*null*-/") Then
                    sTmp = Strings.Mid(sv2, 2, sv2.Length - 2)
                    sv2 = sTmp
                End If
            End If

            ' For other types the value keeps any quotes it had. An empty first value is written
            ' as two quote characters so that field is not blank, while sv2 may still be empty.
            If sv3.Length = 0 Then
                sv3 = """"""
                '長さ0の文字列は""に変換される。
            End If

        End If

        ' Example for `[01]="abc"` on a CHAR dimension: "01" & d & EnzansiConvert(2, "=") & d &
        ' "abc" & d & "", where d is GetSystemCondDelmit(). When fl is 0, every field is empty and
        ' only the three delimiters remain.
        ChangeDimensionCondition1Ex = sv1 & sParam3 & v2rp0 & sParam3 & sv3 & sParam3 & sv2

    End Function

    ''' <summary>
    ''' [抽出条件]一覧上の抽出条件をマスク対象箇所含めて指定の次元名で表示させる
    ''' </summary>
    ''' <param name="data"></param>
    ''' <param name="doc">データモデルへの参照(次元名表示のためには必要となります)</param>
    ''' <param name="Sid">判定項目ID(1:抽出条件一覧,2:抽出位置一覧)</param>
    ''' <param name="MaskData">マスク行(1から始まります)の羅列(例:1,2,3,4,...)または/@*null*-/</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function SearchCalDisplayConvert(ByVal data As String, ByVal doc As Document, ByVal Sid As Integer, ByVal MaskData As String) As String

        '* 初期設定

        Dim sTmp As String, r As String = ""
        ' Builds the readable form of the whole condition list. Each delimiter-separated piece
        ' becomes one condition with its dimension name, connector, grouping parentheses and mask
        ' handling. The pieces are then rejoined without the delimiter.
        Dim dimend As Integer, end1 As Integer, end2 As Integer, dim1 As Integer
        Dim dimdata As Integer       'ディメンション番号保持用
        Dim dimtmp As String, dimtmp2 As String
        ' end3 carries the grouping state from one piece to the next: 0 means no group, 1 a group
        ' opened by this piece, 2 still inside a group, 3 a group closed by this piece, and 4 a
        ' single piece that both opens and closes. The cleanup loop near the end reuses it as a
        ' "something changed" flag.
        Dim end3 As Integer
        ' kensu is the 1-based condition number compared with MaskData. All pieces inside one
        ' parenthesized group share a number.
        Dim opertmp As String, opertmp2 As String, kensu As Integer
        Dim schSys As String
        Dim work As String
        Dim v2rp0 As Integer
        Dim i As Integer, j As Integer, l As Integer
        Dim strKakko As String = ""
        Dim strTmp As String


        '* 文字列の処理１

        sTmp = data
        If 0 = sTmp.Length Then
            ' Empty input returns "" at once, without reading the delimiter or the document.
            Return strKakko       '制御文字列があればチェック、なければ初期設定に戻す
        End If

        '初期設定
        strKakko = ""
        end2 = 0

        ' dimtmp holds the delimiter only for the split and the dimtmp2 construction. It is
        ' overwritten with the bracketed dimension name further down, after both have used it.
        dimtmp = GetSystemCondDelmit()
        Dim dimtmplist() As String = Strings.Split(sTmp, dimtmp)
        dimtmp2 = Strings.Left(dimtmp, 2) & ":"
        dimtmp2 = dimtmp2 & Strings.Mid(dimtmp, 3)           ':について文字列分解するとき使う文字列
        ' Pieces containing the system mask string are dropped entirely. They output nothing and
        ' change neither kensu nor the nesting level kept in end2.
        schSys = sysinfo.CondMaskSt
        kensu = 1



        '抽出条件表示の場合

        For i = 0 To UBound(dimtmplist)
            '初期設定
            l = 0
            sTmp = dimtmplist(i)

            'システム出力の場合
            If InStr(sTmp, schSys) = 0 Then

                '左に括弧かあるかチェック
                If Strings.Right(sTmp, 1).Equals("*") Or Strings.Right(sTmp, 1).Equals("@") Then
                    If Strings.Right(sTmp, 1).Equals("@") Then
                        If end3 = 0 Then
                            end3 = 4
                        Else
                            end3 = 3
                        End If
                    Else
                        If end3 = 0 Then
                            end3 = 1
                        Else
                            end3 = 2
                        End If
                    End If
                    sTmp = Strings.Left(sTmp, (sTmp.Length - 1))
                Else
                    end3 = 0
                End If
                opertmp = ""

                '* 比較文字列は存在するか？

                If Strings.Left(sTmp, 1).Equals("&") Or Strings.Left(sTmp, 1).Equals("|") Then

                    '複数条件ならば

                    If 0 <> strKakko.Length Then
                        If Strings.Left(sTmp, 1).Equals("&") Then
                            opertmp = " AND "
                        Else
                            opertmp = " OR "
                        End If
                    End If

                    ' Asterisks right after the connector are counted into l and removed. l drives
                    ' the extra parentheses added in the nesting step below.
                    If Strings.Mid(sTmp, 2, 1).Equals("*") Then
                        l = 1
                        While Strings.Mid(sTmp, 2 + l, 1).Equals("*")
                            l = l + 1
                        End While
                        sTmp = Strings.Mid(sTmp, 2 + l)
                    Else
                        sTmp = Strings.Mid(sTmp, 2)
                    End If
                End If

                '*次元番号を取得

                If Strings.Left(sTmp, 1).Equals("[") Then
                    dimend = 0
                    dimdata = Strings.Mid(sTmp, 2, (Strings.InStr(sTmp, "]") - 2))
                Else
                    If Strings.Mid(sTmp, 2, 1).Equals("[") Then
                        dimend = Strings.Left(sTmp, 1)
                        dimdata = Strings.Mid(sTmp, 3, (Strings.InStr(sTmp, "]") - 3))
                        sTmp = Strings.Mid(sTmp, 2)
                    Else
                        dimend = Strings.Left(sTmp, 2)
                        dimdata = Strings.Mid(sTmp, 4, (Strings.InStr(sTmp, "]") - 4))
                        sTmp = Strings.Mid(sTmp, 3)
                    End If
                End If

                '* ディメンション取り出し

                sTmp = Replace(sTmp, "/@*sqlnull*-/", "", 1, -1, vbTextCompare)

                '* 条件項目の基本形式は XX[dim]値....がベースとなる。
                '  X[dim]表現は省略可能である。
                '　デフォルトではX[0]から始まる


                'dimから型を取得し型が日付・時刻型と一致するなら
                If doc.GetJigenKata2(dimdata).Equals("DATE") Or doc.GetJigenKata2(dimdata).Equals("TIME") Or doc.GetJigenKata2(dimdata).Equals("TIMESTAMP") Or doc.GetJigenKata2(dimdata).Equals("INTERVAL") Then

                    ' For date and time dimensions, each part split on dimtmp2 gets its value
                    ' wrapped in double quotes, with ChangeDimensionCondition3Ex giving the start
                    ' of the value. For a part beginning with ":", everything after the colon is
                    ' quoted instead. Empty-quote values and the null marker stay unquoted.
                    ' Example: "[03]>=5" becomes `[03]>="5"`.
                    Dim fl2 As String() = Split(sTmp, dimtmp2)
                    For sindd As Integer = 0 To UBound(fl2)
                        v2rp0 = ChangeDimensionCondition3Ex(fl2(sindd))
                        strTmp = fl2(sindd)
                        If v2rp0 > 1 AndAlso (Not Strings.Mid(fl2(sindd), v2rp0).Equals("""""") And Not Strings.Mid(fl2(sindd), v2rp0).Equals("/@*null*-/")) Then
                            strTmp = Strings.Left(fl2(sindd), v2rp0 - 1)
                            strTmp = strTmp & """"
                            strTmp = strTmp & Strings.Mid(fl2(sindd), v2rp0)
                            strTmp = strTmp & """"
                        End If
                        If Strings.Left(fl2(sindd), 1).Equals(":") Then
                            If Strings.Mid(fl2(sindd), 2).Equals("""""") Or Strings.Mid(fl2(sindd), 2).Equals("/@*null*-/") Then
                                strTmp = fl2(sindd)
                            Else
                                strTmp = Strings.Left(fl2(sindd), 1)
                                strTmp = strTmp & """"
                                strTmp = strTmp & Strings.Mid(fl2(sindd), 2)
                                strTmp = strTmp & """"
                            End If
                        End If
                        fl2(sindd) = strTmp
                    Next
                    ' Joining with "" drops the dimtmp2 separators from date and time conditions.
                    ' The later ":" collapse therefore only ever finds them in other types.
                    sTmp = Join(fl2, "")
                End If
                ' Format pads the number to two digits, so only a dimension written as "[03]", not
                ' "[3]", is found. Only its first occurrence is replaced with the name from
                ' GetJigen2.
                r = "[" + Format(dimdata, "0#") + "]"
                dimtmp = "[" & doc.GetJigen2(dimdata) & "]"
                sTmp = Replace(sTmp, r, dimtmp, 1, 1, vbTextCompare)

                '比較記号を取り除く

                sTmp = ChangeDimensionCondition2Ex(sTmp)

                '重複した":"のうち、from側を取り除く
                If InStr(sTmp, dimtmp2) Then
                    ' A separator followed by a second ":" collapses to a single ":".
                    sTmp = Replace(sTmp, dimtmp2 & ":", ":", 1, -1, vbTextCompare)
                End If

                '各条件をマスク
                If Sid <> 0 AndAlso MaskData.Length <> 0 Then
                    ' Commas are added on both sides so the number matches whole. With MaskData
                    ' "1,12", kensu 2 looks for ",2," in ",1,12," and finds nothing. The null
                    ' marker never matches any number.
                    work = "," & MaskData & ","
                    If InStr(work, "," & kensu & ",") <> 0 Then
                        ' SearchCondtionMaskProDisp = 0 hides a masked condition completely. Any
                        ' other value keeps the condition visible: for Sid 1 it gets the
                        ' GetSystemCondMaskSt prefix and is added to CondMaskList, and for Sid 2
                        ' it is wrapped in "{*" and "*}".
                        If SearchCondtionMaskProDisp = 0 Then
                            sTmp = ""
                        Else
                            If Sid = 1 Then
                                sTmp = GetSystemCondMaskSt() & sTmp
                                '*マスク"Sid:1.抽出条件一覧(編集エリア)
                                Call CondMaskList.Add(sTmp)
                            End If
                            If Sid = 2 Then
                                sTmp = "{*" & sTmp & "*}"
                            End If
                        End If
                    End If
                End If


                '* 記号「(」の対策

                If end3 = 1 Or end3 = 4 Then
                    sTmp = "(" & sTmp
                End If

                If end3 = 3 Or end3 = 4 Then
                    sTmp = sTmp & ")"
                    end3 = 0
                End If

                ' kensu advances only when no group is left open. This is why every piece of a
                ' group shares one number with the masking check above.
                If end3 = 0 Then
                    kensu = kensu + 1
                End If


                ' dim1 is this piece's level and end1 the previous piece's level. Their difference
                ' decides how many "(" or ")" surround the connector.
                dim1 = dimend
                end1 = end2


                ' With asterisks at the same nonzero level, l extra "(" open before the condition
                ' and l ")" close before the connector. For example, l = 1 at level 1 gives ") AND
                ' (" followed by the condition. When the level drops, dim1 is lowered by one so
                ' one more ")" is emitted below. When the level rises by fewer than l, end1 -
                ' (dim1 - l) extra pairs are added.
                If l <> 0 Then
                    If dim1 <= end1 Then
                        If Not end1 = 0 Then
                            opertmp2 = ""
                            For j = 0 To l - 1
                                opertmp2 = opertmp2 & "("
                            Next

                            sTmp = opertmp2 & sTmp

                            If dim1 = end1 Then
                                opertmp2 = ""
                                For j = 0 To l - 1
                                    opertmp2 = opertmp2 & ")"
                                Next
                                opertmp = opertmp2 & opertmp
                            End If
                        End If
                        If (dim1 < end1) Then
                            dim1 = dim1 - 1
                        End If
                    Else
                        If (end1 > dim1 - l) Then
                            For j = 0 To end1 - (dim1 - l) - 1
                                sTmp = "(" & sTmp
                                opertmp = ")" & opertmp
                            Next
                            end3 = 0
                        End If
                    End If
                End If


                ' A rise in level puts one "(" per level between the connector and the condition;
                ' a drop puts one ")" per level before the connector. Example with levels 0, 1, 0
                ' and "&" connectors: "A", " AND (B", ") AND C".
                If dim1 > end1 Then
                    For j = end1 To dim1 - 1
                        sTmp = "(" & sTmp
                    Next
                    sTmp = opertmp & sTmp
                Else
                    If end1 > dim1 Then
                        opertmp2 = ""
                        For j = dim1 To end1 - 1
                            opertmp2 = opertmp2 & ")"
                        Next
                        sTmp = opertmp2 & opertmp & sTmp
                    Else
                        sTmp = opertmp & sTmp
                    End If
                End If

                ' end2 keeps this level for the next piece, and groups still open after the last
                ' piece are closed after the join.
                end2 = dimend
            Else
                sTmp = ""
            End If

            ' The processed piece passes through SearchTypeDisplayConvert before it is stored.
            ' strKakko collects the text from before that call and only serves to tell whether
            ' anything has been emitted yet.
            dimtmplist(i) = SearchTypeDisplayConvert(sTmp, doc)
            strKakko = strKakko + sTmp

        Next
        r = Join(dimtmplist, "")

        ' Example: if the last shown piece was at level 2, "))" is appended.
        If end2 > 0 Then
            For j = 0 To end2 - 1
                r = r + ")"
            Next
        End If


        ' After masked conditions are blanked, the text can hold leftover connectors and empty
        ' parentheses. Each pass applies every rewrite, and the loop stops after a pass that
        ' changes nothing. It always ends, because every rewrite shortens r. Example: "A AND  AND
        ' C" becomes "A AND C". Detection uses binary compare, so only upper-case AND and OR
        ' trigger a rewrite.
        If (Sid <> 0) AndAlso (r.Length <> 0) AndAlso SearchCondtionMaskProDisp = 0 AndAlso MaskData.Length <> 0 Then
            While 1
                end3 = 0

                If (InStr(r, "( AND )", vbBinaryCompare)) Then
                    r = Replace(r, "( AND )", "", 1, -1, vbTextCompare)
                    end3 = 1
                End If

                If (InStr(r, "( OR )", vbBinaryCompare)) Then
                    r = Replace(r, "( OR )", "", 1, -1, vbTextCompare)
                    end3 = 1
                End If

                If (InStr(r, " AND )", vbBinaryCompare)) Then
                    r = Replace(r, " AND )", ")", 1, -1, vbTextCompare)
                    end3 = 1
                End If

                If (InStr(r, "( AND ", vbBinaryCompare)) Then
                    r = Replace(r, "( AND ", "(", 1, -1, vbTextCompare)
                    end3 = 1
                End If

                If (InStr(r, " OR )", vbBinaryCompare)) Then
                    r = Replace(r, " OR )", ")", 1, -1, vbTextCompare)
                    end3 = 1
                End If

                If (InStr(r, "( OR ", vbBinaryCompare)) Then
                    r = Replace(r, "( OR ", "(", 1, -1, vbTextCompare)
                    end3 = 1
                End If

                If (InStr(r, " AND AND ", vbBinaryCompare)) Then
                    r = Replace(r, " AND AND ", " AND ", 1, -1, vbTextCompare)
                    end3 = 1
                End If

                If (InStr(r, " AND  AND ", vbBinaryCompare)) Then
                    r = Replace(r, " AND  AND ", " AND ", 1, -1, vbTextCompare)
                    end3 = 1
                End If

                If (InStr(r, " OR OR ", vbBinaryCompare)) Then
                    r = Replace(r, " OR OR ", " OR ", 1, -1, vbTextCompare)
                    end3 = 1
                End If

                If (InStr(r, " OR  OR ", vbBinaryCompare)) Then
                    r = Replace(r, " OR  OR ", " OR ", 1, -1, vbTextCompare)
                    end3 = 1
                End If

                If (InStr(r, "()", vbBinaryCompare)) Then
                    r = Replace(r, "()", "", 1, -1, vbTextCompare)
                    end3 = 1
                End If

                If 0 = end3 Then
                    Exit While
                End If
            End While

            ' A connector left at the very start or end, as when the first or last condition was
            ' hidden, is cut off here. Each of these four checks runs once.
            If Strings.Left(r, 5).Equals(" AND ") Then
                r = Mid(r, 6)
            End If

            If Strings.Left(r, 4).Equals(" OR ") Then
                r = Mid(r, 5)
            End If

            If Strings.Right(r, 5).Equals(" AND ") Then
                r = Strings.Left(r, r.Length - 5)
            End If

            If Strings.Right(r, 4).Equals(" OR ") Then
                r = Strings.Left(r, r.Length - 4)
            End If
        End If

        SearchCalDisplayConvert = r

    End Function

End Class
