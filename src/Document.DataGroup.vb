' Keeps several delimited strings on dispinfo in step with user edits: default cell colors for
' each pattern kind, the data groups, the frozen items and the post info. Data groups and the data
' list hold records joined by "*@/-*-*". Their fields are joined by "*@/-*", with the id first.
' The frozen-item and post-info strings instead start with a record count, followed by records
' separated by "*@/-*" whose fields are tab-separated with the id first. Each method that changes
' one of these strings rewrites the whole string and then calls SetDocumentSavedEx(True), and new
' ids for frozen items and post info both come from GetMaxExtItemExtPostInfoItemId.
Imports Microsoft.Office.Interop
Imports Excel = Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic

Imports Microsoft.Office.Core


Partial Public Class Document
    Implements IDisposable


#Region "DataSave"

#End Region

#Region "--DefultColorEnd"

    ''' <summary>
    ''' Copies the interior fill of the cell at Cname (color index, pattern and pattern color index)
    ''' into entry Ps of the pattern list chosen by Sid, where 1 to 8 pick the Rti, Rdt, Cti, Cdt,
    ''' Sti, Sdt, Sub and Tot lists; any other Sid stores nothing. It then deletes from the top row,
    ''' moves the selection back to GetStartkiten(), lifts a freeze that was set earlier and marks
    ''' the document.
    ''' </summary>
    Public Sub DefultColorEnd(ByVal Cname As String, ByVal Sid As Integer, ByVal Pos As Integer)
        Dim Ps As Integer
        Ps = Pos
        ' Positions past the end of the list wrap around by the color count: with 4 colors, Pos 10
        ' gives Ps 2 while Pos 3 stays 3. Pos 0 skips the check and uses entry 0.
        If Pos <> 0 AndAlso Pos >= GetDefultColorCount(Sid) Then
            Ps = Pos Mod GetDefultColorCount(Sid)
        End If
        '最下Color更新部
        AppClass.ThisApplication.ActiveSheet.Range(Cname).Select()
        ' A failure while reading the fill or indexing the list is swallowed, so the stored entry
        ' stays unchanged while the sheet cleanup below still runs.
        Try
            Select Case Sid
                Case 1
                    dispinfo.RtiPatternInfo.PatternList(Ps).DColorIndex = AppClass.ThisApplication.Selection.Interior.ColorIndex
                    dispinfo.RtiPatternInfo.PatternList(Ps).DPattern = AppClass.ThisApplication.Selection.Interior.Pattern
                    dispinfo.RtiPatternInfo.PatternList(Ps).DPatternColorIndex = AppClass.ThisApplication.Selection.Interior.PatternColorIndex
                Case 2
                    dispinfo.RdtPatternInfo.PatternList(Ps).DColorIndex = AppClass.ThisApplication.Selection.Interior.ColorIndex
                    dispinfo.RdtPatternInfo.PatternList(Ps).DPattern = AppClass.ThisApplication.Selection.Interior.Pattern
                    dispinfo.RdtPatternInfo.PatternList(Ps).DPatternColorIndex = AppClass.ThisApplication.Selection.Interior.PatternColorIndex
                Case 3
                    dispinfo.CtiPatternInfo.PatternList(Ps).DColorIndex = AppClass.ThisApplication.Selection.Interior.ColorIndex
                    dispinfo.CtiPatternInfo.PatternList(Ps).DPattern = AppClass.ThisApplication.Selection.Interior.Pattern
                    dispinfo.CtiPatternInfo.PatternList(Ps).DPatternColorIndex = AppClass.ThisApplication.Selection.Interior.PatternColorIndex
                Case 4
                    dispinfo.CdtPatternInfo.PatternList(Ps).DColorIndex = AppClass.ThisApplication.Selection.Interior.ColorIndex
                    dispinfo.CdtPatternInfo.PatternList(Ps).DPattern = AppClass.ThisApplication.Selection.Interior.Pattern
                    dispinfo.CdtPatternInfo.PatternList(Ps).DPatternColorIndex = AppClass.ThisApplication.Selection.Interior.PatternColorIndex
                Case 5
                    dispinfo.StiPatternInfo.PatternList(Ps).DColorIndex = AppClass.ThisApplication.Selection.Interior.ColorIndex
                    dispinfo.StiPatternInfo.PatternList(Ps).DPattern = AppClass.ThisApplication.Selection.Interior.Pattern
                    dispinfo.StiPatternInfo.PatternList(Ps).DPatternColorIndex = AppClass.ThisApplication.Selection.Interior.PatternColorIndex
                Case 6
                    dispinfo.SdtPatternInfo.PatternList(Ps).DColorIndex = AppClass.ThisApplication.Selection.Interior.ColorIndex
                    dispinfo.SdtPatternInfo.PatternList(Ps).DPattern = AppClass.ThisApplication.Selection.Interior.Pattern
                    dispinfo.SdtPatternInfo.PatternList(Ps).DPatternColorIndex = AppClass.ThisApplication.Selection.Interior.PatternColorIndex
                Case 7
                    dispinfo.SubPatternInfo.PatternList(Ps).DColorIndex = AppClass.ThisApplication.Selection.Interior.ColorIndex
                    dispinfo.SubPatternInfo.PatternList(Ps).DPattern = AppClass.ThisApplication.Selection.Interior.Pattern
                    dispinfo.SubPatternInfo.PatternList(Ps).DPatternColorIndex = AppClass.ThisApplication.Selection.Interior.PatternColorIndex
                Case 8
                    dispinfo.TotPatternInfo.PatternList(Ps).DColorIndex = AppClass.ThisApplication.Selection.Interior.ColorIndex
                    dispinfo.TotPatternInfo.PatternList(Ps).DPattern = AppClass.ThisApplication.Selection.Interior.Pattern
                    dispinfo.TotPatternInfo.PatternList(Ps).DPatternColorIndex = AppClass.ThisApplication.Selection.Interior.PatternColorIndex
            End Select
        Catch sysExcep As Exception
        End Try

        ' SCEventCtl stays True, and screen updating stays off, from here until after DoEvents has
        ' let pending messages run, covering the row deletion and the reselection.
        SCEventCtl = True
        AppClass.ThisApplication.ScreenUpdating = False

        ' Row 1 is selected and Delete is called on that selection twice, removing from the top of
        ' the active sheet.
        AppClass.ThisApplication.ActiveSheet.Rows("1:1").Select()
        AppClass.ThisApplication.Selection.Delete(Shift:=Excel.XlInsertShiftDirection.xlShiftDown)
        AppClass.ThisApplication.Selection.Delete(Shift:=Excel.XlInsertShiftDirection.xlShiftDown)

        AppClass.ThisApplication.ActiveSheet.Range(GetStartkiten()).Select()

        System.Windows.Forms.Application.DoEvents()
        AppClass.ThisApplication.ScreenUpdating = True
        SCEventCtl = False
        ' freescell records that panes were frozen; the freeze is lifted and the flag cleared so
        ' it is not lifted a second time.
        If freescell = True Then
            AppClass.ThisApplication.ActiveWindow.FreezePanes = False
            freescell = False
        End If

        SetDocumentSavedEx(True)

    End Sub

#End Region


#Region "--DataGroup"

    Public Function GetDataGroup() As String
        Return dispinfo.DataGroup
    End Function
    ''' <summary>
    ''' Returns the whole record (id plus all its fields) whose first field equals DId, or an empty
    ''' string when none matches. The loop does not stop at a match, so with duplicate ids the last
    ''' one wins.
    ''' </summary>
    Public Function GetDataGroupId(ByVal DId As String) As String
        Dim Dataid() As String
        Dim Datas() As String
        Dim RtnStr As String = ""
        Dim i As Integer

        ' Records must be split on "*@/-*-*" before fields are split on "*@/-*", because the
        ' record separator begins with the field separator.
        Datas = Split(dispinfo.DataGroup, "*@/-*-*")
        For i = 0 To UBound(Datas)
            Dataid = Split(Datas(i), "*@/-*")
            If Dataid(0).Equals(DId) Then
                RtnStr = Datas(i)
            End If
        Next
        Return RtnStr
    End Function

    ''' <summary>
    ''' Replaces the whole data-group string as given, without checking its format.
    ''' </summary>
    Public Sub SetDataGroup(ByVal Data As String)
        dispinfo.DataGroup = Data
        SetDocumentSavedEx(True)
    End Sub
    ''' <summary>
    ''' Id 1 replaces every record whose id equals DId with Data, or appends Data when no record
    ''' matched; Id 2 removes the first matching record. Any other Id only drops empty records.
    ''' Example: with records for ids A and B, Id 2 with DId "A" leaves only B's record.
    ''' </summary>
    Public Sub SetDataGroupUpdate(ByVal Id As Integer, ByVal DId As String, ByVal Data As String)
        Dim DataIdx As String
        Dim DataItem() As String
        Dim Datas() As String
        Dim i As Integer
        Dim p As Boolean = False

        '更新データ取得部
        Datas = Split(dispinfo.DataGroup, "*@/-*-*")

        For i = 0 To UBound(Datas)
            DataItem = Split(Datas(i), "*@/-*")
            If DataItem(0).Equals(DId) Then

                Select Case Id
                    Case 1
                        Datas(i) = Data
                        p = True
                    Case 2
                        Datas(i) = ""
                        Exit For
                End Select
            End If
        Next
        ' Rebuilds the string from the non-empty records only, which is how a blanked record
        ' disappears; a separator goes between records, never in front.
        DataIdx = ""
        For i = 0 To UBound(Datas)
            If Datas(i).Length <> 0 Then
                If DataIdx.Length <> 0 Then
                    DataIdx = DataIdx & "*@/-*-*"
                End If
                DataIdx = DataIdx & Datas(i)
            End If
        Next
        ' p stays False when no record had DId, so the new record goes at the end.
        If Id = 1 Then
            If p = False Then
                If DataIdx.Length <> 0 Then
                    DataIdx = DataIdx & "*@/-*-*"
                End If
                DataIdx = DataIdx & Data
            End If
        End If

        dispinfo.DataGroup = DataIdx
        SetDocumentSavedEx(True)

    End Sub

    ''' <summary>
    ''' Finds the data groups whose third field is "1" and whose pattern part lists PId, and returns
    ''' their ids joined by "*@/-*"; a group appears once per matching pair. With Id 2 it also
    ''' removes every matching pair from those groups and saves the result.
    ''' </summary>
    Public Function DataGroupInDataPatternCheck(ByVal Id As Integer, ByVal PId As String) As String

        Dim PtnNo() As String
        Dim Datas() As String
        Dim RtnStr As String = ""
        Dim i, j As Integer
        Dim DataIdx As String

        Datas = Split(dispinfo.DataGroup, "*@/-*-*")
        For i = 0 To UBound(Datas)
            ' Empty records, such as the one Split gives for an empty string, are skipped.
            If Datas(i).Length < 1 Then
                Continue For
            End If
            PtnNo = Split(Datas(i), "*@/-*")
            If PtnNo(2).Equals("1") Then    'DataPattern
                ' A pattern group is cut where "*@/-*" is followed by a tab: the part before holds
                ' the group's fields with its id first, and the part after holds pairs of pattern
                ' id and value.
                PtnNo = Split(Datas(i), "*@/-*" & vbTab)
                Dim Keies() As String = Split(PtnNo(0), "*@/-*")
                Dim Datans() As String = Split(PtnNo(1), "*@/-*")
                ' Stepping by 2 keeps j on a pattern id and j + 1 on its value; for Id 2 both
                ' halves of a matching pair are blanked together.
                For j = 0 To UBound(Datans) Step 2
                    If Datans(j).Equals(PId) Then
                        If RtnStr.Length <> 0 Then
                            RtnStr = RtnStr & "*@/-*"
                        End If
                        RtnStr = RtnStr & Keies(0)
                        If Id = 2 Then
                            Datans(j) = ""
                            Datans(j + 1) = ""
                        End If

                    End If
                Next
                ' Rebuilds the pair list without the blanked pairs and rejoins the record with the
                ' same tab-marked separator, e.g. a body "P1*@/-*x*@/-*P2*@/-*y" with PId "P1"
                ' becomes "P2*@/-*y".
                If Id = 2 Then
                    DataIdx = ""
                    For j = 0 To UBound(Datans) Step 2
                        If Datans(j).Length <> 0 Then
                            If DataIdx.Length <> 0 Then
                                DataIdx = DataIdx & "*@/-*"
                            End If
                            DataIdx = DataIdx & Datans(j)
                            DataIdx = DataIdx & "*@/-*" & Datans(j + 1)
                        End If
                    Next
                    PtnNo(1) = DataIdx
                    Datas(i) = PtnNo(0) & "*@/-*" & vbTab & PtnNo(1)
                End If
            End If

        Next

        ' Unlike SetDataGroupUpdate, empty records are joined back in place rather than removed.
        If Id = 2 Then
            DataIdx = Join(Datas, "*@/-*-*")
            dispinfo.DataGroup = DataIdx
            SetDocumentSavedEx(True)
        End If

        Return RtnStr
    End Function


#End Region

#Region "--DataList"

    ''' <summary>
    ''' Checks the data list first and the data groups only when the id is not found there; the
    ''' Boolean result is returned as the String "True" or "False".
    ''' </summary>
    Public Function IsDataListAndDataGroupId(ByVal Id As String) As String
        Dim DataNameSts As Boolean

        DataNameSts = IsDataListId(Id)

        If DataNameSts = False Then
            DataNameSts = IsDataGroupId(Id)
        End If

        Return DataNameSts
    End Function


    ''' <summary>
    ''' True when any data-list record's first field equals PId; the search uses the same record and
    ''' field separators as the data groups.
    ''' </summary>
    Public Function IsDataListId(ByVal PId As String) As Boolean
        Dim ItemId() As String
        Dim Items() As String
        Dim i As Integer
        Dim RtnSts As Boolean = False

        Items = Split(dispinfo.DataList, "*@/-*-*")
        For i = 0 To UBound(Items)
            ItemId = Split(Items(i), "*@/-*")
            If ItemId(0).Equals(PId) Then
                RtnSts = True
            End If
        Next
        Return RtnSts
    End Function
    ''' <summary>
    ''' Same search as IsDataListId but over the data groups; the result is declared as String, so
    ''' True or False comes back as text.
    ''' </summary>
    Public Function IsDataGroupId(ByVal DId As String) As String
        Dim Dataid() As String
        Dim Datas() As String
        Dim RtnSts As Boolean = False
        Dim i As Integer

        Datas = Split(dispinfo.DataGroup, "*@/-*-*")
        For i = 0 To UBound(Datas)
            Dataid = Split(Datas(i), "*@/-*")
            If Dataid(0).Equals(DId) Then
                RtnSts = True
            End If
        Next
        Return RtnSts
    End Function
#End Region

#Region "Freeze Item"
    Public Function GetExtItemInfo() As String
        Return dispinfo.ExtItemInfo
    End Function

    ''' <summary>
    ''' Stores the frozen-item list. Data is either "0", meaning none, or a count followed by that
    ''' many records, each tab-separated with its id first; records with an empty id get ids counted
    ''' up from GetMaxExtItemExtPostInfoItemId(). Example: if that returns 5 and two records lack an
    ''' id, they become 5 and 6. Old items whose ids are gone from the new list then have their
    ''' attributes cleared.
    ''' </summary>
    Public Sub SetExtItemInfo(ByVal Data As String)
        Dim ItemStr As String
        Dim ExtItemNoUpdate As Boolean
        Dim i, j As Integer
        Dim IdMax As Integer
        Dim Datas() As String
        Dim Items() As String
        Dim SubItms() As String

        ' The previous list is kept before it is overwritten so that removed items can be found
        ' afterwards.
        ItemStr = dispinfo.ExtItemInfo

        If Data.Equals("0") = True Then
            dispinfo.ExtItemInfo = Data
        Else
            ''項目 Idの最大を求める
            IdMax = GetMaxExtItemExtPostInfoItemId()

            Datas = Split(Data, "*@/-*")

            ' Datas(0) is the record count and is converted to a number for the loop bound, so
            ' records past that count keep an empty id.
            For i = 1 To Datas(0)
                Items = Split(Datas(i), vbTab)
                If Items(0).Length = 0 Then   '新規追加
                    Items(0) = IdMax
                    Datas(i) = Join(Items, vbTab)
                    IdMax = IdMax + 1
                End If
            Next
            dispinfo.ExtItemInfo = Join(Datas, "*@/-*")
        End If

        SetDocumentSavedEx(True)

        'Freeze位置が変更された場合、PostInfoも変える必要がある。
        If ItemStr.Equals("0") = False Then
            ' Reached only when there was an old list; its records are compared with the new list.
            ' If the new value is "0", its count is 0, the inner loop never runs and every old
            ' item is cleared.
            Datas = Split(ItemStr, "*@/-*")

            For i = 1 To Datas(0)    '変更されるFreeze項目
                Items = Split(Datas(i), vbTab)
                Dim ExtItemInfo() As String
                ExtItemInfo = Split(dispinfo.ExtItemInfo, "*@/-*")
                ExtItemNoUpdate = False
                For j = 1 To ExtItemInfo(0)
                    SubItms = Split(ExtItemInfo(j), vbTab)
                    If Items(0).Equals(SubItms(0)) = True Then
                        ExtItemNoUpdate = True
                        Exit For
                    End If
                Next
                ' Only ids that vanished from the new list are cleared; ids that were kept, even
                ' with changed fields, are left alone.
                If ExtItemNoUpdate = False Then
                    ''Postingのの設定のFreeze項目を解除するにはここ必要
                    SetItemAttributeData(Items(0), "", "")
                End If
            Next

        End If

    End Sub

#End Region

#Region "PostInfo"

    ''' <summary>
    ''' Returns the raw post-info string: a record count, then records separated by "*@/-*", each
    ''' tab-separated with a numeric id first.
    ''' </summary>
    Public Function GetExtPostInfo() As String
        Return dispinfo.ExtPostInfo
    End Function

    ''' <summary>
    ''' Returns the first post-info record whose id equals Id, or an empty string. Index 0 is the
    ''' count and is skipped; ids are read with Integer.Parse, so a first field that is not a whole
    ''' number throws.
    ''' </summary>
    Public Function GetExtPostInfo(ByVal Id As Integer) As String
        Dim Datas() As String
        Dim RtnStr As String
        Dim Items() As String
        Dim i As Integer

        RtnStr = String.Empty
        Datas = Split(dispinfo.ExtPostInfo, "*@/-*")
        For i = 1 To UBound(Datas)
            If Datas(i).Length < 1 Then
                Continue For
            End If
            Items = Split(Datas(i), vbTab)
            If Id = Integer.Parse(Items(0)) Then
                RtnStr = Datas(i)
                Exit For
            End If
        Next
        Return RtnStr
    End Function

    ''' <summary>
    ''' Id 1 replaces the record whose id equals CId with Data, or adds Data when none matches; Id 2
    ''' removes the first matching record and then clears that item's attributes. An empty CId takes
    ''' its id from GetMaxExtItemExtPostInfoItemId().
    ''' </summary>
    Public Sub SetExtPostInfoUpdate(ByVal Id As Integer, ByVal CId As String, ByVal Data As String)

        Dim Datañ As String
        Dim DataIdx As String
        Dim ColmnSts As Boolean
        Dim Datas() As String
        Dim Items() As String
        Dim i As Integer
        Dim cnt As Integer
        Dim ItemId As Integer

        If CId.Length = 0 Then
            ItemId = GetMaxExtItemExtPostInfoItemId()
        Else
            ItemId = CInt(CId)
        End If


        ' Before storing, Data's first field is set to the item id, and every "@666@" in its third
        ' field is replaced by that id, matched without regard to case; Data therefore needs at
        ' least three tab-separated fields.
        Datañ = ""
        If Data.Length <> 0 Then
            Items = Split(Data, vbTab)
            Items(0) = ItemId
            Items(2) = Replace(Items(2), "@666@", ItemId, 1, -1, CompareMethod.Text)
            Datañ = Join(Items, vbTab)
        End If

        ColmnSts = False
        '更新データ取得部
        Datas = Split(dispinfo.ExtPostInfo, "*@/-*")
        ' Matching compares the stored id text with CId, so an empty CId matches only a record
        ' whose id is empty, and otherwise the new record is appended.
        For i = 1 To UBound(Datas)
            Items = Split(Datas(i), vbTab)
            If Items(0).Equals(CId) Then
                Select Case Id
                    Case 1
                        Datas(i) = Datañ
                        ColmnSts = True
                    Case 2
                        Datas(i) = ""
                        Exit For
                End Select
            End If
        Next

        ' The count header is recomputed from the surviving records rather than adjusted, so it
        ' equals the number of records written. Example: with count 2 and records for ids 3 and 4,
        ' removing 3 writes count 1 followed by record 4; removing the last record leaves just
        ' "0".
        DataIdx = ""
        cnt = 0
        For i = 1 To UBound(Datas)
            If Datas(i).Length <> 0 Then
                If DataIdx.Length <> 0 Then
                    DataIdx = DataIdx & "*@/-*"
                End If
                DataIdx = DataIdx & Datas(i)
                cnt = cnt + 1
            End If
        Next

        If Id = 1 Then
            If ColmnSts = False Then
                If DataIdx.Length <> 0 Then
                    DataIdx = DataIdx & "*@/-*"
                End If
                DataIdx = DataIdx & Datañ
                cnt = cnt + 1
            End If
        End If
        ' The count is written first as a number, and records follow only when any remain.
        dispinfo.ExtPostInfo = cnt
        If DataIdx.Length <> 0 Then
            dispinfo.ExtPostInfo = dispinfo.ExtPostInfo & "*@/-*" & DataIdx
        End If

        SetDocumentSavedEx(True)

        ' For a removal, the item's attribute data is cleared after the list has been saved.
        If Id = 2 Then
            SetItemAttributeData(CId, "", "")
        End If

    End Sub

#End Region

End Class
