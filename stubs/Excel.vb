' Stand-in for Microsoft.Office.Interop.Excel (no Excel here).
Namespace Microsoft.Office.Interop.Excel

    Public Class Application
    End Class

End Namespace
