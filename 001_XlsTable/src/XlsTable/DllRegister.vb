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

    Private applicationObject As Object
    Private addInInstance As Object

    Private Declare Function DllUnregisterServer Lib "XlsTable" () As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Private Declare Function UnmapViewOfFile Lib "kernel32" (ByVal lpBaseAddress As Integer) As Integer
    Private Declare Function SetEvent Lib "kernel32" (ByVal hEvent As Integer) As Integer
    Private Declare Function WaitForSingleObject Lib "kernel32.dll" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer

    '=================================================================================================================
    '获取CAD中的块名和属性标记
    '=================================================================================================================
    Private Sub GetAcadInfo()
        On Error GoTo Err_Renamed
        Dim FileNumber As Integer
        Dim TempFileName As String
        ' The export always uses this fixed name in the temp folder, so only one export is read at
        ' a time.
        TempFileName = CommonModule.GetTempPath & "{64A39BD7-3978-4194-AAC8-BFFD6C4FD2B7}.dat"
        ' Slot 0 of each array is never filled; entries start at index 1.
        ReDim BlkTagArray(0)
        ReDim LayerArray(1)
        ReDim AreaEntsArray(0)
        ReDim LengthEntsArray(0)
        ' The "*All*" entry is sorted along with the layers, so it stays first only if no layer
        ' name compares lower.
        LayerArray(1) = "*All*"
        FileNumber = FreeFile()
        FileOpen(FileNumber, TempFileName, OpenMode.Input)
        Dim FirstBegin As Boolean
        FirstBegin = True
        Dim FindBlkName As Boolean
        FindBlkName = True
        Dim s As String
        ' Lines before the first section marker are ignored, because -1 matches no case.
        Dim index As Integer = -1
        Do While Not EOF(FileNumber)
            s = LineInput(FileNumber)
            ' Section markers are matched after trimming and ignoring case. The marker line itself
            ' is not stored.
            If StrComp(Trim(s), "{1C506BA6-F541-4f55-A3F0-574444869B9D}", CompareMethod.Text) = 0 Then
                index = 0
                FindBlkName = False
            End If
            If StrComp(Trim(s), "{B74F1CD2-113E-4a64-BE6C-DEE62E7976C7}", CompareMethod.Text) = 0 Then
                index = 1
                FindBlkName = False
            End If
            If StrComp(Trim(s), "{C80B803C-72A5-4dde-810E-288A1CF263E5}", CompareMethod.Text) = 0 Then
                index = 2
                FindBlkName = False
            End If
            If StrComp(Trim(s), "{A80FB26E-49DB-488d-BD93-01B4E8B0656A}", CompareMethod.Text) = 0 Then
                index = 3
                FindBlkName = False
            End If
            If (FindBlkName) Then
                Select Case (index)
                    Case 0
                        ' In the block section, a blank line ends a block. The next non-empty line
                        ' is a block name and the lines after it are its tags. For example,
                        ' "DOOR", "W", "H", "" gives block DOOR with tags W and H at indexes 1 and
                        ' 2.
                        If (s = "") Then
                            FirstBegin = True
                        ElseIf (FirstBegin = True) Then
                            ReDim Preserve BlkTagArray(UBound(BlkTagArray) + 1)
                            BlkTagArray(UBound(BlkTagArray)).BlockName = Trim(s)
                            ReDim BlkTagArray(UBound(BlkTagArray)).TagArray(0)
                            FirstBegin = False
                        Else
                            ReDim Preserve BlkTagArray(UBound(BlkTagArray)).TagArray(UBound(BlkTagArray(UBound(BlkTagArray)).TagArray) + 1)
                            BlkTagArray(UBound(BlkTagArray)).TagArray(UBound(BlkTagArray(UBound(BlkTagArray)).TagArray)) = Trim(s)
                        End If
                    Case 1
                        ' Blank lines are skipped and values are kept untrimmed, unlike block
                        ' names and tags.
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
            ' Re-arm storing so that only the marker line is skipped.
            FindBlkName = True
        Loop

        Dim i, n As Integer
        Dim TempWork As BlockTagInfo
        Dim TempLayerName As String
        n = UBound(BlkTagArray)
        ' This bubble sort runs over indexes 1 to n and swaps whole records, so tags stay with
        ' their block. StrComp follows the Option Compare setting.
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

        FileClose(FileNumber)
        FileClose(FileNumber)
        ' The export is deleted after reading, so every call needs a new export.
        Kill(TempFileName)

        Exit Sub

' On any error the file is still closed and deleted, and the arrays keep what was read so far,
' unsorted.
Err_Renamed:
        FileClose(FileNumber)
        Kill(TempFileName)
    End Sub


    ''' <summary>
    ''' This member is required by IDTExtensibility2 and does nothing here.
    ''' </summary>
    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements IDTExtensibility2.OnBeginShutdown

    End Sub

    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements IDTExtensibility2.OnAddInsUpdate

    End Sub

    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements IDTExtensibility2.OnStartupComplete
    End Sub
#End Region
End Class
End Namespace
