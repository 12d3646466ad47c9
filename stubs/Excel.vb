' Stand-in for the one member of Excel's object model (Microsoft.Office.Interop.Excel) that MelleDex
' names: the access mode it passes when it saves the active workbook.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
    End Enum
End Namespace
