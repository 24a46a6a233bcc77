' Keeps the Excel application in a WithEvents field under a registered COM name.
Imports Microsoft.Office.Interop

Namespace XlsTable
<System.Runtime.InteropServices.ProgId("XlsTable.CXlsApp")> Public Class CXlsApp
    Public WithEvents XlsApp As Excel.Application
End Class
End Namespace
