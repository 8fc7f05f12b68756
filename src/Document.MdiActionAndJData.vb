' Keeps one document's display settings in the dispinfo structure, and its query, paging and
' row/column control state in jdatalist, GCtlInfo, RCtlInfo and SheetAction, mostly as delimited
' strings. Every setter that writes dispinfo marks the document through SetDocumentSavedEx(True),
' while the jdatalist and SheetAction setters do not. The extension lists are count-prefixed
' records whose first tab field starts with an id. The action strings are comma lists of
' digit-flag strings that are read by position. GetControlDataCheck ties the control arrays and
' action flags to a selected Excel range, then stores the resulting flags in SheetAction, which
' GetSheetActionBit reads back.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Math

Partial Public Class Document
    Implements IDisposable


    ''' <summary>
    ''' Splits both extension lists on the literal "*@/-*" and reads element 0 as the record count.
    ''' If either count is positive, the result is one more than the largest leading tab field
    ''' across both lists; otherwise it is 3001. Example: items
    ''' "2*@/-*5&lt;tab&gt;a*@/-*9&lt;tab&gt;b" and posts "0" give 10.
    ''' </summary>
    Private Function GetMaxExtItemExtPostInfoItemId() As Integer
        Dim maxid As Integer
        Dim idx As Integer
        Dim item() As String
        Dim extitem() As String
        Dim extpostitem() As String


        maxid = 3001
        extitem = Split(dispinfo.ExtItemInfo, "*@/-*", -1)
        extpostitem = Split(dispinfo.ExtPostInfo, "*@/-*", -1)
        ' Or does not short-circuit, so element 0 of both lists must convert to an integer.
        If CInt(extitem(0)) > 0 Or CInt(extpostitem(0)) > 0 Then
            maxid = 0
            ' The loop bound is the count prefix, not the array size, so the prefix must not
            ' exceed the number of records that follow it.
            For idx = 1 To extitem(0)
                item = Split(extitem(idx), vbTab, -1)
                If maxid < CInt(item(0)) Then
                    maxid = item(0)
                End If
            Next
            For idx = 1 To extpostitem(0)
                item = Split(extpostitem(idx), vbTab, -1)
                If maxid < CInt(item(0)) Then
                    maxid = item(0)
                End If
            Next
            maxid = maxid + 1
        End If
        Return maxid
    End Function


    ''' <summary>
    ''' Returns 1 if Id leads a record in ExtItemInfo and 2 if it leads one in ExtPostInfo. The item
    ''' list is searched first, so an id present in both lists gives 1. Otherwise it returns 0. A
    ''' list stored as exactly "0" is not split at all.
    ''' </summary>
    Public Function GetExtItemExtPostInfoId(ByVal Id As Integer) As Integer
        Dim idx As Integer
        Dim item() As String
        Dim update() As String
        Dim val As Integer

        val = 0
        If dispinfo.ExtItemInfo.Equals("0") = False Then
            update = Split(dispinfo.ExtItemInfo, AppClass.cSub.GetSystemCondDelmit())
            For idx = 1 To update(0)
                item = Split(update(idx), vbTab)
                If CInt(item(0)) = Id Then
                    val = 1
                    Exit For
                End If
            Next
        End If
        If val = 0 Then
            If dispinfo.ExtPostInfo.Equals("0") = False Then
                update = Split(dispinfo.ExtPostInfo, AppClass.cSub.GetSystemCondDelmit())
                For idx = 1 To update(0)
                    item = Split(update(idx), vbTab)
                    If CInt(item(0)) = Id Then
                        val = 2
                        Exit For
                    End If
                Next
            End If
        End If
        Return val
    End Function

    Public Function GetExtMasterSeeAll() As String
        Return dispinfo.ExtMasterSee
    End Function

    ''' <summary>
    ''' Replaces the whole count-prefixed list that GetExtMasterSee, GetExtMasterCount and
    ''' SetExtMasterSee parse.
    ''' </summary>
    Public Sub SetExtMasterSeeAll(ByVal Data As String)
        dispinfo.ExtMasterSee = Data
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Finds the first record whose first tab field begins with CId before a comma. It returns that
    ''' record's tab fields from index 2 onward, rejoined with tabs, so it skips the key field and
    ''' the "0" that SetExtMasterSee writes at index 1. It returns "" when no record matches.
    ''' </summary>
    Public Function GetExtMasterSee(ByVal CId As Integer) As String
        Dim idx As Integer
        Dim field() As String
        Dim buf As String
        Dim updata() As String
        Dim updata2() As String
        Dim id As Integer

        buf = ""
        updata = Split(dispinfo.ExtMasterSee, AppClass.cSub.GetSystemCondDelmit())
        ' Starting at 1 skips the count prefix; UBound is used rather than the prefix value.
        For idx = 1 To UBound(updata)
            field = Split(updata(idx), vbTab)
            updata2 = Split(field(0), ",")
            If updata2(0).Equals(CStr(CId)) = True Then
                For id = 2 To UBound(field)
                    If buf.Length <> 0 Then
                        buf = buf & vbTab
                    End If
                    buf = buf & field(id)
                Next
                Exit For
            End If
        Next
        Return buf
    End Function

    ''' <summary>
    ''' Unlike GetExtMasterSee, this sums over every matching record, not just the first. For each
    ''' record whose key starts with CId and whose field 12 is "1", it adds the number of pieces in
    ''' field 6 split on "*-/@*". Example: field 6 "a*-/@*b" adds 2.
    ''' </summary>
    Public Function GetExtMasterCount(ByVal CId As Integer) As Integer
        Dim idx As Integer
        Dim field() As String
        Dim buf As String
        Dim updata() As String
        Dim updata2() As String
        Dim updata3() As String
        Dim count As Integer

        count = 0
        buf = ""
        updata = Split(dispinfo.ExtMasterSee, AppClass.cSub.GetSystemCondDelmit())
        For idx = 1 To UBound(updata)
            field = Split(updata(idx), vbTab)
            updata2 = Split(field(0), ",")
            ' And evaluates both operands, so every record reaches field(12) and needs at least 13
            ' tab fields.
            If updata2(0).Equals(CStr(CId)) = True And "1".Equals(field(12)) Then
                updata3 = Split(field(6), "*-/@*")
                count = count + updata3.Length
            End If
        Next
        Return count
    End Function

    ''' <summary>
    ''' Builds the record "CId,GetJigen2,GetJigenKata2,GetJigenRel2&lt;tab&gt;0&lt;tab&gt;Data". An
    ''' empty Data clears it, which turns the call into a delete. The first record with the same CId
    ''' is overwritten in place, and a new record is appended only when none matched. Example:
    ''' "1&lt;d&gt;5,…&lt;tab&gt;0&lt;tab&gt;X" with CId 7 and Data "Y" becomes
    ''' "2&lt;d&gt;5,…&lt;tab&gt;0&lt;tab&gt;X&lt;d&gt;7,…&lt;tab&gt;0&lt;tab&gt;Y".
    ''' </summary>
    Public Sub SetExtMasterSee(ByVal CId As Integer, ByVal Data As String)
        Dim idx As Integer
        Dim field() As String
        Dim chk As Boolean
        Dim buf As String
        Dim updata() As String
        Dim updata2() As String
        Dim wk As String
        Dim cnt As String


        buf = CId
        buf = buf & "," & GetJigen2(CId)
        buf = buf & "," & GetJigenKata2(CId)
        buf = buf & "," & GetJigenRel2(CId)
        buf = buf & vbTab & "0"
        buf = buf & vbTab & Data
        If Data.Length = 0 Then
            buf = ""
        End If
        chk = False
        updata = Split(dispinfo.ExtMasterSee, AppClass.cSub.GetSystemCondDelmit())
        For idx = 1 To UBound(updata)
            field = Split(updata(idx), vbTab)
            updata2 = Split(field(0), ",")
            If updata2(0).Equals(CStr(CId)) = True Then
                updata(idx) = buf
                chk = True
                Exit For
            End If
        Next

        ' Rebuilds the list from the entries after the prefix, dropping empty ones so that a
        ' deleted record leaves no empty slot, and counts the entries it keeps.
        wk = ""
        cnt = 0
        For idx = 1 To UBound(updata)
            If updata(idx).Length <> 0 Then
                If wk.Length <> 0 Then
                    wk = wk & AppClass.cSub.GetSystemCondDelmit()
                End If
                wk = wk & updata(idx)
                cnt = cnt + 1
            End If
        Next
        If chk = False And buf.Length <> 0 Then
            If wk.Length <> 0 Then
                wk = wk & AppClass.cSub.GetSystemCondDelmit()
            End If
            wk = wk & buf
            cnt = cnt + 1
        End If
        ' Puts the new count back in front; when nothing remains the list becomes just "0".
        If cnt = 0 Then
            wk = cnt
        Else
            wk = cnt & AppClass.cSub.GetSystemCondDelmit() & wk
        End If

        dispinfo.ExtMasterSee = wk
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' The item and filter properties through SetMdiActionSumTitle store their strings unchanged
    ''' and only mark the document when set.
    ''' </summary>
    Public Function GetItemsComment() As String
        Return dispinfo.ItemsComment
    End Function

    Public Sub SetItemsComment(ByVal Data As String)
        dispinfo.ItemsComment = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetItemsGroupItem() As String
        Return dispinfo.ItemsGroupItem
    End Function

    Public Sub SetItemsGroupItem(ByVal Data As String)
        dispinfo.ItemsGroupItem = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetItemsGroupList() As String
        Return dispinfo.ItemsGroupList
    End Function

    Public Sub SetItemsGroupList(ByVal Data As String)
        dispinfo.ItemsGroupList = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetFilterDetails() As String
        Return dispinfo.FilterDetails
    End Function

    Public Sub SetFilterDetails(ByVal Data As String)
        dispinfo.FilterDetails = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetFilterSortData() As String
        Return dispinfo.FilterSortData
    End Function

    Public Sub SetFilterSortData(ByVal Data As String)
        dispinfo.FilterSortData = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetFilterSortId() As Integer
        Return dispinfo.FilterSortId
    End Function

    Public Sub SetFilterSortId(ByVal Id As Integer)
        dispinfo.FilterSortId = Id
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetMdiActionRowData() As String
        Return dispinfo.MdiActionRowData
    End Function

    Public Sub SetMdiActionRowData(ByVal Data As String)
        dispinfo.MdiActionRowData = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetMdiActionColData() As String
        Return dispinfo.MdiActionColData
    End Function

    Public Sub SetMdiActionColData(ByVal Data As String)
        dispinfo.MdiActionColData = Data
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Id 1 reads the row action list and any other Id reads the column list. The Pos-th comma
    ''' element is returned with a comma between each character, so "1010" becomes "1,0,1,0".
    ''' GetControlDataCheck splits this result back into per-flag entries.
    ''' </summary>
    Public Function GetMdiActionRowColData(ByVal Id As Integer, ByVal Pos As Integer) As String
        Dim od() As String
        Dim buf As String
        Dim i As Integer

        If Id = 1 Then
            od = Split(dispinfo.MdiActionRowData, ",")
        Else
            od = Split(dispinfo.MdiActionColData, ",")
        End If

        buf = ""
        For i = 1 To od(Pos).Length
            If buf.Length <> 0 Then
                buf = buf & ","
            End If
            buf = buf & Mid(od(Pos), i, 1)
        Next

        Return buf
    End Function

    Public Function GetMdiActionSumlData() As String
        Return dispinfo.MdiActionSumData
    End Function

    Public Sub SetMdiActionSumData(ByVal Data As String)
        dispinfo.MdiActionSumData = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetMdiActionSumTitle() As String
        Return dispinfo.MdiActionSumTitle
    End Function

    Public Sub SetMdiActionSumTitle(ByVal Data As String)
        dispinfo.MdiActionSumTitle = Data
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetMdiMasterRowItem() As String
        Return dispinfo.MdiMasterRowItem
    End Function

    Public Sub SetMdiMasterRowItem(ByVal Data As String)
        dispinfo.MdiMasterRowItem = Data
        ' Changing the row or column master items also calls DspJkitenUpdate2 before marking the
        ' document; the Mei setter does not.
        DspJkitenUpdate2()
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetMdiMasterColItem() As String
        Return dispinfo.MdiMasterColItem
    End Function

    Public Sub SetMdiMasterColItem(ByVal Data As String)
        dispinfo.MdiMasterColItem = Data
        DspJkitenUpdate2()
        SetDocumentSavedEx(True)
    End Sub

    Public Function GetMdiMasterMeiItem() As String
        Return dispinfo.MdiMasterMeiItem
    End Function

    Public Sub SetMdiMasterMeiItem(ByVal Data As String)
        dispinfo.MdiMasterMeiItem = Data
        SetDocumentSavedEx(True)
    End Sub

    ''' <summary>
    ''' Counts the entries equal to "0" in the row (1), column (2) or Mei (other) master list. It
    ''' returns 0 whenever SheetBusy is False.
    ''' </summary>
    Public Function GetMdiMasterItemCount(ByVal Id As Integer) As Integer
        Dim idx As Integer
        Dim CtlInfo() As String
        Dim cnt As Integer

        cnt = 0
        If SheetBusy = True Then
            If Id = 1 Then
                CtlInfo = Split(dispinfo.MdiMasterRowItem, ",")
            ElseIf Id = 2 Then
                CtlInfo = Split(dispinfo.MdiMasterColItem, ",")
            Else
                CtlInfo = Split(dispinfo.MdiMasterMeiItem, ",")
            End If
            For idx = 0 To UBound(CtlInfo)
                If CtlInfo(idx).Equals("0") Then
                    cnt = cnt + 1
                End If
            Next
        End If

        Return cnt
    End Function

    ''' <summary>
    ''' Counts the "0" entries that come before the Pos-th non-"0" entry, counting from zero. Pos of
    ''' 0 or less, or SheetBusy False, gives 0. Example: "0,5,0,0,7,0" with Pos 1 passes "5" as
    ''' entry 0, counts two more zeros, stops at "7", and returns 3.
    ''' </summary>
    Public Function GetMdiMasterItemCount2(ByVal Id As Integer, ByVal Pos As Integer) As Integer
        Dim idx As Integer
        Dim CtlInfo() As String
        Dim cnt As Integer
        Dim seq As Integer

        cnt = 0
        If SheetBusy = True Then
            If Pos > 0 Then
                If Id = 1 Then
                    CtlInfo = Split(dispinfo.MdiMasterRowItem, ",")
                ElseIf Id = 2 Then
                    CtlInfo = Split(dispinfo.MdiMasterColItem, ",")
                Else
                    CtlInfo = Split(dispinfo.MdiMasterMeiItem, ",")
                End If
                seq = 0
                For idx = 0 To UBound(CtlInfo)
                    If CtlInfo(idx).Equals("0") Then
                        cnt = cnt + 1
                    Else
                        If seq = Pos Then
                            Exit For
                        End If
                        seq = seq + 1
                    End If
                Next
            End If
        End If

        Return cnt
    End Function


    ''' <summary>
    ''' Ids 1 to 5 pick the row, column, sum, master row or master column list, and any other Id
    ''' picks the Mei list. The result is the character at 1-based position Sts of the Pos-th comma
    ''' element, converted to an integer. It defaults to 1 when Pos or Sts lies past the data.
    ''' Example: "1,01" with Pos 1 and Sts 2 returns 1.
    ''' </summary>
    Public Function GetMdiActionStatus(ByVal Id As Integer, ByVal Pos As Integer, ByVal Sts As Integer) As Integer
        Dim sv As Integer
        Dim Sheet() As String

        If Id = 1 Then
            Sheet = Split(dispinfo.MdiActionRowData, ",")
        ElseIf Id = 2 Then
            Sheet = Split(dispinfo.MdiActionColData, ",")
        ElseIf Id = 3 Then
            Sheet = Split(dispinfo.MdiActionSumData, ",")
        ElseIf Id = 4 Then
            Sheet = Split(dispinfo.MdiMasterRowItem, ",")
        ElseIf Id = 5 Then
            Sheet = Split(dispinfo.MdiMasterColItem, ",")
        Else
            Sheet = Split(dispinfo.MdiMasterMeiItem, ",")
        End If

        sv = 1
        If Sheet.Length >= Pos + 1 Then
            If Sheet(Pos).Length >= Sts Then
                sv = Mid(Sheet(Pos), Sts, 1)
            End If
        End If

        Return sv
    End Function

    ''' <summary>
    ''' Reads flag Pos from SheetAction, which GetControlDataCheck or SetSheetAction last wrote; a
    ''' missing or empty element yields 0.
    ''' </summary>
    Public Function GetSheetActionBit(ByVal Pos As Integer) As Integer
        Dim Bit() As String

        Bit = Split(SheetAction, ",")
        GetSheetActionBit = 0
        If Bit.Length > Pos Then
            If Bit(Pos).Length <> 0 Then
                GetSheetActionBit = Bit(Pos)
            Else
                GetSheetActionBit = "0"
            End If
        End If

    End Function

    ''' <summary>
    ''' Overwrites the flags that GetControlDataCheck stored.
    ''' </summary>
    Public Sub SetSheetAction(ByVal data As String)
        SheetAction = data
    End Sub

    Public Function GetSheetAction() As String
        Return SheetAction
    End Function

    ''' <summary>
    ''' Resets the query and paging state: no database, table or search, the first row set to 1 and
    ''' the page size taken from the system setting. ReDim to (0) leaves DataList with one unset
    ''' element rather than none.
    ''' </summary>
    Public Sub JdataListInit()
        jdatalist.DBname = ""
        jdatalist.TableName = ""
        jdatalist.JigenId = 0
        jdatalist.SearchId = ""
        jdatalist.RSLike = ""
        jdatalist.SortId = 0
        jdatalist.Sort = 0
        jdatalist.BigenLow = 1
        jdatalist.SizeLow = AppClass.cSub.GetSystemDataLow()
        jdatalist.TotalSuu = 0
        jdatalist.DataSuu = 0
        ReDim jdatalist.DataList(0)
    End Sub

    Public Function GetJDataVDirPath() As String
        Dim data As String

        data = jdatalist.DBname
        Return data
    End Function

    Public Sub SetJDataVDirPath(ByVal Db As String)
        jdatalist.DBname = Db
    End Sub

    Public Function GetJDataQueryName() As String
        Return jdatalist.TableName
    End Function

    Public Sub SetJDataQueryName(ByVal name As String)
        jdatalist.TableName = name
    End Sub

    Public Function GetJDataJigenId() As Integer
        Return jdatalist.JigenId
    End Function

    ''' <summary>
    ''' Also sets SortId to the same id, so SetJDataSortId must be called afterwards to sort by
    ''' something else.
    ''' </summary>
    Public Sub SetJDataJigenId(ByVal id As Integer)
        jdatalist.JigenId = id
        jdatalist.SortId = id
    End Sub

    Public Function GetJDataSearchId() As String
        Return jdatalist.SearchId
    End Function

    Public Sub SetJDataSearchId(ByVal Data As String)
        jdatalist.SearchId = Data
    End Sub

    Public Function GetJDataRSLike() As String
        Return jdatalist.RSLike
    End Function

    Public Sub SetJDataRSLike(ByVal Data As String)
        jdatalist.RSLike = Data
    End Sub

    Public Function GetJDataSortId() As Integer
        Return jdatalist.SortId
    End Function

    Public Sub SetJDataSortId(ByVal id As Integer)
        jdatalist.SortId = id
    End Sub

    Public Function GetJDataSort() As Integer
        Return jdatalist.Sort
    End Function

    Public Sub SetJDataSort(ByVal sort As Integer)
        jdatalist.Sort = sort
    End Sub

    Public Function GetJDataBigenLow() As Integer
        Return jdatalist.BigenLow
    End Function

    Public Sub SetJDataBigenLow(ByVal suu As Integer)
        jdatalist.BigenLow = suu
    End Sub

    Public Function GetJDataSizeLow() As Integer
        Return jdatalist.SizeLow
    End Function

    Public Sub SetJDataSizeLow(ByVal suu As Integer)
        jdatalist.SizeLow = suu
    End Sub

    Public Function GetJDataTotalSuu() As Integer
        Return jdatalist.TotalSuu
    End Function

    Public Sub SetJDataTotalSuu(ByVal suu As Integer)
        jdatalist.TotalSuu = suu
    End Sub

    Public Function GetJDataSuu() As Integer
        Return jdatalist.DataSuu
    End Function

    Public Sub SetJDataSuu(ByVal suu As Integer)
        jdatalist.DataSuu = suu
    End Sub

    ''' <summary>
    ''' Indexes the lines stored by SetJDataList from 0, with no bounds check.
    ''' </summary>
    Public Function GetJDataList(ByVal pos As Integer) As String
        Return jdatalist.DataList(pos)
    End Function

    Public Function GetJDataListAll() As String()
        Return jdatalist.DataList
    End Function

    ''' <summary>
    ''' Each line of Data becomes one entry.
    ''' </summary>
    Public Sub SetJDataList(ByVal Data As String)
        jdatalist.DataList = Split(Data, System.Environment.NewLine)
    End Sub

    ''' <summary>
    ''' Id 1 replaces the row control array GCtlInfo; any other id replaces the column array
    ''' RCtlInfo.
    ''' </summary>
    Public Sub SetControlData(ByVal id As Integer, ByVal Data As String)
        If id = 1 Then
            GCtlInfo = Split(Data, ",")
        Else
            RCtlInfo = Split(Data, ",")
        End If
    End Sub

    ''' <summary>
    ''' Returns -999 when index is past the upper bound of the chosen array. An empty entry, or one
    ''' with no digits, gives 0. Otherwise only the digits and minus signs are kept and the result
    ''' is converted, so "1N" gives 1 and "-2x" gives -2.
    ''' </summary>
    Public Function GetControlData(ByVal id As Integer, ByVal index As Integer) As Integer
        Dim i As Integer
        Dim buf As String
        Dim Ctl As Integer

        Ctl = -999
        If id = 1 Then
            If index <= UBound(GCtlInfo) Then
                If GCtlInfo(index).Length = 0 Then
                    Ctl = 0
                Else
                    buf = ""
                    For i = 1 To GCtlInfo(index).Length
                        If Mid(GCtlInfo(index), i, 1).CompareTo("0") >= 0 And Mid(GCtlInfo(index), i, 1).CompareTo("9") <= 0 Then
                            buf = buf & Mid(GCtlInfo(index), i, 1)
                        End If
                        If Mid(GCtlInfo(index), i, 1).Equals("-") Then
                            buf = buf & Mid(GCtlInfo(index), i, 1)
                        End If
                    Next
                    If buf.Length = 0 Then
                        Ctl = 0
                    Else
                        Ctl = buf
                    End If
                End If
            End If
        Else
            If index <= UBound(RCtlInfo) Then
                If RCtlInfo(index).Length = 0 Then
                    Ctl = 0
                Else
                    buf = ""
                    For i = 1 To RCtlInfo(index).Length
                        If Mid(RCtlInfo(index), i, 1).CompareTo("0") >= 0 And Mid(RCtlInfo(index), i, 1).CompareTo("9") <= 0 Then
                            buf = buf & Mid(RCtlInfo(index), i, 1)
                        End If
                        If Mid(RCtlInfo(index), i, 1).Equals("-") Then
                            buf = buf & Mid(RCtlInfo(index), i, 1)
                        End If
                    Next
                    If buf.Length = 0 Then
                        Ctl = 0
                    Else
                        Ctl = buf
                    End If
                End If
            End If
        End If

        Return Ctl
    End Function

    ''' <summary>
    ''' Returns the raw entry, or "" when index is past the upper bound.
    ''' </summary>
    Public Function GetControlDataString(ByVal id As Integer, ByVal index As Integer) As String
        Dim CtlString As String

        CtlString = ""
        If id = 1 Then
            If index <= UBound(GCtlInfo) Then
                CtlString = GCtlInfo(index)
            End If
        Else
            If index <= UBound(RCtlInfo) Then
                CtlString = RCtlInfo(index)
            End If
        End If

        Return CtlString
    End Function

    ''' <summary>
    ''' Checks whether the cell range may be acted on. Id 1 checks the row control entry against the
    ''' column's action flags, Id 2 checks the column entry against the row's flags, and Id 3 checks
    ''' both against a single flag "1". A numeric control entry passes unchanged. A non-numeric
    ''' entry can clear a flag through GetControlDataCheckSub or reject the range outright. The
    ''' flags that survive are stored in SheetAction. A rejection shows the warning message and
    ''' returns False.
    ''' </summary>
    Public Function GetControlDataCheck(ByVal Id As Integer, ByVal rn As Excel.Range) As Boolean
        Dim i As Integer
        Dim no As Boolean
        Dim od() As String
        Dim Ctl As String
        Dim val As Boolean
        Dim pos As Integer

        val = True
        Ctl = ""
        ' Id 3 never reads action data, so it works on this one-element flag array.
        od = Split("1", ",")
        If Id = 1 Or Id = 3 Then
            ' The sheet row is passed to GetDispListIndexId with dispinfo.SKiten before it is used
            ' as an index into GCtlInfo.
            pos = rn.Row
            AppClass.cSub.GetDispListIndexId(1, pos, dispinfo.SKiten)
            If pos <= UBound(GCtlInfo) Then
                Ctl = GCtlInfo(pos)
            End If
            If Id = 1 Then
                pos = rn.Column
                AppClass.cSub.GetDispListIndexId(2, pos, dispinfo.SKiten)
                od = Split(GetMdiActionRowColData(1, pos), ",")
            End If
            If Ctl.Length <> 0 Then
                Try
                    ' The conversion is only a numeric test; the Catch branch handles non-numeric
                    ' entries such as "1N".
                    i = CInt(Ctl)
                Catch
                    If Id = 1 Then
                        If od(1).Equals("1") Then
                            '対象としない場合
                            If GetControlDataCheckSub(Ctl, rn) = False Then
                                od(1) = "0"
                            End If
                        Else
                            ' When flag 1 is off, the column is mapped with JKiten instead, and
                            ' any result of 0 or more rejects the range.
                            pos = rn.Column
                            AppClass.cSub.GetDispListIndexId(2, pos, dispinfo.JKiten)
                            If pos >= 0 Then
                                val = False
                            End If
                        End If
                    Else
                        'NonNumericの場合
                        If GetControlDataCheckSub(Ctl, rn) = False Then
                            od(0) = "0"
                        End If
                    End If
                End Try
            End If
        End If
        If Id = 2 Or Id = 3 Then
            Ctl = ""
            pos = rn.Column
            AppClass.cSub.GetDispListIndexId(2, pos, dispinfo.SKiten)
            If pos <= UBound(RCtlInfo) Then
                Ctl = RCtlInfo(pos)
            End If
            If Id = 2 Then
                pos = rn.Row
                AppClass.cSub.GetDispListIndexId(1, pos, dispinfo.SKiten)
                od = Split(GetMdiActionRowColData(2, pos), ",")
            End If
            If Ctl.Length <> 0 Then
                Try
                    i = CInt(Ctl)
                Catch
                    If Id = 2 Then
                        If od(1).Equals("1") Then
                            '対象としない場合
                            If GetControlDataCheckSub(Ctl, rn) = False Then
                                od(1) = "0"
                            End If
                        Else
                            pos = rn.Row
                            AppClass.cSub.GetDispListIndexId(1, pos, dispinfo.JKiten)
                            ' For columns, the rejection range also includes -1, so any result of
                            ' -1 or more rejects the range.
                            If pos >= 0 Or pos = -1 Then
                                val = False
                            End If
                        End If
                    Else
                        'NonNumericの場合
                        If GetControlDataCheckSub(Ctl, rn) = False Then
                            od(0) = "0"
                        End If
                    End If
                End Try
            End If
        End If

        ' Id 3 needs flag 0 still set and non-empty text in the range's top-left cell. Ids 1 and 2
        ' need at least one of the first four flags nonzero, so their action strings must hold at
        ' least four flags.
        no = True
        If Id = 3 Then
            If od(0).Equals("0") Then
                no = False
            Else
                ' The address is written without $ signs, for example "B3:D5"; everything before
                ' the colon keeps just the first cell.
                Ctl = rn.Address(False, False, Excel.XlReferenceStyle.xlA1)
                If InStr(Ctl, ":") <> 0 Then
                    Ctl = Microsoft.VisualBasic.Left(Ctl, (InStr(Ctl, ":") - 1))
                End If
                Ctl = AppClass.ThisApplication.ActiveSheet.Range(Ctl).Text
                If Ctl.Length = 0 Then
                    od(0) = "0"
                    no = False
                End If
            End If
        Else
            If od(0).Equals("0") And od(1).Equals("0") And od(2).Equals("0") And od(3).Equals("0") Then
                no = False
            End If
        End If
        ' Records the possibly cleared flags so that GetSheetActionBit reads the result of this
        ' check.
        SheetAction = Join(od, ",")
        ' The message key depends on IsDatalizerExpress, the title is MSG_000, and the result is
        ' forced to False.
        If no = False Or val = False Then
            If AppClass.cSub.IsDatalizerExpress = True Then
                Ctl = AppClass.cSub.GetDrsumString("MSG_279")
            Else
                Ctl = AppClass.cSub.GetDrsumString("MSG_074")
            End If
            If Id = 3 Then
            End If
            MsgBox(Ctl, MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
            no = False
        End If
        Return no
    End Function

    ''' <summary>
    ''' Returns True only when ResFilterOutput1 is 1, the range's top-left cell on the active sheet
    ''' has text, and the control entry is exactly "1N".
    ''' </summary>
    Public Function GetControlDataCheckSub(ByVal Ctl As String, ByVal rn As Excel.Range) As Boolean
        Dim chk As String
        Dim val As Boolean

        val = False
        If dispinfo.ResFilterOutput1 = 1 Then
            chk = rn.Address(False, False, Excel.XlReferenceStyle.xlA1)
            If InStr(chk, ":") <> 0 Then
                chk = Microsoft.VisualBasic.Left(chk, (InStr(chk, ":") - 1))
            End If
            chk = AppClass.ThisApplication.ActiveSheet.Range(chk).Text
            If chk.Length <> 0 Then
                If Ctl.Equals("1N") = True Then
                    val = True
                End If
            End If
        End If
        Return val
    End Function

    ''' <summary>
    ''' Row entries are joined with line breaks and column entries with tabs.
    ''' </summary>
    Public Function GetControlDataStringLink(ByVal id As Integer) As String
        Dim CtlString As String

        CtlString = ""
        If id = 1 Then
            CtlString = Join(GCtlInfo, System.Environment.NewLine)
        Else
            CtlString = Join(RCtlInfo, vbTab)
        End If

        Return CtlString
    End Function

    ''' <summary>
    ''' Returns the stored arrays themselves, so changes a caller makes to their elements change
    ''' this document's control state.
    ''' </summary>
    Public Function GetControlDataStringLink2(ByVal id As Integer) As String()
        If id = 1 Then
            Return GCtlInfo
        Else
            Return RCtlInfo
        End If
    End Function

End Class
