' The program that plays Excel for part 001: opens the CSV file named on its command line as a
' workbook, creates the add-in through its ProgId, connects it and shows the sheet window.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports XL = Microsoft.Office.Interop.Excel

Namespace ExcelHost

    Public Module Program

        ''' <summary>The add-ins this host connects, by ProgId.</summary>
        Public ReadOnly AddInProgIds() As String = {"XlsTable.Connect"}

        ''' <summary>Usage: Excel.exe [file.csv]</summary>
        <STAThread()> _
        Public Sub Main(ByVal args() As String)
            Dim app As New XL.Application
            If args.Length > 0 Then
                app.Workbooks.Open(args(0))
            Else
                app.Workbooks.Add()
            End If
            Global.System.Windows.Forms.Application.Run(New ExcelWindow(app))
        End Sub

        ''' <summary>
        ''' There is no COM here: makes the class whose ProgId attribute or full name is ProgId,
        ''' looking in the loaded assemblies and in the program's folder.
        ''' </summary>
        Public Function CreateObject(ByVal ProgId As String) As Object
            Dim t As Type = FindType(ProgId, AppDomain.CurrentDomain.GetAssemblies())
            If t Is Nothing Then
                Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
                For Each f As String In Directory.GetFiles(dir, "*.dll")
                    Dim asm As Assembly
                    Try
                        asm = Assembly.LoadFrom(f)
                    Catch ex As BadImageFormatException
                        Continue For
                    End Try
                    t = FindType(ProgId, {asm})
                    If t IsNot Nothing Then Exit For
                Next
            End If
            If t Is Nothing Then Throw New Exception("Cannot create ActiveX component '" & ProgId & "'.")
            Return Activator.CreateInstance(t)
        End Function

        Private Function FindType(ByVal ProgId As String, ByVal Assemblies() As Assembly) As Type
            For Each asm As Assembly In Assemblies
                Dim types() As Type
                Try
                    types = asm.GetTypes()
                Catch ex As ReflectionTypeLoadException
                    Continue For
                End Try
                For Each t As Type In types
                    Dim attr As ProgIdAttribute = DirectCast(Attribute.GetCustomAttribute(t, GetType(ProgIdAttribute)), ProgIdAttribute)
                    If (attr IsNot Nothing AndAlso String.Equals(attr.Value, ProgId, StringComparison.OrdinalIgnoreCase)) OrElse t.FullName = ProgId Then Return t
                Next
            Next
            Return Nothing
        End Function

    End Module

End Namespace
