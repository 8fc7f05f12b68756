' Builds a filter expression from each dimension's key and default conditions, the stored
' calculation conditions and the import search. The two functions differ only in which dimension
' they leave out. Each condition value becomes a numbered placeholder $[n]$ in the expression text
' and is recorded as a $[n]=value entry in a key list. Key and default parts are gathered
' separately and joined, then the calculation part is put in front and the import part behind. The
' returned string is the expression, a tab plus the system delimiter, and the key list.
Imports VB = Microsoft.VisualBasic

Partial Public Class Document

    ''' <summary>
    ''' When para is 1, one dimension is skipped: GJigenId(index) when id is 1, or RJigenId(index)
    ''' for any other id. With any other para value every dimension with an id is used.
    ''' </summary>
    Public Function GetShiborikomiJigen(ByVal [id] As Integer, ByVal index As Integer, ByVal para As Integer) As String
        Dim resShiboriArr As New ArrayList

        Dim decimalPos As Integer
        Dim unitPos As Integer
        Dim flgOutSum As Boolean

        resShiboriArr.Clear()
        Dim Ret As String
        Dim dimid As Integer
        Dim kgflg As Boolean
        Dim NWk As String
        Dim DimSeq As Integer
        ' This delimiter separates entries in the key lists, and a tab followed by it separates
        ' the parts of the returned string and of the strings returned by
        ' SearchCalConditionConvertLink.
        NWk = AppClass.cSub.GetSystemCondDelmit()

        Dim j As Integer
        Dim resSearch As String
        Dim resSearchWk As String
        Dim inportKWk As String
        Dim inportKey As String
        Dim inportData As String

        resSearch = ""
        inportKey = ""
        ' Key placeholders are numbered from 65 and default placeholders from 1, using two
        ' independent counters. decimalPos carries on into the calculation and import conversions
        ' below.
        decimalPos = 65
        resSearchWk = ""
        inportData = ""
        unitPos = 1
        flgOutSum = False

        Dim lstSet As Integer
        lstSet = 0

        ' The range covers the plain dimensions plus the custom and pattern SQL function entries.
        ' A position for which GetJigenIdEx returns -1 is skipped.
        For DimSeq = lstSet To dispinfo.DJigenSuu + GetSqlFunctionCustomCount() + GetSqlFunctionPatternCount() - 1

            dimid = GetJigenIdEx(DimSeq)
            If dimid <> -1 Then
                kgflg = False
                ' kgflg excludes the chosen dimension from both its key condition and its default
                ' condition, not just one of them.
                If para = 1 Then
                    If id = 1 Then
                        If dimid = dispinfo.GJigenId(index) Then
                            kgflg = True
                        End If
                    Else
                        If dimid = dispinfo.RJigenId(index) Then
                            kgflg = True
                        End If
                    End If
                End If
                If Not kgflg Then
                    inportKWk = GetKSearchId2(dimid)

                    ' An empty result after the check means the dimension adds no key condition.
                    ' Its default condition is still considered below.
                    inportKWk = AppClass.cSub.DimensionConditionCheck(inportKWk)
                    If inportKWk.Length <> 0 Then
                        ' Key conditions are added only when ShiboriCtl is 0 or 2. With other
                        ' values only default conditions reach the expression.
                        If dispinfo.ShiboriCtl = 0 Or dispinfo.ShiboriCtl = 2 Then
                            If flgOutSum Then
                                If resSearch.Length <> 0 Then
                                    resSearch += "&"
                                End If
                                resSearch += "("
                                resSearch += SearchConditionConvert(inportKWk, dimid)
                                resSearch += ")"
                            Else
                                If resSearch.Length <> 0 Then
                                    resSearch += "&"
                                    ' The delimiter goes in only when an earlier dimension already
                                    ' wrote something, so the key list never starts with a
                                    ' delimiter.
                                    inportKey += NWk
                                End If
                                ' For example, elements "a" and "|b" with decimalPos 65 append
                                ' "($[65]$|$[66]$)" to the text and "$[65]$=a", delimiter,
                                ' "$[66]$=b" to the key list, leaving decimalPos at 67.
                                resShiboriArr = SearchConditionConvertArry(inportKWk, dimid)
                                resSearch += "("
                                For j = 0 To resShiboriArr.Count - 1
                                    If j = 0 Then
                                        resSearch += "$[" & decimalPos & "]$"
                                        inportKey = (inportKey & "$[" & decimalPos & "]$=") + resShiboriArr(j)
                                    Else
                                        ' After the first element, each element's first character
                                        ' is copied into the expression between placeholders and
                                        ' only the rest of it becomes the stored value.
                                        resSearch += VB.Left(resShiboriArr(j), 1)
                                        resSearch += "$[" & decimalPos & "]$"
                                        inportKey += NWk
                                        inportKey += "$[" & decimalPos & "]$" & "=" & VB.Mid(resShiboriArr(j), 2)
                                    End If
                                    decimalPos += 1
                                Next
                                resSearch += ")"
                            End If
                        End If
                    End If

                    If GetDSearchId2(dimid).Length <> 0 Then
                        ' The default condition is compared with the checked key condition,
                        ' not the raw one. An equal default condition is not added a second
                        ' time when the key condition was added.
                        If Not GetDSearchId2(dimid).Equals(inportKWk) _
                                OrElse Not (dispinfo.ShiboriCtl = 0 Or dispinfo.ShiboriCtl = 2) Then
                            If flgOutSum Then
                                If resSearchWk.Length <> 0 Then
                                    resSearchWk += "&"
                                End If
                                resSearchWk += "("
                                resSearchWk += SearchConditionConvert(GetDSearchId2(dimid), dimid)
                                resSearchWk += ")"
                            Else
                                ' This mirrors the key-condition block, but writes to the separate
                                ' default text and list and numbers with unitPos.
                                If resSearchWk.Length <> 0 Then
                                    resSearchWk += "&"
                                    inportData += NWk
                                End If
                                resShiboriArr = SearchConditionConvertArry(GetDSearchId2(dimid), dimid)
                                resSearchWk += "("
                                For j = 0 To resShiboriArr.Count - 1
                                    If j = 0 Then
                                        resSearchWk += "$[" & unitPos & "]$"
                                        inportData = (inportData & "$[" & unitPos & "]$=") + resShiboriArr(j)
                                    Else
                                        resSearchWk += VB.Left(resShiboriArr(j), 1)
                                        resSearchWk += "$[" & unitPos & "]$"
                                        inportData += NWk
                                        inportData += "$[" & unitPos & "]$" & "=" & VB.Mid(resShiboriArr(j), 2)
                                    End If
                                    unitPos += 1
                                Next
                                resSearchWk += ")"
                            End If

                        End If
                    End If
                End If
            End If
        Next

        ' When both parts exist the result is "(key)&(default)" and the key list keeps key entries
        ' before default entries. If only defaults exist they replace the empty key part.
        If resSearchWk.Length <> 0 Then
            If resSearch.Length <> 0 Then
                resSearch = "(" & resSearch & ")&(" & resSearchWk & ")"
                inportKey += NWk & inportData
            Else
                resSearch = resSearchWk
                inportKey = inportData
            End If
        End If

        Dim resSearchWk2 As String
        Dim inportDWk2 As String
        Dim resInportWk As String
        Dim inportDWk As String
        inportDWk2 = ""
        inportDWk = ""
        ' The returned string is split on tab plus delimiter into the expression text, its key
        ' entries and the next free placeholder number. The last must parse as an integer for
        ' CInt.
        resSearchWk2 = SearchCalConditionConvertLink(GetSearchConditionData(), decimalPos, 1)
        Dim abc() As String
        abc = Split(resSearchWk2, vbTab & NWk)
        resSearchWk2 = abc(0)
        inportDWk2 = abc(1)
        ' Taking over the returned counter lets the import search placeholders continue after the
        ' calculation ones.
        decimalPos = CInt(abc(2))

        ' The import search is converted with mode 0 and only its text and key entries are used.
        ' Its returned counter is ignored.
        resInportWk = SearchCalConditionConvertLink(dispinfo.InportSearch, decimalPos, 0)
        abc = Split(resInportWk, vbTab & NWk)
        resInportWk = abc(0)
        inportDWk = abc(1)

        If resSearchWk2.Length <> 0 Then
            If resSearch.Length <> 0 Then
                If resInportWk.Length <> 0 Then
                    Ret = "(" & resSearchWk2 & ")&"
                    resSearch = Ret & "(" & resSearch & ")&(" & resInportWk & ")"
                    inportKey = inportDWk2 & NWk & inportKey & NWk & inportDWk
                Else
                    Ret = "(" & resSearchWk2 & ")&"
                    resSearch = Ret & "(" & resSearch & ")"
                    inportKey = inportDWk2 & NWk & inportKey
                End If
            ElseIf resInportWk.Length <> 0 Then
                Ret = "(" & resSearchWk2 & ")&"
                resSearch = Ret & "(" & resInportWk & ")"
                inportKey = inportDWk2 & NWk & inportDWk
            Else
                resSearch = resSearchWk2
                inportKey = inportDWk2
            End If
        ElseIf resInportWk.Length <> 0 Then
            If resSearch.Length <> 0 Then
                Ret = "(" & resSearch & ")&"
                resSearch = Ret & "(" & resInportWk & ")"
                inportKey = inportKey & NWk & inportDWk
            Else
                resSearch = resInportWk
                inportKey = inportDWk
            End If
        End If

        If Not flgOutSum Then
            ' Callers get both halves in one string and can split on tab plus delimiter to
            ' separate the placeholder expression from its values.
            resSearch = resSearch & vbTab & NWk & inportKey
        End If

        Return resSearch
    End Function


    ''' <summary>
    ''' Builds the same expression and key list as GetShiborikomiJigen, but the only dimension left
    ''' out is the one whose id equals CId.
    ''' </summary>
    Public Function GetShiborikomiJigen2(ByVal CId As Integer) As String
        Dim resShiboriArr As New ArrayList
        Dim decimalPos As Integer
        Dim unitPos As Integer
        Dim flgOutSum As Boolean

        resShiboriArr.Clear()
        Dim Ret As String
        Dim dimid As Integer
        Dim NWk As String
        NWk = AppClass.cSub.GetSystemCondDelmit()
        Dim DimSeq As Integer
        Dim j As Integer
        Dim resSearch As String
        Dim resSearchWk As String
        Dim inportKWk As String
        Dim inportKey As String
        Dim inportData As String

        resSearch = ""
        inportKey = ""
        decimalPos = 65
        resSearchWk = ""
        inportData = ""
        unitPos = 1
        flgOutSum = False

        Dim lstSet As Integer
        lstSet = 0

        For DimSeq = lstSet To dispinfo.DJigenSuu + GetSqlFunctionCustomCount() + GetSqlFunctionPatternCount() - 1

            dimid = GetJigenIdEx(DimSeq)
            ' Passing a CId that matches no dimension id leaves every dimension in, just as
            ' GetShiborikomiJigen does when para is not 1.
            If dimid <> -1 AndAlso dimid <> CId Then
                inportKWk = GetKSearchId2(dimid)

                inportKWk = AppClass.cSub.DimensionConditionCheck(inportKWk)
                If inportKWk.Length <> 0 Then
                    If dispinfo.ShiboriCtl = 0 Or dispinfo.ShiboriCtl = 2 Then
                        If flgOutSum Then
                            If resSearch.Length <> 0 Then
                                resSearch += "&"
                            End If
                            resSearch += "("
                            resSearch += SearchConditionConvert(inportKWk, dimid)
                            resSearch += ")"
                        Else
                            ' Entries are appended as in GetShiborikomiJigen: the delimiter goes
                            ' in only after earlier text, and decimalPos advances once for each
                            ' element.
                            If resSearch.Length <> 0 Then
                                resSearch += "&"
                                inportKey += NWk
                            End If
                            resShiboriArr = SearchConditionConvertArry(inportKWk, dimid)
                            resSearch += "("
                            For j = 0 To resShiboriArr.Count - 1
                                If j = 0 Then
                                    resSearch += "$[" & decimalPos & "]$"
                                    inportKey = (inportKey & "$[" & decimalPos & "]$=") + resShiboriArr(j)
                                Else
                                    resSearch += VB.Left(resShiboriArr(j), 1)
                                    resSearch += "$[" & decimalPos & "]$"
                                    inportKey += NWk
                                    inportKey += "$[" & decimalPos & "]$" & "=" & VB.Mid(resShiboriArr(j), 2)
                                End If
                                decimalPos += 1
                            Next
                            resSearch += ")"
                        End If
                    End If
                End If

                If GetDSearchId2(dimid).Length <> 0 Then
                    ' As in GetShiborikomiJigen, a default equal to the checked key condition is
                    ' skipped only while key conditions are enabled by ShiboriCtl 0 or 2.
                    If Not GetDSearchId2(dimid).Equals(inportKWk) _
                            OrElse Not (dispinfo.ShiboriCtl = 0 Or dispinfo.ShiboriCtl = 2) Then
                        If flgOutSum Then
                            If resSearchWk.Length <> 0 Then
                                resSearchWk += "&"
                            End If
                            resSearchWk += "("
                            resSearchWk += SearchConditionConvert(GetDSearchId2(dimid), dimid)
                            resSearchWk += ")"
                        Else
                            If resSearchWk.Length <> 0 Then
                                resSearchWk += "&"
                                inportData += NWk
                            End If
                            resShiboriArr = SearchConditionConvertArry(GetDSearchId2(dimid), dimid)
                            resSearchWk += "("
                            For j = 0 To resShiboriArr.Count - 1
                                If j = 0 Then
                                    resSearchWk += "$[" & unitPos & "]$"
                                    inportData = (inportData & "$[" & unitPos & "]$=") + resShiboriArr(j)
                                Else
                                    resSearchWk += VB.Left(resShiboriArr(j), 1)
                                    resSearchWk += "$[" & unitPos & "]$"
                                    inportData += NWk
                                    inportData += "$[" & unitPos & "]$" & "=" & VB.Mid(resShiboriArr(j), 2)
                                End If
                                unitPos += 1
                            Next
                            resSearchWk += ")"
                        End If

                    End If
                End If
            End If
        Next

        ' Merging and ordering of the key and default parts here match GetShiborikomiJigen
        ' exactly.
        If resSearchWk.Length <> 0 Then
            If resSearch.Length <> 0 Then
                resSearch = "(" & resSearch & ")&(" & resSearchWk & ")"
                inportKey += NWk & inportData
            Else
                resSearch = resSearchWk
                inportKey = inportData
            End If
        End If

        Dim resSearchWk2 As String
        Dim inportDWk2 As String
        Dim resInportWk As String
        Dim inportDWk As String
        inportDWk2 = ""
        inportDWk = ""
        ' The calculation conditions start numbering at the decimalPos left by this method's key
        ' conditions, so excluding a different dimension can shift their numbers.
        resSearchWk2 = SearchCalConditionConvertLink(GetSearchConditionData(), decimalPos, 1)
        Dim abc() As String
        abc = Split(resSearchWk2, vbTab & NWk)
        resSearchWk2 = abc(0)
        inportDWk2 = abc(1)
        decimalPos = CInt(abc(2))

        resInportWk = SearchCalConditionConvertLink(dispinfo.InportSearch, decimalPos, 0)
        abc = Split(resInportWk, vbTab & NWk)
        resInportWk = abc(0)
        inportDWk = abc(1)

        ' The same calculation, dimension, import ordering as the first function, with key entries
        ' kept in the same order as the parts.
        If resSearchWk2.Length <> 0 Then
            If resSearch.Length <> 0 Then
                If resInportWk.Length <> 0 Then
                    Ret = "(" & resSearchWk2 & ")&"
                    resSearch = Ret & "(" & resSearch & ")&(" & resInportWk & ")"
                    inportKey = inportDWk2 & NWk & inportKey & NWk & inportDWk
                Else
                    Ret = "(" & resSearchWk2 & ")&"
                    resSearch = Ret & "(" & resSearch & ")"
                    inportKey = inportDWk2 & NWk & inportKey
                End If
            ElseIf resInportWk.Length <> 0 Then
                Ret = "(" & resSearchWk2 & ")&"
                resSearch = Ret & "(" & resInportWk & ")"
                inportKey = inportDWk2 & NWk & inportDWk
            Else
                resSearch = resSearchWk2
                inportKey = inportDWk2
            End If
        ElseIf resInportWk.Length <> 0 Then
            If resSearch.Length <> 0 Then
                Ret = "(" & resSearch & ")&"
                resSearch = Ret & "(" & resInportWk & ")"
                inportKey = inportKey & NWk & inportDWk
            Else
                resSearch = resInportWk
                inportKey = inportDWk
            End If
        End If

        If Not flgOutSum Then
            ' The tab plus delimiter written here is the same separator used to split this result
            ' back into expression and key list.
            resSearch = resSearch & vbTab & NWk & inportKey
        End If

        Return resSearch
    End Function

End Class
