' Reads and writes per-item settings held in dispinfo: display names, type strings, comments, null
' and multi flags, relation strings and control flags. Items are addressed either by an (id, pos)
' pair, where id 1, 2 and 3 select the GJigen, RJigen and Syuukei lists and any other id selects
' one flat position list, or by a numeric item id whose range (below 1000, 2000, 3000, or above)
' picks the source. The flat list runs MaskItem entries, then PostInfo.PostList,
' PostCalPatterInfo, SqlFunctionCustom, SqlFunctionPattern, ExtPostInfo and ExtItemInfo. GetJigen
' and GetJigen3 walk that order forward, and GetJigenIdToIndex computes a position from an id, so
' all three must keep the same section order. The serialized sections are split on
' GetSystemCondDelmit: element 0 holds the entry count, and each later element is tab-separated
' with the id in field 0 and the name in field 1.
Imports System.Runtime.InteropServices.Marshal
Imports System.Web.Caching
Imports System.Web.HttpUtility
Imports Microsoft.Office.Tools.Excel.Extensions
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Transactions
Imports System.Management
Imports Microsoft.VisualStudio.Tools.Applications.Common
Imports Microsoft.VisualStudio.Tools.Applications.Common2007

Partial Public Class Document
    Implements IDisposable



    ''' <summary>
    ''' Returns a display name for a list selector and position. For ids other than 1 to 3, pos is
    ''' an index into the flat list. Each section is tried in turn by comparing the offset against
    ''' the running total of section sizes. A position past every section falls into the ExtItemInfo
    ''' branch.
    ''' </summary>
    Public Function GetJigen(ByVal id As Integer, ByVal pos As Integer) As String
        Dim name As String = ""

        If id = 1 Then
            'ীUID
            name = dispinfo.GJigen(pos)
        ElseIf id = 2 Then
            '܌Q
            name = dispinfo.RJigen(pos)
        ElseIf id = 3 Then
            name = dispinfo.Syuukei(pos)
        Else
            ' Positions below MaskItemSuu are served directly from MaskItemNameList; everything
            ' past them is an offset into the sections that follow.
            If pos < dispinfo.MaskItemSuu Then
                '֓IӃA]IӃAA}X^Ӄ
                name = dispinfo.MaskItemNameList(pos)
            Else

                Dim posi As Integer
                Dim a1() As String
                Dim a2() As String
                Dim count As Integer

                ' pos is at least MaskItemSuu here, so Abs only yields pos - MaskItemSuu. For
                ' example, MaskItemSuu 5 and pos 7 give posi 2.
                posi = dispinfo.MaskItemSuu - pos
                posi = Math.Abs(posi)

                count = dispinfo.PostInfo.ListCount

                ' PostList is indexed with the same offset, because it is the first section after
                ' the MaskItem entries.
                If posi < count Then
                    'Aڕ␳Ӄ
                    name = dispinfo.PostInfo.PostList(pos - dispinfo.MaskItemSuu).ListName
                Else

                    'A␳}[
                    a1 = Split(dispinfo.PostCalPatterInfo, AppClass.cSub.GetSystemCondDelmit())
                    ' count becomes the end of the PostCalPatterInfo section, measured from the
                    ' first PostList entry. Entries start at a1(1) because a1(0) is the count,
                    ' hence posi + 1 below.
                    count += CInt(a1(0))
                    If posi < count Then
                        posi -= dispinfo.PostInfo.ListCount
                        a2 = Split(a1(posi + 1), vbTab)
                        name = a2(1)
                    Else
                        'A[UID
                        a1 = Split(dispinfo.SqlFunctionCustom, AppClass.cSub.GetSystemCondDelmit())
                        Dim i As Integer
                        i = CInt(a1(0))
                        ' count + i marks the end of the SqlFunctionCustom section. For example,
                        ' MaskItemSuu 5, ListCount 2, PostCalPatterInfo 3 and custom count 1 give
                        ' count 5. Then pos 10 gives posi 5, which falls below 6 and becomes entry
                        ' a1(1).
                        If posi < count + i Then
                            posi -= count
                            a2 = Split(a1(posi + 1), vbTab)
                            name = a2(1)
                        Else
                            'A}[UID
                            a1 = Split(dispinfo.SqlFunctionPattern, AppClass.cSub.GetSystemCondDelmit())
                            Dim j As Integer
                            j = CInt(a1(0))
                            ' Each deeper branch subtracts the sizes of all earlier sections, so
                            ' posi becomes a zero-based index within the current section.
                            If posi < count + i + j Then
                                posi -= (count + i)
                                a2 = Split(a1(posi + 1), vbTab)
                                name = a2(1)
                            Else
                                'O
                                a1 = Split(dispinfo.ExtPostInfo, AppClass.cSub.GetSystemCondDelmit())
                                ' The ExtPostInfo count is read inline and added to the running
                                ' bound. Anything at or past this bound is treated as an
                                ' ExtItemInfo entry.
                                If posi < count + i + j + CInt(a1(0)) Then
                                    posi -= (count + i + j)
                                    a2 = Split(a1(posi + 1), vbTab)
                                    name = a2(1)
                                Else
                                    ' posi is now an offset into ExtItemInfo after removing every
                                    ' earlier section.
                                    posi -= (count + i + j + CInt(a1(0)))
                                    a1 = Split(dispinfo.ExtItemInfo, AppClass.cSub.GetSystemCondDelmit())
                                    a2 = Split(a1(posi + 1), vbTab)
                                    ' Field 5 is parsed as an integer and appended to
                                    ' "Outside_00", so "3" and "03" both give the key
                                    ' "Outside_003". The looked-up string is shown in parentheses
                                    ' after the name.
                                    name = a2(1) & "(" & AppClass.cSub.GetDrsumString("Outside_00" & Int32.Parse(a2(5))) & ")"

                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return name
    End Function

    ''' <summary>
    ''' Looks up a display name by item id rather than by position. The id range picks the sections
    ''' searched, and the first entry whose id matches wins. An id found nowhere returns an empty
    ''' string.
    ''' </summary>
    Public Function GetJigen2(ByVal id As Integer) As String

        Dim i As Integer
        Dim name As String = ""
        Dim a2() As String


        ' Ids below 1000 are matched against DJigenId over the first DJigenSuu entries, and the
        ' name is taken from DJigen at the same index.
        If id < 1000 Then
            '֓IӖ
            For i = 0 To dispinfo.DJigenSuu - 1
                If dispinfo.DJigenId(i) = id Then
                    name = dispinfo.DJigen(i)
                    Exit For
                End If
            Next i
        ElseIf id < 2000 Then
            'Aڕ␳Ӗ
            For i = 0 To dispinfo.PostInfo.ListCount - 1
                If dispinfo.PostInfo.PostList(i).ListId = id Then
                    name = dispinfo.PostInfo.PostList(i).ListName
                    Exit For
                End If
            Next i
            ' An empty name means PostList had no match, so the search continues into
            ' PostCalPatterInfo, whose entries share the 1000 to 1999 range.
            If name.Length = 0 Then
                'A␳}[
                Dim a1() As String
                a1 = Split(dispinfo.PostCalPatterInfo, AppClass.cSub.GetSystemCondDelmit())
                ' The loop bound comes from element 0 of the split string; field 0 of each entry
                ' is compared as an integer id.
                For i = 0 To CInt(a1(0)) - 1
                    a2 = Split(a1(i + 1), vbTab)
                    If id = CInt(a2(0)) Then
                        name = a2(1)
                        Exit For
                    End If
                Next i
            End If
        Else
            If id < 3000 Then
                '֐ݒV[UID
                Dim a1() As String
                a1 = Split(dispinfo.SqlFunctionCustom, AppClass.cSub.GetSystemCondDelmit())
                For i = 0 To CInt(a1(0)) - 1
                    a2 = Split(a1(i + 1), vbTab)
                    If id = CInt(a2(0)) Then
                        name = a2(1)
                        Exit For
                    End If
                Next i
                ' Ids from 2000 to 2999 are looked up in SqlFunctionCustom first and then in
                ' SqlFunctionPattern.
                If name.Length = 0 Then
                    '֐Ls
                    a1 = Split(dispinfo.SqlFunctionPattern, AppClass.cSub.GetSystemCondDelmit())
                    For i = 0 To CInt(a1(0)) - 1
                        a2 = Split(a1(i + 1), vbTab)
                        If id = CInt(a2(0)) Then
                            name = a2(1)
                            Exit For
                        End If
                    Next i
                End If
            Else
                'O
                Dim a1() As String
                ' Ids of 3000 and above come from ExtPostInfo first and then from ExtItemInfo.
                a1 = Split(dispinfo.ExtPostInfo, AppClass.cSub.GetSystemCondDelmit())
                For i = 0 To CInt(a1(0)) - 1
                    a2 = Split(a1(i + 1), vbTab)
                    If id = CInt(a2(0)) Then
                        name = a2(1)
                        Exit For
                    End If
                Next i
                If name.Length = 0 Then
                    a1 = Split(dispinfo.ExtItemInfo, AppClass.cSub.GetSystemCondDelmit())
                    For i = 0 To CInt(a1(0)) - 1
                        a2 = Split(a1(i + 1), vbTab)
                        If id = CInt(a2(0)) Then
                            ' ExtItemInfo names get the same parenthesized "Outside_00" suffix
                            ' that GetJigen builds from field 5.
                            name = a2(1) & "(" & AppClass.cSub.GetDrsumString("Outside_00" & Int32.Parse(a2(5))) & ")"
                            Exit For
                        End If
                    Next i
                End If
            End If
        End If

        Return name
    End Function

    ''' <summary>
    ''' Resolves a name exactly as GetJigen does. If the result contains a tab, only one part is
    ''' returned: para 0 selects the text before the first tab, and any other value selects the text
    ''' after it.
    ''' </summary>
    Public Function GetJigen3(ByVal id As Integer, ByVal pos As Integer, ByVal para As Integer) As String
        Dim Jigen As String = ""
        Dim s() As String
        If id = 1 Then
            'ীUID
            Jigen = dispinfo.GJigen(pos)
        ElseIf id = 2 Then
            '܌Q
            Jigen = dispinfo.RJigen(pos)
        ElseIf id = 3 Then
            Jigen = dispinfo.Syuukei(pos)
        Else
            If pos < dispinfo.MaskItemSuu Then
                '֓IӃA]IӃAA}X^Ӄ
                Jigen = dispinfo.MaskItemNameList(pos)
            Else

                Dim posi As Integer
                Dim a1() As String
                Dim a2() As String
                Dim count As Integer

                posi = dispinfo.MaskItemSuu - pos
                posi = Math.Abs(posi)

                count = dispinfo.PostInfo.ListCount

                If posi < count Then
                    'Aڕ␳Ӄ
                    Jigen = dispinfo.PostInfo.PostList(pos - dispinfo.MaskItemSuu).ListName
                Else

                    'A␳}[
                    a1 = Split(dispinfo.PostCalPatterInfo, AppClass.cSub.GetSystemCondDelmit())
                    count += CInt(a1(0))
                    If posi < count Then
                        posi -= dispinfo.PostInfo.ListCount
                        a2 = Split(a1(posi + 1), vbTab)
                        Jigen = a2(1)
                    Else
                        'A[UID
                        a1 = Split(dispinfo.SqlFunctionCustom, AppClass.cSub.GetSystemCondDelmit())
                        Dim i As Integer
                        i = CInt(a1(0))
                        If posi < count + i Then
                            posi -= count
                            a2 = Split(a1(posi + 1), vbTab)
                            Jigen = a2(1)
                        Else
                            'A}[UID
                            a1 = Split(dispinfo.SqlFunctionPattern, AppClass.cSub.GetSystemCondDelmit())
                            Dim j As Integer
                            j = CInt(a1(0))
                            If posi < count + i + j Then
                                posi -= (count + i)
                                a2 = Split(a1(posi + 1), vbTab)
                                Jigen = a2(1)
                            Else
                                'O
                                a1 = Split(dispinfo.ExtPostInfo, AppClass.cSub.GetSystemCondDelmit())
                                If posi < count + i + j + CInt(a1(0)) Then
                                    posi -= (count + i + j)
                                    a2 = Split(a1(posi + 1), vbTab)
                                    Jigen = a2(1)
                                Else
                                    posi -= (count + i + j + CInt(a1(0)))
                                    a1 = Split(dispinfo.ExtItemInfo, AppClass.cSub.GetSystemCondDelmit())
                                    a2 = Split(a1(posi + 1), vbTab)
                                    Jigen = a2(1) & "(" & AppClass.cSub.GetDrsumString("Outside_00" & Int32.Parse(a2(5))) & ")"

                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' InStr returns a 1-based position or 0, so any non-zero position converts to True. Only
        ' s(0) and s(1) are used, so text after a second tab is dropped.
        If InStr(Jigen, vbTab) Then
            s = Split(Jigen, vbTab)
            If para = 0 Then
                Jigen = s(0)
            Else
                Jigen = s(1)
            End If
        End If

        Return Jigen
    End Function


    ''' <summary>
    ''' Converts an item id into the flat position that GetJigen and GetJigen3 accept. The offset
    ''' adds the sizes of all sections that come before the id's section. It returns -1 when no
    ''' section holds the id.
    ''' </summary>
    Public Function GetJigenIdToIndex(ByVal ID As Integer) As Integer
        Dim index As Integer = -1

        ' This branch searches MaskItemIdList, not DJigenId as GetJigen2 does, so the result is a
        ' position within the MaskItem entries.
        If ID < 1000 Then
            '֓IӖ

            For i As Integer = 0 To dispinfo.MaskItemSuu - 1

                If dispinfo.MaskItemIdList(i) = ID Then
                    index = i
                    Exit For
                End If

            Next i

        ElseIf ID < 2000 Then
            'Aڕ␳Ӗ
            For i As Integer = 0 To dispinfo.PostInfo.ListCount - 1

                If dispinfo.PostInfo.PostList(i).ListId = ID Then
                    ' PostList entries follow the MaskItem entries. For example, MaskItemSuu 5 and
                    ' list index 1 give position 6.
                    index = dispinfo.MaskItemSuu + i
                    Exit For
                End If

            Next i

            If index = -1 Then

                'A␳}[
                Dim a1() As String
                Dim a2() As String
                a1 = Split(dispinfo.PostCalPatterInfo, AppClass.cSub.GetSystemCondDelmit())
                For i As Integer = 0 To CInt(a1(0)) - 1

                    a2 = Split(a1(i + 1), vbTab)
                    If ID = CInt(a2(0)) Then
                        ' PostCalPatterInfo positions start after all PostList entries.
                        index = dispinfo.MaskItemSuu + dispinfo.PostInfo.ListCount + i
                        Exit For
                    End If
                Next i
            End If
        ElseIf ID < 3000 Then

            '֐ݒV[UID
            Dim a1() As String
            Dim a2() As String
            a1 = Split(dispinfo.SqlFunctionCustom, AppClass.cSub.GetSystemCondDelmit())

            For i As Integer = 0 To CInt(a1(0)) - 1

                a2 = Split(a1(i + 1), vbTab)
                If ID = CInt(a2(0)) Then

                    ' SqlFunctionCustom positions are offset by the MaskItem, PostList and
                    ' PostCalPatterInfo sizes. The last of these comes from
                    ' GetPostCalPatterInfoCount.
                    index = dispinfo.MaskItemSuu + dispinfo.PostInfo.ListCount + GetPostCalPatterInfoCount() + i
                    Exit For
                End If
            Next i

            If index = -1 Then
                '֐Ls
                Dim a3() As String
                a3 = Split(dispinfo.SqlFunctionPattern, AppClass.cSub.GetSystemCondDelmit())
                For i As Integer = 0 To CInt(a3(0)) - 1

                    a2 = Split(a3(i + 1), vbTab)
                    If ID = CInt(a2(0)) Then

                        ' a1 still holds the split SqlFunctionCustom string, so CInt(a1(0)) adds
                        ' that section's size before the SqlFunctionPattern index.
                        index = dispinfo.MaskItemSuu + dispinfo.PostInfo.ListCount + GetPostCalPatterInfoCount() + CInt(a1(0)) + i
                        Exit For
                    End If
                Next i
            End If

        Else

            'O
            Dim a1() As String
            Dim a2() As String
            a1 = Split(dispinfo.ExtPostInfo, AppClass.cSub.GetSystemCondDelmit())
            For i As Integer = 0 To CInt(a1(0)) - 1

                a2 = Split(a1(i + 1), vbTab)
                If ID = CInt(a2(0)) Then

                    ' ExtPostInfo positions add the sizes of every section before it, taken from
                    ' the three Get...Count helpers.
                    index = dispinfo.MaskItemSuu + dispinfo.PostInfo.ListCount + GetPostCalPatterInfoCount() + GetSqlFunctionCustomCount() + GetSqlFunctionPatternCount() + i
                    Exit For
                End If
            Next i

            If index = -1 Then
                Dim a3() As String
                a3 = Split(dispinfo.ExtItemInfo, AppClass.cSub.GetSystemCondDelmit())
                For i As Integer = 0 To CInt(a3(0)) - 1

                    a2 = Split(a3(i + 1), vbTab)
                    If ID = CInt(a2(0)) Then

                        ' a1 here is the split ExtPostInfo string, so its count places ExtItemInfo
                        ' entries after all ExtPostInfo entries.
                        index = dispinfo.MaskItemSuu + dispinfo.PostInfo.ListCount + GetPostCalPatterInfoCount() + GetSqlFunctionCustomCount() + GetSqlFunctionPatternCount() + CInt(a1(0)) + i
                        Exit For
                    End If
                Next i

            End If
        End If

        Return index
    End Function

    ''' <summary>
    ''' Stores a name by list selector and position. For id 3, the linked PostCalPatterInfo items
    ''' are updated before Syuukei is overwritten. Any other id writes DJigen at pos.
    ''' </summary>
    Public Sub SetJigen(ByVal id As Integer, ByVal pos As Integer, ByVal name As String)

        If id = 1 Then
            'ীUID
            dispinfo.GJigen(pos) = name
        ElseIf id = 2 Then
            '܌Q
            dispinfo.RJigen(pos) = name
        ElseIf id = 3 Then
            ' This is called with the new name and the column's SyuukeiId as a TotalColumn item
            ' kind, ahead of the assignment.
            UpdatePostCalPatterInfoLinkItem(dispinfo.SyuukeiId(pos), CommonTypeDef.Document.PostCalPattern.ItemKind.TotalColumn, name)
            dispinfo.Syuukei(pos) = name
        Else
            '֓IUID
            dispinfo.DJigen(pos) = name

        End If

    End Sub

    ''' <summary>
    ''' Renames the DJigen entry whose DJigenId equals id. If no entry within DJigenSuu matches,
    ''' nothing changes.
    ''' </summary>
    Public Sub SetJigen2(ByVal id As Integer, ByVal name As String)

        Dim i As Integer

        For i = 0 To dispinfo.DJigenSuu - 1
            If dispinfo.DJigenId(i) = id Then
                dispinfo.DJigen(i) = name
                Exit For
            End If
        Next i
    End Sub


    ''' <summary>
    ''' \strViewIndex
    ''' </summary>
    ''' <returns>strViewIndexA"@ฺ"</returns>
    Public Function GetViewIndex() As String
        Return dispinfo.ViewIndex

    End Function

    ''' <summary>
    ''' strViewIndex̃ZbgZbg
    ''' </summary>
    Public Sub SetViewIndex(ByVal data As String)
        ' The new value is stored first, and then SetDocumentSavedEx(True) is called.
        dispinfo.ViewIndex = data
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Finds the item id for the selector and position, then delegates to GetJigenKata2. Ids other
    ''' than 1 to 3 get their item id from GetJigenId(0, pos).
    ''' </summary>
    Public Function GetJigenKata(ByVal id As Integer, ByVal pos As Integer) As String
        Dim JigenKata As String = ""
        Dim cid As Integer = 1

        If id = 1 Then
            cid = dispinfo.GJigenId(pos)
        ElseIf id = 2 Then
            cid = dispinfo.RJigenId(pos)
        ElseIf id = 3 Then
            cid = dispinfo.SyuukeiId(pos)
        Else
            cid = GetJigenId(0, pos)
        End If
        JigenKata = GetJigenKata2(cid)
        Return JigenKata
    End Function

    ''' <summary>
    ''' Returns a type string for an item id. Ids below 1000 read JigenKata at cid - 1. Ids strictly
    ''' between 2000 and 3000 convert field 3 of the matching SqlFunctionCustom or
    ''' SqlFunctionPattern entry with SqlItemKataToString. All other ids give "REAL".
    ''' </summary>
    Public Function GetJigenKata2(ByVal cid As Integer) As String

        Dim i As Integer
        Dim a1() As String
        Dim a2() As String
        Dim JigenKata As String = ""

        If cid < 1000 Then
            '֓IӖ
            JigenKata = dispinfo.JigenKata(cid - 1)
        Else
            ' The range excludes both ends, so cid 2000 and cid 3000 both get "REAL". An unmatched
            ' id in the range gives an empty string.
            If cid > 2000 And cid < 3000 Then
                a1 = Split(dispinfo.SqlFunctionCustom, AppClass.cSub.GetSystemCondDelmit())
                For i = 0 To CInt(a1(0)) - 1
                    a2 = Split(a1(i + 1), vbTab)
                    If cid = CInt(a2(0)) Then
                        '֐ݒV[UID
                        JigenKata = AppClass.cSub.SqlItemKataToString(CInt(a2(3)))
                        Exit For
                    End If
                Next i

                ' An empty result means SqlFunctionCustom held no entry with this id, so
                ' SqlFunctionPattern is searched next.
                If JigenKata.Length() = 0 Then
                    '֐Ls
                    a1 = Split(dispinfo.SqlFunctionPattern, AppClass.cSub.GetSystemCondDelmit())
                    For i = 0 To CInt(a1(0)) - 1
                        a2 = Split(a1(i + 1), vbTab)
                        If cid = CInt(a2(0)) Then
                            JigenKata = AppClass.cSub.SqlItemKataToString(CInt(a2(3)))
                            Exit For
                        End If
                    Next i
                End If
            Else
                JigenKata = "REAL"
            End If
        End If
        Return JigenKata
    End Function

    ''' <summary>
    ''' ImEXԊǗԂ̃Zbg
    ''' </summary>
    ''' <param name="cid">Ared</param>
    ''' <param name="name">^ipC]C}[x_C{^^</param>
    ''' <remarks>ݻ݂ł͓IУ̓Zbg͂Ă܂B</remarks>    
    Public Sub SetJigenKata(ByVal cid As Integer, ByVal name As String)
        ' cid is 1-based: cid 1 writes element 0. Only ids below 1000 are ever read back through
        ' GetJigenKata2.
        dispinfo.JigenKata(cid - 1) = name
    End Sub

    ''' <summary>
    ''' Reads the comment for the item that the selector and position refer to, indexed by item id
    ''' minus one. For id 3, a SyuukeiId of 1000 or more has no comment slot and gives an empty
    ''' string.
    ''' </summary>
    Public Function GetJigenComment(ByVal id As Integer, ByVal pos As Integer) As String
        Dim JigenCom As String = ""
        If id = 1 Then
            JigenCom = dispinfo.JigenCom(dispinfo.GJigenId(pos) - 1)
        ElseIf id = 2 Then
            '܌Q
            JigenCom = dispinfo.JigenCom(dispinfo.RJigenId(pos) - 1)
        ElseIf id = 3 Then
            If dispinfo.SyuukeiId(pos) < 1000 Then
                JigenCom = dispinfo.JigenCom(dispinfo.SyuukeiId(pos) - 1)
            Else
                JigenCom = ""
            End If
        Else
            ' Ids other than 1 to 3 resolve through MaskItemIdList at pos.
            JigenCom = dispinfo.JigenCom(dispinfo.MaskItemIdList(pos) - 1)
        End If
        Return JigenCom

    End Function

    ''' <summary>
    ''' ImEXԊǗԂ̃Zbg
    ''' </summary>
    ''' <param name="cid">Ared</param>
    ''' <returns>^ipC]C}[x_C{^^</returns>
    ''' <remarks>ݻ݂ł͓IУ̓Zbg͂Ă܂B</remarks>    
    Public Function GetJigenComment2(ByVal cid As Integer) As String
        ' Ids of 1000 and above have no comment slot, so they give an empty string.
        Dim JigenCom As String = ""
        If cid < 1000 Then
            JigenCom = dispinfo.JigenCom(cid - 1)
        End If
        Return JigenCom
    End Function

    Public Sub SetJigenComment(ByVal cid As Integer, ByVal comment As String)
        ' cid is 1-based, matching the cid - 1 reads in GetJigenComment and GetJigenComment2.
        dispinfo.JigenCom(cid - 1) = comment
    End Sub

    ''' <summary>
    ''' Reads the null flag through the same id resolution as GetJigenComment. The result is -1 when
    ''' there is no slot.
    ''' </summary>
    Public Function GetJigenNullInfo(ByVal id As Integer, ByVal pos As Integer) As Integer
        Dim Be As Integer = -1

        If id = 1 Then
            Be = dispinfo.JigenNull(dispinfo.GJigenId(pos) - 1)
        ElseIf id = 2 Then
            '܌Q
            Be = dispinfo.JigenNull(dispinfo.RJigenId(pos) - 1)
        ElseIf id = 3 Then
            ' A SyuukeiId of 1000 or more leaves the default -1.
            If dispinfo.SyuukeiId(pos) < 1000 Then
                Be = dispinfo.JigenNull(dispinfo.SyuukeiId(pos) - 1)
            End If
        Else
            Be = dispinfo.JigenNull(dispinfo.MaskItemIdList(pos) - 1)
        End If
        Return Be
    End Function

    ''' <summary>
    ''' ImEXԊǗԂ̃Zbg
    ''' </summary>
    ''' <param name="cid">Ared</param>
    ''' <returns>^ipC]C}[x_C{^^</returns>
    ''' <remarks>ݻ݂ł͓IУ̓Zbg͂Ă܂B</remarks>    
    Public Function GetJigenNullInfo2(ByVal cid As Integer) As Integer
        ' Ids of 1000 and above return -1 instead of indexing JigenNull.
        Dim be As Integer = -1
        If cid < 1000 Then
            be = dispinfo.JigenNull(cid - 1)
        End If
        Return be
    End Function

    Public Sub SetJigenNullInfo(ByVal cid As Integer, ByVal [null] As Integer)
        ' The slot is cid - 1, matching the readers above.
        dispinfo.JigenNull(cid - 1) = [null]
    End Sub

    ''' <summary>
    ''' Reads the multi flag through the same resolution as GetJigenNullInfo, with -1 for Syuukei
    ''' ids of 1000 or more.
    ''' </summary>
    Public Function GetJigenMultiInfo(ByVal id As Integer, ByVal pos As Integer) As Integer
        Dim Multi As Integer = -1

        If id = 1 Then
            Multi = dispinfo.JigenMulti(dispinfo.GJigenId(pos) - 1)
        ElseIf id = 2 Then
            '܌Q
            Multi = dispinfo.JigenMulti(dispinfo.RJigenId(pos) - 1)
        ElseIf id = 3 Then
            If dispinfo.SyuukeiId(pos) < 1000 Then
                Multi = dispinfo.JigenMulti(dispinfo.SyuukeiId(pos) - 1)
            End If
        Else
            Multi = dispinfo.JigenMulti(dispinfo.MaskItemIdList(pos) - 1)
        End If
        Return Multi
    End Function

    ''' <summary>
    ''' ImEXԊǗԂ̃Zbg
    ''' </summary>
    ''' <param name="cid">Ared</param>
    ''' <returns>^ipC]C}[x_C{^^</returns>
    ''' <remarks>ݻ݂ł͓IУ̓Zbg͂Ă܂B</remarks>    
    Public Function GetJigenMultiInfo2(ByVal cid As Integer) As Integer
        ' Ids below 1000 read JigenMulti at cid - 1; others return -1.
        Dim be As Integer = -1
        If cid < 1000 Then
            be = dispinfo.JigenMulti(cid - 1)
        End If
        Return be
    End Function

    Public Sub SetJigenMultiInfo(ByVal cid As Integer, ByVal Multi As Integer)
        ' cid is 1-based, matching GetJigenMultiInfo and GetJigenMultiInfo2.
        dispinfo.JigenMulti(cid - 1) = Multi
    End Sub

    ''' <summary>
    ''' Reads the relation string for a selector and position by item id minus one. A Syuukei id of
    ''' 1000 or more gives an empty string.
    ''' </summary>
    Public Function GetJigenRel(ByVal id As Integer, ByVal pos As Integer) As String

        Dim Rel As String = ""
        If id = 1 Then
            Rel = dispinfo.JigenRel(dispinfo.GJigenId(pos) - 1)
        ElseIf id = 2 Then
            '܌Q
            Rel = dispinfo.JigenRel(dispinfo.RJigenId(pos) - 1)
        ElseIf id = 3 Then
            If dispinfo.SyuukeiId(pos) < 1000 Then
                Rel = dispinfo.JigenRel(dispinfo.SyuukeiId(pos) - 1)
            Else
                Rel = ""
            End If

        Else
            Rel = dispinfo.JigenRel(dispinfo.MaskItemIdList(pos) - 1)
        End If
        Return Rel
    End Function

    ''' <summary>
    ''' ImEXԊǗԂ̃Zbg
    ''' </summary>
    ''' <param name="cid">Ared</param>
    ''' <returns>^ipC]C}[x_C{^^</returns>
    ''' <remarks>ݻ݂ł͓IУ̓Zbg͂Ă܂B</remarks>    
    Public Function GetJigenRel2(ByVal cid As Integer) As String


        ' Only ids below 1000 have a stored JigenRel value; higher ranges get a fixed resource
        ' string.
        Dim Rel As String = ""
        If cid < 1000 Then
            Rel = dispinfo.JigenRel(cid - 1)
        Else
            ' Ids from 1000 to 1999 share "COMMON_082", and ids from 2000 to 2999 share
            ' "COMMON_114".
            If cid < 2000 Then
                Rel = AppClass.cSub.GetDrsumString("COMMON_082")
            Else
                If cid < 3000 Then
                    Rel = AppClass.cSub.GetDrsumString("COMMON_114")
                Else
                    ' Ids of 3000 and above are told apart by GetExtItemExtPostInfoId. Only a
                    ' result equal to ItemCommand.PostItem selects "COMMON_084"; any other result
                    ' selects "COMMON_083".
                    If GetExtItemExtPostInfoId(cid) = CommonTypeDef.Document.ExtItemInfo.ItemCommand.PostItem Then
                        Rel = AppClass.cSub.GetDrsumString("COMMON_084")
                    Else
                        Rel = AppClass.cSub.GetDrsumString("COMMON_083")
                    End If

                End If
            End If
        End If
        Return Rel
    End Function

    Public Sub SetJigenRel(ByVal cid As Integer, ByVal Data As String)
        ' cid is 1-based, matching the JigenRel reads above.
        dispinfo.JigenRel(cid - 1) = Data
    End Sub

    ''' <summary>
    ''' JigenCtl holds two blocks: GJigen positions use slots from 0, and RJigen positions use slots
    ''' from 64. For example, RJigen position 3 reads slot 67. Any selector other than 1 or 2
    ''' returns 0.
    ''' </summary>
    Public Function GetJigenCtl(ByVal id As Integer, ByVal pos As Integer) As Integer

        Dim ctl As Integer = 0
        If id = 1 Then
            ctl = dispinfo.JigenCtl(pos)
        ElseIf id = 2 Then
            '܌Q
            ctl = dispinfo.JigenCtl(64 + pos)
        End If

        Return ctl

    End Function

    ''' <summary>
    ''' Writes a control flag into the block for the selector. When the flag is cleared, the search
    ''' ids for that item are also cleared, unless the other list still has the same item id with a
    ''' non-zero flag. SetDocumentSavedEx(True) is called for every selector.
    ''' </summary>
    Public Sub SetJigenCtl(ByVal id As Integer, ByVal pos As Integer, ByVal Data As Integer)

        If id = 1 Then
            dispinfo.JigenCtl(pos) = Data
            If Data = 0 Then
                Dim Flg As Boolean = False
                For j As Integer = 0 To dispinfo.RJigenSuu - 1
                    ' The integer flag converts to Boolean, so any non-zero JigenCtl value counts
                    ' as set for the matching RJigen entry.
                    If dispinfo.JigenCtl(64 + j) Then
                        If dispinfo.RJigenId(j) = dispinfo.GJigenId(pos) Then
                            Flg = True
                            Exit For
                        End If

                    End If
                Next j
                ' Only when no RJigen entry shares this GJigen id with a set flag are
                ' SetDSearchId2 and SetWSearchId2 given an empty string for that id.
                If Flg = False Then
                    'GőύڂĂIȂ
                    SetDSearchId2(dispinfo.GJigenId(pos), "")
                    SetWSearchId2(dispinfo.GJigenId(pos), "")
                End If
            End If
        ElseIf id = 2 Then
            '܌Q
            dispinfo.JigenCtl(64 + pos) = Data
            If Data = 0 Then
                Dim Flg As Boolean = False
                For j As Integer = 0 To dispinfo.GJigenSuu - 1
                    ' This mirrors the check above: the GJigen block, slots 0 to GJigenSuu - 1, is
                    ' scanned for a set flag with the same id.
                    If dispinfo.JigenCtl(j) Then
                        If dispinfo.GJigenId(j) = dispinfo.RJigenId(pos) Then
                            Flg = True
                            Exit For
                        End If

                    End If
                Next j
                If Flg = False Then
                    'GőύڂĂԂIȂ
                    SetDSearchId2(dispinfo.RJigenId(pos), "")
                    SetWSearchId2(dispinfo.RJigenId(pos), "")
                End If
            End If
        End If

        ' This runs after either branch, and also when id is neither 1 nor 2 and nothing was
        ' written.
        SetDocumentSavedEx(True)

    End Sub

End Class
