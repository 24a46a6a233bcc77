' Starts the CAD side's stand-in for part 001: reads the drawing, opens the helper window, then
' runs the Excel stand-in on the CSV file in this process and lists what the window received.
Namespace Xls2CAD

    Public Module Program

        ''' <summary>Usage: Xls2CAD.exe drawing.txt [table.csv]</summary>
        <STAThread()> _
        Public Sub Main(ByVal args() As String)
            If args.Length < 1 Then
                Console.Error.WriteLine("usage: Xls2CAD.exe drawing.txt [table.csv]")
                Environment.Exit(2)
            End If
            Dim dlg As New MsgDlg(Drawing.Load(args(0)))
            dlg.Show()
            ExcelHost.Program.Main(If(args.Length > 1, New String() {args(1)}, New String() {}))
            Console.WriteLine("[Xls2CAD] received " & dlg.Received.Count & " message(s)")
            dlg.Close()
        End Sub

    End Module

End Namespace
