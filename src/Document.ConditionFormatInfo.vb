' Turns a stored search-condition string into a nested, parenthesized expression and, optionally,
' a list of numbered link entries; it also holds the Document accessors for the output range,
' per-item relation counts, conditional-format slots and summary settings. Every member works on
' the shared dispinfo state. Most setters call SetDocumentSavedEx(True) after writing it.
' SetFileId and SetJigenRelationSuu write without that call. MultiRunStartParameterUpdate and
' MultiConvertDispCells are inverses: one turns an "A1:B2" style address into a start cell plus
' row and column counts, and the other rebuilds that address from them.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel


Partial Public Class Document
    Implements IDisposable


    ''' <summary>
    ''' Splits Data on the system delimiter and rewrites each entry in order, using the state
    ''' carried across the loop (GroupMode, LastLevel, CondNo, AllCond, LinkStr, LNo). It returns
    ''' three tab-separated fields: the joined expression, then Delimit plus the link list, then
    ''' Delimit plus the next unused link number, so a caller can continue numbering in a later
    ''' call.
    ''' </summary>
    Public Function SearchCalConditionConvertLink(ByVal Data As String, ByVal LNo As Integer, ByVal Sid As Integer) As String
        Dim ParenStr As String
        Dim CondNo As Integer
        Dim AllCond As String
        Dim CurLevel, PrevLevel As Integer
        Dim OpStr As String
        Dim StarCnt As Integer
        Dim Changed As Boolean
        Dim MaskSt As String
        Dim i, ItemId, j As Integer
        Dim Delimit, Delimit2 As String
        Dim k As Integer
        Dim LinkStr, Work, Result As String
        Dim Level, LastLevel, Pos As Integer
        Dim Cond As String
        Dim Conds() As String
        Dim GroupMode As Integer = 0
        Dim Parts() As String
        ' Sid 10 to 19 maps to SidMode 0 to 9, and Sid of 10 or more selects the summary mask list
        ' further down; for example Sid 11 gives SidMode 1 with SumCondSettingMaskEx.
        Dim SidMode As Integer = Sid
        If SidMode > 9 Then
            SidMode = SidMode - 10
        End If
        AllCond = ""
        LastLevel = 0
        Result = ""
        LinkStr = ""
        Dim Cnt As Integer
        Dim Masked As Boolean = False
        Delimit = AppClass.cSub.GetSystemCondDelmit()
        ' Delimit2 is Delimit with a colon inserted after its second character; it separates the
        ' value pieces inside one condition and is removed once they are rebuilt.
        Delimit2 = VBStrings.Left(Delimit, 2) & ":"
        Delimit2 &= VBStrings.Mid(Delimit, 3)
        MaskSt = AppClass.cSub.GetSystemCondMaskSt()
        If Data.Length <> 0 Then
            CondNo = 1
            Conds = Split(Data, Delimit)
            For i = 0 To UBound(Conds)
                StarCnt = 0
                Cond = Conds(i)
                ' Entries containing MaskSt become empty output, leave GroupMode untouched and do
                ' not advance CondNo.
                If VBStrings.InStr(Cond, MaskSt) = 0 Then
                    ' A trailing "*" opens a group (mode 1) or continues an open one (mode 2); a
                    ' trailing "@" closes the open group (mode 3) or, with none open, makes a
                    ' one-entry group (mode 4); no marker resets to 0.
                    If VBStrings.Right(Cond, 1).Equals("*") Or VBStrings.Right(Cond, 1).Equals("@") Then
                        If VBStrings.Right(Cond, 1).Equals("@") Then
                            If GroupMode = 0 Then
                                GroupMode = 4
                            Else
                                GroupMode = 3
                            End If
                        ElseIf GroupMode = 0 Then
                            GroupMode = 1
                        Else
                            GroupMode = 2
                        End If
                        Cond = VBStrings.Left(Cond, Cond.Length - 1)
                    Else
                        GroupMode = 0
                    End If
                    OpStr = ""
                    If VBStrings.Left(Cond, 1).Equals("&") Or VBStrings.Left(Cond, 1).Equals("|") Then
                        ' The operator is kept only once earlier entries produced output, so the
                        ' first visible condition never starts with "&" or "|".
                        If AllCond.Length <> 0 Then
                            OpStr = VBStrings.Left(Cond, 1)
                        End If
                        ' Each "*" after the operator adds one extra bracket level, used by the
                        ' nesting logic below.
                        If VBStrings.Mid(Cond, 2, 1).Equals("*") Then
                            StarCnt = 1
                            Do While VBStrings.Mid(Cond, 2 + StarCnt, 1).Equals("*")
                                StarCnt += 1
                            Loop
                            Cond = VBStrings.Mid(Cond, 2 + StarCnt)
                        Else
                            Cond = VBStrings.Mid(Cond, 2)
                        End If
                    End If
                    ' A one-digit level sits before "[" and a two-digit one otherwise; for
                    ' "2[15]=x" Level is 2, ItemId is 15 and Cond becomes "[15]=x", and for
                    ' "12[15]=x" Level is 12.
                    If VBStrings.Mid(Cond, 2, 1).Equals("[") Then
                        Level = CInt(VBStrings.Left(Cond, 1))
                        ItemId = CInt(VBStrings.Mid(Cond, 3, VBStrings.InStr(Cond, "]") - 3))
                        Cond = VBStrings.Mid(Cond, 2)
                    Else
                        Level = CInt(VBStrings.Left(Cond, 2))
                        ItemId = CInt(VBStrings.Mid(Cond, 4, VBStrings.InStr(Cond, "]") - 4))
                        Cond = VBStrings.Mid(Cond, 3)
                    End If
                    ' For string items every quoted piece is rebuilt with embedded quotes doubled;
                    ' the loop stops one short of the end because the last character is taken as
                    ' the closing quote.
                    If GetJigenKata2(ItemId).Equals("CHAR") Or GetJigenKata2(ItemId).Equals("VARCHAR") Then
                        Cond = Replace(Cond, "/@*sqlnull*-/", "", 1, -1, CompareMethod.Text)
                        Parts = Split(Cond, Delimit2)
                        For k = 0 To UBound(Parts)
                            Pos = VBStrings.InStr(Parts(k), """")
                            If Pos <> 0 Then
                                Work = Parts(k)
                                Cond = ""
                                ' For a piece like a="x"y", Pos is 3 and characters 4 to 6 give
                                ' x""y, so the piece becomes a="x""y".
                                For j = Pos + 1 To Work.Length - 1
                                    Result = VBStrings.Mid(Work, j, 1)
                                    If Result = """" Then
                                        Result &= """"
                                    End If
                                    Cond &= Result
                                Next
                                Cond = VBStrings.Mid(Work, 1, Pos - 1) & """" & Cond & """"
                                Parts(k) = Cond
                            End If
                        Next
                        Cond = Join(Parts, "")
                    ElseIf GetJigenKata2(ItemId).Equals("DATE") Or GetJigenKata2(ItemId).Equals("TIME") Or GetJigenKata2(ItemId).Equals("TIMESTAMP") Or GetJigenKata2(ItemId).Equals("INTERVAL") Then
                        Cond = Replace(Cond, "/@*sqlnull*-/", "", 1, -1, CompareMethod.Text)
                        Parts = Split(Cond, Delimit2)
                        For k = 0 To UBound(Parts)
                            Pos = AppClass.cSub.ChangeDimensionCondition3Ex(Parts(k))
                            Work = Parts(k)
                            If Pos > 1 AndAlso (Not VBStrings.Mid(Parts(k), Pos).Equals("""""") And Not VBStrings.Mid(Parts(k), Pos).Equals("/@*null*-/")) Then
                                Work = VBStrings.Left(Parts(k), Pos - 1)
                                Work &= """"
                                Work &= VBStrings.Mid(Parts(k), Pos)
                                Work &= """"
                            End If
                            ' A piece starting with ":" has the rest quoted instead; this replaces
                            ' any quoting done just above, because Work is rebuilt from the
                            ' original piece.
                            If VBStrings.Left(Parts(k), 1).Equals(":") Then
                                If VBStrings.Mid(Parts(k), 2).Equals("""""") Or VBStrings.Mid(Parts(k), 2).Equals("/@*null*-/") Then
                                    Work = Parts(k)
                                Else
                                    Work = VBStrings.Left(Parts(k), 1)
                                    Work &= """"
                                    Work &= VBStrings.Mid(Parts(k), 2)
                                    Work &= """"
                                End If
                            End If
                            Parts(k) = Work
                        Next
                        Cond = Join(Parts, "")
                    ElseIf VBStrings.InStr(Cond, "/@*sqlnull*-/") <> 0 Then
                        Cond = Replace(Cond, "/@*sqlnull*-/", "", 1, -1, CompareMethod.Text)
                        Parts = Split(Cond, Delimit2)
                        For k = 0 To UBound(Parts)
                            Pos = AppClass.cSub.ChangeDimensionCondition3Ex(Parts(k))
                            Work = Parts(k)
                            If Pos > 1 AndAlso (Not VBStrings.Mid(Parts(k), Pos).Equals("""""") And Not VBStrings.Mid(Parts(k), Pos).Equals("/@*null*-/")) Then
                                Work = VBStrings.Left(Parts(k), Pos - 1)
                                Work &= """"
                                Work &= VBStrings.Mid(Parts(k), Pos)
                                Work &= """"
                            End If
                            If VBStrings.Left(Parts(k), 1).Equals(":") Then
                                If VBStrings.Mid(Parts(k), 2).Equals("""""") Or VBStrings.Mid(Parts(k), 2).Equals("/@*null*-/") Then
                                    Work = Parts(k)
                                Else
                                    Work = VBStrings.Left(Parts(k), 1)
                                    Work &= """"
                                    Work &= VBStrings.Mid(Parts(k), 2)
                                    Work &= """"
                                End If
                            End If
                            Parts(k) = Work
                        Next
                        Cond = Join(Parts, "")
                    Else
                        Cond = Replace(Cond, Delimit2, "", 1, -1, CompareMethod.Text)
                    End If
                    ' A nonzero LNo switches on link mode: marker tags become operator codes after
                    ' the first "]", and the condition body moves into LinkStr under a numbered
                    ' placeholder.
                    If LNo <> 0 Then
                        If InStr(Cond, "/@*ptn*-/") <> 0 Then
                            ' Inside a group a pattern or link tag turns the first "]=" into an IN
                            ' form when it comes before the tag, and otherwise the first "]!="
                            ' into the negated form; outside a group only "??" is inserted after
                            ' "]".
                            If GroupMode <> 0 Then
                                Pos = InStr(Cond, "/@*ptn*-/")
                                j = InStr(Cond, "]=")
                                If Not (j = 0) And j < Pos Then
                                    Cond = Replace(Cond, "]=", "]??IN", 1, 1, CompareMethod.Text)
                                Else
                                    Cond = Replace(Cond, "]!=", "]??!IN", 1, 1, CompareMethod.Text)
                                End If
                            Else
                                Cond = Replace(Cond, "]", "]??", 1, 1, CompareMethod.Text)
                            End If
                            Cond = Replace(Cond, "/@*ptn*-/", "", 1, -1, CompareMethod.Text)
                        End If
                        If InStr(Cond, "/@*lnk*-/") <> 0 Then
                            If GroupMode <> 0 Then
                                Pos = InStr(Cond, "/@*lnk*-/")
                                j = InStr(Cond, "]=")
                                If Not (j = 0) And j < Pos Then
                                    Cond = Replace(Cond, "]=", "]??IN", 1, 1, CompareMethod.Text)
                                Else
                                    Cond = Replace(Cond, "]!=", "]??!IN", 1, 1, CompareMethod.Text)
                                End If
                            Else
                                Cond = Replace(Cond, "]", "]??", 1, 1, CompareMethod.Text)
                            End If
                            Cond = Replace(Cond, "/@*lnk*-/", "", 1, -1, CompareMethod.Text)
                        End If
                        ' Each subquery and column tag inserts its own code after the first "]"
                        ' and then disappears; the null tag only replaces its first occurrence
                        ' with NULL.
                        If InStr(Cond, "/@*subquery*-/") <> 0 Then
                            Cond = Replace(Cond, "]", "]?!?", 1, 1, CompareMethod.Text)
                            Cond = Replace(Cond, "/@*subquery*-/", "", 1, -1, CompareMethod.Text)
                        End If
                        If InStr(Cond, "/@*subqueryany*-/") <> 0 Then
                            Cond = Replace(Cond, "]", "]?!!?", 1, 1, CompareMethod.Text)
                            Cond = Replace(Cond, "/@*subqueryany*-/", "", 1, -1, CompareMethod.Text)
                        End If
                        If InStr(Cond, "/@*subqueryall*-/") <> 0 Then
                            Cond = Replace(Cond, "]", "]?!!!?", 1, 1, CompareMethod.Text)
                            Cond = Replace(Cond, "/@*subqueryall*-/", "", 1, -1, CompareMethod.Text)
                        End If
                        If InStr(Cond, "/@*column*-/") <> 0 Then
                            Cond = Replace(Cond, "]", "]?*?", 1, 1, CompareMethod.Text)
                            Cond = Replace(Cond, "/@*column*-/", "", 1, -1, CompareMethod.Text)
                        End If
                        If InStr(Cond, "/@*null*-/") <> 0 Then
                            Cond = Replace(Cond, "/@*null*-/", "NULL", 1, 1, CompareMethod.Text)
                        End If
                        ' Group members after the opener append operator and body to the opener's
                        ' link entry and leave no text in the expression.
                        If GroupMode > 1 And GroupMode < 4 Then
                            LinkStr = LinkStr & OpStr & Cond
                            Cond = ""
                        Else
                            If LinkStr.Length <> 0 Then
                                LinkStr &= Delimit
                            End If
                            ' With LNo 3 and Cond "[15]=x", LinkStr gains "$[3]$=[15]=x", the
                            ' expression keeps "$[3]$", and LNo moves to 4.
                            LinkStr = LinkStr & "$[" & CStr(LNo) & "]$=" & Cond
                            Cond = "$[" & CStr(LNo) & "]$"
                            LNo += 1
                        End If
                    End If
                    ' Mask numbers are matched with commas on both sides, so a list "2,5" becomes
                    ' ",2,5," and hides CondNo 5 but not 15.
                    If SidMode <> 0 AndAlso AppClass.cSub.SearchCondtionMaskPro = 0 Then
                        If Sid < 10 Then
                            If dispinfo.CondSettingMaskEx.Length <> 0 Then
                                Result = "," & dispinfo.CondSettingMaskEx & ","
                                If VBStrings.InStr(Result, "," & CStr(CondNo) & ",") <> 0 Then
                                    Cond = ""
                                    Masked = True
                                End If
                            End If
                        ElseIf dispinfo.SumCondSettingMaskEx.Length <> 0 Then
                            Result = "," & dispinfo.SumCondSettingMaskEx & ","
                            If VBStrings.InStr(Result, "," & CStr(CondNo) & ",") <> 0 Then
                                Cond = ""
                                Masked = True
                            End If
                        End If
                    End If
                    ' Group brackets are added after masking, so a hidden entry can leave "(" or
                    ' ")" behind; the cleanup pass after the loop removes those remains.
                    If GroupMode = 1 Or GroupMode = 4 Then
                        Cond = "(" & Cond
                    End If
                    If GroupMode = 3 Or GroupMode = 4 Then
                        Cond &= ")"
                    End If
                    CurLevel = Level
                    PrevLevel = LastLevel
                    ' Stars open extra brackets in front of the condition; at an equal level they
                    ' also close the same number before the operator, and after a drop in level
                    ' CurLevel is lowered by one so that one more ")" is emitted below.
                    If StarCnt <> 0 Then
                        If CurLevel <= PrevLevel Then
                            If PrevLevel <> 0 Then
                                ParenStr = ""
                                For Cnt = 0 To StarCnt - 1
                                    ParenStr &= "("
                                Next
                                Cond = ParenStr & Cond
                                If CurLevel = PrevLevel Then
                                    ParenStr = ""
                                    For Cnt = 0 To StarCnt - 1
                                        ParenStr &= ")"
                                    Next
                                    OpStr = ParenStr & OpStr
                                End If
                            End If
                            If CurLevel < PrevLevel Then
                                CurLevel -= 1
                            End If
                        ElseIf PrevLevel > CurLevel - StarCnt Then
                            For Cnt = 0 To PrevLevel - (CurLevel - StarCnt) - 1
                                Cond = "(" & Cond
                                OpStr = ")" & OpStr
                            Next
                        End If
                    End If
                    ' The level difference decides the brackets: going from level 1 to 3 with "&"
                    ' gives "&((" before the condition, and going from 3 to 1 gives "))&".
                    If CurLevel > PrevLevel Then
                        For k = PrevLevel To CurLevel - 1
                            Cond = "(" & Cond
                        Next
                        Cond = OpStr & Cond
                    ElseIf PrevLevel > CurLevel Then
                        Work = ""
                        For k = CurLevel To PrevLevel - 1
                            Work &= ")"
                        Next
                        Cond = Work & OpStr & Cond
                    ElseIf GroupMode <= 1 Or GroupMode = 4 Then
                        Cond = OpStr & Cond
                    End If
                    ' LastLevel takes the parsed level, not the CurLevel lowered by the star
                    ' handling.
                    LastLevel = Level
                    If GroupMode = 3 Or GroupMode = 4 Then
                        GroupMode = 0
                    End If
                    ' CondNo advances only outside an open group, so all members of a group share
                    ' one mask number.
                    If GroupMode = 0 Then
                        CondNo += 1
                    End If
                Else
                    Cond = ""
                End If
                Conds(i) = Cond
                ' AllCond only tracks whether anything has been output yet, for the
                ' leading-operator check.
                AllCond &= Cond
            Next
            Result = Join(Conds, "")
            ' Levels still open after the last entry are closed, for example "))" when LastLevel
            ' is 2.
            If LastLevel > 0 Then
                For k = 0 To LastLevel - 1
                    Result &= ")"
                Next
            End If
        End If
        ' When a condition was hidden, leftover operators and brackets are collapsed repeatedly
        ' until nothing changes; for example "A&(&B)" becomes "A&(B)".
        If SidMode <> 0 AndAlso Result.Length <> 0 AndAlso AppClass.cSub.SearchCondtionMaskPro = 0 Then
            If Masked Then
                Do
                    Changed = False
                    If InStr(Result, "(&)") <> 0 Then
                        Result = Replace(Result, "(&)", "", 1, -1, CompareMethod.Text)
                        Changed = True
                    End If
                    If InStr(Result, "(|)") <> 0 Then
                        Result = Replace(Result, "(|)", "", 1, -1, CompareMethod.Text)
                        Changed = True
                    End If
                    If InStr(Result, "&)") <> 0 Then
                        Result = Replace(Result, "&)", ")", 1, -1, CompareMethod.Text)
                        Changed = True
                    End If
                    If InStr(Result, "(&") <> 0 Then
                        Result = Replace(Result, "(&", "(", 1, -1, CompareMethod.Text)
                        Changed = True
                    End If
                    If InStr(Result, "|)") <> 0 Then
                        Result = Replace(Result, "|)", ")", 1, -1, CompareMethod.Text)
                        Changed = True
                    End If
                    If InStr(Result, "(|") <> 0 Then
                        Result = Replace(Result, "(|", "(", 1, -1, CompareMethod.Text)
                        Changed = True
                    End If
                    If InStr(Result, "&&") <> 0 Then
                        Result = Replace(Result, "&&", "&", 1, -1, CompareMethod.Text)
                        Changed = True
                    End If
                    If InStr(Result, "||") <> 0 Then
                        Result = Replace(Result, "||", "|", 1, -1, CompareMethod.Text)
                        Changed = True
                    End If
                    If InStr(Result, "()") <> 0 Then
                        Result = Replace(Result, "()", "", 1, -1, CompareMethod.Text)
                        Changed = True
                    End If
                Loop While Changed
                ' Only one leading and one trailing operator character is trimmed after the
                ' collapse loop.
                If VBStrings.Left(Result, 1).Equals("&") Then
                    Result = VBStrings.Mid(Result, 2)
                End If
                If VBStrings.Left(Result, 1).Equals("|") Then
                    Result = VBStrings.Mid(Result, 2)
                End If
                If VBStrings.Right(Result, 1).Equals("&") Then
                    Result = VBStrings.Left(Result, Result.Length - 1)
                End If
                If VBStrings.Right(Result, 1).Equals("|") Then
                    Result = VBStrings.Left(Result, Result.Length - 1)
                End If
            End If
        End If
        ' Mask numbers are read with the same comma format on both paths; the MaskPro = 1 path
        ' below runs only for SidMode 1, not for every nonzero SidMode.
        Cond = Result & vbTab & Delimit & LinkStr & vbTab & Delimit & CStr(LNo)
        ' In this mode masking is handed to SearchCalConditionMaskCheck on the first two fields,
        ' and the link counter is appended afterwards.
        If SidMode = 1 AndAlso AppClass.cSub.SearchCondtionMaskPro = 1 Then
            If Sid < 10 Then
                If dispinfo.CondSettingMaskEx.Length <> 0 Then
                    Cond = AppClass.cSub.SearchCalConditionMaskCheck(Result & vbTab & Delimit & LinkStr, dispinfo.CondSettingMaskEx)
                    Cond = Cond & vbTab & Delimit & CStr(LNo)
                End If
            ElseIf dispinfo.SumCondSettingMaskEx.Length <> 0 Then
                Cond = AppClass.cSub.SearchCalConditionMaskCheck(Result & vbTab & Delimit & LinkStr, dispinfo.SumCondSettingMaskEx)
                Cond = Cond & vbTab & Delimit & CStr(LNo)
            End If
        End If
        Return Cond
    End Function

    ''' <summary>
    ''' Applies a sheet name and an "A1:B2" style range to the start cell and size, then compares
    ''' the old and new values to decide whether the document is flagged.
    ''' </summary>
    Public Sub MultiRunStartParameterUpdate(ByVal name As String, ByVal cdata As String)
        Dim Pos As Integer
        Dim Addr() As String
        Dim Rng As Excel.Range
        Dim SavedFlag As Boolean = dispinfo.Saved
        Dim OldColumn, OldLow As Integer
        Dim OldKiten As String
        Dim OldName As String = dispinfo.SheetName
        OldKiten = dispinfo.SKiten
        OldLow = dispinfo.SizeLow
        OldColumn = dispinfo.SizeColumn
        Try
            If name.Length <> 0 Then
                dispinfo.SheetName = name
            End If
            If cdata.Length <> 0 Then
                Addr = Split(cdata, ":")
                ' For two addresses, rows count inclusively: "B2:D5" gives SizeLow 4 and a column
                ' count of 3. Only the row order is checked before anything is applied.
                If Addr.Length = 2 Then
                    Rng = AppClass.ThisApplication.ActiveSheet.Range(Addr(0))
                    Pos = Rng.Row
                    Rng = AppClass.ThisApplication.ActiveSheet.Range(Addr(1))
                    If Pos <= Rng.Row Then
                        dispinfo.SKiten = Addr(0)
                        Pos = Rng.Row - Pos
                        dispinfo.SizeLow = Pos + 1
                        ' The row count is capped at RowCountMax.
                        If dispinfo.SizeLow > AppClass.cSub.RowCountMax Then
                            dispinfo.SizeLow = AppClass.cSub.RowCountMax
                        End If
                        Rng = AppClass.ThisApplication.ActiveSheet.Range(Addr(0))
                        Pos = Rng.Column
                        Rng = AppClass.ThisApplication.ActiveSheet.Range(Addr(1))
                        Pos = Rng.Column - Pos
                        SetSizeColumn(Pos + 1)
                    End If
                Else
                    ' With any other number of parts only the first address is used, as the start
                    ' cell.
                    SetStartkiten(Addr(0))
                End If
            End If
        Catch ex As Exception
        End Try
        ' Exceptions such as an unreadable address are swallowed, but any values already set are
        ' still compared. Flags are set only when the document was not marked saved on entry, and
        ' only if at least one of the four values changed.
        If Not SavedFlag Then
            If Not OldName.Equals(dispinfo.SheetName) Then
                SetDocumentSavedEx(True)
                dispinfo.MultiSaved = True
            End If
            If Not OldKiten.Equals(dispinfo.SKiten) Then
                SetDocumentSavedEx(True)
                dispinfo.MultiSaved = True
            End If
            If OldLow <> dispinfo.SizeLow Then
                SetDocumentSavedEx(True)
                dispinfo.MultiSaved = True
            End If
            If OldColumn <> dispinfo.SizeColumn Then
                SetDocumentSavedEx(True)
                dispinfo.MultiSaved = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the range from the start cell and size. Cells is relative to the start cell, so
    ''' start B2 with size 4 by 3 gives D5 as the far corner.
    ''' </summary>
    Public Function MultiConvertDispCells() As String
        Dim Rng As Excel.Range
        Dim Addr As String
        Rng = AppClass.ThisApplication.ActiveSheet.Range(dispinfo.SKiten)
        ' RowAbsolute is False, so the row has no "$"; the column part follows Excel's default for
        ' the omitted argument.
        Addr = Rng.Address(False, , Excel.XlReferenceStyle.xlA1)
        Rng = Rng.Cells(dispinfo.SizeLow, dispinfo.SizeColumn)
        Addr = Addr & ":" & Rng.Address(False, , Excel.XlReferenceStyle.xlA1)
        Return Addr
    End Function

    Public Function GetFileId() As String
        Return dispinfo.FileId
    End Function
    ''' <summary>
    ''' Unlike most setters here, this one does not call SetDocumentSavedEx.
    ''' </summary>
    Public Sub SetFileId(ByVal Data As String)
        dispinfo.FileId = Data
    End Sub

    ''' <summary>
    ''' Looks up an item's relation count through one of four id lists chosen by id; the stored item
    ''' ids are 1-based, hence the "- 1". For id 3, ids of 1000 or more return -1.
    ''' </summary>
    Public Function GetJigenRelationSuu(ByVal id As Integer, ByVal pos As Integer) As Integer
        Dim Data As Integer = -1
        If id = 1 Then
            Data = dispinfo.JigenRelsuu(dispinfo.GJigenId(pos) - 1)
        ElseIf id = 2 Then
            Data = dispinfo.JigenRelsuu(dispinfo.RJigenId(pos) - 1)
        ElseIf id = 3 Then
            If dispinfo.SyuukeiId(pos) < 1000 Then
                Data = dispinfo.JigenRelsuu(dispinfo.SyuukeiId(pos) - 1)
            End If
        Else
            Data = dispinfo.JigenRelsuu(dispinfo.MaskItemIdList(pos) - 1)
        End If
        Return Data
    End Function

    ''' <summary>
    ''' Returns -1 for ids of 1000 or more, or when the lookup throws, for example for an index
    ''' outside the array.
    ''' </summary>
    Public Function GetJigenRelationSuu2(ByVal cid As Integer) As Integer
        Dim Data As Integer = -1
        If cid < 1000 Then
            Try
                Data = dispinfo.JigenRelsuu(cid - 1)
            Catch ex As Exception
            End Try
        End If
        Return Data
    End Function

    ''' <summary>
    ''' Writes the given value at cid - 1 with no range check and without calling
    ''' SetDocumentSavedEx.
    ''' </summary>
    Public Sub SetJigenRelationSuu(ByVal cid As Integer, ByVal null As Integer)
        dispinfo.JigenRelsuu(cid - 1) = null
    End Sub

    Public Function GetConditionFormatInfo(ByVal Pos As Integer) As CommonTypeDef.ConditionFormatInfo
        Return dispinfo.ConditionFormat(Pos)
    End Function
    ''' <summary>
    ''' Stores the slot and calls SetDocumentSavedEx(True); Pos is used as a 0-based index.
    ''' </summary>
    Public Sub SetConditionFormatInfo(ByVal Pos As Integer, ByVal Data As CommonTypeDef.ConditionFormatInfo)
        dispinfo.ConditionFormat(Pos) = Data
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Resets slots 0 to 15 to id 0 with empty strings, then calls SetDocumentSavedEx(True).
    ''' </summary>
    Public Sub InitConditionFormatInfo()
        Dim i As Integer
        For i = 0 To 15
            With dispinfo.ConditionFormat(i)
                .FormatId = 0
                .FormatCell = ""
                .FormatDataMain = ""
                .FormatDataSub = ""
            End With
        Next
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Hands off to ExcelApi, which receives the application object and this document together with
    ''' Cid.
    ''' </summary>
    Public Sub AddConditionFormatInfo(Cid As Integer)

        ExcelApi.AddConditionFormatInfo(AppClass, Me, Cid)
    End Sub

    ''' <summary>
    ''' Each of these summary and sort settings is stored in dispinfo, and its setter calls
    ''' SetDocumentSavedEx(True).
    ''' </summary>
    Public Sub SetMdiFirstSumMode(ByVal Data As Integer)
        dispinfo.MdiFirstSumMode = Data
        SetDocumentSavedEx(True)
    End Sub
    Public Function GetMdiFirstSumMode() As Integer
        Return dispinfo.MdiFirstSumMode
    End Function

    Public Sub SetMdiFirstSumSize(ByVal Data As Integer)

        dispinfo.MdiFirstSumSize = Data
        SetDocumentSavedEx(True)
    End Sub
    Public Function GetMdiFirstSumSize() As Integer
        Return dispinfo.MdiFirstSumSize
    End Function

    Public Sub SetMdiSortBase(ByVal Data As Integer)
        dispinfo.MdiSortBase = Data
        SetDocumentSavedEx(True)
    End Sub
    Public Function GetMdiSortBase() As Integer
        Return dispinfo.MdiSortBase
    End Function

    ''' <summary>
    ''' Returns the stored custom SQL function text as it is; this file has no matching setter.
    ''' </summary>
    Public Function GetSqlFunctionCustom() As String
        Return dispinfo.SqlFunctionCustom

    End Function


End Class
