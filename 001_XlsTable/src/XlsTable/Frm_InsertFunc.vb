' Builds a calculation string for a spreadsheet cell: a block count, an attribute count, an area
' or a length. Its combo boxes are filled from the global arrays LayerArray, BlkTagArray,
' AreaEntsArray and LengthEntsArray. Three option buttons choose which group of controls is
' enabled, and the attribute check box switches the tag and value combos within the block group.
' On load, the active cell's comment is parsed back into the controls if it starts with one of the
' four function names. BlockCal, AreaCal and LengthCal each return a string only when their own
' option is selected and the input passes validation.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Office.Interop

Namespace XlsTable
Partial Friend Class Frm_InsertFunc
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Only the tag and value combos follow this check box. Throughout the form, &amp;H80000005 is
	''' the back colour for enabled controls and &amp;H8000000F for disabled ones.
	''' </summary>
	Private Sub Chk_AttrCal_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Chk_AttrCal.CheckStateChanged

		' The handler label sits on the normal path too, so any error here just ends the handler
		' silently.
		On Error GoTo ErrHandler
		If (Chk_AttrCal.CheckState = System.Windows.Forms.CheckState.Checked) Then
			Cmb_Tag.Enabled = True
			Cmb_Tag.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
			Cmb_Value.Enabled = True
			Cmb_Value.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
		Else
			Cmb_Tag.Enabled = False
			Cmb_Tag.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
			Cmb_Value.Enabled = False
			Cmb_Value.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
		End If

ErrHandler: 
		Exit Sub

	End Sub

	' Get all tags of current selected block.
	Private Sub Cmb_Tag_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmb_Tag.DropDown

		On Error GoTo ErrHandler
		Dim lLoop As Short
		' i is an Object because it is used after the loop: when no block matches, it ends at
		' UBound + 1, which the test below detects.
		Dim i As Object
		Cmb_Tag.Items.Clear()
		' The arrays are used from index 1, so an upper bound below 1 means there are no blocks.
		' The list stays cleared in that case.
		If UBound(BlkTagArray) < 1 Or Cmb_Block.Text = "" Then Exit Sub

		' For all block in the array.
		For i = 1 To UBound(BlkTagArray)
			' Find the matched block name.
			If Trim(BlkTagArray(i).BlockName) = Trim(Cmb_Block.Text) Then Exit For
		Next 

		' No block matched. For example, with three blocks and no match, i is 4, which is greater
		' than 3.
		If i > UBound(BlkTagArray) Then Exit Sub
		If UBound(BlkTagArray(i).TagArray) < 1 Then Exit Sub
		' Add tag to Cmb_Tag.
		For lLoop = 1 To UBound(BlkTagArray(i).TagArray)
			' The list is rebuilt on every drop-down, so it always reflects the block chosen at
			' that moment.
			Cmb_Tag.Items.Add(CStr(BlkTagArray(i).TagArray(lLoop)))
		Next 

ErrHandler: 
		' This label is also reached after a normal run. There Err.Number is 0, so only real
		' errors show their description.
		If Err.Number <> 0 Then MsgBox(Err.Description)
		Err.Clear()
		Exit Sub

	End Sub

	' Get all values from the dataset.
	Private Sub Cmb_Value_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmb_Value.DropDown

		On Error GoTo ErrHandler
		Dim lLoop As Short
		Dim bQueryRet As Boolean
		Cmb_Value.Items.Clear()

		' A value list needs both a block and a tag. Otherwise the combo is left empty.
		If Cmb_Block.Text = "" Or Cmb_Tag.Text = "" Then Exit Sub
		' The block and the tag are written on two lines of the message form's Txt_Function before
		' QueryResult is called. The results are then read from that form's List_Result.
		m_Frm_Msg.Txt_Function.Text = Cmb_Block.Text & vbLf & Cmb_Tag.Text
		bQueryRet = QueryResult(1224, 0)
		If bQueryRet = True Then
			Dim strQueryData As String
			For lLoop = 0 To m_Frm_Msg.List_Result.Items.Count - 1
				strQueryData = VB6.GetItemString(m_Frm_Msg.List_Result, lLoop)
				' Blank result rows are skipped, so the value list has only non-empty entries.
				If strQueryData <> "" Then
					Cmb_Value.Items.Add(strQueryData)
				End If
			Next lLoop
		End If
		
ErrHandler: 
		If Err.Number <> 0 Then
		' Any error in the query or in reading its results gives this one general message.
		MsgBox("Querying data fails.",MsgBoxStyle.Critical,"AutoXlsTable")
		End If
		Err.Clear()
		Exit Sub

	End Sub

	' Initial form.
	Private Sub Frm_InsertFunc_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		On Error GoTo ErrHandler
		Dim lLoop As Short

		' Set initial state.
		Chk_AttrCal.CheckState = System.Windows.Forms.CheckState.Unchecked
		Cmb_Tag.Enabled = False
		Cmb_Tag.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
		Cmb_Value.Enabled = False
		Cmb_Value.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
		' If this changes the option's value, Opt_Block_CheckedChanged runs and sets the enabled
		' state of every group.
		Opt_Block.Checked = True

		' Load all layer name to the related combo box.
		For lLoop = 1 To UBound(LayerArray)
			' One layer list feeds three combos: the block layer, the area layer and the length
			' layer.
			Cmb_Func.Items.Add(LayerArray(lLoop))
			Cmb_ALayer.Items.Add(LayerArray(lLoop))
			Cmb_LLayer.Items.Add(LayerArray(lLoop))
		Next 

		' Load all block name to Cmb_Block.
		For lLoop = 1 To UBound(BlkTagArray)
			' Cmb_Block is filled with AddItem at zero-based position lLoop - 1, so its order
			' matches the array order. Later code reads it through ListIndex and List.
			Cmb_Block.AddItem(BlkTagArray(lLoop).BlockName, lLoop - 1)
		Next 

		' Load the area entity settings
		For lLoop = 1 To UBound(AreaEntsArray)
			Cmb_AEntity.Items.Add(AreaEntsArray(lLoop))
		Next 

		' Load the length entity settings
		For lLoop = 1 To UBound(LengthEntsArray)
			Cmb_LEntity.Items.Add(LengthEntsArray(lLoop))
		Next 

		' Load the information of formula to control
		LoadFormulaInfo()
	
ErrHandler: 
		' An error anywhere above ends loading here, so any lists not yet filled stay empty.
		Exit Sub

	End Sub

	Private Sub Opt_Area_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_Area.CheckedChanged
		' CheckedChanged fires both when the option is selected and when it is cleared. Only the
		' newly selected option changes the controls.
		If eventSender.Checked Then
			If Opt_Area.Checked = True Then
				Cmb_Block.Enabled = False
				Cmb_Block.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Cmb_Func.Enabled = False
				Cmb_Func.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Chk_AttrCal.Enabled = False
				Cmb_Tag.Enabled = False
				Cmb_Tag.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Cmb_Value.Enabled = False
				Cmb_Value.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				' Only the area entity, area layer and area factor stay enabled. Every control of
				' the block and length groups is disabled.
				Cmb_AEntity.Enabled = True
				Cmb_AEntity.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
				Cmb_ALayer.Enabled = True
				Cmb_ALayer.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
				Cmb_LEntity.Enabled = False
				Cmb_LEntity.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Cmb_LLayer.Enabled = False
				Cmb_LLayer.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Txt_AFactor.Enabled = True
				Txt_AFactor.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
				Txt_LFactor.Enabled = False
				Txt_LFactor.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
			End If
		End If
	End Sub

	Private Sub Opt_Block_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_Block.CheckedChanged
		If eventSender.Checked Then
			If Opt_Block.Checked = True Then
				Cmb_Block.Enabled = True
				Cmb_Block.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
				Cmb_Func.Enabled = True
				Cmb_Func.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
				Chk_AttrCal.Enabled = True
				' Set the status of controls in tag group.
				If (Chk_AttrCal.CheckState = System.Windows.Forms.CheckState.Checked) Then
					Cmb_Tag.Enabled = True
					Cmb_Tag.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
					Cmb_Value.Enabled = True
					Cmb_Value.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
				Else
					Cmb_Tag.Enabled = False
					Cmb_Tag.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
					Cmb_Value.Enabled = False
					Cmb_Value.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				End If
				Cmb_AEntity.Enabled = False
				Cmb_AEntity.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Cmb_ALayer.Enabled = False
				Cmb_ALayer.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Cmb_LEntity.Enabled = False
				Cmb_LEntity.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Cmb_LLayer.Enabled = False
				Cmb_LLayer.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Txt_AFactor.Enabled = False
				Txt_AFactor.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Txt_LFactor.Enabled = False
				Txt_LFactor.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
			End If
		End If
	End Sub

	Private Sub Opt_Length_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_Length.CheckedChanged
		If eventSender.Checked Then
			If Opt_Length.Checked = True Then
				Cmb_Block.Enabled = False
				Cmb_Block.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Cmb_Func.Enabled = False
				Cmb_Func.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Chk_AttrCal.Enabled = False
				Cmb_Tag.Enabled = False
				Cmb_Tag.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Cmb_Value.Enabled = False
				Cmb_Value.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Cmb_AEntity.Enabled = False
				Cmb_AEntity.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Cmb_ALayer.Enabled = False
				Cmb_ALayer.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				' This mirrors the area option: only the length entity, length layer and length
				' factor are enabled.
				Cmb_LEntity.Enabled = True
				Cmb_LEntity.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
				Cmb_LLayer.Enabled = True
				Cmb_LLayer.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
				Txt_AFactor.Enabled = False
				Txt_AFactor.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
				Txt_LFactor.Enabled = True
				Txt_LFactor.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
			End If
		End If
	End Sub

	' Calculation string of block data.
	Private Function BlockCal() As String

		' The function returns Nothing when Opt_Block is not selected or a check fails. A failed
		' check shows its message first.
		On Error GoTo ErrHandler
		Dim strFunc As String 'Temp string to save calculation string.

		' Block count
		If Opt_Block.Checked = True Then
			' Check the input.
			If Cmb_Block.ListIndex = -1 Then
				MsgBox("Please select function.",MsgBoxStyle.Information,"AutoXlsTable")
				GoTo ErrHandler
			ElseIf Trim(Cmb_Block.List(Cmb_Block.ListIndex, 0)) = "" Then 
				MsgBox("Please select function.",MsgBoxStyle.Information,"AutoXlsTable")
				GoTo ErrHandler
			ElseIf Cmb_Func.SelectedIndex = -1 Then 
				' Cmb_Func is filled from LayerArray, so this check is about the layer.
				MsgBox("The layer can't be empty.",MsgBoxStyle.Information,"AutoXlsTable")
				GoTo ErrHandler
			End If

			' If current function is attribute calculate, verify the tag.
			If (Chk_AttrCal.CheckState = System.Windows.Forms.CheckState.Checked) Then
				If Cmb_Tag.SelectedIndex = -1 Then
					MsgBox("The tag can't be empty.",MsgBoxStyle.Information,"AutoXlsTable")
					GoTo ErrHandler
				ElseIf (Trim(VB6.GetItemString(Cmb_Tag, Cmb_Tag.SelectedIndex)) = "") Or (Trim(Cmb_Value.Text) = "") Then 
					MsgBox("The tag and value can't be empty.",MsgBoxStyle.Information,"AutoXlsTable")
					GoTo ErrHandler
				End If
				' The arguments of the built string are joined by commas. A comma inside the tag
				' or value would therefore add an extra field. InStr returns a position, and any
				' non-zero position counts as True.
				If InStr(1, VB6.GetItemString(Cmb_Tag, Cmb_Tag.SelectedIndex), ",", CompareMethod.Text) Then
					MsgBox("Invalid characters in tag. The following characters are not valid in tags:<>/\:?*|,=;.'",MsgBoxStyle.Exclamation,"AutoXlsTable")
					GoTo ErrHandler
				End If
				
				If InStr(1, Cmb_Value.Text, ",", CompareMethod.Text) Then
					MsgBox("Invalid characters in value. The following characters are not valid in values:<>/\:?*|,=;.'",MsgBoxStyle.Exclamation,"AutoXlsTable")
					GoTo ErrHandler
				End If
			End If

			' Make calculation string.
			If Chk_AttrCal.CheckState = System.Windows.Forms.CheckState.Checked Then
				' Example: block DOOR, layer L1, tag TYPE and value D1 give
				' "AttCount(DOOR,L1,TYPE,D1)".
				strFunc = "AttCount(" & Trim(Cmb_Block.List(Cmb_Block.ListIndex, 0)) & "," & Trim(VB6.GetItemString(Cmb_Func, Cmb_Func.SelectedIndex)) & "," & Trim(VB6.GetItemString(Cmb_Tag, Cmb_Tag.SelectedIndex)) & "," & Trim(Cmb_Value.Text) & ")"
			Else
				' Example: block DOOR on layer L1 gives "BlockCount(DOOR,L1)".
				strFunc = "BlockCount(" & Trim(Cmb_Block.List(Cmb_Block.ListIndex, 0)) & "," & Trim(VB6.GetItemString(Cmb_Func, Cmb_Func.SelectedIndex)) & ")"
			End If
			BlockCal = strFunc
		End If
		Exit Function

ErrHandler: 
	End Function

	' Calculation string of auto cad area.
	Private Function AreaCal() As String

		On Error GoTo ErrHandler
		' The function returns Nothing unless the area option is selected.
		If Not Opt_Area.Checked Then GoTo ErrHandler
		If Cmb_AEntity.SelectedIndex = -1 Or Cmb_ALayer.SelectedIndex = -1 Then
			MsgBox("The entity and layer can't be empty.",MsgBoxStyle.Information,"AutoXlsTable")
			GoTo ErrHandler
		End If
		' The factor is trimmed but otherwise written as typed. For example, entity E1, layer L1
		' and factor 0.5 give "Area(E1,L1,0.5)".
		If Not IsNumeric(Txt_AFactor.Text) Then
			MsgBox("The factor must be a number.",MsgBoxStyle.Information,"AutoXlsTable")
			GoTo ErrHandler
		End If
	
		' This checks the entity text itself, after the selection check, so an entity name made
		' only of blanks is refused.
		If Trim(VB6.GetItemString(Cmb_AEntity, Cmb_AEntity.SelectedIndex)) = "" Then
			MsgBox("The entity and layer can't be empty.",MsgBoxStyle.Information,"AutoXlsTable")
			GoTo ErrHandler
		Else
			AreaCal = "Area(" & Trim(VB6.GetItemString(Cmb_AEntity, Cmb_AEntity.SelectedIndex)) & "," & Trim(VB6.GetItemString(Cmb_ALayer, Cmb_ALayer.SelectedIndex)) & "," & Trim(Txt_AFactor.Text) & ")"
		End If
	
ErrHandler: 
		Exit Function

	End Function

	' Calculation string of auto cad length.
	Private Function LengthCal() As String

		On Error GoTo ErrHandler
		' Like AreaCal, this returns Nothing unless its own option is selected.
		If Not Opt_Length.Checked Then GoTo ErrHandler
		If Cmb_LEntity.SelectedIndex = -1 Or Cmb_LLayer.SelectedIndex = -1 Then
			MsgBox("The entity and layer can't be empty.",MsgBoxStyle.Information,"AutoXlsTable")
			GoTo ErrHandler
		End If
	
		If Trim(VB6.GetItemString(Cmb_LEntity, Cmb_LEntity.SelectedIndex)) = "" Then
			MsgBox("The entity and layer can't be empty.",MsgBoxStyle.Information,"AutoXlsTable")
			GoTo ErrHandler
		Else
			' Here the factor is checked after the entity text, the reverse of AreaCal. Example:
			' entity E1, layer L1 and factor 2 give "Length(E1,L1,2)".
			If Not IsNumeric(Txt_LFactor.Text) Then
				MsgBox("The factor must be a number.",MsgBoxStyle.Information,"AutoXlsTable")
				GoTo ErrHandler
			End If
			
			LengthCal = "Length(" & Trim(VB6.GetItemString(Cmb_LEntity, Cmb_LEntity.SelectedIndex)) & "," & Trim(VB6.GetItemString(Cmb_LLayer, Cmb_LLayer.SelectedIndex)) & "," & Trim(Txt_LFactor.Text) & ")"
		End If
	
ErrHandler: 
		Exit Function

	End Function

	Private Sub LoadFormulaInfo()
		On Error GoTo ErrHandler

		' VB.NET applies As String to every name in this list, so all eight variables are strings.
		Dim sBlock, sFunction, sTag, sValue, sLayer, sEName, sFactor, sFormula As String
		
		' Get the formula from current cell.
		Dim oCmt As Excel.Range
		oCmt = oXL.XlsApp.ActiveCell
		' The formula is read from the cell's comment, not its contents. If the cell has no
		' comment, Comment is Nothing, and the error sends control to the handler, so the form
		' keeps its defaults.
		sFormula = oCmt.Comment.Text
		oCmt = Nothing
		
		' The prefixes are compared without regard to case. The first one that matches decides
		' which parser and which controls are used.
		If StrComp(VB.Left(sFormula, Len("AttCount(")), "AttCount(", vbTextCompare) = 0 Then
			' Insert block count function.
			If AttFormulaParse(sFormula, sBlock, sFunction, sTag, sValue) = True Then
				Cmb_Tag.Enabled = True
				Cmb_Tag.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
				Cmb_Value.Enabled = True
				Cmb_Value.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)

				Cmb_Block.Text = sBlock
				Cmb_Func.Text = sFunction
				Cmb_Tag.Items.Clear()
				' Only the parsed tag is put in the list so that setting Text selects it. The full
				' tag list is rebuilt on the next drop-down.
				Cmb_Tag.Items.Add(sTag)
				Cmb_Tag.Text = sTag
				Cmb_Value.Text = sValue
				' Checking the box also fires Chk_AttrCal_CheckStateChanged, which keeps the tag
				' and value combos enabled.
				Chk_AttrCal.CheckState = System.Windows.Forms.CheckState.Checked
			End If
		ElseIf StrComp(VB.Left(sFormula, Len("BlockCount(")), "BlockCount(", vbTextCompare) = 0 Then 
			' Insert block count function.
			BlockFormulaParse(sFormula, sBlock, sFunction)
			Cmb_Block.Text = sBlock
			Cmb_Func.Text = sFunction
		ElseIf StrComp(VB.Left(sFormula, Len("Area(")), "Area(", vbTextCompare) = 0 Then 
			' Insert area function.
			If AreaFormulaParse(sFormula, sEName, sLayer, sFactor) = True Then
				' Selecting the option first runs its handler, which enables the area controls
				' before their values are filled in.
				Opt_Area.Checked = True
				Cmb_AEntity.Text = sEName
				Cmb_ALayer.Text = sLayer
				Txt_AFactor.Text = sFactor
			End If
		ElseIf StrComp(VB.Left(sFormula, Len("Length(")), "Length(", vbTextCompare) = 0 Then 
			' Insert length function.
			If LengthFormulaParse(sFormula, sEName, sLayer, sFactor) = True Then
				' The length option is selected before its fields are filled, for the same reason
				' as the area case.
				Opt_Length.Checked = True
				Cmb_LEntity.Text = sEName
				Cmb_LLayer.Text = sLayer
				Txt_LFactor.Text = sFactor
			End If
		End If
ErrHandler:
		Exit Sub
	End Sub
	Private Sub Frm_InsertFunc_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

		' Closing by the user only hides the form, so the same instance and its selections survive
		' until it is shown again.
		If e.CloseReason = CloseReason.UserClosing Then
			' Other close reasons, such as the application shutting down, are not cancelled.
			e.Cancel = True
			Me.Hide()
		End If

	End Sub
End Class
End Namespace
