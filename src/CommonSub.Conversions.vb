Partial Public Class CommonSub

    ''' <summary>
    ''' DES key of the password encoding shared with the server, eight ASCII characters.
    ''' </summary>
    Private Const PASSWORD_KEY As String = "RsAddin3"

#Region "色変換"
    ''' <summary>
    ''' Turns an Excel palette code (1 to 56) into its HTML colour through TPATTERN, so 3 gives
    ''' "#FF0000". Codes are compared as two-digit text. Any other code, such as 0, xlNone (-4142)
    ''' or xlAutomatic (-4105), gives "", which ColorTranslator.FromHtml reads as no colour.
    ''' </summary>
    Public Function ColorIndexToRgbConvert(ByVal Index As Integer) As String
        Dim code As String = Format(Index, "00")
        Dim i As Integer
        For i = 0 To UBound(TPATTERN, 1)
            If TPATTERN(i, 1).Equals(code) Then
                Return TPATTERN(i, 0)
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Stores the default colours that the server sends in SYSINF (rowTitleColor and the others)
    ''' as the pattern list of slot Id, numbered as Document.GetDefultColorCount: 1 row title,
    ''' 2 row data, 3 column title, 4 column data, 5 summary title, 6 summary data, 7 sum total,
    ''' 8 grand total. Data is a comma list of HTML colours, such as "#FFFFCC,#CCFFFF". Each
    ''' colour becomes the entry "code,1,-4105" (palette code, solid pattern, automatic pattern
    ''' colour) that Document.DispCtlDefultReset reads; the first TPATTERN row with that colour
    ''' gives the code. Empty Data keeps the list as it is, and a colour outside the palette is left
    ''' out. A list holds at most 17 entries, the slots of a PatternList.
    ''' </summary>
    Public Sub DefultColorConvert(ByVal Id As Integer, ByVal Data As String)
        Dim nListx As New ArrayList
        Dim color As String
        Dim i As Integer

        If Data.Length = 0 Then Exit Sub

        For Each color In Split(Data, ",")
            color = Trim(color).ToUpper()
            If color.Length = 0 Then Continue For
            If Not color.StartsWith("#") Then color = "#" & color
            For i = 0 To UBound(TPATTERN, 1)
                If TPATTERN(i, 0).Equals(color) Then
                    nListx.Add(CInt(TPATTERN(i, 1)) & ",1,-4105")
                    Exit For
                End If
            Next
            If nListx.Count > 16 Then Exit For
        Next

        Select Case Id
            Case 1
                cClientSettings.Instance.DocRtiPatternInfo = nListx
            Case 2
                cClientSettings.Instance.DocRdtPatternInfo = nListx
            Case 3
                cClientSettings.Instance.DocCtiPatternInfo = nListx
            Case 4
                cClientSettings.Instance.DocCdtPatternInfo = nListx
            Case 5
                cClientSettings.Instance.DocStiPatternInfo = nListx
            Case 6
                cClientSettings.Instance.DocSdtPatternInfo = nListx
            Case 7
                cClientSettings.Instance.DocSubPatternInfo = nListx
            Case 8
                cClientSettings.Instance.DocTotPatternInfo = nListx
        End Select
    End Sub
#End Region

#Region "抽出条件"
    ''' <summary>
    ''' Operator codes of the condition rows (field 3, the Condition_001 to Condition_018 list)
    ''' and the operator each writes into a condition: 1 "=", 2 "!=", 3 "&lt;", 4 "&lt;=", 5 "&gt;",
    ''' 6 "&gt;=", 7 and 8 a range (between and not between, "=" and "!=" before a value
    ''' "from:to"), 9 and 10 a list (in and not in, "=" and "!=" on each value), 11 to 16 "=*",
    ''' "*=*", "*=", "!=*", "!*=*", "!*=" (starts with, contains, ends with and their negations), 17
    ''' "?" and 18 "!?". Index 0 is unused.
    ''' </summary>
    Private ReadOnly EnzansiList() As String = {"", "=", "!=", "<", "<=", ">", ">=", "=", "!=", "=", "!=", _
                                                "=*", "*=*", "*=", "!=*", "!*=*", "!*=", "?", "!?"}

    ''' <summary>
    ''' Id 1 turns an operator code (1 to 18) into the operator written into a condition, so 4
    ''' gives "&lt;=" and 9 gives "=". Id 2 turns an operator back into its code as text: "=" gives
    ''' "1", "!=" "2", ":" (a range) "7", "!:" (a range not matched) "8", "IN" "9", "NOT IN" "10",
    ''' and the others their code from 3 to 18. Anything unknown, such as "_" for no operator,
    ''' gives "".
    ''' </summary>
    Public Function EnzansiConvert(ByVal Id As Integer, ByVal Data As String) As String
        Dim i As Integer
        If Id = 1 Then
            If IsNumeric(Data) AndAlso CInt(Data) >= 1 AndAlso CInt(Data) <= UBound(EnzansiList) Then
                Return EnzansiList(CInt(Data))
            End If
            Return ""
        End If

        Select Case Data
            Case ":"
                Return "7"
            Case "!:"
                Return "8"
            Case "IN"
                Return "9"
            Case "NOT IN"
                Return "10"
        End Select
        ' Codes 7 to 10 repeat "=" and "!=", so the search takes the first, 1 or 2.
        For i = 1 To UBound(EnzansiList)
            If EnzansiList(i).Equals(Data) Then
                Return CStr(i)
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Checks a key search condition (KSearchId) before it joins an expression. Every piece between
    ''' the condition delimiters must hold an operator after its [item], as
    ''' ChangeDimensionCondition3 finds it. A valid condition is returned unchanged; an empty or
    ''' invalid one gives "", and callers then leave it out.
    ''' </summary>
    Public Function DimensionConditionCheck(ByVal Data As String) As String
        Dim piece As String
        If Data Is Nothing OrElse Data.Length = 0 Then Return ""
        For Each piece In Split(Data, GetSystemCondDelmit())
            ' A piece starting with ":" is the end of a range and has no operator of its own.
            If piece.Length <> 0 AndAlso Not piece.StartsWith(":") Then
                If InStr(piece, "[") = 0 OrElse ChangeDimensionCondition3(piece) <= 1 Then
                    Return ""
                End If
            End If
        Next
        Return Data
    End Function

    ''' <summary>
    ''' One condition of SearchCalDisplayConvert, "[name]op value", with its operator shown as
    ''' ChangeOperator2 shows it and a space on each side, as ChangeDimensionCondition2 does for
    ''' each segment: "[Region]!=5" gives "[Region] &lt;&gt; 5". A range keeps its from and to
    ''' values, which the caller joins with ":". A condition without an operator is returned
    ''' unchanged.
    ''' </summary>
    Public Function ChangeDimensionCondition2Ex(ByVal v As String) As String
        Dim ord As Integer
        Dim op As Integer
        Dim ope As String

        ' Operators count only before the first quote, else before "auto", else up to two
        ' characters after the first "]".
        ord = InStr(v, """")
        If ord = 0 Then
            ord = InStr(v, "auto")
            If ord = 0 Then
                ord = InStr(v, "]")
                ord = ord + 3
            End If
        End If

        ' Longer operators come first, so "!*=*" is never read as "*=*", "!=" or "=".
        For Each ope In New String() {"!*=*", "!=*", "!*=", "*=*", "=*", "*=", "!=", ">=", "<=", "=", ">", "<", "!?", "?"}
            op = InStr(v, ope)
            If op > 0 And op < ord Then
                Return Strings.Left(v, op - 1) & " " & ChangeOperator2(ope) & " " & Strings.Mid(v, op + ope.Length)
            End If
        Next
        Return v
    End Function

    ''' <summary>
    ''' Shows the value markers of a displayed condition the way the condition dialogs show them:
    ''' the NULL marker becomes the document's NULL display text, and the pattern, link, column,
    ''' subquery and SQL NULL markers are dropped.
    ''' </summary>
    Public Function SearchTypeDisplayConvert(ByVal Data As String, ByVal doc As Document) As String
        Dim marker As String
        If Data.Length = 0 Then Return Data
        If InStr(Data, "/@*null*-/") <> 0 Then
            Data = Replace(Data, "/@*null*-/", doc.GetNullDispReplace(), 1, -1, CompareMethod.Text)
        End If
        For Each marker In New String() {"/@*ptn*-/", "/@*lnk*-/", "/@*column*-/", "/@*subquery*-/", "/@*subqueryany*-/", "/@*subqueryall*-/", "/@*sqlnull*-/"}
            If InStr(Data, marker) <> 0 Then
                Data = Replace(Data, marker, "", 1, -1, CompareMethod.Text)
            End If
        Next
        Return Data
    End Function

    ''' <summary>
    ''' Display text of the narrowing (key search) conditions of doc, the ones
    ''' Document.GetShiborikomeSearchDataList lists: each item's valid KSearchId shown through
    ''' SearchCalDisplayConvert, items joined with AND. Id (0 list, 1 cross-tab) and Sid (0 sheet,
    ''' 1 condition text) do not change the text. No narrowing gives "".
    ''' </summary>
    Public Function GetKensakuShiki(ByVal Id As Integer, ByVal Sid As Integer, ByVal doc As Document) As String
        Dim row As Object
        Dim d() As String
        Dim cond As String
        Dim parts As New ArrayList

        For Each row In doc.GetShiborikomeSearchDataList()
            d = Split(CStr(row), GetSystemCondDelmit())
            If d(0).Equals("FIELD") Then
                cond = DimensionConditionCheck(doc.GetKSearchId2(CInt(d(2))))
                If cond.Length <> 0 Then
                    parts.Add(SearchCalDisplayConvert(cond, doc, 0, ""))
                End If
            End If
        Next

        If parts.Count = 1 Then Return CStr(parts(0))
        For i As Integer = 0 To parts.Count - 1
            parts(i) = "(" & CStr(parts(i)) & ")"
        Next
        Return Join(parts.ToArray(), " AND ")
    End Function
#End Region

#Region "カスタムドキュメント"
    ''' <summary>
    ''' Takes the add-in's own custom document properties (names starting with "Drsum", "Dsm" or
    ''' "_Assembly") off the active workbook and keeps them in CusTomList as name and value pairs,
    ''' so a copy saved now holds none of them. CustomDocumentLoad puts them back. The workbook's
    ''' Saved flag is kept as it was.
    ''' </summary>
    Public Sub CustomDocumentSave()
        Dim CustomProperty As Microsoft.Office.Core.DocumentProperty
        Dim names As New ArrayList
        Dim bSavedFlag As Boolean
        Dim i As Integer

        bSavedFlag = AppClass.Saved
        CusTomList.Clear()
        For Each CustomProperty In AppClass.ThisApplication.ActiveWorkbook.CustomDocumentProperties
            If LCase(CustomProperty.Name).StartsWith("drsum") Or LCase(CustomProperty.Name).StartsWith("dsm") Or _
               LCase(CustomProperty.Name).StartsWith("_assembly") Then
                names.Add(CustomProperty.Name)
                CusTomList.Add(CustomProperty.Name)
                CusTomList.Add(CStr(CustomProperty.Value))
            End If
        Next
        ' Deleted after the walk, so the collection is not changed while it is read.
        For i = 0 To names.Count - 1
            DeleteCustomDocument(CStr(names(i)))
        Next
        AppClass.Saved = bSavedFlag
    End Sub
#End Region

#Region "パスワード"
    ''' <summary>
    ''' Encodes a typed password into the form the server and the saved server list carry
    ''' (RS_PWD, RS_OLDPWD, RS_NEWPWD, cSub.PassWord, field 5 of a ServerSetting entry). The UTF-8
    ''' text is padded with NUL characters to a multiple of eight bytes, encrypted with
    ''' DrSumRSEncryption.EncryptString (DES, ECB, key PASSWORD_KEY) and returned as Base64, which
    ''' holds no comma or line break. The same password always gives the same text, so a saved one
    ''' is sent again as it is. An empty password gives "". Callers pass Id 0.
    ''' </summary>
    Public Function PassWordEncryption2(ByVal Id As Integer, ByVal Data As String) As String
        Dim pad As Integer
        pad = (8 - System.Text.Encoding.UTF8.GetByteCount(Data) Mod 8) Mod 8
        Return DrSumRSEncryption.EncryptString(Data & New String(Chr(0), pad), PASSWORD_KEY)
    End Function

    ''' <summary>
    ''' Encodes a PDF password of the view parameters (PdfUpwd, PdfSpwd) for the server, in the same
    ''' form as PassWordEncryption2. Callers pass Id 0.
    ''' </summary>
    Public Function PassWordEncryption3(ByVal Id As Integer, ByVal Data As String) As String
        Return PassWordEncryption2(Id, Data)
    End Function
#End Region

End Class
