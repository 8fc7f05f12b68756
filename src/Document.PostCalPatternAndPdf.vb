' Reads and edits delimited text records kept on the shared dispinfo state: post-calculation
' pattern entries, per-item attribute lists, and PDF and view output settings. Pattern and
' attribute data are strings whose first "*@/-*" field is a record count, each record being
' tab-separated with its numeric id first; every method splits that string, edits the array and
' joins it back, so callers must keep the leading count in step with the record number. The check
' methods return nonzero codes and, when passed Id = 1, also show a message box. GetJigenIdEx and
' GetJigenIdEx2 map one flat column position across dimensions, post entries and SQL function
' lists, and DispinfoBackup must run before DispinfoItemCheck so there is a snapshot to compare
' against.
Imports System.Web
Imports Microsoft.Office.Interop

Partial Public Class Document
    Implements System.IDisposable

    ''' <summary>
    ''' Returns the whole tab-separated pattern record whose first field equals ItemId, or "" when
    ''' the store is empty, its count is zero or no id matches; for example, ItemId 7 against
    ''' "2*@/-*3\tA*@/-*7\tB" yields "7\tB".
    ''' </summary>
    Public Function GetPostCalPatterInfoData(ByVal ItemId As Integer) As String
        Dim i As Integer
        Dim sdata As String
        Dim strData() As String
        Dim postinfo() As String

        sdata = ""
        If dispinfo.PostCalPatterInfo.Length <> 0 Then
            postinfo = Split(dispinfo.PostCalPatterInfo, "*@/-*")

            If CInt(postinfo(0)) <> 0 Then
                For i = 1 To CInt(postinfo(0))
                    strData = Split(postinfo(i), vbTab)
                    If ItemId = CInt(strData(0)) Then
                        sdata = postinfo(i)
                        Exit For
                    End If
                Next
            End If
        End If

        Return sdata

    End Function

    ''' <summary>
    ''' Replaces the whole pattern store at once, so Data must already carry the leading count and
    ''' "*@/-*" separators the other methods parse.
    ''' </summary>
    Public Sub SetPostCalPatterInfo(ByVal Data As String)
        dispinfo.PostCalPatterInfo = Data

        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Data is a tab-separated record; a non-empty first field updates the record with that id, and
    ''' an empty one (Data starting with a tab) appends a new record with a generated id. Returns
    ''' the record as stored, or "" when an update finds no match.
    ''' </summary>
    Public Function AddPostCalPatterInfo(ByVal Data As String) As String
        Dim i As Integer
        Dim kflg As Boolean
        Dim Id As Integer
        Dim stmp As String
        Dim sdata As String
        Dim strData() As String
        Dim strKeyData() As String
        Dim postinfo() As String
        Dim Item() As String

        sdata = ""
        kflg = False
        strData = Split(Data, vbTab)
        ' Update path: the record is replaced only on an exact text match of the id field, and the
        ' store is rejoined with the same count because no record is added.
        If strData(0).Length <> 0 Then
            postinfo = Split(dispinfo.PostCalPatterInfo, "*@/-*")
            If CInt(postinfo(0)) <> 0 Then
                For i = 1 To CInt(postinfo(0))
                    strKeyData = Split(postinfo(i), vbTab)
                    If strData(0).Equals(strKeyData(0)) = True Then
                        postinfo(i) = Data
                        kflg = True
                        Exit For
                    End If
                Next
                If kflg = True Then
                    dispinfo.PostCalPatterInfo = Join(postinfo, "*@/-*")
                    sdata = Data
                End If
            End If
        Else
            ' Insert path: the new id is one past the largest existing id, not the count; for
            ' "2*@/-*3\tA*@/-*7\tB" and Data "\tC" the max id is 7, so "8\tC" is appended and the
            ' store becomes "3*@/-*3\tA*@/-*7\tB*@/-*8\tC".
            postinfo = Split(dispinfo.PostCalPatterInfo, "*@/-*")
            If CInt(postinfo(0)) > 0 Then
                Id = 0
                For i = 1 To (CInt(postinfo(0)))
                    Item = Split(postinfo(i), vbTab)
                    If Id < CInt(Item(0)) Then
                        Id = CInt(Item(0))
                    End If
                Next
                sdata = CStr(Id + 1) & Data
                If CInt(postinfo(0)) = 0 Then
                    dispinfo.PostCalPatterInfo = "1*@/-*" & sdata
                Else
                    ' Rebuilds from scratch with the count already raised: the loop runs from 0 to
                    ' the old count, copying the new count and every old record, and the new
                    ' record is added after it.
                    dispinfo.PostCalPatterInfo = ""
                    postinfo(0) = CStr(CInt(postinfo(0)) + 1)
                    For i = 0 To CInt(postinfo(0)) - 1
                        If dispinfo.PostCalPatterInfo.Length <> 0 Then
                            dispinfo.PostCalPatterInfo = dispinfo.PostCalPatterInfo & "*@/-*"
                        End If
                        dispinfo.PostCalPatterInfo = dispinfo.PostCalPatterInfo & postinfo(i)
                    Next
                    dispinfo.PostCalPatterInfo = dispinfo.PostCalPatterInfo & "*@/-*" & sdata
                End If
            Else
                ' With a zero count the first record gets the fixed id prefix "1101" and the store
                ' is restarted with a count of 1.
                sdata = "1101" & Data
                dispinfo.PostCalPatterInfo = "1*@/-*" & sdata
            End If
        End If

        SetDocumentSavedEx(True)

        Return sdata
    End Function

    ''' <summary>
    ''' Removes the record whose id equals ItemId and rewrites the store without it; an empty store
    ''' or a zero count leaves it untouched.
    ''' </summary>
    Public Sub DeletePostCalPatterInfo(ByVal ItemId As Integer)
        Dim i As Integer
        Dim sdata As String
        Dim strData() As String
        Dim strKeyData() As String
        Dim postinfo() As String
        Dim kflg As Boolean

        kflg = False
        If dispinfo.PostCalPatterInfo.Length <> 0 Then
            postinfo = Split(dispinfo.PostCalPatterInfo, "*@/-*")
            If CInt(postinfo(0)) <> 0 Then
                ' Only the first record with a matching id is blanked; any later duplicate of that
                ' id stays.
                For i = 1 To CInt(postinfo(0))
                    strKeyData = Split(postinfo(i), vbTab)
                    If ItemId = CInt(strKeyData(0)) Then
                        postinfo(i) = ""
                        kflg = True
                        Exit For
                    End If
                Next
                'data
                sdata = ""
                For i = 1 To CInt(postinfo(0))
                    If postinfo(i).Length <> 0 Then
                        If sdata.Length <> 0 Then
                            sdata = sdata & "*@/-*"
                        End If
                        sdata = sdata & postinfo(i)
                    End If
                Next
                ' Blank slots are dropped in the rebuild and the count is lowered by one when a
                ' record was removed. Example: removing A from "2*@/-*A*@/-*B" leaves "1*@/-*B";
                ' removing the only record leaves "0".
                If kflg = True Then
                    postinfo(0) = CStr(CInt(postinfo(0)) - 1)
                End If
                dispinfo.PostCalPatterInfo = postinfo(0)
                If sdata.Length <> 0 Then
                    dispinfo.PostCalPatterInfo = dispinfo.PostCalPatterInfo & "*@/-*" & sdata
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns 1 when any record other than ItemId already uses ItemName in its second field, else
    ''' 0; the record with ItemId itself is skipped so that renaming an item to its own name does
    ''' not count as a clash. Id = 1 also shows the warning message.
    ''' </summary>
    Public Function MultiCheckPostCalPatterInfoItemName(ByVal Id As Integer, ByVal ItemId As Integer, ByVal ItemName As String) As Integer
        Dim n As Integer
        Dim i As Integer
        Dim res As Integer
        Dim strData() As String
        Dim strKeyData() As String
        Dim postinfo() As String

        res = 0
        postinfo = Split(dispinfo.PostCalPatterInfo, "*@/-*")
        If CInt(postinfo(0)) <> 0 Then
            For i = 1 To CInt(postinfo(0))
                strKeyData = Split(postinfo(i), vbTab)
                If ItemId <> CInt(strKeyData(0)) Then
                    If ItemName.Equals(strKeyData(1)) = True Then
                        res = 1
                        Exit For
                    End If
                End If
            Next
        End If
        If res = 1 Then
            If Id = 1 Then
                MsgBox(AppClass.cSub.GetDrsumString("MSG_276"), 48, AppClass.cSub.GetDrsumString("MSG_000"))
            End If
        End If

        Return res
    End Function

    ''' <summary>
    ''' Reports whether ItemId is in use elsewhere: 3 when it is one of the SyuukeiId entries, 10
    ''' when a bracketed reference to it appears in the third field of any ExtPostInfo record, else
    ''' 0. The Syuukei check runs first, so an id used in both places returns 3.
    ''' </summary>
    Public Function CheckPostCalPatterInfoItem(ByVal ItemId As Integer, ByVal Id As Integer) As Integer
        Dim strTmp As String
        Dim strData() As String
        Dim strKeyData() As String
        Dim ExtInfo() As String
        Dim iBegin As Integer
        Dim iEnd As Integer
        Dim iLength As Integer

        Dim i As Integer
        Dim res As Integer
        Dim f As Integer

        res = 0
        If res = 0 Then
            If dispinfo.SyuukeiSuu <> 0 Then
                For i = 0 To dispinfo.SyuukeiSuu - 1
                    If ItemId = dispinfo.SyuukeiId(i) Then
                        res = 3
                        Exit For
                    End If
                Next
            End If
        End If
        If res = 0 Then
            'check ext-post-info
            If dispinfo.ExtPostInfo.Length <> 0 Then
                ExtInfo = Split(dispinfo.ExtPostInfo, "*@/-*")
                If CInt(ExtInfo(0)) <> 0 Then
                    For i = 1 To CInt(ExtInfo(0))
                        strData = Split(ExtInfo(i), vbTab)
                        ' Scans the text one character at a time for "[...]" tokens whose inner
                        ' part before "*-/@*" is an id. For "[12*-/@*x]+[5]" with ItemId 5: at f=0
                        ' the closing bracket is at 9, the inner text "12*-/@*x" gives key 12; f
                        ' jumps to 9, then at f=11 the token "[5]" gives key 5, so the result is
                        ' 10.
                        If strData(2).Length <> 0 Then
                            'チェックする項目IDを探す
                            For f = 0 To strData(2).Length - 1
                                strTmp = strData(2).Substring(f, 1)
                                If strTmp.Equals("[") = True Then
                                    'begin ok
                                    iBegin = strData(2).IndexOf("]", f)
                                    ' iLength counts both brackets, and Mid then strips the first
                                    ' and last character to leave the inner text; a "[" with no
                                    ' later "]" gives iBegin of -1 and is passed over.
                                    iLength = iBegin - f + 1
                                    'チェックする項目IDが見つかったらぬける
                                    If iBegin > 0 Then
                                        'calc
                                        strTmp = strData(2).Substring(f, iLength)
                                        strTmp = Mid(strTmp, 2, strTmp.Length - 2)
                                        strKeyData = Split(strTmp, "*-/@*")
                                        If ItemId = CInt(strKeyData(0)) Then
                                            'ITEM found
                                            res = 10
                                            Exit For
                                        End If
                                        ' Moving f to the closing bracket makes the loop's
                                        ' increment resume just after the token, so text inside
                                        ' one token is never read as the start of another.
                                        f = iBegin
                                    End If
                                End If
                            Next
                            ' Exits the outer record loop as well, since the inner Exit For only
                            ' leaves the character scan.
                            If res = 10 Then
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
        End If

        ' The bracketed result code is added to the message text, so the user sees which kind of
        ' use blocked the item.
        If res <> 0 Then
            If Id = 1 Then
                Select Case res
                    Case 3
                        MsgBox(AppClass.cSub.GetDrsumString("MSG_266") & " [" & CStr(res) & "]", 48, AppClass.cSub.GetDrsumString("MSG_000"))
                    Case 10
                        MsgBox(AppClass.cSub.GetDrsumString("MSG_269") & " [" & CStr(res) & "]", 48, AppClass.cSub.GetDrsumString("MSG_000"))
                End Select
            End If
        End If

        Return res
    End Function

    ''' <summary>
    ''' Returns 1 when the pattern record for ItemId still points at a valid Syuukei entry: its
    ''' fourth field must equal a SyuukeiId, the matching Syuukei entry must split into exactly two
    ''' tab fields with the second equal to the record's fifth field, and the sixth field must equal
    ''' SortId1 at 128 plus that entry's index.
    ''' </summary>
    Public Function IsPostCalPatterInfoLinkItem(ByVal ItemId As Integer, ByVal Id As Integer) As Integer
        Dim sItemName As String
        Dim strItem() As String
        Dim strData() As String
        Dim strKeyData() As String
        Dim postinfo() As String
        Dim i As Integer
        Dim n As Integer
        Dim res As Integer

        res = 0
        sItemName = ""
        postinfo = Split(dispinfo.PostCalPatterInfo, "*@/-*")
        If CInt(postinfo(0)) <> 0 Then
            For i = 1 To CInt(postinfo(0))
                strKeyData = Split(postinfo(i), vbTab)
                If ItemId = CInt(strKeyData(0)) Then
                    sItemName = strKeyData(1)
                    ' With no Syuukei entries the link cannot match, so the search ends with res 0
                    ' while the item name is already captured for the message.
                    If dispinfo.SyuukeiSuu = 0 Then
                        Exit For
                    End If
                    For n = 0 To dispinfo.SyuukeiSuu - 1
                        If CInt(strKeyData(3)) = dispinfo.SyuukeiId(n) Then
                            strItem = Split(dispinfo.Syuukei(n), vbTab)
                            If strItem.Length = 2 Then
                                If strKeyData(4).Equals(strItem(1)) = True Then
                                    If CInt(strKeyData(5)) = dispinfo.SortId1(128 + n) Then
                                        res = 1
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' Only the first record with this id is examined, whether or not its link
                    ' matched.
                    Exit For
                End If
            Next
        End If
        ' The message is shown only when the record was found but its link failed, so an unknown
        ' ItemId returns 0 silently.
        If res = 0 Then
            If sItemName.Length <> 0 Then
                If Id = 1 Then
                    MsgBox("[" & sItemName & "] " & AppClass.cSub.GetDrsumString("MSG_284"), 48, AppClass.cSub.GetDrsumString("MSG_000"))
                End If
            End If
        End If

        Return res
    End Function

    ''' <summary>
    ''' Here ItemId is matched against each record's fourth field (the linked id), not its own id.
    ''' Runs the same link checks as IsPostCalPatterInfoLinkItem, then on the first record that
    ''' passes writes Data into the fifth field when Index is 4, and into the sixth field otherwise.
    ''' </summary>
    Public Sub UpdatePostCalPatterInfoLinkItem(ByVal ItemId As Integer, ByVal Index As Integer, ByVal Data As String)
        Dim n As Integer
        Dim i As Integer
        Dim kflg As Integer
        Dim strItem() As String
        Dim strData() As String
        Dim strKeyData() As String
        Dim postinfo() As String
        Dim kreverse As Boolean

        kflg = 0
        postinfo = Split(dispinfo.PostCalPatterInfo, "*@/-*")
        If CInt(postinfo(0)) <> 0 Then
            For i = 1 To CInt(postinfo(0))
                strKeyData = Split(postinfo(i), vbTab)
                If ItemId = CInt(strKeyData(3)) Then
                    If dispinfo.SyuukeiSuu <> 0 Then
                        For n = 0 To dispinfo.SyuukeiSuu - 1
                            If CInt(strKeyData(3)) = dispinfo.SyuukeiId(n) Then
                                strItem = Split(dispinfo.Syuukei(n), vbTab)
                                If strItem.Length = 2 Then
                                    If strKeyData(4).Equals(strItem(1)) = True Then
                                        If CInt(strKeyData(5)) = dispinfo.SortId1(128 + n) Then
                                            If Index = 4 Then
                                                strKeyData(4) = Data
                                            Else
                                                ' Passing Data through CInt and back keeps the
                                                ' stored field a plain integer, so "07" is stored as
                                                ' "7"; non-numeric Data throws here before anything
                                                ' is written.
                                                strKeyData(5) = CStr(CInt(Data))
                                            End If
                                            kflg = 1
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' Records that share the linked id but fail a check are skipped, and the
                    ' search goes on to later records.
                    If kflg = 1 Then
                        postinfo(i) = Join(strKeyData, vbTab)
                        Exit For
                    End If
                End If
            Next
            ' The count field is rejoined unchanged because this edit never adds or removes
            ' records.
            If kflg = 1 Then
                dispinfo.PostCalPatterInfo = Join(postinfo, "*@/-*")
            End If
        End If
    End Sub

    Public Function GetItemAttribute() As String
        Return dispinfo.ItemAttribute
    End Function

    Public Function GetItemAttributeData(ByVal ItemId As String, ByVal Key As String) As String
        Dim i As Integer
        Dim n As Integer
        Dim skey As String
        Dim sdata As String
        Dim strKey() As String
        Dim strData() As String
        Dim strTmp() As String
        Dim idata() As String

        sdata = ""
        skey = Key
        If skey.Length = 0 Then
            skey = "maskCode"
        End If

        If dispinfo.ItemAttribute.Length <> 0 Then
            idata = Split(dispinfo.ItemAttribute, "*@/-*")

            If CInt(idata(0)) <> 0 Then
                For i = 1 To CInt(idata(0))
                    strKey = Split(idata(i), vbTab)
                    ' ItemId is compared as a number, so "3" and "3.0" both find the record stored
                    ' as 3; the search stops at the first record with that id even when the key is
                    ' missing.
                    If CDbl(ItemId) = CInt(strKey(0)) Then
                        strData = Split(strKey(1), "*@-*/-*")
                        For n = 0 To UBound(strData)
                            strTmp = Split(strData(n), "*-/@*")

                            If strTmp(0).Equals(skey) Then
                                sdata = strTmp(1)
                                Return sdata
                            End If
                        Next
                        Exit For
                    End If
                Next
            End If
        End If

        Return sdata
    End Function

    Public Sub SetItemAttribute(ByVal Data As String)
        dispinfo.ItemAttribute = Data

        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Sets, replaces or, when Data is empty, removes one key on one item. A record left with no
    ''' keys is dropped and the leading count is recounted from the surviving records; if the store
    ''' is empty nothing is written or flagged.
    ''' </summary>
    Public Sub SetItemAttributeData(ByVal ItemId As String, ByVal Key As String, ByVal Data As String)
        Dim i As Integer
        Dim stmp As String
        Dim ssdata As String
        Dim skey As String
        Dim strKey() As String
        Dim strData() As String
        Dim strTmp() As String
        Dim idata() As String
        Dim item() As String
        Dim n As Integer
        Dim cnt As Integer
        Dim kflg As Boolean
        Dim kflg2 As Boolean

        skey = Key
        If skey.Length = 0 Then
            skey = "maskCode"
        End If

        If dispinfo.ItemAttribute.Length <> 0 Then
            idata = Split(dispinfo.ItemAttribute, "*@/-*")

            If CInt(idata(0)) <> 0 Then
                kflg = False
                For i = 1 To CInt(idata(0))
                    strKey = Split(idata(i), vbTab)
                    If CDbl(ItemId) = CInt(strKey(0)) Then
                        kflg = True
                        strData = Split(strKey(1), "*@-*/-*")
                        kflg2 = False
                        For n = 0 To UBound(strData)
                            strTmp = Split(strData(n), "*-/@*")
                            If strTmp(0).Equals(skey) Then
                                strTmp(1) = Data
                                strData(n) = Join(strTmp, "*-/@*")
                                ' Blanking the entry rather than writing an empty value lets the
                                ' rejoin loop below drop the key completely.
                                If Data.Length = 0 Then
                                    strData(n) = ""
                                End If
                                kflg2 = True
                                Exit For
                            End If
                        Next
                        stmp = ""
                        For n = 0 To UBound(strData)
                            If strData(n).Length <> 0 Then
                                If stmp.Length <> 0 Then
                                    stmp = stmp & "*@-*/-*"
                                End If
                                stmp = stmp & strData(n)
                            End If
                        Next
                        ' A key not already present is appended only when Data is non-empty, so
                        ' clearing a missing key is a no-op for that record.
                        If kflg2 = False Then
                            If Data.Length <> 0 Then
                                If stmp.Length <> 0 Then
                                    stmp = stmp & "*@-*/-*"
                                End If
                                stmp = stmp & skey & "*-/@*" & Data
                            End If
                        End If

                        strKey(1) = stmp
                        ' Clearing the last key of an item empties its slot; for example, clearing
                        ' maskCode on "1*@/-*3\tmaskCode*-/@*X" leaves "0*@/-*".
                        If stmp.Length = 0 Then
                            idata(i) = ""
                        Else
                            idata(i) = Join(strKey, vbTab)
                        End If
                        Exit For
                    End If
                Next
                stmp = ""
                cnt = 0
                For i = 1 To CInt(idata(0))
                    If idata(i).Length <> 0 Then
                        If stmp.Length <> 0 Then
                            stmp = stmp & "*@/-*"
                        End If
                        stmp = stmp & idata(i)
                        cnt = cnt + 1
                    End If
                Next
                ' An item with no record gets a new one appended, again only when Data is
                ' non-empty, and is included in cnt.
                If kflg = False Then
                    If Data.Length <> 0 Then
                        If stmp.Length <> 0 Then
                            stmp = stmp & "*@/-*"
                        End If
                        stmp = stmp & ItemId & vbTab & skey & "*-/@*" & Data
                        cnt = cnt + 1
                    End If
                End If
                dispinfo.ItemAttribute = CStr(cnt) & "*@/-*" & stmp
            Else
                ' With a zero count the store restarts as a single record, and this branch writes
                ' it even when Data is empty.
                dispinfo.ItemAttribute = "1*@/-*" & ItemId & vbTab & skey & "*-/@*" & Data
            End If

            SetDocumentSavedEx(True)
        End If

    End Sub

    '２次元共通JigenId取得
    Public Function GetJigenIdEx(ByVal pos As Integer) As Integer
        Dim f As Integer
        Dim strData() As String
        Dim sfunc() As String
        Dim n As Integer

        f = -1

        If pos < dispinfo.DJigenSuu Then
            f = dispinfo.DJigenId(pos)
        Else
            n = pos - dispinfo.DJigenSuu
            sfunc = Split(dispinfo.SqlFunctionCustom, "*@/-*")
            If n < CInt(sfunc(0)) Then
                strData = Split(sfunc(n + 1), vbTab)
                f = CInt(strData(0))
            Else
                n = n - CInt(sfunc(0))
                sfunc = Split(dispinfo.SqlFunctionPattern, "*@/-*")
                If n < CInt(sfunc(0)) Then
                    strData = Split(sfunc(n + 1), vbTab)
                    f = CInt(strData(0))
                End If
            End If
        End If

        Return f
    End Function

    '２次元共通JigenId取得
    Public Function GetJigenIdEx2(ByVal pos As Integer) As Integer
        Dim f As Integer
        Dim strData() As String
        Dim sfunc() As String
        Dim n As Integer
        Dim no As Integer

        f = -1

        If pos < dispinfo.DJigenSuu Then
            f = dispinfo.DJigenId(pos)
        Else
            n = pos - dispinfo.DJigenSuu

            'post
            no = dispinfo.PostInfo.ListCount
            If n < no Then
                'post info
                f = dispinfo.PostInfo.PostList(n).ListId
            Else
                ' The pattern store is split here with the delimiter from GetSystemCondDelmit, and
                ' no becomes the combined post list and post pattern count.
                sfunc = Split(dispinfo.PostCalPatterInfo, AppClass.cSub.GetSystemCondDelmit())
                no = no + CInt(sfunc(0))
                If n < no Then
                    n = n - dispinfo.PostInfo.ListCount
                    strData = Split(sfunc(n + 1), vbTab)
                    f = CInt(strData(0))
                Else
                    ' The offset is recomputed from pos instead of reusing n; with DJigenSuu 2,
                    ' one post entry, two pattern records and pos 5, n is 5-2-3=0, the first
                    ' custom record.
                    n = pos - dispinfo.DJigenSuu - no
                    sfunc = Split(dispinfo.SqlFunctionCustom, "*@/-*")
                    If n < CInt(sfunc(0)) Then
                        strData = Split(sfunc(n + 1), vbTab)
                        f = CInt(strData(0))
                    Else
                        n = n - CInt(sfunc(0))
                        sfunc = Split(dispinfo.SqlFunctionPattern, "*@/-*")
                        If n < CInt(sfunc(0)) Then
                            strData = Split(sfunc(n + 1), vbTab)
                            f = CInt(strData(0))
                        End If
                    End If
                End If
            End If
        End If

        Return f
    End Function

    ''' <summary>
    ''' Stores the current dispinfo in cdispinfo as the snapshot that DispinfoItemCheck compares
    ''' against, so it must run before any change that check is meant to detect.
    ''' </summary>
    Public Sub DispinfoBackup()
        cdispinfo = dispinfo
    End Sub

    ''' <summary>
    ''' Returns True when the snapshot has the same JigenTotal and DJigenSuu as dispinfo and the
    ''' same name, id, JigenKata and JigenRel for each dimension; JigenKata and JigenRel are indexed
    ''' by id minus 1, so dimension ids start at 1. Two layouts with zero dimensions compare as
    ''' equal.
    ''' </summary>
    Public Function DispinfoItemCheck() As Boolean
        Dim i As Integer
        Dim n As Integer
        Dim res As Boolean
        Dim id As String

        res = False
        If cdispinfo.JigenTotal = dispinfo.JigenTotal Then
            If cdispinfo.DJigenSuu = dispinfo.DJigenSuu Then
                res = True
                For i = 0 To dispinfo.DJigenSuu - 1
                    If cdispinfo.DJigen(i).Equals(dispinfo.DJigen(i)) = False Then
                        res = False
                        Exit For
                    End If
                    If cdispinfo.DJigenId(i).Equals(dispinfo.DJigenId(i)) = False Then
                        res = False
                        Exit For
                    End If
                    If cdispinfo.JigenKata(cdispinfo.DJigenId(i) - 1).Equals(dispinfo.JigenKata(dispinfo.DJigenId(i) - 1)) = False Then
                        res = False
                        Exit For
                    End If
                    If cdispinfo.JigenRel(cdispinfo.DJigenId(i) - 1).Equals(dispinfo.JigenRel(dispinfo.DJigenId(i) - 1)) = False Then
                        res = False
                        Exit For
                    End If
                Next
            End If
        End If

        ' On a match the snapshot replaces dispinfo, keeping only the current FileId and clearing
        ' the Tei file path and name.
        If res = True Then
            id = dispinfo.FileId
            dispinfo = cdispinfo
            dispinfo.FileId = id
            dispinfo.TeiFilePath = ""
            dispinfo.TeiFileName = ""
        End If
        ' Runs whether or not the layouts matched: a snapshot with dimensions supplies FileId and
        ' the Tei path and name, overriding the values just set above, and otherwise the link job
        ' status is cleared.
        If cdispinfo.JigenTotal <> 0 Then
            dispinfo.FileId = cdispinfo.FileId
            dispinfo.TeiFilePath = cdispinfo.TeiFilePath
            dispinfo.TeiFileName = cdispinfo.TeiFileName
        Else
            cmLinkFileJobStatus = ""
        End If

        Return res
    End Function


    Public Function GetViewParamData() As CommonTypeDef.ViewParamInfo
        Return dispinfo.ViewParam
    End Function
    ''' <summary>
    ''' Builds the view parameter XML with a temporary XMLMake, which is disposed before the text is
    ''' returned.
    ''' </summary>
    Public Function GetViewParamDataXml() As String
        Dim xmlMaker As XMLMake
        Dim strData As String

        xmlMaker = New XMLMake(AppClass)
        strData = xmlMaker.ViewParameterXmlMake(0, dispinfo.ViewParam)
        xmlMaker.Dispose()

        Return strData

    End Function

    Public Function GetViewParamOutMode() As Integer
        Return dispinfo.ViewParam.RunOutputMode
    End Function
    ''' <summary>
    ''' Unlike SetViewParamOutType and the PDF setters below, this one does not call
    ''' SetDocumentSavedEx.
    ''' </summary>
    Public Sub SetViewParamOutMode(ByVal Data As Integer)
        dispinfo.ViewParam.RunOutputMode = Data
    End Sub

    Public Function GetViewParamOutType() As Integer
        Return dispinfo.ViewParam.RunOutputType
    End Function
    Public Sub SetViewParamOutType(ByVal Data As Integer)
        dispinfo.ViewParam.RunOutputType = Data
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Each PDF setting below comes as a getter and setter pair on ViewParam.PropertyParam; every
    ''' setter stores the value as given and calls SetDocumentSavedEx(True).
    ''' </summary>
    Public Function GetPdfMDITemplate() As String
        Return dispinfo.ViewParam.PropertyParam.PdfMDITemplate
    End Function
    Public Sub SetPdfMDITemplate(ByVal Data As String)
        dispinfo.ViewParam.PropertyParam.PdfMDITemplate = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetPdfDBITemplate() As String
        Return dispinfo.ViewParam.PropertyParam.PdfDBITemplate
    End Function
    Public Sub SetPdfDBITemplate(ByVal Data As String)
        dispinfo.ViewParam.PropertyParam.PdfDBITemplate = Data
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Returns the stored form, which is the text produced by PassWordEncryption3 in SetPdfUpwd,
    ''' not the text the user typed.
    ''' </summary>
    Public Function GetPdfUpwd() As String
        Return dispinfo.ViewParam.PropertyParam.PdfUpwd
    End Function
    ''' <summary>
    ''' The field is emptied first so an empty Data stores "" rather than the result of encrypting
    ''' an empty string.
    ''' </summary>
    Public Sub SetPdfUpwd(ByVal Data As String)
        dispinfo.ViewParam.PropertyParam.PdfUpwd = ""
        If Data.Length <> 0 Then
            dispinfo.ViewParam.PropertyParam.PdfUpwd = AppClass.cSub.PassWordEncryption3(0, Data)
        End If
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetPdfSpwd() As String
        Return dispinfo.ViewParam.PropertyParam.PdfSpwd
    End Function
    ''' <summary>
    ''' Same pattern as SetPdfUpwd for the second PDF password: empty input stores "", and anything
    ''' else is stored through PassWordEncryption3.
    ''' </summary>
    Public Sub SetPdfSpwd(ByVal Data As String)
        dispinfo.ViewParam.PropertyParam.PdfSpwd = ""
        If Data.Length <> 0 Then
            dispinfo.ViewParam.PropertyParam.PdfSpwd = AppClass.cSub.PassWordEncryption3(0, Data)
        End If
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetPdfFontSize() As String
        Return dispinfo.ViewParam.PropertyParam.PdfFontSize
    End Function
    Public Sub SetPdfFontSize(ByVal Data As String)
        dispinfo.ViewParam.PropertyParam.PdfFontSize = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetPdfFontType() As String
        Return dispinfo.ViewParam.PropertyParam.PdfFontType
    End Function
    Public Sub SetPdfFontType(ByVal Data As String)
        dispinfo.ViewParam.PropertyParam.PdfFontType = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetPdfBgColorTemplate() As String
        Return dispinfo.ViewParam.PropertyParam.BgColorTemplate
    End Function
    Public Sub SetPdfBgColorTemplate(ByVal Data As String)
        dispinfo.ViewParam.PropertyParam.BgColorTemplate = Data
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' The left trim is the only PDF setting held as an Integer; the sizes, font and templates are
    ''' kept as strings.
    ''' </summary>
    Public Function GetPdfLeftTrim() As Integer
        Return dispinfo.ViewParam.PropertyParam.PdfLeftTrim
    End Function
    Public Sub SetPdfLeftTrim(ByVal Data As Integer)
        dispinfo.ViewParam.PropertyParam.PdfLeftTrim = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetPdfMDIRowSize() As String
        Return dispinfo.ViewParam.PropertyParam.PdfMDIRowSize
    End Function
    Public Sub SetPdfMDIRowSize(ByVal Data As String)
        dispinfo.ViewParam.PropertyParam.PdfMDIRowSize = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetPdfMDIColSumSize() As String
        Return dispinfo.ViewParam.PropertyParam.PdfMDIColSumSize
    End Function
    Public Sub SetPdfMDIColSumSize(ByVal Data As String)
        dispinfo.ViewParam.PropertyParam.PdfMDIColSumSize = Data
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' The DBI string and number sizes are stored as separate strings and are set independently of
    ''' the MDI row and column sizes above.
    ''' </summary>
    Public Function GetPdfDBIStrSize() As String
        Return dispinfo.ViewParam.PropertyParam.PdfDBIStrSize
    End Function
    Public Sub SetPdfDBIStrSize(ByVal Data As String)
        dispinfo.ViewParam.PropertyParam.PdfDBIStrSize = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetPdfDBINumSize() As String
        Return dispinfo.ViewParam.PropertyParam.PdfDBINumSize
    End Function
    Public Sub SetPdfDBINumSize(ByVal Data As String)
        dispinfo.ViewParam.PropertyParam.PdfDBINumSize = Data
        SetDocumentSavedEx(True)
    End Sub

End Class
