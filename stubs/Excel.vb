' Stand-in for Microsoft Excel's automation API (placeholder: names only, filled by the Excel stand-in work).
Namespace Microsoft.Office.Interop.Excel
    Public Class Application
    End Class
    Public Class Workbook
    End Class
    Public Class Worksheet
    End Class
    Public Class Window
    End Class
End Namespace
