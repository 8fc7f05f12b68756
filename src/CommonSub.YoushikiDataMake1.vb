' Flattens a display-control record and one of two drill-through records into key:=value text,
' with one vbCrLf-ended entry per key in a fixed order. Arrays are joined onto single lines with
' commas, tabs or the condition delimiter. Line breaks inside text fields are swapped for marker
' strings so each entry stays on one line. Per-item formatting text from SyoShikiDataEdit goes
' under keys from 1000 up, offset to match that call's index layout. When Wtype is nonzero the
' text also gets a header, link and view entries, and is then encoded, optionally compressed and
' stored in 254-character pieces through SetCustomDocumentEx.
Option Compare Text
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Partial Public Class CommonSub

    ''' <summary>
    ''' Wtype 0 gives plain text output, and any other value gives the stored form. MeiType only
    ''' affects entry 21, and DocName is used only to name the stored pieces. LinkInfo and
    ''' ViewParame are written only when Wtype is nonzero. For entries 714 to 721 and 863,
    ''' Dthroughinfo is used whenever its DthType is nonzero, otherwise throughinfo. With Wtype 0
    ''' the whole text is returned. Otherwise dataStr is reassigned piece by piece during storage,
    ''' so the value returned is the last piece written.
    ''' </summary>
    Public Function YoushikiDataMake1(ByVal Wtype As Integer, ByVal dispinfo As CommonTypeDef.DispCtlInfo, ByVal throughinfo As CommonTypeDef.DrillThroughInfo, ByVal Dthroughinfo As CommonTypeDef.DrillThroughInfo, ByVal DocName As String, ByVal MeiType As Integer, ByVal LinkInfo As String, ByVal ViewParame As String) As String
        Dim wkStr As String
        Dim keyNo As Integer
        Dim dataStr As String
        Dim sepFlag As Boolean
        Dim i As Integer, wkVal As Integer
        ' Starts as the condition delimiter placed between items of entries 60 to 62. It is
        ' reassigned near the end to the prefix of the stored piece names, so any use as a
        ' delimiter after that point would get the prefix instead.
        Dim delimit As String = sysinfo.CondDelmit
        Dim columnList() As String

        ' Every entry below is the key, the literal :=, the value and vbCrLf. Keys 00 to 67 keep
        ' two digits with a leading zero, and numeric fields are turned into text with CStr.
        dataStr = ""
        ' The section header is the only line not in key:=value form, and it appears only in the
        ' stored form.
        If Wtype <> 0 Then
            dataStr = "[Files]" & vbCrLf
        End If
        dataStr &= "00:="
        dataStr &= dispinfo.Version
        dataStr &= vbCrLf
        dataStr &= "01:="
        dataStr &= CStr(dispinfo.JigenTotal)
        dataStr &= vbCrLf
        dataStr &= "02:="
        dataStr &= CStr(dispinfo.DBusy)
        dataStr &= vbCrLf
        dataStr &= "03:="
        dataStr &= dispinfo.BookName
        dataStr &= vbCrLf
        dataStr &= "04:="
        dataStr &= dispinfo.SheetName
        dataStr &= vbCrLf
        dataStr &= "05:="
        dataStr &= CStr(dispinfo.SyosuuDisp)
        dataStr &= vbCrLf
        dataStr &= "06:="
        dataStr &= dispinfo.SKiten
        dataStr &= vbCrLf
        dataStr &= "07:="
        dataStr &= dispinfo.EKiten
        dataStr &= vbCrLf
        dataStr &= "08:="
        dataStr &= dispinfo.JKiten
        dataStr &= vbCrLf
        dataStr &= "09:="
        dataStr &= CStr(dispinfo.JSyoshikiAll)
        dataStr &= vbCrLf
        dataStr &= "10:="
        dataStr &= CStr(dispinfo.SSyoshikiAll)
        dataStr &= vbCrLf
        dataStr &= "11:="
        dataStr &= CStr(dispinfo.GSyoshiki)
        dataStr &= vbCrLf
        dataStr &= "12:="
        dataStr &= CStr(dispinfo.BaseEdit)
        dataStr &= vbCrLf
        dataStr &= "13:="
        dataStr &= CStr(dispinfo.GroupSup)
        dataStr &= vbCrLf
        dataStr &= "14:="
        dataStr &= CStr(dispinfo.DragCtl)
        dataStr &= vbCrLf
        dataStr &= "15:="
        dataStr &= CStr(dispinfo.ClossList)
        dataStr &= vbCrLf
        dataStr &= "16:="
        dataStr &= dispinfo.DBName
        dataStr &= vbCrLf
        dataStr &= "17:="
        dataStr &= dispinfo.TableName
        dataStr &= vbCrLf
        dataStr &= "18:="
        dataStr &= CStr(dispinfo.SyuukeiKind)
        dataStr &= vbCrLf
        dataStr &= "19:="
        ' Each list uses sepFlag so that a separator goes before every item but the first. With
        ' JigenTotal 3 this gives a,b,c. With JigenTotal 0 the loop does not run and the entry is
        ' 19:= with an empty value. Entry 25 uses the same count, so JigenRel and JigenKata act as
        ' parallel per-dimension lists.
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= dispinfo.JigenRel(i)
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "20:="
        dataStr &= CStr(dispinfo.BigenLow)
        dataStr &= vbCrLf
        dataStr &= "21:="
        ' Entry 21 takes SizeLow unchanged for MeiType 0 or 2. For any other MeiType it writes
        ' DSizeLow, capped at a limit found from the listing position on the sheet.
        If MeiType = 0 Or MeiType = 2 Then
            dataStr &= CStr(dispinfo.SizeLow)
        Else
            ' The start cell is SKiten unless the client setting SysDrillThroughDispPosition is 1,
            ' in which case the fixed cell $A2 is used.
            wkStr = dispinfo.SKiten
            If cClientSettings.Instance.SysDrillThroughDispPosition = 1 Then
                wkStr = "$A2"
            End If
            i = dispinfo.DSizeLow
            ' wkVal starts at RowCountMax + 2 and is passed to GetDispListIndexId together with
            ' the start cell. The cap below compares against whatever value wkVal holds after that
            ' call.
            wkVal = RowCountMax + 2
            GetDispListIndexId(1, wkVal, wkStr)
            ' Only an excess is trimmed. With DSizeLow 5000 and wkVal 1002 after the call, 1002 is
            ' written, while DSizeLow 300 is written as 300. Entry 736 further down still carries
            ' the uncapped DSizeLow.
            If i > wkVal Then
                i = wkVal
            End If
            dataStr &= CStr(i)
        End If
        dataStr &= vbCrLf
        dataStr &= "22:="
        dataStr &= CStr(dispinfo.SizeColumn)
        dataStr &= vbCrLf
        dataStr &= "23:="
        dataStr &= CStr(dispinfo.GyoSuu)
        dataStr &= vbCrLf
        dataStr &= "24:="
        dataStr &= CStr(dispinfo.RetuSuu)
        dataStr &= vbCrLf
        dataStr &= "25:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= dispinfo.JigenKata(i)
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "26:="
        sepFlag = False
        ' Entries 26 to 30 always hold exactly 192 values each, independent of JigenTotal.
        ' JigenCtl and SortId1 to SortId4 must therefore each have at least 192 elements (indexes
        ' 0 to 191).
        For i = 0 To 191
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.JigenCtl(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "27:="
        sepFlag = False
        For i = 0 To 191
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.SortId1(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "28:="
        sepFlag = False
        For i = 0 To 191
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.SortId2(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "29:="
        sepFlag = False
        For i = 0 To 191
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.SortId3(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "30:="
        sepFlag = False
        For i = 0 To 191
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.SortId4(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "31:="
        sepFlag = False
        ' The length of KetaSuu grows with JigenTotal. With JigenTotal 4 the loop writes 4 + 6 +
        ' 192 + 32 = 234 values, indexes 0 to 233, and the array must be at least that long.
        For i = 0 To dispinfo.JigenTotal + 6 + 192 + 32 - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.KetaSuu(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        ' The count is written before the lists it governs: entries 33 and 34 are parallel lists
        ' of GJigenSuu items. The same count-then-two-lists pattern follows for RJigenSuu (35 to
        ' 37) and DJigenSuu (38 to 40).
        dataStr &= "32:="
        dataStr &= CStr(dispinfo.GJigenSuu)
        dataStr &= vbCrLf
        dataStr &= "33:="
        sepFlag = False
        For i = 0 To dispinfo.GJigenSuu - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= dispinfo.GJigen(i)
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "34:="
        sepFlag = False
        For i = 0 To dispinfo.GJigenSuu - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.GJigenId(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "35:="
        dataStr &= CStr(dispinfo.RJigenSuu)
        dataStr &= vbCrLf
        dataStr &= "36:="
        sepFlag = False
        For i = 0 To dispinfo.RJigenSuu - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= dispinfo.RJigen(i)
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "37:="
        sepFlag = False
        For i = 0 To dispinfo.RJigenSuu - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.RJigenId(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "38:="
        dataStr &= CStr(dispinfo.DJigenSuu)
        dataStr &= vbCrLf
        dataStr &= "39:="
        sepFlag = False
        For i = 0 To dispinfo.DJigenSuu - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= dispinfo.DJigen(i)
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "40:="
        sepFlag = False
        For i = 0 To dispinfo.DJigenSuu - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.DJigenId(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        ' SyuukeiSuu governs six parallel lists, entries 42 to 47. Every one of those arrays must
        ' therefore hold at least SyuukeiSuu items.
        dataStr &= "41:="
        dataStr &= CStr(dispinfo.SyuukeiSuu)
        dataStr &= vbCrLf
        dataStr &= "42:="
        sepFlag = False
        For i = 0 To dispinfo.SyuukeiSuu - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= dispinfo.Syuukei(i)
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "43:="
        sepFlag = False
        For i = 0 To dispinfo.SyuukeiSuu - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.SyuukeiId(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "44:="
        sepFlag = False
        For i = 0 To dispinfo.SyuukeiSuu - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.SyuukeiX(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "45:="
        sepFlag = False
        For i = 0 To dispinfo.SyuukeiSuu - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.SyuukeiY(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "46:="
        sepFlag = False
        For i = 0 To dispinfo.SyuukeiSuu - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.SyuukeiDX(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "47:="
        sepFlag = False
        For i = 0 To dispinfo.SyuukeiSuu - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.SyuukeiDY(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "48:="
        dataStr &= CStr(dispinfo.SyuukeiGyoSuu)
        dataStr &= vbCrLf
        dataStr &= "49:="
        dataStr &= CStr(dispinfo.SyuukeiRetuSuu)
        dataStr &= vbCrLf
        dataStr &= "50:="
        dataStr &= CStr(dispinfo.SyuukeiGyoCnt)
        dataStr &= vbCrLf
        dataStr &= "51:="
        dataStr &= CStr(dispinfo.SyuukeiRetuCnt)
        dataStr &= vbCrLf
        dataStr &= "52:="
        dataStr &= CStr(dispinfo.SSortCId1)
        dataStr &= vbCrLf
        dataStr &= "53:="
        dataStr &= CStr(dispinfo.SSortCId2)
        dataStr &= vbCrLf
        dataStr &= "54:="
        dataStr &= CStr(dispinfo.SSortCId3)
        dataStr &= vbCrLf
        dataStr &= "55:="
        dataStr &= CStr(dispinfo.SSortCId4)
        dataStr &= vbCrLf
        dataStr &= "56:="
        dataStr &= CStr(dispinfo.SSortCId5)
        dataStr &= vbCrLf
        dataStr &= "57:="
        dataStr &= CStr(dispinfo.SSortCId6)
        dataStr &= vbCrLf
        dataStr &= "58:="
        dataStr &= CStr(dispinfo.GSortCId1)
        dataStr &= vbCrLf
        dataStr &= "59:="
        dataStr &= CStr(dispinfo.RSortCId1)
        dataStr &= vbCrLf
        dataStr &= "60:="
        ' Entries 60 to 62 separate items with the condition delimiter followed by a tab instead
        ' of a comma. With two items p and q the value is p, the delimiter, a tab, then q.
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr = dataStr & delimit & vbTab
            End If
            dataStr &= dispinfo.KSearchId(i)
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "61:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr = dataStr & delimit & vbTab
            End If
            ' Line breaks inside a search value are replaced by sysinfo.CondMaskSt so the entry
            ' stays on one line. Because Length is read, each DSearchId and WSearchId element must
            ' be a string rather than Nothing, or a NullReferenceException is raised.
            If dispinfo.DSearchId(i).Length <> 0 Then
                dataStr &= Replace(dispinfo.DSearchId(i), vbCrLf, sysinfo.CondMaskSt)
            Else
                dataStr &= dispinfo.DSearchId(i)
            End If
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "62:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr = dataStr & delimit & vbTab
            End If
            If dispinfo.WSearchId(i).Length <> 0 Then
                dataStr &= Replace(dispinfo.WSearchId(i), vbCrLf, sysinfo.CondMaskSt)
            Else
                dataStr &= dispinfo.WSearchId(i)
            End If
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "63:="
        dataStr &= CStr(dispinfo.GDrillCtl)
        dataStr &= vbCrLf
        dataStr &= "64:="
        dataStr &= CStr(dispinfo.RDrillCtl)
        dataStr &= vbCrLf
        ' Entry 65 is the group count followed, for each group, by a tab and its name, list and
        ' list id. Two groups give 1 + 2 × 3 = 7 tab-separated fields, and a GroupCount of 0
        ' leaves the value as just 0.
        dataStr &= "65:="
        dataStr &= CStr(dispinfo.drillinfo.GroupCount)
        For i = 0 To dispinfo.drillinfo.GroupCount - 1
            dataStr = dataStr & vbTab & dispinfo.drillinfo.DrillList(i).GroupName
            dataStr = dataStr & vbTab & dispinfo.drillinfo.DrillList(i).GroupList
            dataStr = dataStr & vbTab & dispinfo.drillinfo.DrillList(i).GroupListId
        Next
        dataStr &= vbCrLf
        dataStr &= "66:="
        sepFlag = False
        ' DrillId values are joined with tabs, as are the per-dimension entries 726, 754, 755 and
        ' 770 further down.
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= vbTab
            End If
            dataStr &= dispinfo.DrillId(i)
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "67:="
        dataStr &= CStr(dispinfo.KetaId)
        dataStr &= vbCrLf
        ' Formatting entries use key 1000 + offset, where offset is the same index passed to
        ' SyoShikiDataEdit. Dimensions take offsets 0 to JigenTotal + 5. The G, R and Syuukei
        ' items start at JigenTotal + 6, + 70 and + 134, and post items start at JigenTotal + 198.
        keyNo = 1000
        ' The first block always writes JigenTotal + 6 entries, so six entries appear even when
        ' JigenTotal is 0.
        For i = 0 To dispinfo.JigenTotal + 6 - 1
            dataStr &= CStr(keyNo)
            dataStr &= ":"
            dataStr &= "="
            dataStr &= SyoShikiDataEdit(0, i, dispinfo)
            dataStr &= vbCrLf
            keyNo = keyNo + 1
        Next
        ' keyNo is reset at the start of every block. A block with fewer than 64 items therefore
        ' leaves its remaining keys unused instead of shifting later blocks down.
        keyNo = 1000 + dispinfo.JigenTotal + 6
        For i = 0 To dispinfo.GJigenSuu - 1
            dataStr &= CStr(keyNo)
            dataStr &= ":"
            dataStr &= "="
            dataStr &= SyoShikiDataEdit(0, dispinfo.JigenTotal + 6 + i, dispinfo)
            dataStr &= vbCrLf
            keyNo = keyNo + 1
        Next
        ' Each block has 64 key slots. With JigenTotal 4 the G keys start at 1010, R at 1074,
        ' Syuukei at 1138 and post items at 1202. GJigenSuu, RJigenSuu and SyuukeiSuu must each
        ' stay at or below 64 for the keys of adjacent blocks to stay distinct.
        keyNo = 1000 + dispinfo.JigenTotal + 6 + 64
        For i = 0 To dispinfo.RJigenSuu - 1
            dataStr &= CStr(keyNo)
            dataStr &= ":"
            dataStr &= "="
            dataStr &= SyoShikiDataEdit(0, dispinfo.JigenTotal + 6 + 64 + i, dispinfo)
            dataStr &= vbCrLf
            keyNo = keyNo + 1
        Next
        keyNo = 1000 + dispinfo.JigenTotal + 6 + 64 + 64
        For i = 0 To dispinfo.SyuukeiSuu - 1
            dataStr &= CStr(keyNo)
            dataStr &= ":"
            dataStr &= "="
            dataStr &= SyoShikiDataEdit(0, dispinfo.JigenTotal + 6 + 64 + 64 + i, dispinfo)
            dataStr &= vbCrLf
            keyNo = keyNo + 1
        Next
        keyNo = 1000 + dispinfo.JigenTotal + 6 + 192
        For i = 0 To dispinfo.PostInfo.ListCount - 1
            dataStr &= CStr(keyNo)
            dataStr &= ":"
            dataStr &= "="
            dataStr &= SyoShikiDataEdit(0, dispinfo.JigenTotal + 6 + 192 + i, dispinfo)
            dataStr &= vbCrLf
            keyNo = keyNo + 1
        Next
        ' Entry 550 is the post-list count followed by six tab-separated fields per entry, so two
        ' entries give 1 + 12 = 13 fields. It uses the same ListCount as the post formatting keys
        ' above.
        dataStr &= "550:="
        dataStr &= CStr(dispinfo.PostInfo.ListCount)
        For i = 0 To dispinfo.PostInfo.ListCount - 1
            dataStr = dataStr & vbTab & CStr(dispinfo.PostInfo.PostList(i).ListId)
            dataStr = dataStr & vbTab & dispinfo.PostInfo.PostList(i).ListName
            dataStr = dataStr & vbTab & dispinfo.PostInfo.PostList(i).ListUseJId
            dataStr = dataStr & vbTab & dispinfo.PostInfo.PostList(i).ListShiki
            dataStr = dataStr & vbTab & dispinfo.PostInfo.PostList(i).ListCal
            ' Line breaks in the script become a period so the entry stays on one line.
            wkStr = Replace(dispinfo.PostInfo.PostList(i).ListScript, vbCrLf, ".")
            dataStr = dataStr & vbTab & wkStr
        Next
        dataStr &= vbCrLf
        dataStr &= "600:="
        dataStr &= CStr(dispinfo.TotalDspId)
        dataStr &= vbCrLf
        dataStr &= "601:="
        dataStr &= CStr(dispinfo.SListtWait)
        dataStr &= vbCrLf
        ' Entries 620 and 621 are always written as 0, whatever the record holds.
        dataStr &= "620:=0"
        dataStr &= vbCrLf
        dataStr &= "621:=0"
        dataStr &= vbCrLf
        dataStr &= "700:="
        dataStr &= CStr(dispinfo.SGetValue)
        dataStr &= vbCrLf
        dataStr &= "701:="
        dataStr &= CStr(dispinfo.SyuukeiLayout)
        dataStr &= vbCrLf
        dataStr &= "702:="
        dataStr &= CStr(dispinfo.MacroRun)
        dataStr &= vbCrLf
        dataStr &= "703:="
        dataStr &= dispinfo.MacroName
        dataStr &= vbCrLf
        dataStr &= "704:="
        dataStr &= CStr(dispinfo.TitleDisp)
        dataStr &= vbCrLf
        dataStr &= "705:="
        dataStr &= dispinfo.TitleDispName
        dataStr &= vbCrLf
        dataStr &= "706:="
        dataStr &= CStr(dispinfo.SyosuuKeta)
        dataStr &= vbCrLf
        dataStr &= "707:="
        dataStr &= CStr(dispinfo.TotalDisp)
        dataStr &= vbCrLf
        dataStr &= "708:="
        dataStr &= CStr(dispinfo.TotalDispSet)
        dataStr &= vbCrLf
        dataStr &= "709:="
        dataStr &= CStr(dispinfo.SyosuuType)
        dataStr &= vbCrLf
        dataStr &= "710:="
        dataStr &= CStr(dispinfo.CountDisplay)
        dataStr &= vbCrLf
        dataStr &= "711:="
        dataStr &= CStr(dispinfo.FreezePanes)
        dataStr &= vbCrLf
        dataStr &= "712:="
        dataStr &= CStr(dispinfo.ConditionDisp)
        dataStr &= vbCrLf
        ' Entry 713 is likewise always 0.
        dataStr &= "713:=0"
        dataStr &= vbCrLf
        ' Entries 714 to 721 come from Dthroughinfo when its DthType is nonzero, and from
        ' throughinfo otherwise. In the second case a zero DthType in throughinfo is still
        ' written, as 0 in entry 714.
        If Dthroughinfo.DthType <> 0 Then
            dataStr &= "714:="
            dataStr &= CStr(Dthroughinfo.DthType)
            dataStr &= vbCrLf
            dataStr &= "715:="
            If Dthroughinfo.DthSearch.Length <> 0 Then
                dataStr &= Replace(Dthroughinfo.DthSearch, vbCrLf, sysinfo.CondMaskSt)
            Else
                dataStr &= Dthroughinfo.DthSearch
            End If
            dataStr &= vbCrLf
            dataStr &= "716:="
            wkStr = ""
            ' DthColumnList is split on commas with a binary comparison, regardless of Option
            ' Compare Text. Empty pieces, such as one after a trailing comma, are skipped below.
            columnList = Split(Dthroughinfo.DthColumnList, ",", -1, CompareMethod.Binary)
            For i = 0 To UBound(columnList)
                If columnList(i).Length <> 0 Then
                    If wkStr.Length <> 0 Then
                        wkStr &= ","
                    End If
                    ' Each number is written as its hundreds part and its remainder: 305 gives 3,5
                    ' and 1207 gives 12,7, so the list 305,1207 becomes 3,5,12,7. CInt raises an
                    ' exception if a piece is not numeric.
                    wkVal = CInt(columnList(i))
                    wkStr &= CStr(wkVal \ 100)
                    wkStr = wkStr & "," & CStr(wkVal Mod 100)
                End If
            Next
            dataStr &= wkStr
            dataStr &= vbCrLf
            dataStr &= "717:="
            dataStr &= CStr(Dthroughinfo.DthColumnJCnt)
            dataStr &= vbCrLf
            dataStr &= "718:="
            dataStr &= CStr(Dthroughinfo.DthColumnTCnt)
            dataStr &= vbCrLf
            dataStr &= "719:="
            ' Removing vbLf turns any vbCrLf inside the column names into a lone vbCr, so a reader
            ' splitting on vbCrLf still sees one entry.
            dataStr &= Replace(Dthroughinfo.DthColumnName, vbLf, "")
            dataStr &= vbCrLf
            dataStr &= "720:="
            dataStr &= Dthroughinfo.DthFilePath
            dataStr &= vbCrLf
            dataStr &= "721:="
            dataStr &= Dthroughinfo.DthSheetName
            dataStr &= vbCrLf
        Else
            dataStr &= "714:="
            dataStr &= CStr(throughinfo.DthType)
            dataStr &= vbCrLf
            dataStr &= "715:="
            If throughinfo.DthSearch.Length <> 0 Then
                dataStr &= Replace(throughinfo.DthSearch, vbCrLf, sysinfo.CondMaskSt)
            Else
                dataStr &= throughinfo.DthSearch
            End If
            dataStr &= vbCrLf
            dataStr &= "716:="
            wkStr = ""
            ' Same column-pair encoding as the Dthroughinfo branch, taken from throughinfo.
            columnList = Split(throughinfo.DthColumnList, ",", -1, CompareMethod.Binary)
            For i = 0 To UBound(columnList)
                If columnList(i).Length <> 0 Then
                    If wkStr.Length <> 0 Then
                        wkStr &= ","
                    End If
                    wkVal = CInt(columnList(i))
                    wkStr &= CStr(wkVal \ 100)
                    wkStr = wkStr & "," & CStr(wkVal Mod 100)
                End If
            Next
            dataStr &= wkStr
            dataStr &= vbCrLf
            dataStr &= "717:="
            dataStr &= CStr(throughinfo.DthColumnJCnt)
            dataStr &= vbCrLf
            dataStr &= "718:="
            dataStr &= CStr(throughinfo.DthColumnTCnt)
            dataStr &= vbCrLf
            dataStr &= "719:="
            dataStr &= Replace(throughinfo.DthColumnName, vbLf, "")
            dataStr &= vbCrLf
            dataStr &= "720:="
            dataStr &= throughinfo.DthFilePath
            dataStr &= vbCrLf
            dataStr &= "721:="
            dataStr &= throughinfo.DthSheetName
            dataStr &= vbCrLf
        End If
        dataStr &= "722:="
        dataStr &= dispinfo.ConditionDispItem
        dataStr &= vbCrLf
        dataStr &= "723:="
        dataStr &= dispinfo.SearchCal
        dataStr &= vbCrLf
        dataStr &= "724:="
        dataStr &= CStr(dispinfo.Kensaku)
        dataStr &= vbCrLf
        dataStr &= "725:="
        dataStr &= CStr(dispinfo.AutoGet)
        dataStr &= vbCrLf
        dataStr &= "726:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= vbTab
            End If
            dataStr &= dispinfo.JigenCom(i)
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "727:="
        dataStr &= CStr(dispinfo.DUpDownId)
        dataStr &= vbCrLf
        dataStr &= "728:="
        dataStr &= dispinfo.TableUpTime
        dataStr &= vbCrLf
        dataStr &= "729:="
        ' Path and file name are joined with nothing in between, so any separator must already end
        ' TeiFilePath.
        dataStr = dataStr & dispinfo.TeiFilePath & dispinfo.TeiFileName
        dataStr &= vbCrLf
        dataStr &= "730:="
        dataStr &= dispinfo.TeiLastUser
        dataStr &= vbCrLf
        dataStr &= "731:="
        dataStr &= dispinfo.TeiLastTime
        dataStr &= vbCrLf
        dataStr &= "732:="
        dataStr &= dispinfo.AccessCode
        dataStr &= vbCrLf
        dataStr &= "733:="
        dataStr &= CStr(dispinfo.AllRun)
        dataStr &= vbCrLf
        dataStr &= "734:="
        dataStr &= CStr(dispinfo.AutoRun)
        dataStr &= vbCrLf
        dataStr &= "735:="
        dataStr &= CStr(dispinfo.OfficeLcalId)
        dataStr &= vbCrLf
        dataStr &= "736:="
        dataStr &= CStr(dispinfo.DSizeLow)
        dataStr &= vbCrLf
        dataStr &= "737:="
        dataStr &= dispinfo.ViewIndex
        dataStr &= vbCrLf
        ' Entries 738 to 745 each write a pattern-list count followed by three comma-separated
        ' values per pattern. A count of 2 gives 2 and then six values, seven comma-separated
        ' fields in all. A count of 0 gives just 0.
        dataStr &= "738:="
        dataStr &= CStr(dispinfo.RtiPatternInfo.ListCount)
        For i = 0 To dispinfo.RtiPatternInfo.ListCount - 1
            dataStr = dataStr & "," & CStr(dispinfo.RtiPatternInfo.PatternList(i).DColorIndex)
            dataStr = dataStr & "," & CStr(dispinfo.RtiPatternInfo.PatternList(i).DPattern)
            dataStr = dataStr & "," & CStr(dispinfo.RtiPatternInfo.PatternList(i).DPatternColorIndex)
        Next
        dataStr &= vbCrLf
        dataStr &= "739:="
        dataStr &= CStr(dispinfo.RdtPatternInfo.ListCount)
        For i = 0 To dispinfo.RdtPatternInfo.ListCount - 1
            dataStr = dataStr & "," & CStr(dispinfo.RdtPatternInfo.PatternList(i).DColorIndex)
            dataStr = dataStr & "," & CStr(dispinfo.RdtPatternInfo.PatternList(i).DPattern)
            dataStr = dataStr & "," & CStr(dispinfo.RdtPatternInfo.PatternList(i).DPatternColorIndex)
        Next
        dataStr &= vbCrLf
        dataStr &= "740:="
        dataStr &= CStr(dispinfo.CtiPatternInfo.ListCount)
        For i = 0 To dispinfo.CtiPatternInfo.ListCount - 1
            dataStr = dataStr & "," & CStr(dispinfo.CtiPatternInfo.PatternList(i).DColorIndex)
            dataStr = dataStr & "," & CStr(dispinfo.CtiPatternInfo.PatternList(i).DPattern)
            dataStr = dataStr & "," & CStr(dispinfo.CtiPatternInfo.PatternList(i).DPatternColorIndex)
        Next
        dataStr &= vbCrLf
        dataStr &= "741:="
        dataStr &= CStr(dispinfo.CdtPatternInfo.ListCount)
        For i = 0 To dispinfo.CdtPatternInfo.ListCount - 1
            dataStr = dataStr & "," & CStr(dispinfo.CdtPatternInfo.PatternList(i).DColorIndex)
            dataStr = dataStr & "," & CStr(dispinfo.CdtPatternInfo.PatternList(i).DPattern)
            dataStr = dataStr & "," & CStr(dispinfo.CdtPatternInfo.PatternList(i).DPatternColorIndex)
        Next
        dataStr &= vbCrLf
        dataStr &= "742:="
        dataStr &= CStr(dispinfo.StiPatternInfo.ListCount)
        For i = 0 To dispinfo.StiPatternInfo.ListCount - 1
            dataStr = dataStr & "," & CStr(dispinfo.StiPatternInfo.PatternList(i).DColorIndex)
            dataStr = dataStr & "," & CStr(dispinfo.StiPatternInfo.PatternList(i).DPattern)
            dataStr = dataStr & "," & CStr(dispinfo.StiPatternInfo.PatternList(i).DPatternColorIndex)
        Next
        dataStr &= vbCrLf
        dataStr &= "743:="
        dataStr &= CStr(dispinfo.SdtPatternInfo.ListCount)
        For i = 0 To dispinfo.SdtPatternInfo.ListCount - 1
            dataStr = dataStr & "," & CStr(dispinfo.SdtPatternInfo.PatternList(i).DColorIndex)
            dataStr = dataStr & "," & CStr(dispinfo.SdtPatternInfo.PatternList(i).DPattern)
            dataStr = dataStr & "," & CStr(dispinfo.SdtPatternInfo.PatternList(i).DPatternColorIndex)
        Next
        dataStr &= vbCrLf
        dataStr &= "744:="
        dataStr &= CStr(dispinfo.SubPatternInfo.ListCount)
        For i = 0 To dispinfo.SubPatternInfo.ListCount - 1
            dataStr = dataStr & "," & CStr(dispinfo.SubPatternInfo.PatternList(i).DColorIndex)
            dataStr = dataStr & "," & CStr(dispinfo.SubPatternInfo.PatternList(i).DPattern)
            dataStr = dataStr & "," & CStr(dispinfo.SubPatternInfo.PatternList(i).DPatternColorIndex)
        Next
        dataStr &= vbCrLf
        dataStr &= "745:="
        dataStr &= CStr(dispinfo.TotPatternInfo.ListCount)
        For i = 0 To dispinfo.TotPatternInfo.ListCount - 1
            dataStr = dataStr & "," & CStr(dispinfo.TotPatternInfo.PatternList(i).DColorIndex)
            dataStr = dataStr & "," & CStr(dispinfo.TotPatternInfo.PatternList(i).DPattern)
            dataStr = dataStr & "," & CStr(dispinfo.TotPatternInfo.PatternList(i).DPatternColorIndex)
        Next
        dataStr &= vbCrLf
        dataStr &= "746:="
        dataStr &= CStr(dispinfo.CSyoshikiAll)
        dataStr &= vbCrLf
        dataStr &= "747:="
        dataStr &= dispinfo.CondSetting
        dataStr &= vbCrLf
        dataStr &= "748:="
        dataStr &= CStr(dispinfo.RunExcelMode)
        dataStr &= vbCrLf
        ' Entries 749 to 753 and 782 hold one MSortId value per dimension, joined by commas. By
        ' contrast, the SortId arrays always write a fixed 192 or 64 values.
        dataStr &= "749:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.MSortId0(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "750:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.MSortId1(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "751:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.MSortId2(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "752:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.MSortId3(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "753:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.MSortId4(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        ' JigenNull and JigenMulti are joined with tabs, one value per dimension.
        dataStr &= "754:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= vbTab
            End If
            dataStr &= CStr(dispinfo.JigenNull(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "755:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= vbTab
            End If
            dataStr &= CStr(dispinfo.JigenMulti(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "756:="
        dataStr &= CStr(dispinfo.TableType)
        dataStr &= vbCrLf
        dataStr &= "757:="
        dataStr &= dispinfo.FreezePanesCell
        dataStr &= vbCrLf
        dataStr &= "758:="
        dataStr &= CStr(dispinfo.ShiboriCtl)
        dataStr &= vbCrLf
        dataStr &= "759:="
        ' Comment text has vbCrLf replaced by the marker *-/@*. The same marker is used for
        ' entries 760, 809 and 826, and as the field separator inside entry 771.
        If dispinfo.ConditionComment.Length <> 0 Then
            dataStr &= Replace(dispinfo.ConditionComment, vbCrLf, "*-/@*")
        Else
            dataStr &= dispinfo.ConditionComment
        End If
        dataStr &= vbCrLf
        dataStr &= "760:="
        If dispinfo.TableComment.Length <> 0 Then
            dataStr &= Replace(dispinfo.TableComment, vbCrLf, "*-/@*")
        Else
            dataStr &= dispinfo.TableComment
        End If
        dataStr &= vbCrLf
        dataStr &= "761:="
        dataStr &= dispinfo.InportSearch
        dataStr &= vbCrLf
        dataStr &= "762:="
        dataStr &= dispinfo.CondSettingEx
        dataStr &= vbCrLf
        dataStr &= "763:="
        dataStr &= dispinfo.ExtCondSetting
        dataStr &= vbCrLf
        dataStr &= "764:="
        dataStr &= dispinfo.ExtCondSettingEx
        dataStr &= vbCrLf
        dataStr &= "765:="
        dataStr &= CStr(dispinfo.ExtSearchInfoWith)
        dataStr &= vbCrLf
        dataStr &= "766:="
        dataStr &= CStr(dispinfo.ExtSearchInfoAllWith)
        dataStr &= vbCrLf
        dataStr &= "767:="
        dataStr &= dispinfo.DisplayRankingItem
        dataStr &= vbCrLf
        dataStr &= "768:="
        dataStr &= dispinfo.CondSettingMaskEx
        dataStr &= vbCrLf
        dataStr &= "769:="
        dataStr &= dispinfo.SumCondSettingMaskEx
        dataStr &= vbCrLf
        dataStr &= "770:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= vbTab
            End If
            dataStr &= CStr(dispinfo.JigenRelsuu(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "771:="
        sepFlag = False
        ' At most 16 conditional formats are written, stopping at the first whose FormatId is 0,
        ' so later filled slots are not reached. Formats are separated by *@/-* and their four
        ' fields by *-/@*. Two formats give id*-/@*cell*-/@*main*-/@*sub, then *@/-*, then the
        ' second format.
        For i = 0 To 15
            If dispinfo.ConditionFormat(i).FormatId = 0 Then
                Exit For
            End If
            If sepFlag Then
                dataStr &= "*@/-*"
            End If
            dataStr &= CStr(dispinfo.ConditionFormat(i).FormatId)
            dataStr = dataStr & "*-/@*" & dispinfo.ConditionFormat(i).FormatCell
            dataStr = dataStr & "*-/@*" & dispinfo.ConditionFormat(i).FormatDataMain
            dataStr = dataStr & "*-/@*" & dispinfo.ConditionFormat(i).FormatDataSub
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "772:="
        dataStr &= dispinfo.CacheInfo
        dataStr &= vbCrLf
        dataStr &= "773:="
        dataStr &= dispinfo.SqlKSearchId
        dataStr &= vbCrLf
        dataStr &= "774:="
        dataStr &= dispinfo.SqlDSearchId
        dataStr &= vbCrLf
        dataStr &= "775:="
        dataStr &= dispinfo.SqlWSearchId
        dataStr &= vbCrLf
        dataStr &= "776:="
        dataStr &= dispinfo.SqlDrillId
        dataStr &= vbCrLf
        dataStr &= "777:="
        dataStr &= dispinfo.FileId
        dataStr &= vbCrLf
        dataStr &= "778:="
        dataStr &= dispinfo.EAVersion
        dataStr &= vbCrLf
        dataStr &= "779:="
        dataStr &= dispinfo.ResDBVersion
        dataStr &= vbCrLf
        dataStr &= "780:="
        dataStr &= dispinfo.ResCacheDataTime
        dataStr &= vbCrLf
        dataStr &= "781:="
        sepFlag = False
        ' SortId5 always contributes exactly 64 values, indexes 0 to 63.
        For i = 0 To 63
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.SortId5(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "782:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.MSortId5(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "783:="
        dataStr &= dispinfo.ResWarning
        dataStr &= vbCrLf
        dataStr &= "784:="
        dataStr &= dispinfo.ResFilterResult
        dataStr &= vbCrLf
        dataStr &= "785:="
        dataStr &= CStr(dispinfo.ResFilterOutput1)
        dataStr &= vbCrLf
        dataStr &= "786:="
        dataStr &= CStr(dispinfo.ResFilterOutput2)
        dataStr &= vbCrLf
        dataStr &= "787:="
        dataStr &= CStr(dispinfo.RowLayoutCsvFileRun)
        dataStr &= vbCrLf
        dataStr &= "788:="
        dataStr &= CStr(dispinfo.SheetClearType)
        dataStr &= vbCrLf
        dataStr &= "798:="
        dataStr &= dispinfo.FilterData
        dataStr &= vbCrLf
        dataStr &= "799:="
        dataStr &= dispinfo.FilterPattern
        dataStr &= vbCrLf
        dataStr &= "800:="
        dataStr &= dispinfo.Filter
        dataStr &= vbCrLf
        dataStr &= "801:="
        dataStr &= CStr(dispinfo.SortDispNo)
        dataStr &= vbCrLf
        dataStr &= "802:="
        dataStr &= dispinfo.ServerName
        dataStr &= vbCrLf
        dataStr &= "803:="
        dataStr &= dispinfo.GroupName
        dataStr &= vbCrLf
        dataStr &= "804:="
        dataStr &= CStr(dispinfo.RunPermission)
        dataStr &= vbCrLf
        dataStr &= "805:="
        dataStr &= CStr(dispinfo.EditPermission)
        dataStr &= vbCrLf
        dataStr &= "806:="
        dataStr &= CStr(dispinfo.ColSpaceDisp)
        dataStr &= vbCrLf
        dataStr &= "807:="
        dataStr &= dispinfo.DataList
        dataStr &= vbCrLf
        dataStr &= "808:="
        dataStr &= dispinfo.FieldID
        dataStr &= vbCrLf
        dataStr &= "809:="
        If dispinfo.TeiComment.Length <> 0 Then
            dataStr &= Replace(dispinfo.TeiComment, vbCrLf, "*-/@*")
        Else
            dataStr &= dispinfo.TeiComment
        End If
        dataStr &= vbCrLf
        dataStr &= "810:="
        dataStr &= dispinfo.ReferenceName
        dataStr &= vbCrLf
        dataStr &= "811:="
        dataStr &= CStr(dispinfo.EaGyoSuu)
        dataStr &= vbCrLf
        dataStr &= "812:="
        dataStr &= CStr(dispinfo.EaRetuSuu)
        dataStr &= vbCrLf
        dataStr &= "813:="
        dataStr &= CStr(dispinfo.RsGyoSuu)
        dataStr &= vbCrLf
        dataStr &= "814:="
        dataStr &= CStr(dispinfo.RsRetuSuu)
        dataStr &= vbCrLf
        dataStr &= "815:="
        dataStr &= CStr(dispinfo.CrsTotLow)
        dataStr &= vbCrLf
        dataStr &= "816:="
        dataStr &= CStr(dispinfo.CrsObjLow)
        dataStr &= vbCrLf
        dataStr &= "817:="
        dataStr &= dispinfo.DRunTime
        dataStr &= vbCrLf
        dataStr &= "818:="
        dataStr &= dispinfo.DDispTime
        dataStr &= vbCrLf
        dataStr &= "819:="
        dataStr &= dispinfo.DMakeDate
        dataStr &= vbCrLf
        dataStr &= "820:="
        dataStr &= dispinfo.SpecialPattern
        dataStr &= vbCrLf
        dataStr &= "821:="
        dataStr &= dispinfo.DataGroup
        dataStr &= vbCrLf
        dataStr &= "823:="
        dataStr &= dispinfo.ExtItemInfo
        dataStr &= vbCrLf
        dataStr &= "824:="
        dataStr &= dispinfo.ExtPostInfo
        dataStr &= vbCrLf
        dataStr &= "825:="
        dataStr &= dispinfo.ExtMasterSee
        dataStr &= vbCrLf
        dataStr &= "826:="
        If dispinfo.ItemsComment.Length <> 0 Then
            dataStr &= Replace(dispinfo.ItemsComment, vbCrLf, "*-/@*")
        Else
            dataStr &= dispinfo.ItemsComment
        End If
        dataStr &= vbCrLf
        dataStr &= "828:="
        dataStr &= dispinfo.ItemsGroupItem
        dataStr &= vbCrLf
        dataStr &= "829:="
        dataStr &= dispinfo.ItemsGroupList
        dataStr &= vbCrLf
        dataStr &= "830:="
        dataStr &= dispinfo.FilterDetails
        dataStr &= vbCrLf
        dataStr &= "831:="
        dataStr &= dispinfo.FilterSortData
        dataStr &= vbCrLf
        dataStr &= "832:="
        dataStr &= CStr(dispinfo.FilterSortId)
        dataStr &= vbCrLf
        dataStr &= "833:="
        dataStr &= CStr(dispinfo.FilePublic)
        dataStr &= vbCrLf
        dataStr &= "834:="
        dataStr &= dispinfo.ExtSearchInfoWhere
        dataStr &= vbCrLf
        dataStr &= "835:="
        dataStr &= dispinfo.ExtSearchInfoLink
        dataStr &= vbCrLf
        dataStr &= "836:="
        dataStr &= dispinfo.ExtSearchSQL
        dataStr &= vbCrLf
        dataStr &= "837:="
        dataStr &= CStr(dispinfo.ExtRightJoin)
        dataStr &= vbCrLf
        dataStr &= "838:="
        dataStr &= CStr(dispinfo.ExtErrorAction)
        dataStr &= vbCrLf
        dataStr &= "839:="
        dataStr &= dispinfo.DisplayRankingRow
        dataStr &= vbCrLf
        dataStr &= "840:="
        dataStr &= dispinfo.DisplayRankingCol
        dataStr &= vbCrLf
        dataStr &= "841:="
        dataStr &= dispinfo.SumSearchCal
        dataStr &= vbCrLf
        dataStr &= "842:="
        dataStr &= CStr(dispinfo.SumConditionDisp)
        dataStr &= vbCrLf
        dataStr &= "843:="
        dataStr &= dispinfo.SumCondSettingEx
        dataStr &= vbCrLf
        dispinfo.SumCondSettingEx = dataStr
        dataStr &= "844:="
        dataStr &= dispinfo.SumConditionComment
        dataStr &= vbCrLf
        dataStr &= "845:="
        dataStr &= CStr(dispinfo.MdiFirstSumMode)
        dataStr &= vbCrLf
        dataStr &= "846:="
        dataStr &= CStr(dispinfo.MdiFirstSumSize)
        dataStr &= vbCrLf
        dataStr &= "847:="
        dataStr &= CStr(dispinfo.MdiSortBase)
        dataStr &= vbCrLf
        dataStr &= "848:="
        dataStr &= dispinfo.PostCalPatterInfo
        dataStr &= vbCrLf
        dataStr &= "849:="
        dataStr &= dispinfo.SqlFunctionCustom
        dataStr &= vbCrLf
        dataStr &= "850:="
        dataStr &= dispinfo.SqlFunctionPattern
        dataStr &= vbCrLf
        dataStr &= "852:="
        dataStr &= dispinfo.MdiSortPositionData
        dataStr &= vbCrLf
        dataStr &= "855:="
        dataStr &= dispinfo.TotalDispData
        dataStr &= vbCrLf
        dataStr &= "856:="
        dataStr &= dispinfo.GrundTotalDispData
        dataStr &= vbCrLf
        dataStr &= "857:="
        dataStr &= dispinfo.FormatFileDescription
        dataStr &= vbCrLf
        dataStr &= "858:="
        dataStr &= CStr(dispinfo.CsvEncodeType)
        dataStr &= vbCrLf
        dataStr &= "859:="
        dataStr &= dispinfo.FormatFileWriter
        dataStr &= vbCrLf
        dataStr &= "860:="
        dataStr &= dispinfo.NullDispReplace
        dataStr &= vbCrLf
        dataStr &= "861:="
        dataStr &= CStr(dispinfo.CalcDirection)
        dataStr &= vbCrLf
        dataStr &= "862:="
        dataStr &= dispinfo.ItemAttribute
        dataStr &= vbCrLf
        dataStr &= "863:="
        ' Entry 863 follows the same choice between the two drill-through records as entries 714
        ' to 721.
        If Dthroughinfo.DthType <> 0 Then
            dataStr &= Dthroughinfo.DthSortInfo
        Else
            dataStr &= throughinfo.DthSortInfo
        End If
        dataStr &= vbCrLf
        dataStr &= "864:="
        dataStr &= CStr(dispinfo.RunConditionDisp)
        dataStr &= vbCrLf
        dataStr &= "865:="
        dataStr &= CStr(dispinfo.OSLcalId)
        dataStr &= vbCrLf
        ' Entries 900 to 904 repeat the values of 19, 25 and 38 to 40, built from the same fields
        ' with the same separators.
        dataStr &= "900:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= dispinfo.JigenRel(i)
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "901:="
        sepFlag = False
        For i = 0 To dispinfo.JigenTotal - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= dispinfo.JigenKata(i)
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "902:="
        dataStr &= CStr(dispinfo.DJigenSuu)
        dataStr &= vbCrLf
        dataStr &= "903:="
        sepFlag = False
        For i = 0 To dispinfo.DJigenSuu - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= dispinfo.DJigen(i)
            sepFlag = True
        Next
        dataStr &= vbCrLf
        dataStr &= "904:="
        sepFlag = False
        For i = 0 To dispinfo.DJigenSuu - 1
            If sepFlag Then
                dataStr &= ","
            End If
            dataStr &= CStr(dispinfo.DJigenId(i))
            sepFlag = True
        Next
        dataStr &= vbCrLf
        ' Link information is written only in the stored form.
        If Wtype <> 0 Then
            dataStr &= "990:="
            dataStr &= LinkInfo
            dataStr &= vbCrLf
        End If
        ' RS_XML is written for every Wtype, and Rsxml is appended without any line-break
        ' replacement.
        dataStr &= "RS_XML:="
        dataStr = dataStr & dispinfo.Rsxml & vbCrLf
        ' In the stored form, the view parameters are added and then the complete text is
        ' converted and written out in numbered pieces.
        If Wtype <> 0 Then
            dataStr &= "RS_VIEW_PARAM:="
            dataStr = dataStr & ViewParame & vbCrLf
            delimit = "DrsumInfo"
            ' Every vbCrLf, including the one ending the last entry, is replaced by ChrW(3) so
            ' that no vbCrLf pair remains in what is stored.
            wkStr = Replace(dataStr, vbCrLf, ChrW(3))
            ' Compression runs only when the client setting SysPropertyCompress is 1. It works on
            ' the ChrW(3)-joined text, so the pieces are cut from the compressed result.
            If cClientSettings.Instance.SysPropertyCompress = 1 Then
                wkStr = SetStringCompress(wkStr)
            End If
            ' wkVal is reused as the piece number and starts at 1.
            wkVal = 1
            ' Pieces are taken 254 characters at a time, starting at position 1. A 600-character
            ' text gives pieces at 1, 255 and 509 of 254, 254 and 92 characters, numbered 1 to 3.
            For i = 1 To wkStr.Length Step 254
                dataStr = VBStrings.Mid(wkStr, i, 254)
                ' Each piece is stored under the prefix now held in delimit, followed by DocName,
                ' an underscore and the piece number.
                SetCustomDocumentEx(delimit & DocName & "_" & CStr(wkVal), dataStr)
                wkVal = wkVal + 1
            Next
        End If
        ' In the stored form dataStr now holds the last piece, not the whole text.
        Return dataStr
    End Function

End Class
