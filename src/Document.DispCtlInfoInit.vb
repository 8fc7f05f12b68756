Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core

Partial Public Class Document
    Implements IDisposable

#Region "ä÷êîÇ≈égópÇ∑ÇÈ(à⁄ìÆÇµÇ»Ç¢)"

    ''' <summary>
    ''' Resets dispinfo, throughinfo and Dthroughinfo to defaults before a new analysis. Every ReDim
    ''' on size gives upper bound size, so size + 1 slots; with size = 10 the per-dimension arrays
    ''' hold indices 0 to 10.
    ''' </summary>
    Sub DispCtlInfoInit(ByVal size As Integer, ByVal id As Integer)

        'í≤ï˙íÜÇÕâÊñ äGÇÒÇæÇËÇµÇ»Ç¢Ç©Ç»
        RunBMask = False

        'Dataè¨å˚
        dispinfo.Version = "4.15"
        ' Version and ReadVersion get the same literal, so right after a reset the two compare
        ' equal.
        dispinfo.ReadVersion = "4.15"
        ' JigenTotal keeps the same size that serves as the upper bound of the per-dimension
        ' arrays below, such as JigenKata, MSortId0 and DrillId, so after this call JigenTotal
        ' equals their UBound; with size = 0 each of those arrays still has one slot, index 0.
        dispinfo.JigenTotal = size
        dispinfo.DBusy = False '<ver4.11>

        ' SetDispBusy is called with False only after DBusy has already been set False directly in
        ' dispinfo.
        SetDispBusy(False)

        dispinfo.BookName = ""
        ' The sheet name comes from the client settings, while BookName stays empty.
        dispinfo.SheetName = cClientSettings.Instance.DocSheetName
        ' The working sheet name starts equal to SheetName.
        dispinfo.WSheetName = dispinfo.SheetName

        ' From here on many fields copy a default from cClientSettings.Instance, mixed with fields
        ' that get fixed literals; the source of each field is decided line by line, not by any
        ' grouping.
        dispinfo.SyosuuDisp = cClientSettings.Instance.DocSyosuuDisp
        dispinfo.SKiten = cClientSettings.Instance.DocSKiten
        dispinfo.EKiten = cClientSettings.Instance.DocSKiten
        dispinfo.JKiten = cClientSettings.Instance.DocSKiten
        dispinfo.JSyoshikiAll = cClientSettings.Instance.DocJSyoshikiAll
        dispinfo.CSyoshikiAll = cClientSettings.Instance.DocCSyoshikiAll
        dispinfo.SSyoshikiAll = cClientSettings.Instance.DocSSyoshikiAll
        dispinfo.GSyoshiki = cClientSettings.Instance.DocGSyoshiki
        dispinfo.BaseEdit = cClientSettings.Instance.DocBaseEdit
        dispinfo.GroupSup = cClientSettings.Instance.DocGroupSup
        ' DragCtl and ClossList are fixed False literals rather than settings.
        dispinfo.DragCtl = False
        dispinfo.ClossList = False

        ' ServerName starts as the literal "default" rather than empty, unlike DBName and the
        ' other table fields below.
        dispinfo.ServerName = "default"

        dispinfo.DBName = ""
        dispinfo.TableName = ""
        dispinfo.TableComment = ""
        ' TableType is the only numeric table field; it starts at 0 while the text fields around
        ' it are emptied.
        dispinfo.TableType = 0
        dispinfo.TableUpTime = ""

        dispinfo.TeiFilePath = ""
        dispinfo.TeiFileName = ""
        dispinfo.TeiLastUser = ""
        dispinfo.TeiLastTime = ""
        dispinfo.TeiComment = ""

        dispinfo.AccessCode = ""

        dispinfo.GroupName = ""

        dispinfo.SyuukeiKind = 0
        dispinfo.PostScript = ""

        ' BigenLow starts at 1, not 0, and does not depend on the mode check that follows.
        dispinfo.BigenLow = 1

        ' The mode result picks one of two setting pairs for the sheet limits. Both branches set
        ' SizeLow, SizeColumn and DSizeLow, so the three are defined whichever way it goes.
        If ExcelApi.GetExcelAppMode(AppClass) = False Then
            dispinfo.SizeLow = cClientSettings.Instance.DocSizeLow
            dispinfo.SizeColumn = cClientSettings.Instance.DocSizeColumn

            ' DSizeLow is fixed per mode and does not depend on the client settings: 65532 here,
            ' 1048572 in the other branch.
            dispinfo.DSizeLow = 65532
        Else
            ' Only this branch treats a zero setting as unset and falls back to 65532 rows and
            ' 1024 columns. The other branch takes its settings as they are, zero included.
            dispinfo.SizeLow = cClientSettings.Instance.DocSizeLow2
            '<ver4.11> çsêîÇ™0ÇÃèÍçáÇÕèâä˙íl
            If dispinfo.SizeLow = 0 Then dispinfo.SizeLow = 65532
            ' As with the rows, a stored value of 0 is replaced: DocSizeColumn2 = 0 leaves
            ' SizeColumn at 1024, while a stored 256 stays 256.
            dispinfo.SizeColumn = cClientSettings.Instance.DocSizeColumn2
            '<ver4.11> óÒêîÇ™0ÇÃèÍçáÇÕèâä˙íl
            If dispinfo.SizeColumn = 0 Then dispinfo.SizeColumn = 1024
            dispinfo.DSizeLow = 1048572
        End If

        ' The eight row and column counts start at 0 on every reset, whatever size is.
        dispinfo.EaTGyoSuu = 0
        dispinfo.EaTRetuSuu = 0
        dispinfo.EaGyoSuu = 0
        dispinfo.EaRetuSuu = 0
        dispinfo.RsGyoSuu = 0
        dispinfo.RsRetuSuu = 0
        dispinfo.GyoSuu = 0
        dispinfo.RetuSuu = 0

        ' CrsTotLow and CrsObjLow are zeroed together with the counts above.
        dispinfo.CrsTotLow = 0
        dispinfo.CrsObjLow = 0

        ' The five time and date fields are strings and start empty rather than holding a time
        ' value.
        dispinfo.DRunTime = ""
        dispinfo.DDispTime = ""
        dispinfo.DMakeDate = ""
        dispinfo.DRunRSTime = ""
        dispinfo.DSOAPTime = ""

        dispinfo.SListtWait = cClientSettings.Instance.DocSListtWait


        ' ReDim leaves String elements as Nothing. The loop stores "" in each slot so string
        ' members can be called on any element. The same holds for the other arrays filled with ""
        ' below.
        ReDim dispinfo.JigenKata(size)
        Dim JigenKataLoopIndex As Integer
        ' Each fill loop takes its bound from UBound of the array it just allocated rather than
        ' from size, so the loop stays in step with its ReDim; here UBound equals size.
        For JigenKataLoopIndex = 0 To UBound(dispinfo.JigenKata)
            dispinfo.JigenKata(JigenKataLoopIndex) = ""
        Next

        ' JigenRel gets the same size + 1 slots as JigenKata, e.g. indices 0 to 10 for size = 10,
        ' each set to "".
        ReDim dispinfo.JigenRel(size)
        Dim JigenRelLoopIndex As Integer
        For JigenRelLoopIndex = 0 To UBound(dispinfo.JigenRel)
            dispinfo.JigenRel(JigenRelLoopIndex) = ""
        Next


        ' Ver2.2 à»ç~ íÜä‘ê}Ç©ÇÁéÂèÓïÒÇìæÇÈÇΩÇﬂÇÃíÜä‘äKëwêîÇÃDim
        ReDim dispinfo.JigenCom(size)
        ' JigenCom follows the same pattern, so JigenKata, JigenRel and JigenCom have equal
        ' lengths after a reset.
        Dim JigenComLoopIndex As Integer
        For JigenComLoopIndex = 0 To UBound(dispinfo.JigenCom)
            dispinfo.JigenCom(JigenComLoopIndex) = ""
        Next


        ' JigenNull and JigenMulti keep their ReDim defaults, as do the MSortId0 to MSortId4 and
        ' DJigenId arrays below.
        ReDim dispinfo.JigenNull(size)
        ' JigenMulti is sized like JigenNull, size + 1 slots.
        ReDim dispinfo.JigenMulti(size)

        ' JigenCtl and SortId1 to SortId4 have a fixed upper bound of 192, whatever size is.
        ReDim dispinfo.JigenCtl(192)
        ' MSortId0 to MSortId4 follow size, unlike JigenCtl above and SortId1 to SortId4 below,
        ' which keep 193 slots; with size = 10 the MSortId arrays get 11 slots each.
        ReDim dispinfo.MSortId0(size)
        ReDim dispinfo.MSortId1(size)
        ReDim dispinfo.MSortId2(size)
        ReDim dispinfo.MSortId3(size)
        ReDim dispinfo.MSortId4(size)

        ''<2.0>
        ReDim dispinfo.SortId1(192)
        ReDim dispinfo.SortId2(192)
        ReDim dispinfo.SortId3(192)
        ReDim dispinfo.SortId4(192)

        ' FormSet and KetaSuu share the upper bound size + 6 + 192 + 32, e.g. size = 10 gives 240,
        ' so 241 entries. The formatting loop below uses the same expression, so change all three
        ' together or entries stay unset or the loop runs past the end.
        ReDim dispinfo.FormSet(size + 6 + 192 + 32)
        ' KetaSuu must have at least as many entries as FormSet, because the formatting loop below
        ' writes both arrays at the same index on each pass.
        ReDim dispinfo.KetaSuu(size + 6 + 192 + 32)
        ' KetaId and TotalDspId are single values from the settings, not per-entry data.
        dispinfo.KetaId = cClientSettings.Instance.DocKetaId
        dispinfo.TotalDspId = cClientSettings.Instance.DocTotalDspId

        ' The counts start at 0, while GJigen, RJigen and the Syuukei arrays keep a fixed capacity
        ' of 65 slots (0 to 64).
        dispinfo.GJigenSuu = 0
        ReDim dispinfo.GJigen(64)
        ReDim dispinfo.GJigenId(64)
        dispinfo.RJigenSuu = 0
        ReDim dispinfo.RJigen(64)
        ReDim dispinfo.RJigenId(64)
        dispinfo.DJigenSuu = 0
        ' Unlike GJigen and RJigen, DJigen is sized by size rather than fixed at 64, and its slots
        ' are filled with "" while GJigen and RJigen keep their ReDim defaults.
        ReDim dispinfo.DJigen(size)
        Dim DJigenLoopIndex As Integer
        For DJigenLoopIndex = 0 To UBound(dispinfo.DJigen)
            dispinfo.DJigen(DJigenLoopIndex) = ""
        Next
        ' DJigenId stays at its ReDim defaults; only DJigen gets the "" fill.
        ReDim dispinfo.DJigenId(size)
        dispinfo.ViewIndex = ""
        dispinfo.SyuukeiSuu = 0
        ReDim dispinfo.Syuukei(64)
        ReDim dispinfo.SyuukeiId(64)
        ReDim dispinfo.SyuukeiX(64)
        ReDim dispinfo.SyuukeiY(64)
        ReDim dispinfo.SyuukeiDX(64)
        ReDim dispinfo.SyuukeiDY(64)
        ' The Syuukei row and column sizes come from the settings, whereas the matching counters
        ' SyuukeiGyoCnt and SyuukeiRetuCnt below start at 0.
        dispinfo.SyuukeiGyoSuu = cClientSettings.Instance.DocSyuukeiGyoSuu
        dispinfo.SyuukeiRetuSuu = cClientSettings.Instance.DocSyuukeiRetuSuu

        dispinfo.SyuukeiGyoCnt = 0
        dispinfo.SyuukeiRetuCnt = 0
        ' SSortCId1 to SSortCId5 start at 0; only SSortCId6 takes a settings value.
        dispinfo.SSortCId1 = 0
        dispinfo.SSortCId2 = 0
        dispinfo.SSortCId3 = 0
        dispinfo.SSortCId4 = 0
        dispinfo.SSortCId5 = 0
        dispinfo.SSortCId6 = cClientSettings.Instance.DocSSortCId6

        ' GSortCId1 and RSortCId1 both come from the settings, unlike the first five SSortCId
        ' values.
        dispinfo.GSortCId1 = cClientSettings.Instance.DocGSortCId1
        dispinfo.RSortCId1 = cClientSettings.Instance.DocRSortCId1

        ' The search and condition texts start empty; their Ext and Sum counterparts further down
        ' are cleared separately.
        dispinfo.SearchCal = ""
        dispinfo.InportSearch = ""
        dispinfo.CondSetting = ""
        dispinfo.CondSettingEx = ""

        ' The four search-id arrays, like DrillId below, get size + 1 slots each, all "".
        ReDim dispinfo.KSearchId(size)
        Dim KSearchIdLoopIndex As Integer
        For KSearchIdLoopIndex = 0 To UBound(dispinfo.KSearchId)
            dispinfo.KSearchId(KSearchIdLoopIndex) = ""
        Next

        ReDim dispinfo.PSearchId(size)
        Dim PSearchIdLoopIndex As Integer
        For PSearchIdLoopIndex = 0 To UBound(dispinfo.PSearchId)
            dispinfo.PSearchId(PSearchIdLoopIndex) = ""
        Next

        ReDim dispinfo.DSearchId(size)
        Dim DSearchIdLoopIndex As Integer
        For DSearchIdLoopIndex = 0 To UBound(dispinfo.DSearchId)
            dispinfo.DSearchId(DSearchIdLoopIndex) = ""
        Next

        ReDim dispinfo.WSearchId(size)
        Dim WSearchIdLoopIndex As Integer
        For WSearchIdLoopIndex = 0 To UBound(dispinfo.WSearchId)
            dispinfo.WSearchId(WSearchIdLoopIndex) = ""
        Next

        ' Both drill control values start at 0.
        dispinfo.GDrillCtl = 0
        dispinfo.RDrillCtl = 0

        dispinfo.SGetValue = cClientSettings.Instance.DocSGetValue

        dispinfo.SyuukeiLayout = cClientSettings.Instance.DocSyuukeiLayout

        ' MacroRun and MacroName are copied from the settings as a pair.
        dispinfo.MacroRun = cClientSettings.Instance.DocMacroRun
        dispinfo.MacroName = cClientSettings.Instance.DocMacroName

        dispinfo.TitleDisp = cClientSettings.Instance.DocTitleDisp
        ' Only TitleDisp comes from the settings; both title name fields start empty.
        dispinfo.TitleDispName = ""
        dispinfo.WTitleDispName = ""

        dispinfo.SyosuuKeta = cClientSettings.Instance.DocSyosuuKeta

        dispinfo.TotalDisp = cClientSettings.Instance.DocTotalDisp
        dispinfo.TotalDispSet = cClientSettings.Instance.DocTotalDispSet

        dispinfo.SyosuuType = cClientSettings.Instance.DocSyosuuType

        dispinfo.CountDisplay = cClientSettings.Instance.DocCountDisplay

        dispinfo.FreezePanes = cClientSettings.Instance.DocFreezePanes
        dispinfo.FreezePanesCell = cClientSettings.Instance.DocFreezePanesCell

        ' ConditionDisp is forced to False here, while its Sum counterpart SumConditionDisp
        ' further down is set to 0.
        dispinfo.ConditionDisp = False
        dispinfo.ConditionDispItem = ""
        dispinfo.ConditionComment = ""

        dispinfo.Kensaku = cClientSettings.Instance.DocKensaku

        ' AutoGet is a fixed True literal, one of the few flags in this reset that starts True.
        dispinfo.AutoGet = True

        dispinfo.RunExcelMode = cClientSettings.Instance.DocRunExcelMode

        dispinfo.RankSortIndex = ""

        dispinfo.DataList = ""

        dispinfo.FieldID = ""

        ' The run and edit permissions both come from the settings.
        dispinfo.RunPermission = cClientSettings.Instance.DocRunPermission
        dispinfo.EditPermission = cClientSettings.Instance.DocEditPermission

        dispinfo.ReferenceName = ""

        dispinfo.ColSpaceDisp = cClientSettings.Instance.DocColSpaceDisp

        dispinfo.ShiboriCtl = 0               ' ShiboriCtl

        ' RunStatus starts at -1, unlike the other numeric fields in this group, which start at 0.
        dispinfo.RunStatus = -1
        dispinfo.SpecialPattern = ""
        dispinfo.DUpDownId = 0
        dispinfo.Filter = ""
        ' FilterData and FilterPattern start as the string "0", not "", while Filter itself is
        ' empty, so a test against "" does not match them after a reset.
        dispinfo.FilterData = "0"
        dispinfo.FilterPattern = "0"
        dispinfo.SortDispNo = 0

        ' AllRun and AutoRun are both copied from the settings.
        dispinfo.AllRun = cClientSettings.Instance.DocAllRun
        dispinfo.AutoRun = cClientSettings.Instance.DocAutoRun

        '<2.0> Ç±ÇÍÇæÇ∆1çsì‡Ç…è¨êîì_ÇÌÇ¡ÇƒÇ‡èâä˙ílÇ¬Ç©ÇµÇ†Ç¡ÇƒÇ∑Ç±ÇÀÇ≈ÅAå≈íË
        dispinfo.OfficeLcalId = AppClass.cSub.GetSystemOfficeLcidInfo()
        '<2.0> Ç±ÇÍÇæÇ∆1çsì‡Ç…è¨êîì_ÇÌÇ¡ÇƒÇ‡èâä˙ílÇ¬Ç©ÇµÇ†Ç¡ÇƒÇ∑Ç±ÇÀÇ≈ÅAå≈íË
        dispinfo.OSLcalId = AppClass.cSub.GetSystemOSLcidInfo()

        ' Saved starts False, as does MultiSaved further down.
        dispinfo.Saved = False

        '<2.0> ÉtÉHÅ[É}ÉbÉgéÆÇÃà⁄çsäÓë‘ëº
        Dim IPColorIndeSwitch As Integer
        ' Visits every FormSet and KetaSuu entry once. Indices 2 to 4 get the fixed "#,##0_ "
        ' format and alignment 1; all others take the system format and -4131.
        For IPColorIndeSwitch = 0 To size + 6 + 192 + 32
            ' i is a copy of the loop counter used to index FormSet; both hold the same value on
            ' every pass.
            Dim i As Integer
            i = IPColorIndeSwitch
            ' With size = 10 the loop runs from 0 to 240, and only indices 2, 3 and 4 pass this
            ' range test.
            If IPColorIndeSwitch >= 2 And IPColorIndeSwitch <= 4 Then
                dispinfo.FormSet(i).TNumberFormatLocal = "#,##0_ "
            Else
                ' GetSystemFormatLocal is called once for each entry outside 2 to 4, so with size
                ' = 10 it runs 238 times (241 entries minus three).
                dispinfo.FormSet(i).TNumberFormatLocal = AppClass.cSub.GetSystemFormatLocal()
            End If
            If IPColorIndeSwitch >= 2 And IPColorIndeSwitch <= 4 Then
                ' The alignment test repeats the 2-to-4 range, so these three entries get both the
                ' fixed number format and alignment 1.
                dispinfo.FormSet(i).HHorizontalAlignment = 1
            Else
                dispinfo.FormSet(i).HHorizontalAlignment = xlLeft
            End If
            ' Vertical alignment and the wrap, orientation, indent, shrink and merge values are
            ' the same for every entry.
            dispinfo.FormSet(i).HVerticalAlignment = xlTop
            dispinfo.FormSet(i).HWrapText = 0
            dispinfo.FormSet(i).HOrientation = 0
            dispinfo.FormSet(i).HAddIndent = 0
            dispinfo.FormSet(i).HIndentLevel = 0
            dispinfo.FormSet(i).HShrinkToFit = 0
            dispinfo.FormSet(i).HMergeCells = 0
            ' Font name and size come from the running Excel application, not the client settings,
            ' so they follow the host's standard font at the time of the reset.
            dispinfo.FormSet(i).Fname = AppClass.ThisApplication.StandardFont
            ' FFontStyle comes from cSub for each entry, like the number format, while the strike,
            ' script, outline and shadow flags below are 0.
            dispinfo.FormSet(i).FFontStyle = AppClass.cSub.GetSystemFormatStyle()
            'debug>Ver4.15 É|ÉCÉìÉgêîÇ™ èÆêîÇ©è¨êîÇ©ÇÃîªíËÇäŒÇﬂÇÈÅB
            dispinfo.FormSet(i).Fsize = AppClass.ThisApplication.StandardFontSize
            dispinfo.FormSet(i).FStrikethrough = 0
            dispinfo.FormSet(i).FSuperscript = 0
            dispinfo.FormSet(i).FSubscript = 0
            dispinfo.FormSet(i).FOutlineFont = 0
            dispinfo.FormSet(i).FShadow = 0
            dispinfo.FormSet(i).FUnderline = xlUnderlineStyleNone
            dispinfo.FormSet(i).FColorIndex = xlColorIndexAutomatic
            ' The down and up line styles are none, while the four outer edges and the inside
            ' vertical and horizontal lines get a continuous thin line with automatic colour.
            dispinfo.FormSet(i).KDownLineStyle = xlLineStyleNone
            dispinfo.FormSet(i).KUpLineStyle = xlLineStyleNone
            dispinfo.FormSet(i).KTopLineStyle = xlContinuous
            dispinfo.FormSet(i).KTopWeight = xlThin
            dispinfo.FormSet(i).KTopColorIndex = xlColorIndexAutomatic
            dispinfo.FormSet(i).KBottomLineStyle = xlContinuous
            dispinfo.FormSet(i).KBottomWeight = xlThin
            dispinfo.FormSet(i).KBottomColorIndex = xlColorIndexAutomatic
            dispinfo.FormSet(i).KRightLineStyle = xlContinuous
            dispinfo.FormSet(i).KRightWeight = xlThin
            dispinfo.FormSet(i).KRightColorIndex = xlColorIndexAutomatic
            dispinfo.FormSet(i).KLeftLineStyle = xlContinuous
            dispinfo.FormSet(i).KLeftWeight = xlThin
            dispinfo.FormSet(i).KLeftColorIndex = xlColorIndexAutomatic
            dispinfo.FormSet(i).KVerticalLineStyle = xlContinuous
            dispinfo.FormSet(i).KVerticalWeight = xlThin
            dispinfo.FormSet(i).KVerticalColorIndex = xlColorIndexAutomatic
            dispinfo.FormSet(i).KHorizontalLineStyle = xlContinuous
            dispinfo.FormSet(i).KHorizontalWeight = xlThin
            dispinfo.FormSet(i).KHorizontalColorIndex = xlColorIndexAutomatic
            ' The plain interior uses no colour, while the IP fields below hold a solid fill with
            ' colour index 15, or 48 for index 4.
            dispinfo.FormSet(i).PColorIndex = xlColorIndexNone
            dispinfo.FormSet(i).PPattern = -4142
            dispinfo.FormSet(i).PPatternColorIndex = xlColorIndexNone

            ' Every entry gets IPColorIndex 15 except index 4, which is then overwritten with 48,
            ' so these two assignments must stay in this order.
            dispinfo.FormSet(i).IPColorIndex = 15
            'ä‘íPà ÉtÉHÅ[É}ÉbÉg
            If IPColorIndeSwitch = 4 Then
                dispinfo.FormSet(i).IPColorIndex = 48
            End If
            ' IPPattern and IPPatternColorIndex are the same for every entry; only IPColorIndex
            ' varies.
            dispinfo.FormSet(i).IPPattern = xlSolid
            dispinfo.FormSet(i).IPPatternColorIndex = xlColorIndexAutomatic

            '<2.0> Ç±ÇÍÇ …Ç¶ÇøÇÁÇÃÇÕïœÇ»ÇÊÇ§Ç»ãCÇ™Ç∑ÇÈÇ©Ç»
            dispinfo.KetaSuu(IPColorIndeSwitch) = -1
        Next IPColorIndeSwitch


        ''--------------------------------------------------<2.0>
        dispinfo.PostInfo.ListCount = 0
        ' PostList has upper bound 32 (33 slots). The loop below fills entries 0 to 31, and entry
        ' 32 keeps its ReDim default.
        ReDim dispinfo.PostInfo.PostList(32)


        ''<2.0>

        Dim ListIdList As Integer
        For ListIdList = 0 To 31
            ' Each of the 32 cleared entries gets ListId 0 and empty text fields, matching
            ' PostInfo.ListCount 0.
            dispinfo.PostInfo.PostList(ListIdList).ListId = 0
            dispinfo.PostInfo.PostList(ListIdList).ListName = ""
            dispinfo.PostInfo.PostList(ListIdList).ListUseJId = ""
            dispinfo.PostInfo.PostList(ListIdList).ListShiki = ""
            dispinfo.PostInfo.PostList(ListIdList).ListCal = ""
            dispinfo.PostInfo.PostList(ListIdList).ListScript = ""
        Next

        ''--------------------------------------------------<2.0>
        dispinfo.drillinfo.GroupCount = 0
        ' As with PostList, DrillList has 33 slots and only entries 0 to 31 are filled. GroupCount
        ' starts at 0.
        ReDim dispinfo.drillinfo.DrillList(32)


        ''<2.0>

        For ListIdList = 0 To 31
            ' ListIdList is reused from the PostList loop; the For statement resets it to 0 before
            ' this pass.
            dispinfo.drillinfo.DrillList(ListIdList).GroupName = ""
            dispinfo.drillinfo.DrillList(ListIdList).GroupList = ""
            dispinfo.drillinfo.DrillList(ListIdList).GroupListId = ""
        Next


        ReDim dispinfo.DrillId(size)
        Dim cntWork As Integer
        For cntWork = 0 To UBound(dispinfo.DrillId)
            dispinfo.DrillId(cntWork) = ""
        Next cntWork

        ' Ver2.2.4 ÉpÉ^Å[ÉìÉäÉXÉgèâä˙âª
        Dim PatternInfoArray As ArrayList
        Dim sRtiPatternInfo() As String
        ' The new ArrayList is replaced two statements later, so from there on Count and Item read
        ' whatever list DocRtiPatternInfo returns.
        PatternInfoArray = New ArrayList
        PatternInfoArray.Clear()
        PatternInfoArray = cClientSettings.Instance.DocRtiPatternInfo
        ' ListCount follows the number of settings entries, not the 17-slot capacity of
        ' PatternList.
        dispinfo.RtiPatternInfo.ListCount = PatternInfoArray.Count
        ' PatternList is reallocated after ListCount is set; ReDim without Preserve drops entries
        ' left from an earlier reset.
        ReDim dispinfo.RtiPatternInfo.PatternList(16)
        Dim cntRtiPatternInfo As Integer
        ' Each settings entry must be a comma-separated string with at least three integer fields,
        ' e.g. "15,1,2" gives DColorIndex 15, DPattern 1 and DPatternColorIndex 2; extra fields
        ' are ignored. Fewer fields raise IndexOutOfRangeException, and a non-numeric field makes
        ' CInt throw InvalidCastException. PatternList has 17 slots (0 to 16), so more than 17
        ' entries overrun it. An empty list leaves ListCount 0 and every slot at its default. The
        ' same rules hold for the six blocks below.
        For cntRtiPatternInfo = 0 To (PatternInfoArray.Count - 1)
            ' sRtiPatternInfo is reused by every pattern block; each Split replaces it, so nothing
            ' carries over between entries.
            sRtiPatternInfo = Split(CType(PatternInfoArray.Item(cntRtiPatternInfo), String), ",")
            ' Fields 0, 1 and 2 of the split string fill DColorIndex, DPattern and
            ' DPatternColorIndex in that order; CInt rounds a decimal string such as "2.5" to 2,
            ' using banker's rounding.
            dispinfo.RtiPatternInfo.PatternList(cntRtiPatternInfo).DColorIndex = CInt(sRtiPatternInfo(0))
            dispinfo.RtiPatternInfo.PatternList(cntRtiPatternInfo).DPattern = CInt(sRtiPatternInfo(1))
            dispinfo.RtiPatternInfo.PatternList(cntRtiPatternInfo).DPatternColorIndex = CInt(sRtiPatternInfo(2))
        Next cntRtiPatternInfo

        PatternInfoArray = New ArrayList
        PatternInfoArray.Clear()
        ' The Rdt block repeats the Rti parse with DocRdtPatternInfo as input and RdtPatternInfo
        ' as target.
        PatternInfoArray = cClientSettings.Instance.DocRdtPatternInfo
        dispinfo.RdtPatternInfo.ListCount = PatternInfoArray.Count
        ReDim dispinfo.RdtPatternInfo.PatternList(16)
        Dim cntRdtPatternInfo As Integer
        For cntRdtPatternInfo = 0 To (PatternInfoArray.Count - 1)
            sRtiPatternInfo = Split(CType(PatternInfoArray.Item(cntRdtPatternInfo), String), ",")
            dispinfo.RdtPatternInfo.PatternList(cntRdtPatternInfo).DColorIndex = CInt(sRtiPatternInfo(0))
            dispinfo.RdtPatternInfo.PatternList(cntRdtPatternInfo).DPattern = CInt(sRtiPatternInfo(1))
            dispinfo.RdtPatternInfo.PatternList(cntRdtPatternInfo).DPatternColorIndex = CInt(sRtiPatternInfo(2))
        Next cntRdtPatternInfo

        PatternInfoArray = New ArrayList
        PatternInfoArray.Clear()
        ' The Cti settings fill CtiPatternInfo; ListCount and PatternList are reset before
        ' parsing, as in the blocks above.
        PatternInfoArray = cClientSettings.Instance.DocCtiPatternInfo
        dispinfo.CtiPatternInfo.ListCount = PatternInfoArray.Count
        ReDim dispinfo.CtiPatternInfo.PatternList(16)
        Dim cntCtiPatternInfo As Integer
        For cntCtiPatternInfo = 0 To (PatternInfoArray.Count - 1)
            sRtiPatternInfo = Split(CType(PatternInfoArray.Item(cntCtiPatternInfo), String), ",")
            dispinfo.CtiPatternInfo.PatternList(cntCtiPatternInfo).DColorIndex = CInt(sRtiPatternInfo(0))
            dispinfo.CtiPatternInfo.PatternList(cntCtiPatternInfo).DPattern = CInt(sRtiPatternInfo(1))
            dispinfo.CtiPatternInfo.PatternList(cntCtiPatternInfo).DPatternColorIndex = CInt(sRtiPatternInfo(2))
        Next cntCtiPatternInfo

        PatternInfoArray = New ArrayList
        PatternInfoArray.Clear()
        ' The Cdt settings fill CdtPatternInfo by the same three-field parse.
        PatternInfoArray = cClientSettings.Instance.DocCdtPatternInfo
        dispinfo.CdtPatternInfo.ListCount = PatternInfoArray.Count
        ReDim dispinfo.CdtPatternInfo.PatternList(16)
        Dim cntCdtPatternInfo As Integer
        For cntCdtPatternInfo = 0 To (PatternInfoArray.Count - 1)
            sRtiPatternInfo = Split(CType(PatternInfoArray.Item(cntCdtPatternInfo), String), ",")
            dispinfo.CdtPatternInfo.PatternList(cntCdtPatternInfo).DColorIndex = CInt(sRtiPatternInfo(0))
            dispinfo.CdtPatternInfo.PatternList(cntCdtPatternInfo).DPattern = CInt(sRtiPatternInfo(1))
            dispinfo.CdtPatternInfo.PatternList(cntCdtPatternInfo).DPatternColorIndex = CInt(sRtiPatternInfo(2))
        Next cntCdtPatternInfo

        PatternInfoArray = New ArrayList
        PatternInfoArray.Clear()
        ' The Sti settings fill StiPatternInfo by the same three-field parse.
        PatternInfoArray = cClientSettings.Instance.DocStiPatternInfo
        dispinfo.StiPatternInfo.ListCount = PatternInfoArray.Count
        ReDim dispinfo.StiPatternInfo.PatternList(16)
        Dim cntStiPatternInfo As Integer
        For cntStiPatternInfo = 0 To (PatternInfoArray.Count - 1)
            sRtiPatternInfo = Split(CType(PatternInfoArray.Item(cntStiPatternInfo), String), ",")
            dispinfo.StiPatternInfo.PatternList(cntStiPatternInfo).DColorIndex = CInt(sRtiPatternInfo(0))
            dispinfo.StiPatternInfo.PatternList(cntStiPatternInfo).DPattern = CInt(sRtiPatternInfo(1))
            dispinfo.StiPatternInfo.PatternList(cntStiPatternInfo).DPatternColorIndex = CInt(sRtiPatternInfo(2))
        Next cntStiPatternInfo

        PatternInfoArray = New ArrayList
        PatternInfoArray.Clear()
        ' The Sdt settings fill SdtPatternInfo by the same three-field parse.
        PatternInfoArray = cClientSettings.Instance.DocSdtPatternInfo
        dispinfo.SdtPatternInfo.ListCount = PatternInfoArray.Count
        ReDim dispinfo.SdtPatternInfo.PatternList(16)
        Dim cntSdtPatternInfo As Integer
        For cntSdtPatternInfo = 0 To (PatternInfoArray.Count - 1)
            sRtiPatternInfo = Split(CType(PatternInfoArray.Item(cntSdtPatternInfo), String), ",")
            dispinfo.SdtPatternInfo.PatternList(cntSdtPatternInfo).DColorIndex = CInt(sRtiPatternInfo(0))
            dispinfo.SdtPatternInfo.PatternList(cntSdtPatternInfo).DPattern = CInt(sRtiPatternInfo(1))
            dispinfo.SdtPatternInfo.PatternList(cntSdtPatternInfo).DPatternColorIndex = CInt(sRtiPatternInfo(2))
        Next cntSdtPatternInfo

        PatternInfoArray = New ArrayList
        PatternInfoArray.Clear()
        ' The Sub settings fill SubPatternInfo by the same three-field parse.
        PatternInfoArray = cClientSettings.Instance.DocSubPatternInfo
        dispinfo.SubPatternInfo.ListCount = PatternInfoArray.Count
        ReDim dispinfo.SubPatternInfo.PatternList(16)
        Dim cntSubPatternInfo As Integer
        For cntSubPatternInfo = 0 To (PatternInfoArray.Count - 1)
            sRtiPatternInfo = Split(CType(PatternInfoArray.Item(cntSubPatternInfo), String), ",")
            dispinfo.SubPatternInfo.PatternList(cntSubPatternInfo).DColorIndex = CInt(sRtiPatternInfo(0))
            dispinfo.SubPatternInfo.PatternList(cntSubPatternInfo).DPattern = CInt(sRtiPatternInfo(1))
            dispinfo.SubPatternInfo.PatternList(cntSubPatternInfo).DPatternColorIndex = CInt(sRtiPatternInfo(2))
        Next cntSubPatternInfo

        PatternInfoArray = New ArrayList
        PatternInfoArray.Clear()
        ' TotPatternInfo is the eighth and last pattern list filled from the settings in this
        ' reset.
        PatternInfoArray = cClientSettings.Instance.DocTotPatternInfo
        dispinfo.TotPatternInfo.ListCount = PatternInfoArray.Count
        ReDim dispinfo.TotPatternInfo.PatternList(16)
        Dim cntTotPatternInfo As Integer
        For cntTotPatternInfo = 0 To (PatternInfoArray.Count - 1)
            sRtiPatternInfo = Split(CType(PatternInfoArray.Item(cntTotPatternInfo), String), ",")
            dispinfo.TotPatternInfo.PatternList(cntTotPatternInfo).DColorIndex = CInt(sRtiPatternInfo(0))
            dispinfo.TotPatternInfo.PatternList(cntTotPatternInfo).DPattern = CInt(sRtiPatternInfo(1))
            dispinfo.TotPatternInfo.PatternList(cntTotPatternInfo).DPatternColorIndex = CInt(sRtiPatternInfo(2))
        Next cntTotPatternInfo

        ' Releases the reference to the last settings list. The pattern lists in dispinfo already
        ' hold the parsed Integer values.
        PatternInfoArray = Nothing
        ''--------------------------------------------------<ver2.2.4>

        ''<2.0>--------------------------------------------
        dispinfo.DataGroup = ""
        ' The three Ext flags start as the string "0", not empty, while DataGroup and Rsxml start
        ' empty.
        dispinfo.ExtItemInfo = "0"
        dispinfo.ExtPostInfo = "0"
        dispinfo.ExtMasterSee = "0"
        dispinfo.Rsxml = ""
        dispinfo.ItemsComment = ""
        dispinfo.ItemsGroupItem = ""
        dispinfo.ItemsGroupList = ""
        dispinfo.FilterDetails = ""
        dispinfo.FilterSortData = ""
        dispinfo.FilterSortId = 0
        ' The Mdi action and master strings start empty; the Mdi defaults taken from the settings
        ' are set further down.
        dispinfo.MdiActionRowData = ""
        dispinfo.MdiActionColData = ""
        dispinfo.MdiActionSumData = ""
        dispinfo.MdiActionSumTitle = ""
        dispinfo.MdiMasterRowItem = ""
        dispinfo.MdiMasterColItem = ""
        dispinfo.MdiMasterMeiItem = ""
        dispinfo.FilePublic = cClientSettings.Instance.DocFilePublic
        ''clsExtensionÇ©ÇÁÇÃåüçıèåèÇèâä˙âª
        dispinfo.ExtSearchInfoWhere = ""
        ' The Ext search fields are cleared as a group: both With counters at 0 and the link,
        ' condition and SQL texts empty.
        dispinfo.ExtSearchInfoLink = ""
        dispinfo.ExtCondSetting = ""
        dispinfo.ExtCondSettingEx = ""
        dispinfo.ExtSearchInfoWith = 0
        dispinfo.ExtSearchInfoAllWith = 0
        dispinfo.ExtSearchSQL = ""
        ' ExtRightJoin and ExtErrorAction are the only Ext values taken from the settings.
        dispinfo.ExtRightJoin = cClientSettings.Instance.DocExtRightJoin
        dispinfo.ExtErrorAction = cClientSettings.Instance.DocExtErrorAction

        dispinfo.MultiSaved = False
        dispinfo.SpaceRowDelete = 0

        '<ver2.2.4à»ç~
        'Ç±Ç±ÇÕågåÍÇÃç≈êVPCÇ™ñ{ìñÇ…ëŒâûÇµÇƒÇ¢ÇÈÇ©ÇÃêÑèoÇìIÇ…Ç‘Ç¬ÇØÇ≈Ç›ÇÈÇæÇØÇ≈Ç±ÇÍì`ÇÌÇËñ{ìñÇ…ë‡Ç¬åVÇ–ÇÒÇ≈Ç´ÇÈÇÃÇ»ÇÁÅ@Ç–ÇÒÇ≈Ç≠Ç†Å[
        dispinfo.ExcelLanguageID = AppClass.ThisApplication.LanguageSettings.LanguageID(MsoAppLanguageID.msoLanguageIDUI)
        ' The three ranking display fields start empty.
        dispinfo.DisplayRankingItem = ""
        dispinfo.DisplayRankingRow = ""
        dispinfo.DisplayRankingCol = ""

        'êìçıç\ëzÇæÇ∆ÇÀÅ[ÇÀÅ[
        dispinfo.CondSettingMaskEx = ""
        ' The Sum condition fields mirror the main ones: text fields empty and SumConditionDisp 0.
        dispinfo.SumSearchCal = ""
        dispinfo.SumConditionDisp = 0
        dispinfo.SumCondSettingEx = ""
        dispinfo.SumConditionComment = ""
        dispinfo.SumCondSettingMaskEx = ""
        '<----------------------------------------------------------<2.0>

        ''----------------------------------------------------------<2.0>
        ''êÿILÇÃê›íË
        throughinfo.DthType = 0
        ' The throughinfo fields are reset one by one: DthType and the two column counts start at
        ' 0 and the text fields empty.
        throughinfo.DthSearch = ""
        throughinfo.DthColumnList = ""
        throughinfo.DthColumnJCnt = 0
        throughinfo.DthColumnTCnt = 0
        throughinfo.DthColumnName = ""
        throughinfo.DthFilePath = ""
        throughinfo.DthSheetName = ""
        ' DthSortInfo is the only throughinfo text field that starts as "0" rather than empty.
        throughinfo.DthSortInfo = "0"
        ' Must follow the throughinfo assignments above so that Dthroughinfo starts from the same
        ' reset values.
        Dthroughinfo = throughinfo
        '<---------------------------------------------------------<2.0>

        dispinfo.FileId = "*@/-*" & dcDocNo & "*@/-*"

        ' JigenRelsuu is sized like the other per-dimension arrays, size + 1 slots, but keeps its
        ' ReDim defaults.
        ReDim dispinfo.JigenRelsuu(size) 'debug>ver4.15 Ç±Ç±ÇÃÇ∆Ç±Ç‡ÇÈÇ»Ç¢Ç’Ç¡ÇÀ(ÇÕ

        '' Ver2.0 Ç©ÇÁí«â¡
        '' èåè•t Ñ‰åÄÇÃÉGÉäÉAê›íË
        ReDim dispinfo.ConditionFormat(16)
        ' ConditionFormat has 17 slots (upper bound 16). This loop fills 0 to 15, and entry 16
        ' keeps its default. cntWork is reused from the DrillId loop; the For statement reassigns
        ' it.
        For cntWork = 0 To 15
            ' Entries 0 to 15 get FormatId 0 and three empty text fields.
            dispinfo.ConditionFormat(cntWork).FormatId = 0
            dispinfo.ConditionFormat(cntWork).FormatCell = ""
            dispinfo.ConditionFormat(cntWork).FormatDataMain = ""
            dispinfo.ConditionFormat(cntWork).FormatDataSub = ""
        Next cntWork
        ''<---------------------------------------------------------<2.0>

        dispinfo.CacheInfo = "0"

        '' database.dbÇÃÉoÅ[ÉWÉáÉìÇéÊìæÇ∑ÇÈÇΩÇﬂÇÃÇ‡ÇÃÇ…ïœçXÇ∑ÇÈÅB
        dispinfo.SqlKSearchId = ""
        ' SqlDSearchId, SqlWSearchId, SqlPSearchId and SqlDrillId start empty, like SqlKSearchId
        ' before them.
        dispinfo.SqlDSearchId = ""
        dispinfo.SqlWSearchId = ""
        dispinfo.SqlPSearchId = ""
        dispinfo.SqlDrillId = ""

        ' The result fields start empty except the two filter outputs: ResFilterOutput1 starts at
        ' 0 and ResFilterOutput2 at -1.
        dispinfo.EAVersion = ""
        dispinfo.ResDBVersion = ""
        dispinfo.ResCacheDataTime = ""
        dispinfo.ResWarning = ""
        dispinfo.ResFilterResult = ""
        dispinfo.ResFilterOutput1 = 0
        dispinfo.ResFilterOutput2 = -1
        '<2.0> à»â∫ílëÂâª
        dispinfo.RowLayoutCsvFileRun = cClientSettings.Instance.DocRowLayoutCsvFileRun

        ' SheetClearType is copied from the settings.
        dispinfo.SheetClearType = cClientSettings.Instance.DocSheetClearType '<2.0>

        '<ver.2.2.4à»ç~> MDIÇ≈í«â¡ debug>ver4.15 Ç±ÇÃÉRÉÅÉìÉgÇÃéûìtÇÌÇ©ÇÁÇÒÇØÇ«çœÇ‘ÇÒç≈èâÇ©ÇÁ
        ' MDIå≈óLèÓïÒÅiç≈èâÇÃå≈óLå`éÆÇÕÉÅÉCÉìÇ»Ç∆Ç±Ç±Ç…íuÇ≠ÅjÅB
        dispinfo.MdiFirstSumMode = cClientSettings.Instance.DocMdiFirstSumMode
        ' MdiFirstSumSize and MdiSortBase come from the settings together with MdiFirstSumMode.
        dispinfo.MdiFirstSumSize = cClientSettings.Instance.DocMdiFirstSumSize
        dispinfo.MdiSortBase = cClientSettings.Instance.DocMdiSortBase

        ' Like several fields above, these three start as the string "0" instead of "".
        dispinfo.PostCalPatterInfo = "0"
        dispinfo.SqlFunctionCustom = "0"
        dispinfo.SqlFunctionPattern = "0"

        dispinfo.MdiSortPositionData = "0"

        ' TotalDispData and GrundTotalDispData both come from the settings.
        dispinfo.TotalDispData = cClientSettings.Instance.DocTotalDispData
        dispinfo.GrundTotalDispData = cClientSettings.Instance.DocGrundTotalDispData

        dispinfo.FormatFileDescription = ""
        ' CsvEncodeType comes from the settings, while the format file text fields around it start
        ' empty.
        dispinfo.CsvEncodeType = cClientSettings.Instance.DocCsvEncodeType
        dispinfo.FormatFileWriter = ""
        ' This is the only place in the reset that branches on cSub's Express check, and it
        ' decides only NullDispReplace.
        If AppClass.cSub.IsDatalizerExpress Then
            ' In Express mode the replacement comes from cSub instead of the client settings.
            dispinfo.NullDispReplace = AppClass.cSub.NullDispData
        Else
            dispinfo.NullDispReplace = cClientSettings.Instance.DocNullDispReplace
        End If
        dispinfo.CalcDirection = cClientSettings.Instance.DocCalcDirection

        ' ItemAttribute starts as the string "0", like the other "0" text fields.
        dispinfo.ItemAttribute = "0"

        '2008/03/18 ver4.11 Add-->
        ReDim dispinfo.SortId5(64)
        '<--Add 2008/03/18 ver4.11

        ReDim dispinfo.MSortId5(size)
        ' Unlike MSortId0 to MSortId4, every MSortId5 slot from 0 to size starts at 2.
        Dim cnt As Integer
        ' UBound bounds this loop, so with size = 10 slots 0 to 10 all get 2.
        For cnt = 0 To UBound(dispinfo.MSortId5)
            dispinfo.MSortId5(cnt) = 2
        Next

        '2008/07/14 ver4.12H_
        dispinfo.RunConditionDisp = False

        '2012.08.31
        dispinfo.ViewParam = AppClass.cSub.ViewParamInit()

    End Sub

#End Region

End Class
