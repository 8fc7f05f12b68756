' Two lists of SQL function entries are kept on dispinfo as delimited strings: SqlFunctionCustom
' and SqlFunctionPattern. Each string has the form "count*@/-*entry*@/-*entry…", and each entry is
' tab-separated with a numeric id first and a name second. No parsed form is cached, so every
' reader splits the string again on each call, and every writer rebuilds or replaces the whole
' string. The add methods draw new ids from the highest id found in both lists, so ids stay unique
' across the two. The add and delete methods also reset search slots 1 to 3 for the affected id
' through SetSqlSearchId.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel


Imports stdole

Imports System.Management


Partial Public Class Document : Implements IDisposable

#Region "----- MODIFIED FOR Function Operator -----"

    ''' <summary>
    ''' Returns the count header, not the number of segments actually present, so a header that is
    ''' out of step with the entries is passed through as it is.
    ''' </summary>
    Public Function GetSqlFunctionCustomCount() As Integer
        Dim Buff As String
        Dim SqlSearchItem() As String

        GetSqlFunctionCustomCount = 0
        Buff = dispinfo.SqlFunctionCustom
        ' An empty store means no entries, and the method exits before Split, because CInt would
        ' fail on the empty first segment.
        If dispinfo.SqlFunctionCustom.Length = 0 Then Exit Function

        SqlSearchItem = Split(Buff, "*@/-*")
        GetSqlFunctionCustomCount = CInt(SqlSearchItem(0))

    End Function

    ''' <summary>
    ''' Finds an entry by numeric id and returns its second tab field (the name), or "" if the store
    ''' is empty, the count is 0 or no entry matches.
    ''' </summary>
    Public Function GetSqlFunctionCustomItemName(ItemId As Integer) As String
        Dim Buff As String
        Dim SqlSearchItem() As String
        Dim SqlSearchItemLine() As String
        Dim I As Integer

        GetSqlFunctionCustomItemName = ""

        Buff = dispinfo.SqlFunctionCustom
        If dispinfo.SqlFunctionCustom.Length = 0 Then Exit Function

        SqlSearchItem = Split(Buff, "*@/-*")
        If CInt(SqlSearchItem(0)) = 0 Then Exit Function

        For I = 1 To CInt(SqlSearchItem(0))
            ' Only the first count entries are scanned, starting at segment 1, because segment 0
            ' is the count header.
            SqlSearchItemLine = Split(SqlSearchItem(I), vbTab)
            If ItemId = CInt(SqlSearchItemLine(0)) Then
                GetSqlFunctionCustomItemName = SqlSearchItemLine(1)
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Same lookup as the name getter, but returns the whole tab-separated entry unchanged,
    ''' including its id.
    ''' </summary>
    Public Function GetSqlFunctionCustomData(ItemId As Integer) As String
        Dim Buff As String
        Dim SqlSearchItem() As String
        Dim SqlSearchItemLine() As String
        Dim I As Integer

        GetSqlFunctionCustomData = ""

        Buff = dispinfo.SqlFunctionCustom
        If dispinfo.SqlFunctionCustom.Length = 0 Then Exit Function

        SqlSearchItem = Split(Buff, "*@/-*")
        If CInt(SqlSearchItem(0)) = 0 Then Exit Function

        For I = 1 To CInt(SqlSearchItem(0))
            SqlSearchItemLine = Split(SqlSearchItem(I), vbTab)
            If ItemId = CInt(SqlSearchItemLine(0)) Then
                GetSqlFunctionCustomData = SqlSearchItem(I)
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns the zero-based position of the entry among the entries, or -1 if it is not found;
    ''' for "2*@/-*5\tA*@/-*7\tB", id 7 sits in segment 2 and so yields 1.
    ''' </summary>
    Public Function GetSqlFunctionCustomIndex(ItemId As Integer) As Integer
        Dim Buff As String
        Dim SqlSearchItem() As String
        Dim SqlSearchItemLine() As String
        Dim I As Integer

        GetSqlFunctionCustomIndex = -1

        Buff = dispinfo.SqlFunctionCustom
        If dispinfo.SqlFunctionCustom.Length = 0 Then Exit Function

        SqlSearchItem = Split(Buff, "*@/-*")
        If CInt(SqlSearchItem(0)) = 0 Then Exit Function

        For I = 1 To CInt(SqlSearchItem(0))
            SqlSearchItemLine = Split(SqlSearchItem(I), vbTab)
            If ItemId = CInt(SqlSearchItemLine(0)) Then
                GetSqlFunctionCustomIndex = I - 1
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Replaces the whole encoded list without any validation, so the caller must supply a string
    ''' that already has the count header and the entry layout.
    ''' </summary>
    Public Sub SetSqlFunctionCustom(Data As String)

        dispinfo.SqlFunctionCustom = Data
        SetDocumentSavedEx(True)

    End Sub

    ''' <summary>
    ''' Data must be a tab-separated entry. If its id field is filled in, an existing entry is
    ''' updated; if the id field is empty (Data starts with a tab), a new entry is created and given
    ''' an id. Returns the stored entry, or "" when an update finds no match.
    ''' </summary>
    Public Function AddSqlFunctionCustom(Data As String) As String
        Dim SqlSearchItem() As String
        Dim SqlSearchItemAdd() As String
        Dim SqlSearchItemLine() As String
        Dim SqlSearchItemWork() As String
        Dim I As Integer
        Dim MaxIdCount As Integer
        Dim FindFlag As Boolean

        AddSqlFunctionCustom = ""
        FindFlag = False

        SqlSearchItemAdd = Split(Data, vbTab)

        ' The update path matches ids by their exact text, unlike the lookups, which compare
        ' numerically, so "07" does not match an entry with id 7.
        If SqlSearchItemAdd(0).Length <> 0 Then
            SqlSearchItem = Split(dispinfo.SqlFunctionCustom, "*@/-*")
            If CInt(SqlSearchItem(0)) <> 0 Then
                For I = 1 To CInt(SqlSearchItem(0))
                    SqlSearchItemLine = Split(SqlSearchItem(I), vbTab)
                    If SqlSearchItemAdd(0).Equals(SqlSearchItemLine(0)) Then
                        SqlSearchItem(I) = Data
                        FindFlag = True
                        Exit For
                    End If
                Next
                ' When no entry matches, the store is left untouched and "" is returned; nothing
                ' is ever appended on this path.
                If FindFlag = True Then
                    dispinfo.SqlFunctionCustom = Join(SqlSearchItem, "*@/-*")
                    AddSqlFunctionCustom = Data
                End If
            End If
        Else 'für neu (System)

            ' Both lists are read because new ids must be unique across the custom and pattern
            ' entries together.
            SqlSearchItem = Split(dispinfo.SqlFunctionCustom, "*@/-*") 'Zone 1 @/-@
            SqlSearchItemAdd = Split(dispinfo.SqlFunctionPattern, "*@/-*") 'Zone 2 @/-@
            ' An empty store splits into a single empty segment, so it is treated as count 0 to
            ' keep the CInt calls below from failing.
            If SqlSearchItem(0).Length = 0 Then SqlSearchItem(0) = "0"
            If SqlSearchItemAdd(0).Length = 0 Then SqlSearchItemAdd(0) = "0"

            'Max. Anzahl aus beiden Funktionsbereichen ermitteln
            If CInt(SqlSearchItem(0)) > 0 Or CInt(SqlSearchItemAdd(0)) > 0 Then
                ' The new id is one more than the highest id in either list; with custom ids 5 and
                ' 7 and pattern id 9, the new entry gets id 10, stored as "10" followed by Data,
                ' whose leading tab separates the id from the name.
                MaxIdCount = 0
                For I = 1 To CInt(SqlSearchItem(0))
                    SqlSearchItemWork = Split(SqlSearchItem(I), vbTab)
                    If MaxIdCount < CInt(SqlSearchItemWork(0)) Then MaxIdCount = CInt(SqlSearchItemWork(0))
                Next
                For I = 1 To CInt(SqlSearchItemAdd(0))
                    SqlSearchItemLine = Split(SqlSearchItemAdd(I), vbTab)
                    If MaxIdCount < CInt(SqlSearchItemLine(0)) Then MaxIdCount = CInt(SqlSearchItemLine(0)) 'Zone 2
                Next

                'FUNKTIONS DATENWERT FÜR NEUEINTRAG 
                AddSqlFunctionCustom = CStr(MaxIdCount + 1) & Data

                'Neueintrag in den Zu1-Datenblock schreiben
                If CInt(SqlSearchItem(0)) = 0 Then
                    ' With no existing custom entries, the store becomes a fresh one-entry list,
                    ' even when the id came from pattern entries.
                    dispinfo.SqlFunctionCustom = "1*@/-*" & AddSqlFunctionCustom
                Else
                    dispinfo.SqlFunctionCustom = ""
                    ' The count header is raised first, so that the loop bound of new count minus
                    ' 1 covers the header plus every old entry: an old count of 2 gives indices 0
                    ' to 2.
                    SqlSearchItem(0) = CStr(CInt(SqlSearchItem(0)) + 1)
                    For I = 0 To CInt(SqlSearchItem(0)) - 1
                        If dispinfo.SqlFunctionCustom.Length <> 0 Then dispinfo.SqlFunctionCustom = dispinfo.SqlFunctionCustom & "*@/-*"
                        dispinfo.SqlFunctionCustom = dispinfo.SqlFunctionCustom & SqlSearchItem(I)
                    Next
                    ' The new entry always goes at the end, so existing positions and indexes stay
                    ' the same.
                    dispinfo.SqlFunctionCustom = dispinfo.SqlFunctionCustom & "*@/-*" & AddSqlFunctionCustom 'Zu1-Datenbl.
                End If
            Else
                ' When both lists are empty, numbering starts at 2001.
                AddSqlFunctionCustom = "2001" & Data 'Funktions-ID
                dispinfo.SqlFunctionCustom = "1*@/-*" & AddSqlFunctionCustom
            End If
            ' The new id is read back from the built entry so that search slots 1 to 3 can be
            ' reset for it.
            SqlSearchItem = Split(AddSqlFunctionCustom, vbTab)
            SetSqlSearchId(1, CInt(SqlSearchItem(0)), "")
            SetSqlSearchId(2, CInt(SqlSearchItem(0)), "")
            SetSqlSearchId(3, CInt(SqlSearchItem(0)), "")
        End If
        ' This is reached on every path, including an update that found no match.
        SetDocumentSavedEx(True)

    End Function

    ''' <summary>
    ''' Removes the entry with the given numeric id, resets its search slots 1 to 3 and rewrites the
    ''' list with the count lowered by one; an unknown id leaves the store unchanged.
    ''' </summary>
    Public Sub DeleteSqlFunctionCustom(ItemId As Integer)
        Dim SqlSearchItem() As String
        Dim SqlSearchItemLine() As String
        Dim Buff As String
        Dim I As Integer

        If dispinfo.SqlFunctionCustom.Length = 0 Then Exit Sub

        SqlSearchItem = Split(dispinfo.SqlFunctionCustom, "*@/-*")

        If CInt(SqlSearchItem(0)) = 0 Then Exit Sub

        'data delete
        For I = 1 To CInt(SqlSearchItem(0))
            SqlSearchItemLine = Split(SqlSearchItem(I), vbTab)
            If ItemId = CInt(SqlSearchItemLine(0)) Then
                ' The entry is blanked rather than removed at once, so the array stays aligned
                ' with the count during the loop; the rebuild below skips blank segments.
                SqlSearchItem(I) = ""
                SetSqlSearchId(1, ItemId, "")
                SetSqlSearchId(2, ItemId, "")
                SetSqlSearchId(3, ItemId, "")
                Exit For
            End If
        Next
        If I > CInt(SqlSearchItem(0)) Then Exit Sub

        Buff = ""
        For I = 1 To CInt(SqlSearchItem(0))
            If SqlSearchItem(I).Length <> 0 Then
                If Buff.Length <> 0 Then Buff = Buff & "*@/-*"
                Buff = Buff & SqlSearchItem(I)
            End If
        Next

        'item cound update
        SqlSearchItem(0) = CStr(CInt(SqlSearchItem(0)) - 1)
        ' When the last entry has been deleted, the store becomes just "0", a header with no
        ' entries, rather than an empty string.
        dispinfo.SqlFunctionCustom = SqlSearchItem(0)
        If Buff.Length <> 0 Then
            dispinfo.SqlFunctionCustom = dispinfo.SqlFunctionCustom & "*@/-*" & Buff
        End If

    End Sub

    ''' <summary>
    ''' Returns the raw encoded pattern list in the same format as the custom list.
    ''' </summary>
    Public Function GetSqlFunctionPattern() As String
        GetSqlFunctionPattern = dispinfo.SqlFunctionPattern
    End Function

    Public Sub SetSqlFunctionPattern(Data As String)

        dispinfo.SqlFunctionPattern = Data
        SetDocumentSavedEx(True)

    End Sub

    ''' <summary>
    ''' Returns the count header of the pattern list, or 0 when that list is empty.
    ''' </summary>
    Public Function GetSqlFunctionPatternCount() As Integer
        Dim Buff As String
        Dim SqlSearchItem() As String

        GetSqlFunctionPatternCount = 0
        Buff = dispinfo.SqlFunctionPattern
        If dispinfo.SqlFunctionPattern.Length = 0 Then Exit Function

        SqlSearchItem = Split(Buff, "*@/-*")
        GetSqlFunctionPatternCount = CInt(SqlSearchItem(0))

    End Function

    ''' <summary>
    ''' Looks up a pattern entry by numeric id and returns its name field, or "".
    ''' </summary>
    Public Function GetSqlFunctionPatternItemName(ItemId As Integer) As String
        Dim Buff As String
        Dim SqlSearchItem() As String
        Dim SqlSearchItemLine() As String
        Dim I As Integer

        GetSqlFunctionPatternItemName = ""

        Buff = dispinfo.SqlFunctionPattern
        If dispinfo.SqlFunctionPattern.Length = 0 Then Exit Function

        SqlSearchItem = Split(Buff, "*@/-*")
        If CInt(SqlSearchItem(0)) = 0 Then Exit Function

        For I = 1 To CInt(SqlSearchItem(0))
            SqlSearchItemLine = Split(SqlSearchItem(I), vbTab)
            If ItemId = CInt(SqlSearchItemLine(0)) Then
                GetSqlFunctionPatternItemName = SqlSearchItemLine(1)
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns the whole pattern entry that has the given id, or "" if there is none.
    ''' </summary>
    Public Function GetSqlFunctionPatternData(ItemId As Integer) As String
        Dim Buff As String
        Dim SqlSearchItem() As String
        Dim SqlSearchItemLine() As String
        Dim I As Integer

        GetSqlFunctionPatternData = ""

        Buff = dispinfo.SqlFunctionPattern
        If dispinfo.SqlFunctionPattern.Length = 0 Then Exit Function

        SqlSearchItem = Split(Buff, "*@/-*")
        If CInt(SqlSearchItem(0)) = 0 Then Exit Function

        For I = 1 To CInt(SqlSearchItem(0))
            SqlSearchItemLine = Split(SqlSearchItem(I), vbTab)
            If ItemId = CInt(SqlSearchItemLine(0)) Then
                GetSqlFunctionPatternData = SqlSearchItem(I)
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Unlike the custom version, this returns the zero-based position as a string; "-1" means not
    ''' found.
    ''' </summary>
    Public Function GetSqlFunctionPatternIndex(ItemId As Integer) As String
        Dim Buff As String
        Dim SqlSearchItem() As String
        Dim SqlSearchItemLine() As String
        Dim I As Integer
        Dim Ret As Integer

        Ret = -1
        GetSqlFunctionPatternIndex = CStr(Ret)

        Buff = dispinfo.SqlFunctionPattern
        If dispinfo.SqlFunctionPattern.Length = 0 Then Exit Function

        SqlSearchItem = Split(Buff, "*@/-*")
        If CInt(SqlSearchItem(0)) = 0 Then Exit Function

        For I = 1 To CInt(SqlSearchItem(0))
            SqlSearchItemLine = Split(SqlSearchItem(I), vbTab)
            If ItemId = CInt(SqlSearchItemLine(0)) Then
                Ret = I - 1
                Exit For
            End If
        Next

        GetSqlFunctionPatternIndex = CStr(Ret)

    End Function

    ''' <summary>
    ''' Mirrors AddSqlFunctionCustom but writes to the pattern list: a filled id updates a matching
    ''' entry, and an empty id creates a new one.
    ''' </summary>
    Public Function AddSqlFunctionPattern(Data As String) As String
        Dim SqlSearchItem() As String
        Dim SqlSearchItemAdd() As String
        Dim SqlSearchItemLine() As String
        Dim SqlSearchItemWork() As String
        Dim I As Integer
        Dim MaxIdCount As Integer
        Dim FindFlag As Boolean

        AddSqlFunctionPattern = ""
        FindFlag = False

        SqlSearchItemAdd = Split(Data, vbTab)

        ' An existing id is matched by its exact text and updated in place; if nothing matches,
        ' the store is unchanged and "" is returned.
        If SqlSearchItemAdd(0).Length <> 0 Then
            SqlSearchItem = Split(dispinfo.SqlFunctionPattern, "*@/-*")
            If CInt(SqlSearchItem(0)) <> 0 Then
                For I = 1 To CInt(SqlSearchItem(0))
                    SqlSearchItemLine = Split(SqlSearchItem(I), vbTab)
                    If SqlSearchItemAdd(0).Equals(SqlSearchItemLine(0)) Then
                        SqlSearchItem(I) = Data
                        FindFlag = True
                        Exit For
                    End If
                Next
                If FindFlag = True Then
                    dispinfo.SqlFunctionPattern = Join(SqlSearchItem, "*@/-*")
                    AddSqlFunctionPattern = Data
                End If
            End If
        Else 'für neu (System)

            ' New ids come from the highest id across both lists, so custom and pattern entries
            ' never share an id that this method assigns.
            SqlSearchItem = Split(dispinfo.SqlFunctionCustom, "*@/-*") 'Zone 1 @/-@
            SqlSearchItemAdd = Split(dispinfo.SqlFunctionPattern, "*@/-*") 'Zone 2 @/-@
            If SqlSearchItem(0).Length = 0 Then SqlSearchItem(0) = "0"
            If SqlSearchItemAdd(0).Length = 0 Then SqlSearchItemAdd(0) = "0"

            'Max. Anzahl aus beiden Funktionsbereichen ermitteln
            If CInt(SqlSearchItem(0)) > 0 Or CInt(SqlSearchItemAdd(0)) > 0 Then
                MaxIdCount = 0
                For I = 1 To CInt(SqlSearchItem(0))
                    SqlSearchItemWork = Split(SqlSearchItem(I), vbTab)
                    If MaxIdCount < CInt(SqlSearchItemWork(0)) Then MaxIdCount = CInt(SqlSearchItemWork(0))
                Next
                For I = 1 To CInt(SqlSearchItemAdd(0))
                    SqlSearchItemLine = Split(SqlSearchItemAdd(I), vbTab)
                    If MaxIdCount < CInt(SqlSearchItemLine(0)) Then MaxIdCount = CInt(SqlSearchItemLine(0)) 'Zone 2
                Next

                'FUNKTIONS DATENWERT FÜR NEUEINTRAG 
                AddSqlFunctionPattern = CStr(MaxIdCount + 1) & Data

                'Neueintrag in den Zu2-Datenblock schreiben
                If CInt(SqlSearchItemAdd(0)) = 0 Then
                    ' An empty pattern list becomes a fresh one-entry list, even if custom entries
                    ' supplied the highest id.
                    dispinfo.SqlFunctionPattern = "1*@/-*" & AddSqlFunctionPattern
                Else
                    dispinfo.SqlFunctionPattern = ""
                    ' The pattern count is raised before the rebuild, so the loop copies the
                    ' header plus every old pattern entry, and the new one is then appended at the
                    ' end.
                    SqlSearchItemAdd(0) = CStr(CInt(SqlSearchItemAdd(0)) + 1)
                    For I = 0 To CInt(SqlSearchItemAdd(0)) - 1
                        If dispinfo.SqlFunctionPattern.Length <> 0 Then dispinfo.SqlFunctionPattern = dispinfo.SqlFunctionPattern & "*@/-*"
                        dispinfo.SqlFunctionPattern = dispinfo.SqlFunctionPattern & SqlSearchItemAdd(I)
                    Next
                    dispinfo.SqlFunctionPattern = dispinfo.SqlFunctionPattern & "*@/-*" & AddSqlFunctionPattern 'Zu2-Datenbl.
                End If
            Else
                ' Numbering starts at 2001 only when both lists are empty.
                AddSqlFunctionPattern = "2001" & Data 'Funktions-ID
                dispinfo.SqlFunctionPattern = "1*@/-*" & AddSqlFunctionPattern
            End If
            ' Search slots 1 to 3 are reset for the newly assigned id.
            SqlSearchItem = Split(AddSqlFunctionPattern, vbTab)
            SetSqlSearchId(1, CInt(SqlSearchItem(0)), "")
            SetSqlSearchId(2, CInt(SqlSearchItem(0)), "")
            SetSqlSearchId(3, CInt(SqlSearchItem(0)), "")
        End If
        SetDocumentSavedEx(True)

    End Function

    ''' <summary>
    ''' Pattern counterpart of DeleteSqlFunctionCustom: it blanks the matching entry, clears its
    ''' search slots, drops blanks and lowers the count.
    ''' </summary>
    Public Sub DeleteSqlFunctionPattern(ItemId As Integer)
        Dim SqlSearchItem() As String
        Dim SqlSearchItemLine() As String
        Dim Buff As String
        Dim I As Integer

        If dispinfo.SqlFunctionPattern.Length = 0 Then Exit Sub

        SqlSearchItem = Split(dispinfo.SqlFunctionPattern, "*@/-*")

        If CInt(SqlSearchItem(0)) = 0 Then Exit Sub

        'data delete
        For I = 1 To CInt(SqlSearchItem(0))
            SqlSearchItemLine = Split(SqlSearchItem(I), vbTab)
            If ItemId = CInt(SqlSearchItemLine(0)) Then
                SqlSearchItem(I) = ""
                SetSqlSearchId(1, ItemId, "")
                SetSqlSearchId(2, ItemId, "")
                SetSqlSearchId(3, ItemId, "")
                Exit For
            End If
        Next
        ' The loop ran to completion without a match, so the pattern list is left as it was.
        If I > CInt(SqlSearchItem(0)) Then Exit Sub

        Buff = ""
        For I = 1 To CInt(SqlSearchItem(0))
            If SqlSearchItem(I).Length <> 0 Then
                If Buff.Length <> 0 Then Buff = Buff & "*@/-*"
                Buff = Buff & SqlSearchItem(I)
            End If
        Next

        'item cound update
        SqlSearchItem(0) = CStr(CInt(SqlSearchItem(0)) - 1)
        ' Deleting the only entry leaves "0" rather than an empty string.
        dispinfo.SqlFunctionPattern = SqlSearchItem(0)
        If Buff.Length <> 0 Then
            dispinfo.SqlFunctionPattern = dispinfo.SqlFunctionPattern & "*@/-*" & Buff
        End If

    End Sub

    ''' <summary>
    ''' Returns 1 if ItemName is already used by an entry with a different id in either list,
    ''' otherwise 0. The id exclusion lets an entry keep its own name when it is renamed or saved
    ''' again.
    ''' </summary>
    Public Function MultiCheckSqlFunctionItemName(Id As Integer, ItemId As Integer, ItemName As String) As Integer
        Dim SqlSearchItem() As String
        Dim SqlSearchItemLine() As String
        Dim I As Integer
        Dim Ret As Integer

        Ret = 0

        ' The custom list is checked first; the empty-header guard keeps CInt from failing on an
        ' empty store.
        SqlSearchItem = Split(dispinfo.SqlFunctionCustom, "*@/-*")
        If SqlSearchItem(0).Length <> 0 AndAlso CInt(SqlSearchItem(0)) <> 0 Then
            For I = 1 To CInt(SqlSearchItem(0))
                SqlSearchItemLine = Split(SqlSearchItem(I), vbTab)
                ' Names are compared with String.Equals, an exact, case-sensitive match, so "Sum"
                ' and "SUM" do not conflict.
                If ItemId <> CInt(SqlSearchItemLine(0)) AndAlso ItemName.Equals(SqlSearchItemLine(1)) Then
                    Ret = 1
                    Exit For
                End If
            Next
        End If

        ' The pattern list is searched only when no duplicate was found in the custom list.
        If Ret = 0 Then
            SqlSearchItem = Split(dispinfo.SqlFunctionPattern, "*@/-*")
            If SqlSearchItem(0).Length <> 0 AndAlso CInt(SqlSearchItem(0)) <> 0 Then
                For I = 1 To CInt(SqlSearchItem(0))
                    SqlSearchItemLine = Split(SqlSearchItem(I), vbTab)
                    If ItemId <> CInt(SqlSearchItemLine(0)) AndAlso ItemName.Equals(SqlSearchItemLine(1)) Then
                        Ret = 1
                        Exit For
                    End If
                Next
            End If
        End If

        ' Only an Id of 1 shows the warning message, so other callers can test for duplicates
        ' without any dialog appearing.
        If Ret = 1 AndAlso Id = 1 Then
            MsgBox(AppClass.cSub.GetDrsumString("MSG_276"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
        End If

        MultiCheckSqlFunctionItemName = Ret

    End Function

#End Region

End Class
