' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel) written for this project: the enums the add-in uses, with Excel's own values.
Namespace Microsoft.Office.Interop.Excel

    Public Enum XlReferenceStyle
        xlA1 = 1
        xlR1C1 = -4150
    End Enum

    Public Enum XlBordersIndex
        xlDiagonalDown = 5
        xlDiagonalUp = 6
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
        xlInsideVertical = 11
        xlInsideHorizontal = 12
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
        xlLineStyleNone = -4142
    End Enum

    Public Enum XlUnderlineStyle
        xlUnderlineStyleDoubleAccounting = 5
    End Enum

    ''' <summary>
    ''' Excel's XlBorderWeight also has xlHairline, xlMedium and xlThick; only xlThin is defined
    ''' here.
    ''' </summary>
    Public Enum XlBorderWeight
        xlThin = 2
    End Enum

    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
        xlColorIndexNone = -4142
    End Enum

    Public Enum Constants
        xlLeft = -4131
        xlRight = -4152
        xlCenter = -4108
        xlTop = -4160
        xlBottom = -4107
    End Enum

    Public Enum XlHAlign
        xlHAlignCenter = -4108
        xlHAlignGeneral = 1
        xlHAlignLeft = -4131
    End Enum

    Public Enum XlVAlign
        xlVAlignCenter = -4108
        xlVAlignTop = -4160
    End Enum

    Public Enum XlInsertShiftDirection
        xlShiftDown = -4121
        xlShiftToRight = -4161
    End Enum

    Public Enum XlDeleteShiftDirection
        xlShiftUp = -4162
        xlShiftToLeft = -4159
    End Enum

    Public Enum XlPattern
        xlPatternAutomatic = -4105
        xlPatternSolid = 1
        xlPatternNone = -4142
        xlPatternGray8 = 18
    End Enum

    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetHidden = 0
        xlSheetVeryHidden = 2
    End Enum

    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
    End Enum

    Public Enum XlEnableCancelKey
        xlDisabled = 0
        xlInterrupt = 1
    End Enum

    Public Enum XlMousePointer
        xlDefault = -4143
        xlWait = 2
        xlNorthwestArrow = 1
    End Enum

    Public Enum XlFileFormat
        xlExcel8 = 56
        xlExcel12 = 50
        xlOpenXMLWorkbook = 51
        xlOpenXMLWorkbookMacroEnabled = 52
    End Enum

    Public Enum XlFormatConditionType
        xlColorScale = 3
        xlDatabar = 4
        xlIconSet = 6
    End Enum

    Public Enum XlBuiltInDialog
        xlDialogFormatNumber = 42
        xlDialogAlignment = 43
        xlDialogBorder = 45
        xlDialogPatterns = 84
        xlDialogFontProperties = 381
        xlDialogNumberFormat = 442
    End Enum

    ''' <summary>
    ''' Excel's XlPasteType also has xlPasteValues, xlPasteFormats and more; only xlPasteAll is
    ''' here.
    ''' </summary>
    Public Enum XlPasteType
        xlPasteAll = -4104
    End Enum

    Public Enum XlPasteSpecialOperation
        xlPasteSpecialOperationNone = -4142
        xlPasteSpecialOperationAdd = 2
    End Enum

End Namespace
