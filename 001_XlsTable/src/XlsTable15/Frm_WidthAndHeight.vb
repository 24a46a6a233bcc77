' ******************************************************************************************
' Name        : Form Width and Height Dialog(Frm_WidthAndHeight.frm)
' Created  : 2009.10
' Sumary     : Cell's width and height 
' Obervation :
'   01. Excel 单元格的转换为 0.75*CAD 图面单位
' ******************************************************************************************
Option Strict Off
Option Explicit On

Namespace XlsTable15
''' <summary>
''' A dialog that converts a cell width between Excel units and CAD drawing units, and copies a
''' height across unchanged. On load it reads the SizeType setting from the current user's registry
''' to preselect the Excel or CAD option. Leaving either width box fills the other, and the two
''' formulas invert each other. Every handler jumps to an empty error label, so a failure leaves the
''' fields as they were.
''' </summary>
Friend Class Frm_WidthAndHeight
	Inherits System.Windows.Forms.Form
	
	Private Sub Frm_WidthAndHeight_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
       On Error GoTo Msg

Dim RetVal As Integer           '创建分配状态
Dim RegPressed As Integer       '打开注册表状态
Dim RegVal As Integer           '打开注册的键

Dim strRegSetup As String      '保存注册表子项
Dim strRegValue As String      '保存注册表值
Dim lngValueSize As Integer    '保存这个值得大小
Dim lngTypeValue As Integer    '保存这个值得类型(1=string)

    RegPressed = 1

    strRegSetup = InstallRegPathSetupKey

    ' &H80000001 is HKEY_CURRENT_USER and access mask 1 is KEY_QUERY_VALUE. A zero return means
    ' RegVal holds an open handle.
    RetVal = RegOpenKeyEx(CLng(&H80000001), strRegSetup, 0, 1, RegVal)
    RegPressed = RetVal

    If RegPressed = 0 Then
        lngValueSize = 255
        strRegValue = New String(Chr(0), lngValueSize)

        Call RegQueryValueEx(CLng(RegVal), "SizeType", 0, lngTypeValue, strRegValue, lngValueSize)

        If lngValueSize > 0 Then
            ' A stored value of "0" selects Excel units. Any other non-empty value selects CAD
            ' units.
            If StrComp(Strings.Left(strRegValue, lngValueSize), "0", CompareMethod.Text) = 0 Then
                Opt_Excel.Checked = True
            Else
                Opt_CAD.Checked = True
            End If
        End If
        Call RegCloseKey(RegVal)
    End If

    Exit Sub

Msg:

End Sub

Private Sub Txt_CADHeight_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_CADHeight.TextChanged
    On Error GoTo Msg

    ' Val turns non-numeric text into 0, and the height is copied without conversion.
    Txt_ExcelHeight.Text = Val(Txt_CADHeight.Text)

Msg:
End Sub

Private Sub Txt_CADHeight_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_CADHeight.Enter
    On Error GoTo Msg
    
	    With Txt_CADHeight
	        .SelectionStart = 0
	        .SelectionLength = Len(Txt_CADHeight.Text)
	    End With

Msg:
End Sub


Private Sub Txt_CADWidth_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_CADWidth.Enter
    On Error GoTo Msg

	    With Txt_CADWidth
	        .SelectionStart = 0
	        .SelectionLength = Len(Txt_CADWidth.Text)
	    End With

Msg:
End Sub

Private Sub Txt_CADWidth_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_CADWidth.Leave
    On Error GoTo Msg
	
Dim lngCADWidth As Double
Dim lngInt  As Integer
Dim lngExcelWidth As Double

    lngCADWidth = Val(Txt_CADWidth.Text)
    ' Divide by 0.75, subtract an offset of 5, and map each pair of steps to 0.25, with an odd
    ' step adding 0.12. For example, 30 gives 40, then 35, then 4.25, and 35 is odd, so the result
    ' is 4.37.
    lngInt = Int(lngCADWidth / 0.75)
    lngInt = lngInt - 5
    lngExcelWidth = Int(lngInt / 2) * 0.25
    If lngInt Mod 2 Then
        lngExcelWidth = lngExcelWidth + 0.12
    End If
    
    Txt_ExcelWidth.Text = lngExcelWidth

Msg:
End Sub


Private Sub Txt_ExcelHeight_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_ExcelHeight.Enter
    On Error GoTo Msg
    
	    With Txt_ExcelHeight
	        .SelectionStart = 0
	        .SelectionLength = Len(Txt_ExcelHeight.Text)
	    End With

Msg:
End Sub

Private Sub Txt_ExcelWidth_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_ExcelWidth.Enter
    On Error GoTo Msg
	
	    With Txt_ExcelWidth
	        .SelectionStart = 0
	        .SelectionLength = Len(Txt_ExcelWidth.Text)
	    End With

Msg:
End Sub

Private Sub Txt_ExcelWidth_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_ExcelWidth.Leave
    On Error GoTo Msg
Dim lngCADWidth As Double
Dim lngTemp As Double
Dim lngInt  As Integer
	
    lngTemp = Val(Txt_ExcelWidth.Text)
    lngCADWidth = lngTemp * 100
    ' This reverses the rule above. For example, 4.37 becomes 437, 17 quarters make 34 steps, and
    ' the remainder of 12 adds 6 for a total of 40. Then 40 times 0.75 is 30.
    lngInt = CInt(Int(lngCADWidth / 25) * 2)

    If (lngCADWidth Mod 25) <> 0 Then
        lngInt = lngInt + 6
    Else
        lngInt = lngInt + 5
    End If
    
    lngTemp = lngInt * 0.75
    
    Txt_CADWidth.Text = lngTemp

Msg:
End Sub


Private Sub Frm_WidthAndHeight_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
   ' Cancelling a close by the user keeps this instance and its entered values for the next show.
   If e.CloseReason = CloseReason.UserClosing Then
   e.Cancel = True
 Me.Hide
   End If
End Sub

End Class
End Namespace
