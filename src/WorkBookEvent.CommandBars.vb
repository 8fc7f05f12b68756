' Handles command-bar buttons and the worksheet Change event for the document held in DocClass,
' with AppClass supplying the application, shared parameters and dialogs. The condition buttons
' share one path. DCondAddSub walks the selected cells and, through DCondAddSubSet, gathers
' "[NN]=value" terms into DrList, one entry per id. Callers then write those terms back as search
' conditions, apply them to a new copied document, or join them onto the clipboard. Several steps
' pass results through AppClass.cSub InpPara and OutPara fields rather than return values. Both
' places that create a new document follow one order: serialize the current document, add and load
' the copy, name it, copy event state with NewMakeDocumentUpDate, then show the layout dialog.
Partial Public Class WorkBookEvent
    Implements IDisposable

    ''' <summary>
    ''' Adds the conditions taken from the selected cells to a new document built as a copy of the
    ''' current one, leaving the current document's conditions untouched.
    ''' </summary>
    Private Sub DCondAdd2_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles DCondAdd2.Click
        DCondAddSub(1)
        ' An empty list means no selected cell yielded a term, so no document is created.
        If DrList.Count = 0 Then
            Exit Sub
        End If
        ' Kept so its event state can be copied to the new document and its busy flag cleared
        ' before the layout dialog.
        Dim wOldDoc As Document = Me.DocClass ' 旧差分ドキュメント
        Dim ss() As String
        Dim Id As Integer
        ' The format is serialized before AddDocument switches the current document, so the copy
        ' is made from the source.
        Dim wBookData As String = Me.DocClass.YoushikiFileWrite2(0)
        Me.AppClass.AddDocument()                             ' 新規表示ドキュメント作成
        ' AddDocument makes the new document AppClass.cNowDoc; DocClass is pointed at it so every
        ' later call in this method acts on the copy.
        Me.DocClass = Me.AppClass.cNowDoc
        Me.DocClass.YoushikiFileRead2(wBookData, 2, "")
        Me.DocClass.SetTeiFileName("")
        For Id = 0 To Me.DrList.Count - 1
            ss = Split(DrList(Id), AppClass.cSub.GetSystemCondMaskSt())
            ' GetJigenCtl at the clicked position decides whether the terms go to the K or the D
            ' search list; DCondDel and DCondSet use the same test.
            If Me.DocClass.GetJigenCtl(Me.AppClass.cSub.InpPara1, Me.AppClass.cSub.InpPara2) = 0 Then
                Me.DocClass.SetKSearchId2(CInt(ss(0)), ss(1))
            Else
                Me.DocClass.SetDSearchId2(CInt(ss(0)), ss(1))
            End If
        Next
        ' The document number is wrapped in the same marker string on both sides to form the file
        ' id.
        Me.DocClass.SetFileId("*@/-*" & Me.DocClass.DocNo & "*@/-*")
        wBookData = Me.AppClass.frmUtility.GetNewFileName()
        Me.DocClass.SetTeiFileName(wBookData)
        ' One generated sheet name serves as both the display sheet name and the W sheet name.
        wBookData = Me.AppClass.cSub.SheetNameMultipleSheetMake()
        Me.DocClass.SetDspSheetName(wBookData)
        Me.DocClass.SetDspWSheetName(wBookData)
        ' NewMakeDocumentUpDate writes to AppClass.cNowDoc, so it must run after the switch to the
        ' new document above.
        Me.NewMakeDocumentUpDate(wOldDoc)
        ' Both documents are marked not busy while the layout dialog is open, then only the new
        ' one is marked busy again.
        Me.DocClass.SetSheetBusy(False)
        wOldDoc.SetSheetBusy(False)
        Me.AppClass.frmUtility.LayoutDialogShow()
        Me.DocClass.SetSheetBusy(True)
        AppClass.cSub.OutPara1 = 4
        AppClass.frmUtility.ConditionFormulaDialogReload()
    End Sub
    ''' <summary>
    ''' Clears the search condition at InpPara1, InpPara2 by setting an empty string in the K or D
    ''' list, chosen by GetJigenCtl as in the other condition buttons.
    ''' </summary>
    Private Sub DCondDel_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles DCondDel.Click
        If DocClass.GetJigenCtl(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2) = 0 Then
            DocClass.SetKSearchId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2, "")
        Else
            DocClass.SetDSearchId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2, "")
        End If
        AppClass.cSub.OutPara1 = 4
        AppClass.frmUtility.ConditionFormulaDialogReload()
    End Sub
    ''' <summary>
    ''' Applies the selected cells' conditions to the current document in place, using the same
    ''' DrList walk as DCondAdd2 but creating no new document and not setting OutPara1.
    ''' </summary>
    Private Sub DCondSet_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles DCondSet.Click
        DCondAddSub(2)
        If DrList.Count = 0 Then Exit Sub
        Dim ss() As String
        Dim Id As Integer
        For Id = 0 To DrList.Count - 1
            ss = Split(DrList(Id), AppClass.cSub.GetSystemCondMaskSt())
            If DocClass.GetJigenCtl(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2) = 0 Then
                DocClass.SetKSearchId2(CInt(ss(0)), ss(1))
            Else
                DocClass.SetDSearchId2(CInt(ss(0)), ss(1))
            End If
        Next
        AppClass.frmUtility.ConditionFormulaDialogReload()
    End Sub
    ''' <summary>
    ''' Copies the values of the selected cells' conditions to the clipboard as one comma-separated
    ''' line, without the "[NN]=" prefixes or surrounding quotes.
    ''' </summary>
    Private Sub DCondCopy_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles DCondCopy.Click
        Dim wSt As String = ""
        Dim Id As Integer
        Dim wId As Integer
        Dim wStr As String
        Dim ss() As String
        Dim ss1() As String
        Dim wPos As Integer
        ' Id 3 makes DCondAddSub replace the null marker with the document's null display text.
        DCondAddSub(3)
        If DrList.Count = 0 Then
            GoTo DCondCopy_Click_End
        End If
        For Id = 0 To DrList.Count - 1
            ss = Split(DrList(Id), AppClass.cSub.GetSystemCondMaskSt())
            ' Terms after the first in an entry start with "|", as DCondAddSubSet appends them;
            ' taking the text after "]=" drops that prefix as well.
            ss1 = Split(ss(1), AppClass.cSub.GetSystemCondDelmit())
            For wId = 0 To UBound(ss1)
                ' Example: for the term [03]="abc", "]=" is found at position 4, Mid from 6 gives
                ' "abc" with its quotes, and the quote check removes the first and last characters
                ' to leave abc.
                wPos = InStr(ss1(wId), "]=")
                wStr = Mid(ss1(wId), wPos + 2)
                ' The two-character "" that DCondAddSub writes for an empty non-character value
                ' becomes an empty string here.
                If Left(wStr, 1).Equals("""") Then
                    wStr = Mid(wStr, 2, wStr.Length - 2)
                End If
                ' Values are joined in DrList order, entry by entry and term by term.
                If wSt.Length <> 0 Then
                    wSt = wSt & ","
                End If
                wSt = wSt & wStr
            Next
        Next
DCondCopy_Click_End:
        ' SetText is only called with a non-empty string; an empty selection leaves the clipboard
        ' as it was.
        If wSt.Length <> 0 Then
            My.Computer.Clipboard.SetText(wSt)
        End If
    End Sub
    ''' <summary>
    ''' Records a sort key for the clicked row or column with flags 5 and 6 set to 0, leaving the
    ''' results on DocClass and OutPara1 at 6.
    ''' </summary>
    Private Sub SortcIdSet_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles SortcIdSet.Click
        ' InpPara1 = 1 selects rows: kind 2, the row of DrCell and the G sort id. Otherwise kind
        ' 1, the column and the R sort id are used.
        Dim ID As Integer = 1
        If AppClass.cSub.InpPara1 = 1 Then ID = 2
        DocClass.SetSyuukeiSSortCId1(ID)
        Dim Id1 As Integer = DrCell.Column
        Dim Id2 As Integer = DocClass.GetSyuukeiRSortCId1()
        If AppClass.cSub.InpPara1 = 1 Then
            Id1 = DrCell.Row
            Id2 = DocClass.GetSyuukeiGSortCId1()
        End If
        ' Id1 is passed with the start point here and is afterwards used as the index into the
        ' control data.
        AppClass.cSub.GetDispListIndexId(AppClass.cSub.InpPara1, Id1, DocClass.GetStartkiten())
        ' With DrPos above zero, the control value at Id1 becomes SSortCId2 directly and flag 5 is
        ' set. Otherwise the scan below finds SSortCId2, then SSortCId3 and flag 6 are set.
        If DrPos > 0 Then
            Id1 = DocClass.GetControlData(AppClass.cSub.InpPara1, Id1)
            DocClass.SetSyuukeiSSortCId2(Id1)
            DocClass.SetSyuukeiSSortCId5(0)
        Else
            Dim Id3 As Integer = 0
            ' Moves one step per pass from Id1: backward when Id2 is 0, forward otherwise.
            ' Backward, a control value of 0 stores 1 and a positive value is stored. Forward,
            ' -999 ends without storing and a positive value is stored. Negative values are
            ' stepped over. Example backward: values -3, -3, 2 at Id1, Id1-1, Id1-2 store 2.
            Do
                If Id2 = 0 Then
                    If DocClass.GetControlData(AppClass.cSub.InpPara1, Id1 - Id3) = 0 Then
                        DocClass.SetSyuukeiSSortCId2(1)
                        Exit Do
                    End If
                    If DocClass.GetControlData(AppClass.cSub.InpPara1, Id1 - Id3) > 0 Then
                        DocClass.SetSyuukeiSSortCId2(DocClass.GetControlData(AppClass.cSub.InpPara1, Id1 - Id3))
                        Exit Do
                    End If
                Else
                    If DocClass.GetControlData(AppClass.cSub.InpPara1, Id1 + Id3) = -999 Then
                        Exit Do
                    End If
                    If DocClass.GetControlData(AppClass.cSub.InpPara1, Id1 + Id3) > 0 Then
                        DocClass.SetSyuukeiSSortCId2(DocClass.GetControlData(AppClass.cSub.InpPara1, Id1 + Id3))
                        Exit Do
                    End If
                End If
                Id3 += 1
            Loop
            ' SSortCId3 is the absolute control value at Id1 itself, whatever the scan found: -3
            ' there gives 3.
            Id1 = DocClass.GetControlData(AppClass.cSub.InpPara1, Id1)
            DocClass.SetSyuukeiSSortCId3(Math.Abs(Id1))
            DocClass.SetSyuukeiSSortCId6(0)
        End If
        AppClass.cSub.OutPara1 = 6
    End Sub
    ''' <summary>
    ''' Runs the same steps as SortcIdSet, except that flags 5 and 6 are set to 1 instead of 0.
    ''' </summary>
    Private Sub SortcIdRun_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles SortcIdRun.Click
        Dim ID As Integer = 1
        If AppClass.cSub.InpPara1 = 1 Then ID = 2
        DocClass.SetSyuukeiSSortCId1(ID)
        Dim Id1 As Integer = DrCell.Column
        Dim Id2 As Integer = DocClass.GetSyuukeiRSortCId1()
        If AppClass.cSub.InpPara1 = 1 Then
            Id1 = DrCell.Row
            Id2 = DocClass.GetSyuukeiGSortCId1()
        End If
        AppClass.cSub.GetDispListIndexId(AppClass.cSub.InpPara1, Id1, DocClass.GetStartkiten())
        If DrPos > 0 Then
            Id1 = DocClass.GetControlData(AppClass.cSub.InpPara1, Id1)
            DocClass.SetSyuukeiSSortCId2(Id1)
            DocClass.SetSyuukeiSSortCId5(1)
        Else
            Dim Id3 As Integer = 0
            Do
                If Id2 = 0 Then
                    If DocClass.GetControlData(AppClass.cSub.InpPara1, Id1 - Id3) = 0 Then
                        DocClass.SetSyuukeiSSortCId2(1)
                        Exit Do
                    End If
                    If DocClass.GetControlData(AppClass.cSub.InpPara1, Id1 - Id3) > 0 Then
                        DocClass.SetSyuukeiSSortCId2(DocClass.GetControlData(AppClass.cSub.InpPara1, Id1 - Id3))
                        Exit Do
                    End If
                Else
                    If DocClass.GetControlData(AppClass.cSub.InpPara1, Id1 + Id3) = -999 Then
                        Exit Do
                    End If
                    If DocClass.GetControlData(AppClass.cSub.InpPara1, Id1 + Id3) > 0 Then
                        DocClass.SetSyuukeiSSortCId2(DocClass.GetControlData(AppClass.cSub.InpPara1, Id1 + Id3))
                        Exit Do
                    End If
                End If
                Id3 += 1
            Loop
            Id1 = DocClass.GetControlData(AppClass.cSub.InpPara1, Id1)
            DocClass.SetSyuukeiSSortCId3(Math.Abs(Id1))
            DocClass.SetSyuukeiSSortCId6(1)
        End If
        AppClass.cSub.OutPara1 = 6
    End Sub
    ''' <summary>
    ''' Collects terms from every cell of the current selection into DrList. Each area is walked
    ''' cell by cell: down each column and then across when InpPara1 is 1, otherwise along each row
    ''' and then down. A cell yields a term only when JId is in range, action status 4 is 1 and its
    ''' control value is positive.
    ''' </summary>
    Private Sub DCondAddSub(ByVal Id As Integer)
        ' DrList is cleared first, so callers see only the current selection's terms.
        DrList.Clear()
        Dim MaeId As Integer
        Dim CId As Integer
        Dim JId As Integer
        Dim Jigen As Integer
        Dim RowId As Integer
        ' A relative multi-area address such as B3:D5,F7 is split on commas; an area without a
        ' colon is its own start and end cell.
        Dim StrR As String = DrCell.Address(False, False)
        Dim StrRs() As String = Split(StrR, ",")
        StrR = ""
        For RowId = 0 To UBound(StrRs)
            Dim RngS As Microsoft.Office.Interop.Excel.Range
            Dim RngE As Microsoft.Office.Interop.Excel.Range
            If InStr(StrRs(RowId), ":") <> 0 Then
                Dim ssx() As String = Split(StrRs(RowId), ":")
                RngS = AppClass.ThisApplication.ActiveSheet.Range(ssx(0))
                RngE = AppClass.ThisApplication.ActiveSheet.Range(ssx(1))
            Else
                RngS = AppClass.ThisApplication.ActiveSheet.Range(StrRs(RowId))
                RngE = AppClass.ThisApplication.ActiveSheet.Range(StrRs(RowId))
            End If
            Dim wRange As Microsoft.Office.Interop.Excel.Range = RngS
            Dim SBefData As String = ""
            ' SBefData holds the last value recorded on the current line and is reset at each new
            ' line, so consecutive equal values, such as cells of one merged area, give one term.
            While True
                Dim CName As String
                ' With InpPara1 = 1, the row gives the control index CId and the column gives JId,
                ' which is checked against GetJigenSuu(1); otherwise the roles swap and
                ' GetJigenSuu(2) is used.
                If AppClass.cSub.InpPara1 = 1 Then
                    CId = wRange.Row
                    JId = wRange.Column
                    AppClass.cSub.GetDispListIndexId(2, JId, DocClass.GetStartkiten())
                    Jigen = DocClass.GetJigenSuu(1)
                Else
                    CId = wRange.Column
                    JId = wRange.Row
                    AppClass.cSub.GetDispListIndexId(1, JId, DocClass.GetStartkiten())
                    Jigen = DocClass.GetJigenSuu(2)
                End If
                AppClass.cSub.GetDispListIndexId(AppClass.cSub.InpPara1, CId, DocClass.GetStartkiten())
                ' A cell whose JId lies outside 0 to Jigen-1 adds nothing, but the walk still
                ' moves on.
                If JId >= 0 And JId < Jigen Then
                    MaeId = 0
                    If DocClass.GetMdiActionStatus(AppClass.cSub.InpPara1, JId, 4) = 1 Then
                        Try
                            MaeId = DocClass.GetControlData(AppClass.cSub.InpPara1, CId)
                        Catch ex As Exception
                            ' If reading the control value fails, the value "1N" still counts as
                            ' 1; anything else gives -999 and the cell is skipped.
                            MaeId = -999
                            If DocClass.GetControlData(AppClass.cSub.InpPara1, CId).Equals("1N") Then
                                MaeId = 1
                            End If
                        End Try
                    End If
                    If MaeId > 0 Then
                        ' The merged area's top-left address, the part before the colon or the
                        ' whole address for one cell, is what GetCellDataConvert receives.
                        Dim rngEx As Microsoft.Office.Interop.Excel.Range = wRange.MergeArea
                        StrR = rngEx.Address(False, False)
                        Dim ss() As String
                        ss = Split(StrR, ":")
                        ' Jigen is reused here: it now holds the id from GetJigenIdMasterCut,
                        ' which labels the term and selects its type.
                        Jigen = DocClass.GetJigenIdMasterCut(AppClass.cSub.InpPara1, JId)
                        StrR = DocClass.GetCellDataConvert(AppClass.cSub.InpPara1, rngEx, AppClass.cSub.InpPara2, ss(0), DocClass.GetJigenKata2(Jigen))
                        If Id = 3 Then
                            ' Only for Id 3 is the null marker replaced, matched without regard to
                            ' case.
                            StrR = Replace(StrR, "/@*null*-/", DocClass.GetNullDispReplace(), , , CompareMethod.Text)
                        End If
                        If Not SBefData.Equals(StrR) Then
                            SBefData = StrR
                            ' For types other than CHAR and VARCHAR, an empty value becomes the
                            ' two-character string "", so the term still carries a value.
                            If Not DocClass.GetJigenKata2(Jigen).Equals("CHAR") Then
                                If Not DocClass.GetJigenKata2(Jigen).Equals("VARCHAR") Then
                                    If StrR.Length = 0 Then
                                        StrR = """"""
                                    End If
                                End If
                            End If
                            ' Format "0#" pads the id to at least two digits: id 3 gives
                            ' [03]=value and id 12 gives [12]=value.
                            CName = "[" & Format(Jigen, "0#") & "]" & "=" & StrR
                            DCondAddSubSet(Jigen, CName)
                        End If
                    End If
                End If
                ' Cells(2, 1) is the cell one row below and Cells(1, 2) the cell one column right.
                ' Passing the end row or column starts the next line, and passing the last line
                ' ends this area.
                If AppClass.cSub.InpPara1 = 1 Then
                    wRange = wRange.Cells(2, 1)
                    If wRange.Row > RngE.Row Then
                        SBefData = ""
                        RngS = RngS.Cells(1, 2)
                        wRange = RngS
                        If RngS.Column > RngE.Column Then
                            Exit While
                        End If
                    End If
                Else
                    wRange = wRange.Cells(1, 2)
                    If wRange.Column > RngE.Column Then
                        SBefData = ""
                        RngS = RngS.Cells(2, 1)
                        wRange = RngS
                        If RngS.Row > RngE.Row Then
                            Exit While
                        End If
                    End If
                End If
            End While
        Next
    End Sub
    Private Sub DCondAddSubSet(ByVal Id As Integer, ByVal data As String)
        Dim ss As String
        Dim YId As Integer
        Dim ssx() As String
        Dim SFlag As Boolean = False
        For YId = 0 To DrList.Count - 1
            ss = DrList(YId)
            ssx = Split(ss, AppClass.cSub.GetSystemCondMaskSt())
            If CInt(ssx(0)) = Id Then
                ss = ss & AppClass.cSub.GetSystemCondDelmit() & "|" & data
                DrList(YId) = ss
                SFlag = True
            End If
        Next
        If Not SFlag Then
            ss = CStr(Id) & AppClass.cSub.GetSystemCondMaskSt() & data
            DrList.Add(ss)
        End If
    End Sub
    ''' <summary>
    ''' Id selects the action: 0 shows ShiboriDialog on the current document, 1 shows it on a new
    ''' copy, 2 clears the D search at DrDispIndex on the current document, and 3 does that on a new
    ''' copy. A copy is finished only when FlagCpy ends true.
    ''' </summary>
    Private Sub DisplayKeyValueList(ByVal Id As Integer)
        Dim FlagCpy As Boolean = False
        Dim wBookData As String
        ' The data document and the displayed document are saved separately. A cancelled copy
        ' returns both references to the displayed one, while a finished copy takes its event
        ' state from the data document.
        Dim wOldDataDoc As Document = Me.DocClass
        Dim wOldDspDoc As Document = Me.AppClass.cNowDoc
        If Id = 1 Or Id = 3 Then                                    ' 表示ドキュメント作成の場合
            wBookData = Me.DocClass.YoushikiFileWrite2(0)
            Me.AppClass.AddDocument()                             ' 新規表示ドキュメント作成
            Me.DocClass = Me.AppClass.cNowDoc
            Me.DocClass.YoushikiFileRead2(wBookData, 2, "")
        End If
        If Id = 0 Or Id = 1 Then
            Dim wApi As DatalizerApi
            wApi = New DatalizerApi(Me.AppClass, Me.DocClass)
            Using DisplayKey As New ShiboriDialog(Me.AppClass, Me.DocClass, wApi, 1)
                DisplayKey.ShowDialog()
            End Using
            If AppClass.cSub.OutPara3 = 1 Then
                FlagCpy = True
            Else
                ' For Id 1 the unused copy is deleted by name and both references return to the
                ' previously displayed document; when the API result is P0040, that document's
                ' display control info is reset.
                If Id = 1 Then
                    Me.AppClass.DeleteDocumentDoc(Me.DocClass.DocName)    ' 仮ドキュメント削除
                    Me.AppClass.cNowDoc = wOldDspDoc
                    Me.DocClass = wOldDspDoc
                    If wApi.RsApiReturn.Equals("P0040") Then
                        Me.DocClass.DispCtlInfoInit(0, 0)
                    End If
                End If
            End If
            wApi.Dispose()
        Else
            ' Ids 2 and 3 skip the dialog: OutPara4 carries DrDispIndex, that D search is cleared,
            ' and OutPara3 ends at 1 just as after the dialog.
            AppClass.cSub.OutPara3 = 0
            AppClass.cSub.OutPara4 = AppClass.cSub.DrDispIndex
            Me.DocClass.SetDSearchId(0, AppClass.cSub.DrDispIndex, "")
            AppClass.cSub.OutPara3 = 1
            FlagCpy = True
        End If
        ' Only Ids 1 and 3 made a copy, so only they name it and show the layout dialog, in the
        ' same order as DCondAdd2.
        If Id = 1 Or Id = 3 Then
            If FlagCpy Then
                Me.DocClass.SetFileId("*@/-*" & Me.DocClass.DocNo & "*@/-*")
                wBookData = Me.AppClass.frmUtility.GetNewFileName()
                Me.DocClass.SetTeiFileName(wBookData)
                wBookData = Me.AppClass.cSub.SheetNameMultipleSheetMake()
                Me.DocClass.SetDspSheetName(wBookData)
                Me.DocClass.SetDspWSheetName(wBookData)
                Me.NewMakeDocumentUpDate(wOldDataDoc)
                Me.DocClass.SetSheetBusy(False)
                wOldDataDoc.SetSheetBusy(False)
                Me.AppClass.frmUtility.LayoutDialogShow()
                Me.DocClass.SetSheetBusy(True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies ShDfDbEvent, sheet busy and sheet action from OldDoc to AppClass.cNowDoc rather than
    ''' DocClass, so callers must make the new document current first.
    ''' </summary>
    Private Sub NewMakeDocumentUpDate(ByVal OldDoc As Document)
        AppClass.cNowDoc.SetShDfDbEvent(OldDoc.GetShDfDbEvent())
        AppClass.cNowDoc.SetSheetBusy(OldDoc.GetSheetBusy())
        AppClass.cNowDoc.SetSheetAction(OldDoc.GetSheetAction())
    End Sub
    ''' <summary>
    ''' A drag move spans two Change events. The first, a single cell becoming empty, records that
    ''' cell and sets DragCtl. The next either moves the item to the target cell's place or shows a
    ''' message and undoes the edit.
    ''' </summary>
    Public Sub App_SheetChange(ByVal Sh As Object, ByVal Target As Microsoft.Office.Interop.Excel.Range) '[Change]シートイベント対応ルーチン
        Try
            If Me.AppClass.cSub.LoginStatus = DrsumLoginStatus.Login Then      'ログイン済なら実行
                ' Leaving here keeps the flags as the running call set them; that call resets them
                ' at its end.
                If Me.DocClass.GetShChEvent() Then Exit Sub                    'イベント動作中か? 
                Me.DocClass.SetSheetBusy(True)
                Me.DocClass.SetShChEvent(True)                               '[Change]イベント動作中フラグセット
                ' Changes outside the display sheet, during common control or after filter details
                ' only go to ItemListFromDropCheck with mode 0.
                If Me.DocClass.GetDspBookName().Equals(Me.AppClass.ThisApplication.ActiveWorkbook.Name) And _
                    Me.DocClass.GetDspSheetName().Equals(Me.AppClass.ThisApplication.ActiveSheet.name) Then '表示ブックのアクティブシートならば
                    '共通制御中
                    If Not AppClass.cSub.OperationControlGroup(1) Then
                        If Not Me.DocClass.GetFilterDetailsAfter() Then
                            ' When SCEventCtl and MDrugFlag are both set, a single-cell change
                            ' clears both and is handled normally. A range change keeps them, is
                            ' ignored, and clears only SCEventCtl.
                            If Me.DocClass.GetSCEventCtl() Then
                                If Me.DocClass.GetMDrugFlag() Then
                                    Dim StrR As String
                                    StrR = Target.Address()
                                    If VBStrings.InStr(StrR, ":") = 0 Then
                                        Me.DocClass.SetSCEventCtl(False)
                                        Me.DocClass.SetMDrugFlag(False)
                                    End If
                                End If
                            End If
                            ' Setting SCEventCtl before leaving, as the Undo branches do, makes
                            ' the next Change reaching this point only clear the flag.
                            If Not Me.DocClass.GetSCEventCtl() Then    '[Change]イベント使用中ならば，リターン()
                                Me.ItemListFromDropCheck(1, Target)
                                If Me.SheetOperationCellsCheck2(Target) Then        ' 操作可能範囲か?
                                    Dim FlagEventOn As Boolean = False              '[Change]イベント実行フラグ
                                    If Not Me.ItemListFromDropPro(Target) Then
                                        ' DragCtl set means an earlier change emptied a source
                                        ' cell, so this change is the drop; ErrMsg is what is
                                        ' shown if no move happens.
                                        If Me.DocClass.GetDragCtl() Then
                                            Dim ErrMsg As String = AppClass.cSub.GetDrsumString("MSG_018") & Environment.NewLine & AppClass.cSub.GetDrsumString("MSG_019")
                                            If Me.DocClass.SSortCtlDataInfo() Then
                                                ErrMsg = AppClass.cSub.GetDrsumString("MSG_020")
                                                Me.DocClass.SetDragCtl(False)
                                                Dim st2 As Integer
                                                Dim st1 As Integer
                                                ' st2 and ed2 classify the source and target cells.
                                                ' st1 and Id are the second values those checks
                                                ' return and go with them to DspDeleteJigen and
                                                ' DspInsertJigen. A source kind of 0 means no move.
                                                st2 = Me.DocClass.CellNoToJigenCheck2(Me.DocClass.GetCellName(), st1)
                                                If st2 <> 0 Then
                                                    Dim wRange As String
                                                    Dim Id As Integer
                                                    Dim ed2 As Integer
                                                    wRange = Target.Address(False)
                                                    ed2 = Me.DocClass.CellNoToJigenCheck(wRange, Id)
                                                    ' From kind 3, the target must be kind 3 or more:
                                                    ' above 3 calls SyuukeiCntUpDate, and exactly 3
                                                    ' deletes and re-inserts. A lower target keeps the
                                                    ' error.
                                                    If st2 = 3 Then
                                                        If ed2 >= 3 Then
                                                            If ed2 > 3 Then
                                                                Me.DocClass.SyuukeiCntUpDate(ed2)
                                                            Else
                                                                Me.DocClass.DspDeleteJigen(st2, st1)
                                                                Me.DocClass.DspInsertJigen(ed2, Id)
                                                            End If
                                                            FlagEventOn = True
                                                        End If
                                                    Else
                                                        ' With space-row deletion on and layout 0, a kind-3
                                                        ' target with Id 0 is treated as kind 1.
                                                        If Me.DocClass.GetSpaceRowDelete() > 0 Then
                                                            If Me.DocClass.GetSyuukeiLayout() = 0 Then
                                                                If ed2 = 3 Then
                                                                    If Id = 0 Then
                                                                        ed2 = 1
                                                                    End If
                                                                End If
                                                            End If
                                                        End If

                                                        ' Other sources may only go to kinds 1 or 2, and
                                                        ' only while GetJigenSuu for that kind is below 64;
                                                        ' at 64 or more, MSG_021 replaces the message.
                                                        If ed2 > 0 And ed2 < 3 Then
                                                            Dim LimitMax As Integer
                                                            LimitMax = 64
                                                            If Me.DocClass.GetJigenSuu(ed2) < LimitMax Then
                                                                Me.DocClass.DspDeleteJigen(st2, st1)
                                                                Me.DocClass.DspInsertJigen(ed2, Id)
                                                                FlagEventOn = True
                                                            Else
                                                                ErrMsg = AppClass.cSub.GetDrsumString("MSG_021")
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            If FlagEventOn Then
                                                ' Both nonzero results of SheetDisplayPro lead to
                                                ' Pause; zero does nothing more.
                                                Dim DspRet As Integer = AppClass.cSub.SheetDisplayPro(1, 2, DocClass)
                                                If DspRet <> 0 Then
                                                    If DspRet = 1 Then
                                                        Me.DocClass.Pause()                                 ' シート再表示
                                                    Else
                                                        Me.DocClass.Pause()
                                                    End If
                                                End If
                                            Else
                                                ' A refused move shows ErrMsg, undoes the user's
                                                ' edit and sets SCEventCtl, so the next Change only
                                                ' clears it.
                                                MsgBox(ErrMsg, MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                                                AppClass.ThisApplication.Undo()
                                                Me.DocClass.SetSCEventCtl(True)
                                            End If
                                        Else
                                            ' Without DragCtl, a single-cell change that leaves
                                            ' the cell empty starts a drag by saving its relative
                                            ' address and setting DragCtl.
                                            Dim StrR As String
                                            StrR = Target.Address()
                                            If VBStrings.InStr(StrR, ":") = 0 Then
                                                StrR = AppClass.ThisApplication.ActiveSheet.Range(Target.Address()).Text  'Excel 97/2000バグ対応
                                                If StrR.Length = 0 Then
                                                    Me.DocClass.SetCellName(Target.Address(False, False))
                                                    Me.DocClass.SetDragCtl(True)
                                                End If
                                                ' MDrugFlag is set for application version 10 or
                                                ' later, whether or not the cell became empty.
                                                If CInt(AppClass.ThisApplication.Version) >= 10 Then
                                                    Me.DocClass.SetMDrugFlag(True)
                                                End If
                                            Else
                                                ' A multi-cell change is refused and undone, with
                                                ' SCEventCtl and MDrugFlag both set for the
                                                ' following Change.
                                                Dim wMsg As String = AppClass.cSub.GetDrsumString("MSG_034")
                                                MsgBox(wMsg, MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                                                AppClass.ThisApplication.Undo()
                                                Me.DocClass.SetSCEventCtl(True)
                                                Me.DocClass.SetMDrugFlag(True)
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                Me.DocClass.SetSCEventCtl(False)               '[Change]イベント使用中フラグリセット
                            End If
                        Else
                            Me.ItemListFromDropCheck(0, Target)
                        End If
                    Else
                        Me.ItemListFromDropCheck(0, Target)
                    End If
                Else
                    Me.ItemListFromDropCheck(0, Target)
                End If
                Me.DocClass.SetShChEvent(False)                               '[Change]イベント動作中フラグリセット
                Me.DocClass.SetSheetBusy(False)
            End If                                          'end of If Me.AppClass.cSub.LoginStatus = DrsumLoginStatus.Login Then
        Catch ex As Exception
            ' Any failure shows a message, calls Pause and resets both flags, so later Change
            ' events are not blocked by the re-entry guard.
            MsgBox(AppClass.cSub.GetDrsumString("MSG_035") & Environment.NewLine & AppClass.cSub.GetDrsumString("MSG_027") _
                                                , MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
            Me.DocClass.Pause()                                 ' シート再表示
            Me.DocClass.SetShChEvent(False)                               '[Change]イベント動作中フラグリセット
            Me.DocClass.SetSheetBusy(False)
        End Try
    End Sub
End Class
