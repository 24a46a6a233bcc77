' Test helpers: one thread for every window of the tests (the add-in keeps its forms in module
' fields), answers to the modal dialogs a command opens, and a session of Excel stand-in, CAD side
' stand-in and the connected add-in.
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Extensibility
Imports XL = Microsoft.Office.Interop.Excel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Ui

    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private UiThread As Thread

    ''' <summary>Runs Body on the tests' window thread and waits for it; its exception is thrown here.</summary>
    Public Sub Run(ByVal Body As Action)
        SyncLock Work
            If UiThread Is Nothing Then
                UiThread = New Thread(Sub()
                                          For Each a As Action In Work.GetConsumingEnumerable()
                                              a()
                                          Next
                                      End Sub)
                UiThread.IsBackground = True
                UiThread.SetApartmentState(ApartmentState.STA)
                UiThread.Start()
            End If
        End SyncLock
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim()
            Work.Add(Sub()
                         Try
                             Body()
                         Catch ex As Exception
                             failure = ex
                         Finally
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>The text of a message box (Mono's MessageBox form keeps it in a field).</summary>
    Public Function MessageText(ByVal Box As Form) As String
        Dim f As FieldInfo = Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(f Is Nothing, Box.Text, CStr(f.GetValue(Box)))
    End Function

End Module

''' <summary>
''' Answers the modal dialogs that open while a command runs, one step at a time, in order. A
''' dialog with no step left is closed and noted in Unexpected.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Private ReadOnly m_Steps As New Queue(Of Action(Of Form))
    Private WithEvents m_Timer As New System.Windows.Forms.Timer With {.Interval = 100}
    Private m_Waiting As Form
    Public ReadOnly Unexpected As New List(Of String)

    Public Sub New(ByVal ParamArray Steps() As Action(Of Form))
        For Each s As Action(Of Form) In Steps
            m_Steps.Enqueue(s)
        Next
        m_Timer.Start()
    End Sub

    Public ReadOnly Property Left As Integer
        Get
            Return m_Steps.Count
        End Get
    End Property

    ''' <summary>
    ''' The next step runs on the topmost modal dialog when that is another dialog than the one
    ''' the last step ran on (a step always closes its dialog or opens another over it).
    ''' </summary>
    Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        Dim top As Form = Nothing
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f.Visible Then top = f
        Next
        If top Is m_Waiting Then Return
        m_Waiting = top
        If top Is Nothing Then Return
        Dim dlg As Form = top
        If m_Steps.Count > 0 Then
            Dim s As Action(Of Form) = m_Steps.Dequeue()
            dlg.BeginInvoke(Sub() s(dlg))
        Else
            Unexpected.Add(dlg.GetType().Name & ": " & MessageText(dlg))
            dlg.BeginInvoke(Sub() dlg.DialogResult = DialogResult.Cancel)
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Stop()
        m_Timer.Dispose()
    End Sub
End Class

''' <summary>A workbook in the Excel stand-in, the CAD side's window on a small drawing, and the add-in connected to them.</summary>
Friend Class Session
    Implements IDisposable

    Public Const Drawing As String =
        "BLOCK DOOR A-DOOR WIDTH=900" & vbLf &
        "BLOCK DOOR A-DOOR WIDTH=800" & vbLf &
        "BLOCK WINDOW A-GLAZ WIDTH=1200" & vbLf &
        "ENTITY Polyline A-ROOM AREA=12.5 LENGTH=14" & vbLf &
        "ENTITY Line A-WALL LENGTH=5"

    Public ReadOnly App As New XL.Application
    Public ReadOnly Cad As Xls2CAD.MsgDlg
    Public ReadOnly AddIn As Object
    Public ReadOnly SetupKey As String = "Software\XlsTable.Tests\" & Guid.NewGuid().ToString("N")
    Private ReadOnly m_Files As New List(Of String)

    Public Sub New(Optional ByVal Setup As Dictionary(Of String, String) = Nothing)
        Dim csv As String = TempFile(".csv", "Item,Count" & vbLf & "Doors," & vbLf & "Rooms," & vbLf)
        App.Workbooks.Open(csv)
        Cad = New Xls2CAD.MsgDlg(Xls2CAD.Drawing.Load(TempFile(".txt", Drawing)))
        Cad.SetupKey = SetupKey
        Cad.Show()
        If Setup IsNot Nothing Then
            Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(SetupKey)
                For Each kv As KeyValuePair(Of String, String) In Setup
                    k.SetValue(kv.Key, kv.Value)
                Next
            End Using
        End If
        AddIn = ExcelHost.Program.CreateObject("XlsTable.Connect")
        DirectCast(AddIn, IDTExtensibility2).OnConnection(App, ext_ConnectMode.ext_cm_Startup, Nothing, New Object() {})
    End Sub

    Private Function TempFile(ByVal Ext As String, ByVal Text As String) As String
        Dim f As String = Path.Combine(Path.GetTempPath(), "xlstable-tests-" & Guid.NewGuid().ToString("N") & Ext)
        File.WriteAllText(f, Text)
        m_Files.Add(f)
        Return f
    End Function

    Public ReadOnly Property Sheet As XL.Worksheet
        Get
            Return DirectCast(App.ActiveSheet, XL.Worksheet)
        End Get
    End Property

    Public Function Setting(ByVal Name As String) As Object
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SetupKey)
            Return If(k Is Nothing, Nothing, k.GetValue(Name))
        End Using
    End Function

    ''' <summary>Clicks the add-in's tool bar button with this caption and answers the dialogs it opens.</summary>
    Public Function Click(ByVal Caption As String, ByVal ParamArray Steps() As Action(Of Form)) As List(Of String)
        Using answers As New Dialogs(Steps)
            For Each ctl As Microsoft.Office.Core.CommandBarButton In App.CommandBars("AutoXlsTable").Controls
                If ctl.Caption = Caption Then ctl.Execute()
            Next
            Assert.Equal(0, answers.Left)
            Return answers.Unexpected
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        DirectCast(AddIn, IDTExtensibility2).OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, New Object() {})
        Cad.Close()
        Cad.Dispose()
        Application.DoEvents()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(SetupKey, False)
        For Each f As String In m_Files
            File.Delete(f)
        Next
    End Sub
End Class
