' Stand-in for Microsoft Excel's COM interop (Microsoft.Office.Interop.Excel): the enumerations 004's clsExcel names, with Excel's values.
Namespace Microsoft.Office.Interop.Excel

    Public Enum XlHAlign
        xlHAlignGeneral = 1
        xlHAlignLeft = -4131
        xlHAlignCenter = -4108
        xlHAlignRight = -4152
    End Enum

    Public Enum XlVAlign
        xlVAlignCenter = -4108
    End Enum

    Public Enum XlBorderWeight
        xlMedium = -4138
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
        xlDot = -4118
    End Enum

End Namespace
