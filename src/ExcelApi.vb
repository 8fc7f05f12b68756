' Gates add-in features on the Excel version and the active workbook's compatibility mode, and
' moves color scale, data bar and icon set conditional formats between the active sheet and a
' Document. AddConditionFormatInfo reads the rules on the Document's start-to-end range, turns
' each into strings and stores it in the first free one of sixteen Document slots, where FormatId
' 0 marks a free slot. ConditionFormatSetting later reads those slots back, selects each stored
' address and rebuilds the rule on the selection. CheckSelectCell tells it whether an address is a
' cell range, whole columns or whole rows. Reapplying changes the user's current Excel selection.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class ExcelApi
    ''' <summary>
    ''' Check Excel Version & Compatibility
    ''' </summary>
    ''' <param name="app">AddinDatalizerClass instance pointer</param>
    ''' <returns>Boolean value indicating whether a operation is accepted or not</returns>
    Public Shared Function GetExcelAppMode(ByVal app As AddinDatalizerClass) As Boolean
        ' c becomes True only when the version is 12 or higher and the active workbook is not in
        ' compatibility mode; every other path returns False.
        Dim c As Boolean = False
        ' The version string goes through CInt, so "14.0" gives 14 and passes this test.
        If CInt(app.ThisApplication.Version) >= 12 Then
            ' GetExcelCompatibilityMode returns False when no workbook is active, so that case
            ' still gives True here.
            If GetExcelCompatibilityMode(app) = True Then
                'Compatibility
            Else
                c = True
            End If
        Else
            'Out of Support
        End If
        Return c
    End Function
    ''' <summary>
    ''' Check Excel Compabitly of an active workbook
    ''' </summary>
    ''' <param name="app">AddinDatalizerClass instance pointer</param>
    ''' <returns>Boolean value indicating whether a operation is accepted or not</returns>
    Public Shared Function GetExcelCompatibilityMode(ByVal app As AddinDatalizerClass) As Boolean
        Dim c As Boolean = False
        ' With no active workbook c keeps its False default, so callers treat that case as not in
        ' compatibility mode.
        If Not app.ThisApplication.ActiveWorkbook Is Nothing Then
            If app.ThisApplication.ActiveWorkbook.Excel8CompatibilityMode = True Then
                c = True
            Else
                c = False
            End If
        End If
        Return c
    End Function
    ''' <summary>
    ''' Get Excel Version without Compatibility
    ''' </summary>
    ''' <param name="app">AddinDatalizerClass instance pointer</param>
    ''' <returns>Integer value on success,low value on failures</returns>
    Public Shared Function GetExcelVersion(ByVal app As AddinDatalizerClass) As Integer
        Dim c As Integer
        ' Returns 1 for version 12 and above and 0 otherwise; for example "11.0" gives 0 and
        ' "16.0" gives 1. Unlike GetExcelAppMode, compatibility mode is not checked here.
        Select Case CInt(app.ThisApplication.Version)
            Case Is <= 11
                c = 0       'Not supported
            Case Is >= 12
                c = 1
            Case Else
                c = 0       'Not supported
        End Select
        Return c
    End Function
    ''' <summary>
    ''' Values of GetExcelVersion: 0 for Excel 2003 and older (version 12 and later gives 1).
    ''' </summary>
    Public Enum ExcelVERSION
        ''' <summary>
        ''' Only the value 0 has a member; the 1 returned by GetExcelVersion has no name here.
        ''' </summary>
        EX2003 = 0
    End Enum
    ''' <summary>
    ''' Number of worksheets in the active workbook
    ''' </summary>
    Public Shared Function GetWorkBookSheetsCount() As Integer
        ' Reads through Globals.ThisAddIn, not through an app argument, and needs an active
        ' workbook to be open.
        Return Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Count
    End Function
    ''' <summary>
    ''' Name of worksheet index (1-based) in the active workbook
    ''' </summary>
    Public Shared Function GetWorkSheetNameA(ByVal index As Integer) As String
        ' Worksheet indexes are 1-based, so valid values run from 1 to GetWorkBookSheetsCount.
        Return Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(index).Name
    End Function
#Region "Condition"
    ''' <summary>
    ''' Condition Format Information Detection
    ''' </summary>
    ''' <param name="app">AddinDatalizerClass instance pointer</param>
    ''' <param name="Doc">Document class instance pointer</param>
    ''' <param name="Cid">Condition Format ID.zero for all type</param>
    ''' <returns>Boolean value indicating whether a operation is completed or Not</returns>
    Public Shared Function IsConditionFormatInfo(ByVal app As AddinDatalizerClass, ByVal Doc As Document, ByVal Cid As Integer) As Boolean
        Dim i, fCount, fType As Integer
        Dim tRng As Excel.Range
        Dim c As Boolean = False

        ' The Document's start and end references are joined with a colon, so for example "A1" and
        ' "D20" give "A1:D20".
        Dim dRange As String = Doc.GetStartkiten & ":" & Doc.GetEndkiten
        fCount = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions.Count
        c = False
        For i = 1 To fCount
            fType = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).Type
            tRng = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).AppliesTo
            ' Only color scale, data bar and icon set rules can set c. A Cid of 0 accepts all
            ' three, and any other Cid accepts only the type with that value. The loop never stops
            ' early, and once c is True it stays True.
            Select Case fType
                Case Excel.XlFormatConditionType.xlColorScale
                    If (Cid = 0 Or Cid = Excel.XlFormatConditionType.xlColorScale) Then c = True
                Case Excel.XlFormatConditionType.xlDatabar
                    If (Cid = 0 Or Cid = Excel.XlFormatConditionType.xlDatabar) Then c = True
                Case Excel.XlFormatConditionType.xlIconSet
                    If (Cid = 0 Or Cid = Excel.XlFormatConditionType.xlIconSet) Then c = True
            End Select
        Next
        Return c
    End Function
    ''' <summary>
    ''' Condition Format Information Add
    ''' </summary>
    ''' <param name="app">AddinDatalizerClass instance pointer</param>
    ''' <param name="Doc">Document class instance pointer</param>
    ''' <param name="Cid">Condition Format ID.zero for all type</param>
    Public Shared Sub AddConditionFormatInfo(ByVal app As AddinDatalizerClass, ByVal Doc As Document, ByVal Cid As Integer)
        Dim i, fCount, fType, j, sCount, tCount As Integer
        Dim fScale As String
        Dim tRng As Excel.Range
        Dim tStr As String
        Dim p As Boolean
        Dim t As CommonTypeDef.ConditionFormatInfo
        Dim FormatInfo As CommonTypeDef.ConditionFormatInfo

        ' The Document's stored format info is reset before capture, so the free-slot search below
        ' works on the reset slots.
        Doc.InitConditionFormatInfo()
        ' t is reused for every rule. It is stored only when p is True, and each branch that sets
        ' p fills both data strings, so no leftover text is saved.
        t.FormatId = 0
        t.FormatDataMain = ""
        t.FormatDataSub = ""
        Dim dRange As String = Doc.GetStartkiten & ":" & Doc.GetEndkiten
        fCount = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions.Count
        For i = 1 To fCount
            p = False
            fType = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).Type
            ' FormatId holds the XlFormatConditionType value, which later picks the rebuild
            ' branch. Because the three handled types are nonzero, a stored rule never looks like
            ' a free slot.
            t.FormatId = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).Type
            tRng = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).AppliesTo
            ' The address is relative A1 style with no $ signs, for example "B2:B10".
            ' CheckSelectCell classifies this form later.
            t.FormatCell = tRng.Address(False, False, Excel.XlReferenceStyle.xlA1)
            Select Case fType
                Case Excel.XlFormatConditionType.xlColorScale
                    If (Cid = 0 Or Cid = Excel.XlFormatConditionType.xlColorScale) Then
                        ' The criterion count is stored in FormatDataMain, and
                        ' ConditionFormatSetting passes it back as ColorScaleType to
                        ' AddColorScale.
                        sCount = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).ColorScaleCriteria.Count
                        t.FormatDataMain = CStr(sCount)
                        tCount = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).ColorScaleCriteria.Count
                        ' FormatDataSub starts with the count, followed by
                        ' ",type<TAB>color<TAB>tint" for each criterion. Two criteria give
                        ' "2,1<TAB>255<TAB>0,2<TAB>65280<TAB>0".
                        fScale = CStr(tCount)
                        For j = 1 To sCount
                            fScale = fScale & ","
                            fScale = fScale & app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).ColorScaleCriteria(j).Type
                            tStr = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).ColorScaleCriteria(j).FormatColor.Color
                            fScale = fScale & vbTab & tStr
                            tStr = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).ColorScaleCriteria(j).FormatColor.TintAndShade
                            fScale = fScale & vbTab & tStr
                        Next
                        t.FormatDataSub = fScale
                        p = True
                    End If
                Case Excel.XlFormatConditionType.xlDatabar
                    If (Cid = 0 Or Cid = Excel.XlFormatConditionType.xlDatabar) Then
                        ' ShowValue is stored as text ("True" or "False"), and CBool reads it back
                        ' on reapply.
                        t.FormatDataMain = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).ShowValue
                        tStr = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).MinPoint.Type
                        ' Builds the six comma-separated fields
                        ' minType,minValue,maxType,maxValue,color,tint. ConditionFormatSetting
                        ' reads them by position as indexes 0 to 5.
                        fScale = tStr
                        tStr = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).MinPoint.Value
                        fScale = fScale & "," & tStr
                        tStr = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).MaxPoint.Type
                        fScale = fScale & "," & tStr
                        tStr = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).MaxPoint.Value
                        fScale = fScale & "," & tStr
                        tStr = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).BarColor.Color
                        fScale = fScale & "," & tStr
                        tStr = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).BarColor.TintAndShade
                        fScale = fScale & "," & tStr
                        t.FormatDataSub = fScale
                        p = True
                    End If
                Case Excel.XlFormatConditionType.xlIconSet
                    If (Cid = 0 Or Cid = Excel.XlFormatConditionType.xlIconSet) Then
                        ' FormatDataMain becomes "reverse,iconOnly,iconSetID,creator"; only the
                        ' first three fields are read back.
                        t.FormatDataMain = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).ReverseOrder & "," & app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).ShowIconOnly & "," & app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).IconSet.ID & "," & app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).IconSet.Creator
                        tCount = app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).IconCriteria.Count
                        ' Uses the same layout as the color scale: the count, then
                        ' ",type<TAB>value<TAB>operator" for each criterion, in criterion order.
                        fScale = CStr(tCount)
                        For j = 1 To tCount
                            fScale = fScale & ","
                            fScale = fScale & app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).IconCriteria(j).Type
                            fScale = fScale & vbTab & app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).IconCriteria(j).Value
                            fScale = fScale & vbTab & app.ThisApplication.ActiveSheet.Range(dRange).FormatConditions(i).IconCriteria(j).Operator
                        Next
                        t.FormatDataSub = fScale
                        p = True
                    End If
            End Select
            ' A matched rule goes into the lowest slot from 0 to 15 whose FormatId is 0. When all
            ' sixteen slots are full, the rule is not stored and nothing reports it.
            If (p = True) Then
                For j = 0 To 15
                    FormatInfo = Doc.GetConditionFormatInfo(j)
                    If (FormatInfo.FormatId = 0) Then
                        Doc.SetConditionFormatInfo(j, t)
                        Doc.SetDocumentSaved(True)
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Add Condition Setting for active cell
    ''' </summary>
    ''' <param name="app">AddinDatalizerClass instance pointer</param>
    ''' <param name="Doc">Document class instance pointer</param>
    ''' <returns>Integer value on success (0,1),low value on Failure(0)</returns>
    Public Shared Function ConditionFormatSetting(ByVal app As AddinDatalizerClass, ByVal Doc As Document) As Integer
        Dim i As Integer
        Dim sCond As Excel.IconSetCondition
        Dim sCount As Integer
        Dim FormatInfo As CommonTypeDef.ConditionFormatInfo
        Dim FormatData() As String
        Dim FormatSub() As String
        Dim rtn As Integer

        rtn = 0
        ' Nothing is applied and 0 is returned when GetExcelVersion is not 1, that is, for version
        ' 11 and below.
        If GetExcelVersion(app) = 1 Then
            ' Slots are filled in capture order, and each rebuilt rule is moved to first priority.
            ' Walking from 15 down to 0 therefore leaves slot 0's rule on top, the same relative
            ' order the rules had when captured.
            For i = 15 To 0 Step -1
                FormatInfo = Doc.GetConditionFormatInfo(i)
                If (FormatInfo.FormatId <> 0) Then
                    ' Rules are added to app.Selection, so the stored address is selected first.
                    ' The Case Else branch leaves the current selection as it is.
                    Select Case ExcelApi.CheckSelectCell(FormatInfo.FormatCell)
                        Case 0
                            app.ThisApplication.ActiveSheet.Range(FormatInfo.FormatCell).Select()
                        Case 1
                            app.ThisApplication.ActiveSheet.Columns(FormatInfo.FormatCell).Select()
                        Case 2
                            app.ThisApplication.ActiveSheet.Rows(FormatInfo.FormatCell).Select()
                        Case Else
                    End Select
                    Select Case FormatInfo.FormatId
                        Case Excel.XlFormatConditionType.xlColorScale
                            app.ThisApplication.Selection.FormatConditions.AddColorScale(ColorScaleType:=CInt(FormatInfo.FormatDataMain))
                            ' After SetFirstPriority the new rule is at index 1, which is why the
                            ' following lines write to FormatConditions(1).
                            app.ThisApplication.Selection.FormatConditions(app.ThisApplication.Selection.FormatConditions.Count).SetFirstPriority()
                            FormatData = Split(FormatInfo.FormatDataSub, ",")
                            ' FormatData(0) is the criterion count, and entry sCount holds that
                            ' criterion's tab-separated fields. For "2,1<TAB>255<TAB>0,…",
                            ' FormatData(1) is "1<TAB>255<TAB>0".
                            For sCount = 1 To CInt(FormatData(0))
                                FormatSub = Split(FormatData(sCount), vbTab)
                                app.ThisApplication.Selection.FormatConditions(1).ColorScaleCriteria(sCount).Type = CInt(FormatSub(0))
                                app.ThisApplication.Selection.FormatConditions(1).ColorScaleCriteria(sCount).FormatColor.Color = CInt(FormatSub(1))
                                app.ThisApplication.Selection.FormatConditions(1).ColorScaleCriteria(sCount).FormatColor.TintAndShade = CDbl(FormatSub(2))
                            Next
                            rtn = 1
                        Case Excel.XlFormatConditionType.xlDatabar
                            app.ThisApplication.Selection.FormatConditions.AddDatabar()
                            app.ThisApplication.Selection.FormatConditions(app.ThisApplication.Selection.FormatConditions.Count).ShowValue = CBool(FormatInfo.FormatDataMain)
                            app.ThisApplication.Selection.FormatConditions(app.ThisApplication.Selection.FormatConditions.Count).SetFirstPriority()
                            FormatData = Split(FormatInfo.FormatDataSub, ",")
                            ' The min and max values go through CInt, so a fractional stored value
                            ' is rounded to a whole number. A field that is not numeric raises a
                            ' conversion error.
                            app.ThisApplication.Selection.FormatConditions(1).MinPoint.Modify(newtype:=CInt(FormatData(0)), newvalue:=CInt(FormatData(1)))
                            app.ThisApplication.Selection.FormatConditions(1).MaxPoint.Modify(newtype:=CInt(FormatData(2)), newvalue:=CInt(FormatData(3)))
                            app.ThisApplication.Selection.FormatConditions(1).BarColor.Color = CInt(FormatData(4))
                            app.ThisApplication.Selection.FormatConditions(1).BarColor.TintAndShade = CDbl(FormatData(5))
                            rtn = 1
                        Case Excel.XlFormatConditionType.xlIconSet
                            ' The returned condition is kept in sCond so that its IconSet can be
                            ' assigned directly below.
                            sCond = app.ThisApplication.Selection.FormatConditions.AddIconSetCondition()
                            app.ThisApplication.Selection.FormatConditions(app.ThisApplication.Selection.FormatConditions.Count).SetFirstPriority()
                            FormatData = Split(FormatInfo.FormatDataMain, ",")
                            app.ThisApplication.Selection.FormatConditions(1).ReverseOrder = CBool(FormatData(0))
                            app.ThisApplication.Selection.FormatConditions(1).ShowIconOnly = CBool(FormatData(1))
                            ' The stored IconSet ID indexes the workbook's IconSets collection.
                            ' The stored Creator field is not read.
                            sCond.IconSet = app.ThisApplication.ActiveWorkbook.IconSets(CInt(FormatData(2)))
                            ' The first icon criterion has no threshold of its own, so the
                            ' stored criteria are applied from the second one on.
                            FormatData = Split(FormatInfo.FormatDataSub, ",")
                            For sCount = 2 To CInt(FormatData(0))
                                ' Entry sCount lines up with criterion number sCount because entry
                                ' 0 holds the count.
                                FormatSub = Split(FormatData(sCount), vbTab)
                                app.ThisApplication.Selection.FormatConditions(1).IconCriteria(sCount).Type = CInt(FormatSub(0))
                                app.ThisApplication.Selection.FormatConditions(1).IconCriteria(sCount).Value = FormatSub(1)
                                app.ThisApplication.Selection.FormatConditions(1).IconCriteria(sCount).Operator = CInt(FormatSub(2))
                            Next
                            rtn = 1
                    End Select
                End If
            Next
        End If
        ' Returns 1 when at least one stored slot was rebuilt. It returns 0 when all slots are
        ' free or when the version check fails.
        Return rtn
    End Function
    ''' <summary>
    ''' Check type of Format String
    ''' </summary>
    ''' <param name="Data">Format String</param>
    ''' <returns>Integer value indicating whether a current string is range or Column or Row</returns>
    Private Shared Function CheckSelectCell(ByVal Data As String) As Integer
        Dim i As Integer
        Dim tStr As String
        Dim d, h As Boolean
        ' Each character is classified: "$" and ":" are ignored, a digit sets d, and any other
        ' character sets h.
        Dim rtn As Integer = 0
        d = False
        h = False
        For i = 1 To Data.Length
            tStr = Mid(Data, i, 1)
            Select Case tStr
                Case "$"
                Case ":"
                Case "0" To "9"
                    d = True
                Case Else
                    h = True
            End Select
        Next i
        ' Letters only, as in "B:D", gives 1 (columns). Digits only, as in "3:5", gives 2 (rows).
        ' Mixed text such as "B2:B10", or an empty string, stays 0 (range).
        If (d = False And h = True) Then rtn = 1
        If (d = True And h = False) Then rtn = 2
        Return rtn
    End Function
#End Region

End Class
