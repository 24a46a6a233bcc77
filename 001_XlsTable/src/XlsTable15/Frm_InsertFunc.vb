' Builds a formula string for one of three kinds of calculation (block-based, optionally filtered
' by an attribute tag and value, area, or length) and stores it as the comment of Excel's active
' cell. On Load the dialog resets its controls and fills the combo boxes from the shared arrays
' LayerArray, BlkTagArray, AreaEntsArray and LengthEntsArray. It then pre-fills them by parsing
' any formula already in the active cell's comment. The three option buttons switch which group of
' fields is enabled. Tag and value lists are filled only when dropped down, the values through a
' query passed via m_Frm_Msg. OK runs the Cal function of the checked option, writes its result to
' the cell and hides the form.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Namespace XlsTable15
Partial Friend Class Frm_InsertFunc
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Runs whenever the box is toggled, including from Load and LoadFormulaInfo; errors fall
	''' through to an empty label and are ignored.
	''' </summary>
	Private Sub Chk_AttrCal_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Chk_AttrCal.CheckStateChanged
		On Error GoTo Err_Handle
		
		If Chk_AttrCal.CheckState = CheckState.Checked Then
			Cmb_Tag.Enabled = True
			' The system window colour is used for enabled fields, the button-face colour for
			' disabled ones (Mono's FromOle reads no system colours, so they are named).
			Cmb_Tag.BackColor = System.Drawing.SystemColors.Window
			Cmb_Value.Enabled = True
			Cmb_Value.BackColor = System.Drawing.SystemColors.Window
		Else
			Cmb_Tag.Enabled = False
			Cmb_Tag.BackColor = System.Drawing.SystemColors.Control
			Cmb_Value.Enabled = False
			Cmb_Value.BackColor = System.Drawing.SystemColors.Control
		End If
		
Err_Handle: 
		
	End Sub
	
	Private Sub Cmb_Tag_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmb_Tag.DropDown
		On Error GoTo Err_Handle
		
		Dim i As Object
		Dim j As Short
		
		' The list is cleared first, so an unknown or empty block leaves it empty rather than
		' still showing another block's tags.
		Cmb_Tag.Items.Clear()
		
		' BlkTagArray is used from index 1, so an upper bound below 1 means no blocks are known.
		If UBound(BlkTagArray) < 1 Or Cmb_Block.Text = "" Then
			Exit Sub
		End If
		
		' The search compares trimmed names; when nothing matches, the For loop leaves i at UBound
		' + 1 (for example 4 with three blocks), which the next test catches.
		For i = 1 To UBound(BlkTagArray) Step 1
			If Trim(BlkTagArray(i).BlockName) = Trim(Cmb_Block.Text) Then Exit For
		Next 
		
		If i > UBound(BlkTagArray) Then Exit Sub
		
		If UBound(BlkTagArray(i).TagArray) < 1 Then Exit Sub
		
		For j = 1 To UBound(BlkTagArray(i).TagArray) Step 1
			Cmb_Tag.Items.Add(BlkTagArray(i).TagArray(j))
		Next 
		
' Any runtime error shows its description once and is then cleared.
Err_Handle: 
		If Err.Number <> 0 Then
			MsgBox(Err.Description)
			Err.Clear()
		End If
		
	End Sub
	
	Private Sub Cmb_Value_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmb_Value.DropDown
		On Error GoTo Err_Handle
		
		Dim i As Short
		Dim ValueStr As String
		Dim Success As Boolean
		
		Cmb_Value.Items.Clear()
		
		' Both block and tag are needed because together they form the query text.
		If Cmb_Block.Text = "" Or Cmb_Tag.Text = "" Then Exit Sub
		
		' The block name and tag, separated by a line feed, are handed over through the message
		' form's text box; on success the answers are read back from that form's List_Result,
		' skipping empty rows.
		m_Frm_Msg.Txt_Function.Text = Cmb_Block.Text & vbLf & Cmb_Tag.Text
		Success = QueryResult(WM_QUERYLIST, 0)
		If Success Then
			For i = 0 To m_Frm_Msg.List_Result.Items.Count - 1 Step 1
				ValueStr = VB6.GetItemString(m_Frm_Msg.List_Result, i)
				If Not ValueStr = "" Then
					Cmb_Value.Items.Add(ValueStr)
				End If
			Next 
		End If
		
' Any failure, including inside QueryResult, ends in one generic message, and the value list keeps
' whatever was added before the error.
Err_Handle: 
		If Err.Number <> 0 Then
			MsgBox("Querying data fails.", MsgBoxStyle.Critical, "AutoXlsTable")
		End If
		
	End Sub
	
	Private Sub Frm_InsertFunc_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error GoTo Err_Handle
		
		Dim i As Short
		
		' Attribute filtering starts off with tag and value disabled; LoadFormulaInfo may turn it
		' on again for an attribute formula.
		Chk_AttrCal.CheckState = CheckState.Unchecked
		Cmb_Tag.Enabled = False
		Cmb_Tag.BackColor = System.Drawing.SystemColors.Control
		Cmb_Value.Enabled = False
		Cmb_Value.BackColor = System.Drawing.SystemColors.Control
		
		' If the block option was not already checked, this raises Opt_Block_CheckedChanged, which
		' sets the enabled state of every field group.
		Opt_Block.Checked = True
		
		' Mono raises Load at every ShowDialog, not only at the first, so the lists are refilled
		' rather than added to.
		Cmb_Func.Items.Clear()
		Cmb_ALayer.Items.Clear()
		Cmb_LLayer.Items.Clear()
		Cmb_Block.Items.Clear()
		Cmb_AEntity.Items.Clear()
		Cmb_LEntity.Items.Clear()
		
		' The same layer list feeds three combos; element 0 of each shared array is never shown.
		For i = 1 To UBound(LayerArray) Step 1
			Cmb_Func.Items.Add(LayerArray(i))
			Cmb_ALayer.Items.Add(LayerArray(i))
			Cmb_LLayer.Items.Add(LayerArray(i))
		Next 
		
		For i = 1 To UBound(BlkTagArray) Step 1
			Cmb_Block.Items.Add(BlkTagArray(i).BlockName)
		Next 
		
		For i = 1 To UBound(AreaEntsArray) Step 1
			Cmb_AEntity.Items.Add(AreaEntsArray(i))
		Next 
		
		For i = 1 To UBound(LengthEntsArray) Step 1
			Cmb_LEntity.Items.Add(LengthEntsArray(i))
		Next 
		
		' Pre-fill runs last so that it overrides the defaults set above and writes into lists
		' that are already filled.
		Call LoadFormulaInfo()
		
' Errors during loading are swallowed, so the form still opens with whatever was filled before the
' error.
Err_Handle: 
		
	End Sub
	
	Private Sub Opt_Area_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_Area.CheckedChanged
		' CheckedChanged fires both for the button being checked and for the one being unchecked;
		' only the newly checked button reconfigures the form.
		If eventSender.Checked Then
			
			If Opt_Area.Checked Then
				
				Cmb_Block.Enabled = False
				Cmb_Block.BackColor = System.Drawing.SystemColors.Control
				Cmb_Func.Enabled = False
				Cmb_Func.BackColor = System.Drawing.SystemColors.Control
				Chk_AttrCal.Enabled = False
				
				Cmb_Tag.Enabled = False
				Cmb_Tag.BackColor = System.Drawing.SystemColors.Control
				Cmb_Value.Enabled = False
				Cmb_Value.BackColor = System.Drawing.SystemColors.Control
				
				Cmb_AEntity.Enabled = True
				Cmb_AEntity.BackColor = System.Drawing.SystemColors.Window
				Cmb_ALayer.Enabled = True
				Cmb_ALayer.BackColor = System.Drawing.SystemColors.Window
				
				Cmb_LEntity.Enabled = False
				Cmb_LEntity.BackColor = System.Drawing.SystemColors.Control
				Cmb_LLayer.Enabled = False
				Cmb_LLayer.BackColor = System.Drawing.SystemColors.Control
				
				Txt_AFactor.Enabled = True
				Txt_AFactor.BackColor = System.Drawing.SystemColors.Window
				Txt_LFactor.Enabled = False
				Txt_LFactor.BackColor = System.Drawing.SystemColors.Control
				
			End If
		End If
	End Sub
	
	Private Sub Opt_Block_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_Block.CheckedChanged
		If eventSender.Checked Then
			
			If Opt_Block.Checked Then
				
				Cmb_Block.Enabled = True
				Cmb_Block.BackColor = System.Drawing.SystemColors.Window
				Cmb_Func.Enabled = True
				Cmb_Func.BackColor = System.Drawing.SystemColors.Window
				Chk_AttrCal.Enabled = True
				
				' In block mode the tag and value boxes follow the attribute check box, which
				' keeps its earlier state.
				If Chk_AttrCal.CheckState = CheckState.Checked Then
					Cmb_Tag.Enabled = True
					Cmb_Tag.BackColor = System.Drawing.SystemColors.Window
					Cmb_Value.Enabled = True
					Cmb_Value.BackColor = System.Drawing.SystemColors.Window
				Else
					Cmb_Tag.Enabled = False
					Cmb_Tag.BackColor = System.Drawing.SystemColors.Control
					Cmb_Value.Enabled = False
					Cmb_Value.BackColor = System.Drawing.SystemColors.Control
				End If
				
				Cmb_AEntity.Enabled = False
				Cmb_AEntity.BackColor = System.Drawing.SystemColors.Control
				Cmb_ALayer.Enabled = False
				Cmb_ALayer.BackColor = System.Drawing.SystemColors.Control
				
				Cmb_LEntity.Enabled = False
				Cmb_LEntity.BackColor = System.Drawing.SystemColors.Control
				Cmb_LLayer.Enabled = False
				Cmb_LLayer.BackColor = System.Drawing.SystemColors.Control
				
				Txt_AFactor.Enabled = False
				Txt_AFactor.BackColor = System.Drawing.SystemColors.Control
				Txt_LFactor.Enabled = False
				Txt_LFactor.BackColor = System.Drawing.SystemColors.Control
				
			End If
			
		End If
	End Sub
	
	Private Sub Opt_Length_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_Length.CheckedChanged
		If eventSender.Checked Then
			
			If Opt_Length.Checked Then
				
				' Length mode leaves only the length entity, layer and factor editable.
				Cmb_Block.Enabled = False
				Cmb_Block.BackColor = System.Drawing.SystemColors.Control
				Cmb_Func.Enabled = False
				Cmb_Func.BackColor = System.Drawing.SystemColors.Control
				Chk_AttrCal.Enabled = False
				
				Cmb_Tag.Enabled = False
				Cmb_Tag.BackColor = System.Drawing.SystemColors.Control
				Cmb_Value.Enabled = False
				Cmb_Value.BackColor = System.Drawing.SystemColors.Control
				
				Cmb_AEntity.Enabled = False
				Cmb_AEntity.BackColor = System.Drawing.SystemColors.Control
				Cmb_ALayer.Enabled = False
				Cmb_ALayer.BackColor = System.Drawing.SystemColors.Control
				
				Cmb_LEntity.Enabled = True
				Cmb_LEntity.BackColor = System.Drawing.SystemColors.Window
				Cmb_LLayer.Enabled = True
				Cmb_LLayer.BackColor = System.Drawing.SystemColors.Window
				
				Txt_AFactor.Enabled = False
				Txt_AFactor.BackColor = System.Drawing.SystemColors.Control
				Txt_LFactor.Enabled = True
				Txt_LFactor.BackColor = System.Drawing.SystemColors.Window
				
			End If
			
		End If
	End Sub
	
	
	''' <summary>
	''' Returns an empty result when block mode is not checked, when a check fails after its
	''' message, or on an error; Cmd_OK_Click stops on that empty result.
	''' </summary>
	Private Function BlockCal() As String
		On Error GoTo Err_Handle
		
		If Opt_Block.Checked Then
			If Cmb_Block.SelectedIndex = -1 Then
				MsgBox("Please select function.", MsgBoxStyle.Information, "AutoXlsTable")
				Exit Function
			End If
			
			If Trim(Cmb_Block.SelectedItem.ToString) = "" Then
				MsgBox("Please select function.", MsgBoxStyle.Information, "AutoXlsTable")
				Exit Function
			End If
			
			If Cmb_Func.SelectedIndex = -1 Then
				MsgBox("The layer can't be empty.", MsgBoxStyle.Information, "AutoXlsTable")
				Exit Function
			End If
			
			
			If Chk_AttrCal.CheckState = CheckState.Checked Then
				If Cmb_Tag.SelectedIndex = -1 Then
					MsgBox("The tag can't be empty.", MsgBoxStyle.Information, "AutoXlsTable")
					Exit Function
				End If
				
				If Trim(VB6.GetItemString(Cmb_Tag, Cmb_Tag.SelectedIndex)) = "" Or Trim(Cmb_Value.Text) = "" Then
					MsgBox("The tag and value can't be empty.", MsgBoxStyle.Information, "AutoXlsTable")
					Exit Function
				End If
				
				' Commas separate the fields of the formula, so a comma inside the tag or value
				' would add extra fields to it.
				If InStr(1, VB6.GetItemString(Cmb_Tag, Cmb_Tag.SelectedIndex), ",", CompareMethod.Text) Then
					MsgBox("Invalid characters in tag. The following characters are not valid in tags:<>/\:?*|,=;.'", MsgBoxStyle.Exclamation, "AutoXlsTable")
					Exit Function
				End If
				
				If InStr(1, Cmb_Value.Text, ",", CompareMethod.Text) Then
					MsgBox("Invalid characters in value. The following characters are not valid in values:<>/\:?*|,=;.'", MsgBoxStyle.Exclamation, "AutoXlsTable")
					Exit Function
				End If
			End If
			
			If Chk_AttrCal.CheckState = CheckState.Checked Then
				' Example: block DOOR, layer A-WALL, tag TYPE and value D1 give ATTFUNCFIX
				' followed by "DOOR,A-WALL,TYPE,D1)".
				BlockCal = ATTFUNCFIX & Trim(Cmb_Block.SelectedItem.ToString) & "," & Trim(VB6.GetItemString(Cmb_Func, Cmb_Func.SelectedIndex)) & "," & Trim(VB6.GetItemString(Cmb_Tag, Cmb_Tag.SelectedIndex)) & "," & Trim(Cmb_Value.Text) & ")"
			Else
				' Without the attribute filter only block and layer are written, for example
				' "DOOR,A-WALL)" after BLOCKFUNCFIX.
				BlockCal = BLOCKFUNCFIX & Trim(Cmb_Block.SelectedItem.ToString) & "," & Trim(VB6.GetItemString(Cmb_Func, Cmb_Func.SelectedIndex)) & ")"
			End If
		End If
		
		' This exit keeps a finished result away from the label; on an error the function returns
		' whatever had been assigned, normally Nothing.
		Exit Function
		
Err_Handle: 
		
	End Function
	
	''' <summary>
	''' Builds AREAFUNCFIX followed by entity, layer and factor and a closing bracket; entity Hatch,
	''' layer Floor and factor " 0.5 " give "Hatch,Floor,0.5)" after the prefix.
	''' </summary>
	Private Function AreaCal() As String
		On Error GoTo Err_Handle
		
		If Opt_Area.Checked Then
			If Cmb_AEntity.SelectedIndex = -1 Or Cmb_ALayer.SelectedIndex = -1 Then
				MsgBox("The entity and layer can't be empty.", MsgBoxStyle.Information, "AutoXlsTable")
				Exit Function
			End If
			
			' IsNumeric accepts text such as "2", "0.5" or "1E-3"; the factor is then written as
			' typed, only trimmed, not converted to a number.
			If Not IsNumeric(Txt_AFactor.Text) Then
				MsgBox("The factor must be a number.", MsgBoxStyle.Information, "AutoXlsTable")
				Exit Function
			End If
			
			If Trim(VB6.GetItemString(Cmb_AEntity, Cmb_AEntity.SelectedIndex)) = "" Then
				MsgBox("The entity and layer can't be empty.", MsgBoxStyle.Information, "AutoXlsTable")
				Exit Function
			End If
			
			AreaCal = AREAFUNCFIX & Trim(VB6.GetItemString(Cmb_AEntity, Cmb_AEntity.SelectedIndex)) & "," & Trim(VB6.GetItemString(Cmb_ALayer, Cmb_ALayer.SelectedIndex)) & "," & Trim(Txt_AFactor.Text) & ")"
		End If
		
Err_Handle: 
		
	End Function
	
	''' <summary>
	''' Length counterpart of AreaCal with the same field order, using LENGTHFUNCFIX; here the
	''' entity text is checked before the factor.
	''' </summary>
	Private Function LengthCal() As String
		On Error GoTo Err_Handle
		
		If Opt_Length.Checked Then
			If Cmb_LEntity.SelectedIndex = -1 Or Cmb_LLayer.SelectedIndex = -1 Then
				MsgBox("The entity and layer can't be empty.", MsgBoxStyle.Information, "AutoXlsTable")
				Exit Function
			End If
			
			If Trim(VB6.GetItemString(Cmb_LEntity, Cmb_LEntity.SelectedIndex)) = "" Then
				MsgBox("The entity and layer can't be empty.", MsgBoxStyle.Information, "AutoXlsTable")
				Exit Function
			End If
			
			If Not IsNumeric(Txt_LFactor.Text) Then
				MsgBox("The factor must be a number.", MsgBoxStyle.Information, "AutoXlsTable")
				Exit Function
			End If
			
			LengthCal = LENGTHFUNCFIX & Trim(VB6.GetItemString(Cmb_LEntity, Cmb_LEntity.SelectedIndex)) & "," & Trim(VB6.GetItemString(Cmb_LLayer, Cmb_LLayer.SelectedIndex)) & "," & Trim(Txt_LFactor.Text) & ")"
		End If
		
Err_Handle: 
		
	End Function
	
	
	''' <summary>
	''' Chooses the field group by the comment's leading prefix, compared case-insensitively, and
	''' the first matching prefix wins. A cell without a comment raises an error on reading its
	''' text, which jumps to the silent label and leaves Load's defaults in place.
	''' </summary>
	Private Sub LoadFormulaInfo()
		On Error GoTo Err_Handle
		
		Dim Formula As String
		Dim BlkName As String
		Dim BlkLayerName As String
		Dim TagName As String
		Dim ValueStr As String
		Dim LayerName As String
		Dim EntityName As String
		Dim Factor As String
		
		With oXL.XlsApp.ActiveCell
			Formula = .Comment.Text
		End With
		
		If StrComp(VB.Left(Formula, Len(ATTFUNCFIX)), ATTFUNCFIX, CompareMethod.Text) = 0 Then
			
			' Fields change only when the parse succeeds; the tag list gets just the parsed tag so
			' the combo can show it before it is ever dropped down.
			If AttFormulaParse(Formula, BlkName, BlkLayerName, TagName, ValueStr) Then
				
				Cmb_Tag.Enabled = True
				Cmb_Tag.BackColor = System.Drawing.SystemColors.Window
				Cmb_Value.Enabled = True
				Cmb_Value.BackColor = System.Drawing.SystemColors.Window
				
				Cmb_Block.Text = BlkName
				Cmb_Func.Text = BlkLayerName
				Cmb_Tag.Items.Clear()
				Cmb_Tag.Items.Add(TagName)
				Cmb_Tag.Text = TagName
				Cmb_Value.Text = ValueStr
				Chk_AttrCal.CheckState = CheckState.Checked
			End If
			
		ElseIf StrComp(VB.Left(Formula, Len(BLOCKFUNCFIX)), BLOCKFUNCFIX, CompareMethod.Text) = 0 Then
			
			' The block parse result is not tested, and the block option is already checked by
			' Load, so only the two texts are set.
			Call BlockFormulaParse(Formula, BlkName, BlkLayerName)
			
			Cmb_Block.Text = BlkName
			Cmb_Func.Text = BlkLayerName
			
		ElseIf StrComp(VB.Left(Formula, Len(AREAFUNCFIX)), AREAFUNCFIX, CompareMethod.Text) = 0 Then
			
			If AreaFormulaParse(Formula, EntityName, LayerName, Factor) Then
				
				' Checking Opt_Area runs its handler, which enables the area fields before they
				' are filled.
				Opt_Area.Checked = True
				
				Cmb_AEntity.Text = EntityName
				Cmb_ALayer.Text = LayerName
				Txt_AFactor.Text = Factor
			End If
			
		ElseIf StrComp(VB.Left(Formula, Len(LENGTHFUNCFIX)), LENGTHFUNCFIX, CompareMethod.Text) = 0 Then
			
			If LengthFormulaParse(Formula, EntityName, LayerName, Factor) Then
				
				Opt_Length.Checked = True
				
				Cmb_LEntity.Text = EntityName
				Cmb_LLayer.Text = LayerName
				Txt_LFactor.Text = Factor
			End If
			
		End If
		
Err_Handle: 
		
	End Sub
	
	''' <summary>
	''' Keeps the formula of the checked kind as the active cell's comment. A Cal function that
	''' finds a field missing shows its message and returns Nothing, and the dialog stays open.
	''' </summary>
	Private Sub Cmd_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		On Error GoTo Err_Handle
		
		Dim Formula As String
		Dim XlsCell As Excel.Range
		
		If Opt_Block.Checked Then Formula = BlockCal()
		If Opt_Area.Checked Then Formula = AreaCal()
		If Opt_Length.Checked Then Formula = LengthCal()
		' An empty result means a check failed and its message was already shown, so the dialog
		' stays open for correction.
		If Formula = "" Then Exit Sub
		
		XlsCell = oXL.XlsApp.ActiveCell
		' An existing comment is removed only after the user confirms, because Excel's AddComment
		' raises an error on a cell that already has a comment.
		If Not XlsCell.Comment Is Nothing Then
			If MsgBox("There has been a function.Do you want to replace it?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "AutoXlsTable") <> MsgBoxResult.Yes Then Exit Sub
			XlsCell.Comment.Delete()
		End If
		XlsCell.AddComment(Formula)
		
		' Hiding keeps this instance and its selections for the next time it is shown.
		Me.Hide()
		Exit Sub
		
Err_Handle: 
		' The Cal functions swallow their own errors, so this message covers failures of the Excel
		' calls on the active cell.
		MsgBox("InsertFunction Failed! Perhaps there has been a function or the function is error.", MsgBoxStyle.Critical, "AutoXlsTable")
	End Sub
	
	''' <summary>
	''' Cancel hides the form and leaves the cell's comment untouched.
	''' </summary>
	Private Sub Cmd_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Me.Hide()
	End Sub
	
	Private Sub Frm_InsertFunc_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
		
		' Closing by the user is cancelled and the form only hidden, so the same instance is shown
		' again with its last selections. Load does not run again for a hidden form, so the lists
		' and the pre-fill from the cell comment are not refreshed.
		If e.CloseReason = CloseReason.UserClosing Then
			e.Cancel = True
			Me.Hide()
		End If
		
	End Sub
End Class
End Namespace
