' Stands in for the CAD side's helper window of part 001: the window captioned with the add-in's
' Xls2CADMsgDlg caption. It answers the add-in's messages from the drawing, keeps the drawing's
' export in the temp folder, and lists every message it receives.
Imports System.Globalization
Imports System.IO

Namespace Xls2CAD

    Public Class MsgDlg
        Inherits Form

        ''' <summary>The caption the add-in looks for (its constant Xls2CADMsgDlg).</summary>
        Public Const Caption As String = "{8f16750d-97df-4e1e-b002-1c4fce0bcebe}"
        ''' <summary>The export's file name in the temp folder (the add-in's INFOFILE).</summary>
        Public Const InfoFile As String = "{64A39BD7-3978-4194-AAC8-BFFD6C4FD2B7}.dat"

        Public Const WM_QUERYLIST As Integer = 1224
        Public Const WM_QUERYVALUE As Integer = 1225
        Public Const WM_STARTUPFINISH As Integer = 1228
        Public Const WM_QUERYPATH As Integer = 1230

        Private ReadOnly m_Drawing As Drawing
        Private ReadOnly m_List As New ListBox
        Private WithEvents m_Timer As New Timer

        ''' <summary>The registry key (under the current user) that the add-in keeps its setup in.</summary>
        Public Property SetupKey As String = "Software\Xls2CAD\AutoXlsTable\Setup"

        ''' <summary>What the window received, one line a message.</summary>
        Public ReadOnly Received As New List(Of String)

        Public Sub New(ByVal Drawing As Drawing)
            m_Drawing = Drawing
            Text = Caption
            StartPosition = FormStartPosition.Manual
            Location = New Point(920, 0)
            Size = New Size(440, 420)
            ShowInTaskbar = False
            m_List.Dock = DockStyle.Fill
            m_List.HorizontalScrollbar = True
            Controls.Add(m_List)
            Dim title As New Label With {.Dock = DockStyle.Top, .Text = "CAD side (stand-in): messages received", .Height = 20}
            Controls.Add(title)
            WriteExport()
            m_Timer.Interval = 1000
            m_Timer.Start()
        End Sub

        Public ReadOnly Property ExportFile As String
            Get
                Return Path.Combine(Path.GetTempPath(), InfoFile)
            End Get
        End Property

        ''' <summary>Writes the drawing's export; the add-in deletes it after reading, so it is written again when gone.</summary>
        Public Sub WriteExport()
            m_Drawing.WriteExport(ExportFile)
        End Sub

        Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
            If Not File.Exists(ExportFile) Then WriteExport()
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            m_Timer.Stop()
            If File.Exists(ExportFile) Then File.Delete(ExportFile)
            MyBase.OnFormClosed(e)
        End Sub

        Private Sub Note(ByVal Line As String)
            Received.Add(Line)
            m_List.Items.Add(Line)
            Console.WriteLine("[Xls2CAD] " & Line)
        End Sub

        ''' <summary>The text of the add-in's box whose window handle came with the message.</summary>
        Private Shared Function Box(ByVal Handle As IntPtr) As Control
            Return Control.FromHandle(Handle)
        End Function

        ''' <summary>
        ''' wParam is the handle of the add-in's function box, lParam that of the box the answer goes
        ''' into. A list is written into the answer box one value after another.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            Select Case m.Msg
                Case WM_QUERYPATH
                    Box(m.LParam).Text = SetupKey
                    Note("WM_QUERYPATH -> " & SetupKey)
                    m.Result = New IntPtr(1)
                Case WM_QUERYLIST
                    Dim query() As String = Box(m.WParam).Text.Split(ControlChars.Lf)
                    Dim values As New List(Of String)
                    If query.Length = 2 Then values = m_Drawing.Values(query(0), query(1))
                    Dim answer As Control = Box(m.LParam)
                    For Each v As String In values
                        answer.Text = ""
                        answer.Text = v
                    Next
                    Note("WM_QUERYLIST " & String.Join(" / ", query) & " -> " & String.Join(", ", values))
                    m.Result = New IntPtr(If(query.Length = 2, 1, 0))
                Case WM_QUERYVALUE
                    Dim formula As String = Box(m.WParam).Text
                    Dim value As Double
                    If m_Drawing.Evaluate(formula, value) Then
                        Box(m.LParam).Text = value.ToString(CultureInfo.InvariantCulture)
                        Note("WM_QUERYVALUE " & formula & " -> " & value.ToString(CultureInfo.InvariantCulture))
                        m.Result = New IntPtr(1)
                    Else
                        Note("WM_QUERYVALUE " & formula & " -> not a function")
                        m.Result = IntPtr.Zero
                    End If
                Case WM_QUERYMEMSIZE
                    m.Result = QueryMemSize(m)
                Case WM_FINISH
                    m.Result = Finish(m)
                Case WM_UPDATEEND
                    Note("WM_UPDATEEND")
                    m.Result = New IntPtr(1)
                Case WM_STARTUPFINISH
                    Note("WM_STARTUPFINISH")
                    m.Result = New IntPtr(1)
                Case Else
                    MyBase.WndProc(m)
            End Select
        End Sub

    End Class

End Namespace
