' Stand-in for Microsoft.Office.Interop.Excel: the Xl* enums that the add-in uses, with Excel's values.
Namespace Microsoft.Office.Interop.Excel

    Public Enum XlUnderlineStyle
        xlUnderlineStyleNone = -4142
        xlUnderlineStyleDouble = -4119
        xlUnderlineStyleSingle = 2
        xlUnderlineStyleSingleAccounting = 4
        xlUnderlineStyleDoubleAccounting = 5
    End Enum

    Public Enum XlHAlign
        xlHAlignRight = -4152
        xlHAlignLeft = -4131
        xlHAlignJustify = -4130
        xlHAlignDistributed = -4117
        xlHAlignCenter = -4108
        xlHAlignGeneral = 1
        xlHAlignFill = 5
        xlHAlignCenterAcrossSelection = 7
    End Enum

    Public Enum XlVAlign
        xlVAlignTop = -4160
        xlVAlignCenter = -4108
        xlVAlignBottom = -4107
    End Enum

    Public Enum Constants
        xlTop = -4160
        xlRight = -4152
        xlLeft = -4131
        xlCenter = -4108
        xlBottom = -4107
    End Enum

    Public Enum XlLineStyle
        xlLineStyleNone = -4142
        xlDouble = -4119
        xlDot = -4118
        xlDash = -4115
        xlContinuous = 1
        xlDashDot = 4
        xlDashDotDot = 5
    End Enum

    ''' <summary>
    ''' Excel's XlBordersIndex also has xlDiagonalDown (5) and xlDiagonalUp (6); this stub has only
    ''' the edges and inside lines.
    ''' </summary>
    Public Enum XlBordersIndex
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
        xlInsideVertical = 11
        xlInsideHorizontal = 12
    End Enum

    Public Enum XlBorderWeight
        xlMedium = -4138
        xlHairline = 1
        xlThin = 2
        xlThick = 4
    End Enum

    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
    End Enum

    Public Enum XlCopyPictureFormat
        xlBitmap = 2
        xlPicture = -4147
    End Enum

    Public Enum XlPictureAppearance
        xlScreen = 1
    End Enum

    ''' <summary>
    ''' Excel's XlDirection also has xlToRight (-4161), which this stub does not define.
    ''' </summary>
    Public Enum XlDirection
        xlUp = -4162
        xlToLeft = -4159
        xlDown = -4121
    End Enum

    Public Enum XlPlacement
        xlMoveAndSize = 1
        xlFreeFloating = 3
    End Enum

    Public Enum XlSearchDirection
        xlNext = 1
        xlPrevious = 2
    End Enum

    Public Enum XlSearchOrder
        xlByRows = 1
        xlByColumns = 2
    End Enum

    ''' <summary>
    ''' Excel's XlLookAt also has xlPart (2), which matches part of a cell's contents; this stub
    ''' defines only xlWhole.
    ''' </summary>
    Public Enum XlLookAt
        xlWhole = 1
    End Enum

    Public Enum XlDVAlertStyle
        xlValidAlertStop = 1
    End Enum

    Public Enum XlDVType
        xlValidateList = 3
    End Enum

    Public Enum XlFormatConditionOperator
        xlBetween = 1
    End Enum

    Public Enum XlFileFormat
        xlOpenXMLWorkbook = 51
    End Enum

    Public Enum XlPasteSpecialOperation
        xlPasteSpecialOperationNone = -4142
    End Enum

    Public Enum XlPasteType
        xlPasteValues = -4163
    End Enum

    Public Enum XlSheetVisibility
        xlSheetHidden = 0
        xlSheetVisible = -1
        xlSheetVeryHidden = 2
    End Enum

    Public Enum XlSummaryRow
        xlSummaryAbove = 0
        xlSummaryBelow = 1
    End Enum

    Public Enum XlInsertShiftDirection
        xlShiftToRight = -4161
    End Enum

    Public Enum XlDeleteShiftDirection
        xlShiftToLeft = -4159
    End Enum

End Namespace
