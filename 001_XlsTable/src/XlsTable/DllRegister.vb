' Connects an add-in to Excel. On connect it reads the saved setup flags from the registry. It
' then builds a temporary toolbar and a matching popup on the worksheet menu bar, and each toolbar
' button shares one Click handler with its menu twin. Insert function first rebuilds the shared
' lists of block names with their tags, layers, and area and length entities from a temp file the
' CAD side exports, then opens the insert dialog. Delete function strips matching comments from
' the selected cells, and Setup, Tools and Font open modal forms. Disconnecting deletes the
' toolbar and menu and releases the stored objects.
Option Strict Off
Option Explicit On

Imports Microsoft
Imports Extensibility
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports xls = Microsoft.Office.Interop.Excel

Namespace XlsTable
<ProgIdAttribute("XlsTable.Connect"), _
 GuidAttribute("B9DCCAC7-380A-4DC2-B449-27B667C49DD5")> Public Class Connect

    Implements IDTExtensibility2

    'DECLARE CLASS VARIABLES
    Private bFinish As Boolean
    Private WithEvents colCBars As CommandBars
    ''' <summary>
    ''' Each button is held in a WithEvents field so its Click event reaches the Handles clauses
    ''' below; every toolbar button has a menu twin wired to the same handler.
    ''' </summary>
    Private WithEvents FuncButton As CommandBarButton
    Private WithEvents FinishButton As CommandBarButton
    Private WithEvents SelFinishButton As CommandBarButton
    Private WithEvents DeleteFuncButton As CommandBarButton
    Private WithEvents SetupButton As CommandBarButton
    Private WithEvents ToolsButton As CommandBarButton
    Private WithEvents FontButton As CommandBarButton
    Private WithEvents FinishMenuItem As CommandBarButton
    Private WithEvents SelFinishMenuItem As CommandBarButton
    Private WithEvents FuncMenuItem As CommandBarButton
    Private WithEvents DeleteFuncMenuItem As CommandBarButton
    Private WithEvents SetupMenuItem As CommandBarButton
    Private WithEvents ToolsMenuItem As CommandBarButton
    Private WithEvents FontMenuItem As CommandBarButton

#Region "Connect"

    ''' <summary>
    ''' Set in OnConnection and released in OnDisconnection.
    ''' </summary>
    Private applicationObject As Object
    Private addInInstance As Object

    Private Declare Function DllUnregisterServer Lib "XlsTable" () As Integer
    ' The shared memory's calls are CommonModule's (over memory-mapped files; no kernel32 here).
    Private Function CloseHandle(ByVal hObject As Integer) As Integer
        Return CommonModule.CloseHandle(hObject)
    End Function
    Private Function UnmapViewOfFile(ByVal lpBaseAddress As Long) As Integer
        Return CommonModule.UnmapViewOfFile(lpBaseAddress)
    End Function
    Private Declare Function SetEvent Lib "kernel32" (ByVal hEvent As Integer) As Integer
    Private Declare Function WaitForSingleObject Lib "kernel32.dll" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer

    '=================================================================================================================
    '获取CAD中的块名和属性标记
    '=================================================================================================================
    Private Sub GetAcadInfo()
        ' Any failure while reading jumps to the handler, which closes and deletes the temp file.
        ' The error ends there unless that cleanup fails too, so the caller goes on with whatever
        ' the arrays hold at that point.
        On Error GoTo Err_Handle
        Dim FileNumber As Integer
        Dim TempFileName As String
        TempFileName = CommonModule.GetTempPath & INFOFILE
        ' Slot 0 of each list is never filled, so entries start at index 1.
        ReDim BlkTagArray(0)
        ReDim LayerArray(1)
        ReDim AreaEntsArray(0)
        ReDim LengthEntsArray(0)
        ' The layer list is seeded with "*All*" as its first entry, and the sort below orders it
        ' along with the layers read.
        LayerArray(1) = "*All*"
        FileNumber = FreeFile()
        FileOpen(FileNumber, TempFileName, OpenMode.Input)
        Dim NewBlock As Boolean
        NewBlock = True
        Dim StoreLine As Boolean
        StoreLine = True
        Dim s As String
        Dim Section As Integer = -1
        ' A line that equals one of the four flags switches the section and is not stored itself.
        ' Lines before the first flag match no Case and are dropped.
        Do While Not EOF(FileNumber)
            s = LineInput(FileNumber)
            ' The flag match trims the line and ignores case, so "  blockflag " counts the same as
            ' the constant.
            If StrComp(Trim(s), BLOCKFLAG, CompareMethod.Text) = 0 Then
                Section = 0
                StoreLine = False
            End If
            If StrComp(Trim(s), AREAFLAG, CompareMethod.Text) = 0 Then
                Section = 1
                StoreLine = False
            End If
            If StrComp(Trim(s), LENGTHFLAG, CompareMethod.Text) = 0 Then
                Section = 2
                StoreLine = False
            End If
            If StrComp(Trim(s), LAYERFLAG, CompareMethod.Text) = 0 Then
                Section = 3
                StoreLine = False
            End If
            If (StoreLine) Then
                Select Case (Section)
                    ' Example block section: the lines "DOOR", "WIDTH", "HEIGHT", "", "WINDOW",
                    ' "W" give BlkTagArray(1) = DOOR with tags WIDTH and HEIGHT at 1 and 2, and
                    ' BlkTagArray(2) = WINDOW with tag W. An exactly empty line closes the current
                    ' block, so the next line names a new one.
                    Case 0
                        If (s = "") Then
                            NewBlock = True
                        ElseIf (NewBlock = True) Then
                            ReDim Preserve BlkTagArray(UBound(BlkTagArray) + 1)
                            BlkTagArray(UBound(BlkTagArray)).BlockName = Trim(s)
                            ' Each new block gets its own tag array with an empty slot 0, so its
                            ' tags also start at index 1.
                            ReDim BlkTagArray(UBound(BlkTagArray)).TagArray(0)
                            NewBlock = False
                        Else
                            ReDim Preserve BlkTagArray(UBound(BlkTagArray)).TagArray(UBound(BlkTagArray(UBound(BlkTagArray)).TagArray) + 1)
                            BlkTagArray(UBound(BlkTagArray)).TagArray(UBound(BlkTagArray(UBound(BlkTagArray)).TagArray)) = Trim(s)
                        End If
                    ' Area, length and layer lines are stored untrimmed; only exactly empty lines
                    ' are skipped.
                    Case 1
                        If (s <> "") Then
                            ReDim Preserve AreaEntsArray(UBound(AreaEntsArray) + 1)
                            AreaEntsArray(UBound(AreaEntsArray)) = s
                        End If
                    Case 2
                        If (s <> "") Then
                            ReDim Preserve LengthEntsArray(UBound(LengthEntsArray) + 1)
                            LengthEntsArray(UBound(LengthEntsArray)) = s
                        End If
                    Case 3
                        If (s <> "") Then
                            ReDim Preserve LayerArray(UBound(LayerArray) + 1)
                            LayerArray(UBound(LayerArray)) = s
                        End If
                End Select
            End If
            ' Reset after every line so that the line after a flag is stored again.
            StoreLine = True
        Loop

        ' This is a bubble sort of entries 1..n into ascending StrComp order, leaving slot 0 out.
        ' Example with names C, A, B: the first pass swaps to A, C, B and then A, B, C; the second
        ' pass finds nothing to swap.
        Dim i, n As Integer
        Dim TempWork As BlockTagInfo
        Dim TempLayerName As String
        n = UBound(BlkTagArray)
        For i = 1 To n
            Dim j As Integer
            For j = 1 To n - i
                If StrComp(BlkTagArray(j).BlockName, BlkTagArray(j + 1).BlockName) > 0 Then
                    TempWork = BlkTagArray(j)
                    BlkTagArray(j) = BlkTagArray(j + 1)
                    BlkTagArray(j + 1) = TempWork
                End If
            Next j

        Next i

        ' Layers get the same sort, "*All*" included, while the area and length lists keep file
        ' order.
        n = UBound(LayerArray)
        For i = 1 To n
            Dim j As Integer
            For j = 1 To n - i
                If StrComp(LayerArray(j), LayerArray(j + 1)) > 0 Then
                    TempLayerName = LayerArray(j)
                    LayerArray(j) = LayerArray(j + 1)
                    LayerArray(j + 1) = TempLayerName
                End If
            Next j

        Next i

        ' The file is closed and then deleted, so each export is read once; a later read finds it
        ' only if the CAD side writes it again.
        FileClose(FileNumber)
        FileClose(FileNumber)
        Kill(TempFileName)

        Exit Sub

' Cleanup on failure mirrors the normal end: the file is closed and removed.
Err_Handle:
        FileClose(FileNumber)
        Kill(TempFileName)
    End Sub


    ''' <summary>
    ''' Required by IDTExtensibility2; the add-in does nothing at these points.
    ''' </summary>
    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements IDTExtensibility2.OnBeginShutdown

    End Sub

    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements IDTExtensibility2.OnAddInsUpdate

    End Sub

    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements IDTExtensibility2.OnStartupComplete
    End Sub

    '=================================================================================================================
    ' Connects the add-in: keeps the application, asks the CAD side for the setup key, reads the
    ' settings and adds the command bar and the menu.
    '=================================================================================================================
    Public Sub OnConnection(ByVal application As Object, ByVal connectMode As ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) Implements IDTExtensibility2.OnConnection
        ' Any failure during setup shows the error text. Controls added before the failure stay in
        ' place until OnDisconnection.
        On Error GoTo Err_Handle

        applicationObject = application
        addInInstance = addInInst
        ' The shared oXL wrapper receives Excel here; later command bar and selection access in
        ' this class goes through oXL.XlsApp.
        oXL.XlsApp = application

        ' The registry path setup runs before GetSetupFlags, which opens InstallRegPathSetupKey.
        Call SetInstallRegPath()
        Call GetSetupFlags()

        colCBars = oXL.XlsApp.CommandBars

        ' The fourth argument marks the toolbar as temporary, so Excel does not keep it between
        ' sessions; it is docked at the top.
        XlsTableCommandBar = colCBars.Add(XlsTable_MsgBox_Title, MsoBarPosition.msoBarTop, , True)
        ' Buttons added with BeginGroup True get a separator before them. This groups the bar as
        ' Insert function | Finish, Finish selection | Delete function | Setup, Tools, Font.
        FuncButton = AddButton(XlsTableCommandBar.Controls, "Insert function", False)
        FinishButton = AddButton(XlsTableCommandBar.Controls, "Finish", True)
        SelFinishButton = AddButton(XlsTableCommandBar.Controls, "Finish selection", False)
        DeleteFuncButton = AddButton(XlsTableCommandBar.Controls, "Delete function", True)
        SetupButton = AddButton(XlsTableCommandBar.Controls, "Setup", True)
        ToolsButton = AddButton(XlsTableCommandBar.Controls, "Tools", False)
        FontButton = AddButton(XlsTableCommandBar.Controls, "Font", False)
        XlsTableCommandBar.Visible = True

        ' Adds a temporary popup to Excel's built-in worksheet menu bar. The "&" in a caption
        ' marks its access-key letter, X here.
        XlsTableMenu = colCBars("Worksheet Menu Bar").Controls.Add(MsoControlType.msoControlPopup, , , , True)
        XlsTableMenu.Caption = "Auto&XlsTable"
        ' The menu items mirror the toolbar buttons one for one, with the same grouping.
        FuncMenuItem = AddButton(XlsTableMenu.Controls, "&Insert function", False)
        FinishMenuItem = AddButton(XlsTableMenu.Controls, "&Finish", True)
        SelFinishMenuItem = AddButton(XlsTableMenu.Controls, "Finish &selection", False)
        DeleteFuncMenuItem = AddButton(XlsTableMenu.Controls, "&Delete function", True)
        SetupMenuItem = AddButton(XlsTableMenu.Controls, "Se&tup", True)
        ToolsMenuItem = AddButton(XlsTableMenu.Controls, "T&ools", False)
        FontMenuItem = AddButton(XlsTableMenu.Controls, "F&ont", False)

        Exit Sub

Err_Handle:
        MsgBox(Err.Description, MsgBoxStyle.Critical, XlsTable_MsgBox_Title)
    End Sub

    '=================================================================================================================
    ' Disconnects the add-in: removes the command bar and the menu.
    '=================================================================================================================
    Public Sub OnDisconnection(ByVal RemoveMode As ext_DisconnectMode, ByRef custom As System.Array) Implements IDTExtensibility2.OnDisconnection
        ' Resume Next lets every cleanup step run even if a control is already gone.
        On Error Resume Next

        If Not XlsTableCommandBar Is Nothing Then XlsTableCommandBar.Delete()
        If Not XlsTableMenu Is Nothing Then XlsTableMenu.Delete()
        XlsTableCommandBar = Nothing
        XlsTableMenu = Nothing
        colCBars = Nothing
        applicationObject = Nothing
        addInInstance = Nothing
    End Sub

    ''' <summary>
    ''' Creates a temporary, caption-only button with no icon at the end of the given controls; it
    ''' serves both the toolbar and the popup.
    ''' </summary>
    Private Function AddButton(ByVal Controls As CommandBarControls, ByVal Caption As String, ByVal BeginGroup As Boolean) As CommandBarButton
        AddButton = Controls.Add(MsoControlType.msoControlButton, , , , True)
        AddButton.Caption = Caption
        AddButton.Style = MsoButtonStyle.msoButtonCaption
        AddButton.BeginGroup = BeginGroup
    End Function

    '=================================================================================================================
    ' Reads which parts of the table are handed to the CAD side (all of them while nothing is saved).
    '=================================================================================================================
    Private Sub GetSetupFlags()
        On Error GoTo Err_Handle
        Dim hKey As Integer

        bHasText = True
        bHasBorder = True
        bHasShading = True
        bHasPattern = True
        bHasAutoShape = True
        bHasPicture = True
        bHasChart = True

        ' If the key cannot be opened, every flag stays True. Otherwise each flag is read with its
        ' current True as fallback, so a missing value affects only that flag.
        If RegOpenKeyEx(HKEY_CURRENT_USER, InstallRegPathSetupKey, 0, KEY_QUERY_VALUE, hKey) = ERROR_SUCCESS Then
            bHasText = GetSetupFlag(hKey, HasText, bHasText)
            bHasBorder = GetSetupFlag(hKey, HasBorder, bHasBorder)
            bHasShading = GetSetupFlag(hKey, HasShading, bHasShading)
            bHasPattern = GetSetupFlag(hKey, HasPattern, bHasPattern)
            bHasAutoShape = GetSetupFlag(hKey, HasAutoShape, bHasAutoShape)
            bHasPicture = GetSetupFlag(hKey, HasPicture, bHasPicture)
            bHasChart = GetSetupFlag(hKey, HasChart, bHasChart)
            RegCloseKey(hKey)
        End If
        Exit Sub

Err_Handle:
        ' After an error, flags already read keep their saved values and the rest stay True.
        MsgBox(XlsTable_Addin_Error5, MsgBoxStyle.Critical, XlsTable_MsgBox_Title)
    End Sub

    ' A saved flag is a number as text; anything else keeps the default.
    Private Function GetSetupFlag(ByVal hKey As Integer, ByVal Name As String, ByVal NotSaved As Boolean) As Boolean
        Dim lpData As String
        Dim lpcbData, lpType As Integer
        ' A buffer of 255 null characters for RegQueryValueEx to fill, with lpcbData giving its
        ' size.
        lpcbData = 255
        lpData = New String(Chr(0), lpcbData)
        RegQueryValueEx(hKey, Name, 0, lpType, lpData, lpcbData)
        ' CBool turns any nonzero number into True and 0 into False, so "2" gives True. A value of
        ' another registry type falls back to NotSaved.
        If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then Return CBool(Trim(lpData))
        Return NotSaved
    End Function

    '=================================================================================================================
    ' Insert function: reads the CAD side's export, then asks for the function of the active cell.
    '=================================================================================================================
    Private Sub FuncButton_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles FuncButton.Click, FuncMenuItem.Click
        On Error GoTo Err_Handle

        ' The shared block, layer, area and length lists are refilled right before the dialog
        ' opens, so it sees the latest export.
        Call GetAcadInfo()
        m_Frm_InsertFunc.ShowDialog()
        Exit Sub

Err_Handle:
        MsgBox(XlsTable_Addin_Error1, MsgBoxStyle.Critical, XlsTable_MsgBox_Title)
    End Sub

    '=================================================================================================================
    ' Delete function: removes the function comments from the selected cells; other comments stay.
    '=================================================================================================================
    Private Sub DeleteFuncButton_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles DeleteFuncButton.Click, DeleteFuncMenuItem.Click
        On Error GoTo Err_Handle
        Dim XlsRange As xls.Range

        ' Selection is late-bound here. If it is not a range, for example a picture, reading Cells
        ' raises an error that the handler shows.
        For Each XlsRange In oXL.XlsApp.Selection.Cells
            If Not XlsRange.Comment Is Nothing Then
                ' Only comments whose text IsRightFunction accepts are deleted.
                If IsRightFunction(XlsRange.Comment.Text) Then XlsRange.Comment.Delete()
            End If
        Next
        Exit Sub

Err_Handle:
        MsgBox(Err.Description, MsgBoxStyle.Critical, XlsTable_MsgBox_Title)
    End Sub

    ''' <summary>
    ''' Setup, Tools and Font each open their form modally and have no error handler of their own.
    ''' </summary>
    Private Sub SetupButton_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles SetupButton.Click, SetupMenuItem.Click
        m_Frm_Setup_All.ShowDialog()
    End Sub

    Private Sub ToolsButton_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles ToolsButton.Click, ToolsMenuItem.Click
        m_Frm_WidthAndHeight.ShowDialog()
    End Sub

    Private Sub FontButton_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles FontButton.Click, FontMenuItem.Click
        m_Frm_Font.ShowDialog()
    End Sub
#End Region
End Class
End Namespace
