Imports XlsTable
Imports XlsTable15
Imports XL = Microsoft.Office.Interop.Excel

''' <summary>
''' Builds the add-in's forms directly, with no Session, so these tests check only what a form does
''' on its own; each body runs through Ui.Run because the add-in keeps its forms in module fields
''' and every window must live on the one STA thread.
''' </summary>
Public Class FormsTests

    <Fact>
    Public Sub EachFormOpens()
        Ui.Run(Sub()
                   ' Each form is shown and then disposed before the next one is made, so no
                   ' window is left open on the shared thread for later tests.
                   For Each f As Form In New Form() {New Frm_InsertFunc, New Frm_Setup_All, New Frm_Setup, New Frm_WidthAndHeight, New Frm_Color, New Frm_Font, New Frm_Msg, New Frm_Prog}
                       f.Show()
                       ' Pumps the queued messages so the Show takes effect before Visible is
                       ' read; the form's Name goes into the assert message, so a failure names
                       ' the form that did not open.
                       Application.DoEvents()
                       Assert.True(f.Visible, f.Name)
                       f.Dispose()
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub ExcelWidthConvertsToCadWidth()
        Ui.Run(Sub()
                   Dim f As New Frm_WidthAndHeight
                   f.Txt_ExcelWidth.Text = "4.25"
                   ' Focus never moves in the test, so Control.OnLeave is called through
                   ' reflection to raise Leave; the CAD width is filled in only after it runs,
                   ' which is how the test shows the conversion hangs on leaving the Excel box.
                   GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.Txt_ExcelWidth, {EventArgs.Empty})
                   Assert.Equal("29.25", f.Txt_CADWidth.Text)
                   f.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub ColourPickerOpenedOnTextThatIsNoColourKeepsIt()
        Ui.Run(Sub()
                   Dim f As New Frm_Color
                   f.Txt_ColorIndex.Text = "abc"
                   f.Show()
                   ' The preview colour is read after Show, so it is whatever the form sets up for
                   ' the text "abc" before activation.
                   Dim preview As Drawing.Color = f.Pict_Color.BackColor
                   ' Mono raises no Activated for a shown form, so the test raises it.
                   GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
                   ' The Activated handler must leave the preview as it was when the text is no
                   ' colour index; Cancel must then leave the text box untouched.
                   Assert.Equal(preview, f.Pict_Color.BackColor)
                   f.Cmd_Cancel.PerformClick()
                   Assert.Equal("abc", f.Txt_ColorIndex.Text)
                   f.Dispose()
               End Sub)
    End Sub

End Class

''' <summary>
''' Each test opens a Session, which connects the add-in to a fresh workbook and a five-line
''' drawing, then drives the add-in through Session.Click. The steps given to Click answer the modal
''' dialogs in the order they appear, and Click fails the test if any step is left over.
''' </summary>
Public Class ConnectTests

    <Fact>
    Public Sub ConnectionAddsBarAndMenuAndReadsTheSetup()
        Ui.Run(Sub()
                   Dim captions As String() = {"Insert function", "Finish", "Finish selection", "Delete function", "Setup", "Tools", "Font"}
                   Dim app As XL.Application
                   ' HasCellBorders is set to "0" before connecting; bHasText has no entry, so its
                   ' value comes from the add-in's own default.
                   Using s As New Session(New Dictionary(Of String, String) From {{"HasCellBorders", "0"}})
                       app = s.App
                       ' The add-in's module field must hold the registry key the session gave the
                       ' CAD side.
                       Assert.Equal(s.SetupKey, InstallRegPathSetupKey)
                       Assert.False(bHasBorder)
                       Assert.True(bHasText)
                       Dim bar As New List(Of String)
                       For Each c As Microsoft.Office.Core.CommandBarControl In app.CommandBars("AutoXlsTable").Controls
                           bar.Add(c.Caption)
                       Next
                       Assert.Equal(captions, bar)
                       ' The add-in's menu is the first control of the worksheet menu bar, and it
                       ' must carry seven items like the tool bar.
                       Dim menu As Microsoft.Office.Core.CommandBarPopup = app.CommandBars("Worksheet Menu Bar").Controls(1)
                       Assert.Equal(7, menu.Controls.Count)
                   End Using
                   ' Disposing the session calls OnDisconnection; after that only one command bar
                   ' is left and the menu bar has no controls, so disconnecting must remove what
                   ' connecting added.
                   Assert.Equal(1, app.CommandBars.Count)
                   Assert.Equal(0, app.CommandBars("Worksheet Menu Bar").Controls.Count)
               End Sub)
    End Sub

    <Theory>
    <InlineData("Block", "BlockCount(DOOR,A-DOOR)")>
    <InlineData("Att", "AttCount(DOOR,A-DOOR,WIDTH,800)")>
    <InlineData("Area", "Area(Polyline,A-ROOM,0.5)")>
    <InlineData("Length", "Length(Line,*All*,1)")>
    Public Sub InsertFunctionKeepsTheFormulaOfEachKind(ByVal Kind As String, ByVal Formula As String)
        Ui.Run(Sub()
                   Using s As New Session()
                       s.Sheet.Range("B2").Select()
                       Dim values As New List(Of String)
                       ' One step answers Frm_InsertFunc; the formula is read back as the comment
                       ' text of B2, the selected cell.
                       Dim unexpected = s.Click("Insert function", Sub(f)
                                                                       Dim d As Frm_InsertFunc = f
                                                                       Select Case Kind
                                                                           Case "Block", "Att"
                                                                               d.Cmb_Block.SelectedItem = "DOOR"
                                                                               d.Cmb_Func.SelectedItem = "A-DOOR"
                                                                               If Kind = "Att" Then
                                                                                   d.Chk_AttrCal.CheckState = CheckState.Checked
                                                                                   ' The tag list is filled by hand here, and
                                                                                   ' OnDropDown is then called through reflection so
                                                                                   ' the form fills the value list for the chosen tag
                                                                                   ' from the drawing.
                                                                                   d.Cmb_Tag.Items.Add("WIDTH")
                                                                                   d.Cmb_Tag.SelectedIndex = 0
                                                                                   GetType(ComboBox).GetMethod("OnDropDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d.Cmb_Value, {EventArgs.Empty})
                                                                                   For Each v As Object In d.Cmb_Value.Items
                                                                                       values.Add(v)
                                                                                   Next
                                                                                   ' The values seen must be 900 then 800, the WIDTH of
                                                                                   ' the two DOOR blocks in the order they appear in
                                                                                   ' Session.Drawing.
                                                                                   d.Cmb_Value.Text = "800"
                                                                               End If
                                                                           Case "Area"
                                                                               d.Opt_Area.Checked = True
                                                                               d.Cmb_AEntity.SelectedItem = "Polyline"
                                                                               d.Cmb_ALayer.SelectedItem = "A-ROOM"
                                                                               d.Txt_AFactor.Text = "0.5"
                                                                           ' No factor is typed for Length, so the expected
                                                                           ' formula "Length(Line,*All*,1)" shows that the
                                                                           ' form's starting factor ends up as 1.
                                                                           Case "Length"
                                                                               d.Opt_Length.Checked = True
                                                                               d.Cmb_LEntity.SelectedItem = "Line"
                                                                               d.Cmb_LLayer.SelectedItem = "*All*"
                                                                           End Select
                                                                       d.Cmd_Ok.PerformClick()
                                                                   End Sub)
                       Assert.Empty(unexpected)
                       Assert.Equal(Formula, s.Sheet.Range("B2").Comment.Text())
                       If Kind = "Att" Then Assert.Equal({"900", "800"}, values)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub InsertFunctionRefusesAnEmptyBlock()
        Ui.Run(Sub()
                   Using s As New Session()
                       s.Sheet.Range("B2").Select()
                       Dim shown As String = Nothing
                       ' Three steps: Ok on the empty form opens a message box over it, the second
                       ' step answers that box, and once the box is gone the form is the topmost
                       ' new dialog again, so the third step cancels it.
                       s.Click("Insert function",
                               Sub(f) DirectCast(f, Frm_InsertFunc).Cmd_Ok.PerformClick(),
                               Sub(box)
                                   shown = MessageText(box)
                                   box.DialogResult = DialogResult.OK
                               End Sub,
                               Sub(f) DirectCast(f, Frm_InsertFunc).Cmd_Cancel.PerformClick())
                       ' The refusal must leave B2 with no comment.
                       Assert.Equal(XlsTable_Addin_Prompt1, shown)
                       Assert.Null(s.Sheet.Range("B2").Comment)
                   End Using
               End Sub)
    End Sub

    <Theory>
    <InlineData("Block", "The layer can't be empty.")>
    <InlineData("Area", "The entity and layer can't be empty.")>
    <InlineData("Length", "The entity and layer can't be empty.")>
    Public Sub InsertFunctionRefusesAnEmptyLayer(ByVal Kind As String, ByVal Message As String)
        Ui.Run(Sub()
                   Using s As New Session()
                       s.Sheet.Range("B2").Select()
                       Dim shown As String = Nothing
                       ' Two steps only: Ok opens the message box while its click is still
                       ' running, the second step answers the box, and the Cancel click in the
                       ' same first step then closes the form before the timer can see it again.
                       s.Click("Insert function",
                               Sub(f)
                                   Dim d As Frm_InsertFunc = f
                                   Select Case Kind
                                       Case "Block"
                                           d.Cmb_Block.SelectedItem = "DOOR"
                                       Case "Area"
                                           d.Opt_Area.Checked = True
                                           d.Cmb_AEntity.SelectedItem = "Polyline"
                                       Case "Length"
                                           d.Opt_Length.Checked = True
                                           d.Cmb_LEntity.SelectedItem = "Line"
                                   End Select
                                   d.Cmd_Ok.PerformClick()
                                   d.Cmd_Cancel.PerformClick()
                               End Sub,
                               Sub(box)
                                   shown = MessageText(box)
                                   box.DialogResult = DialogResult.OK
                               End Sub)
                       ' A missing block leaves only the layer to complain about, while Area and
                       ' Length name both entity and layer, since the layer is never chosen.
                       Assert.Equal(Message, shown)
                       Assert.Null(s.Sheet.Range("B2").Comment)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub InsertFunctionKeepsTheOldFormulaWhenNotToReplace()
        Ui.Run(Sub()
                   Using s As New Session()
                       ' B2 already holds a formula, so Ok asks whether to replace it; answering
                       ' No must keep the old text, and the form comes back on top for the third
                       ' step to cancel.
                       s.Sheet.Range("B2").AddComment("Length(Line,A-WALL,1)")
                       s.Sheet.Range("B2").Select()
                       Dim asked As String = Nothing
                       s.Click("Insert function",
                               Sub(f)
                                   Dim d As Frm_InsertFunc = f
                                   d.Opt_Block.Checked = True
                                   d.Cmb_Block.SelectedItem = "WINDOW"
                                   d.Cmb_Func.SelectedItem = "A-GLAZ"
                                   d.Cmd_Ok.PerformClick()
                               End Sub,
                               Sub(box)
                                   asked = MessageText(box)
                                   box.DialogResult = DialogResult.No
                               End Sub,
                               Sub(f) DirectCast(f, Frm_InsertFunc).Cmd_Cancel.PerformClick())
                       Assert.Equal(XlsTable_Addin_Prompt4, asked)
                       Assert.Equal("Length(Line,A-WALL,1)", s.Sheet.Range("B2").Comment.Text())
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteFunctionRemovesOnlyFunctionComments()
        Ui.Run(Sub()
                   Using s As New Session()
                       ' A function comment is told from any other note by its text; the lowercase
                       ' "area(" in B2 is still removed, so the match does not depend on case.
                       s.Sheet.Range("A1").AddComment("BlockCount(DOOR,*All*)")
                       s.Sheet.Range("A2").AddComment("checked by J.")
                       s.Sheet.Range("B2").AddComment("area(Polyline,A-ROOM,1)")
                       s.Sheet.Range("A1:B2").Select()
                       ' Delete function opens no dialog, so Click gets no steps and must report
                       ' none unexpected.
                       Assert.Empty(s.Click("Delete function"))
                       Assert.Null(s.Sheet.Range("A1").Comment)
                       Assert.Null(s.Sheet.Range("B2").Comment)
                       Assert.Equal("checked by J.", s.Sheet.Range("A2").Comment.Text())
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub SetupIsSavedAndShownAgain()
        Ui.Run(Sub()
                   Using s As New Session()
                       ' Ok on the setup form must write its values under the session's registry
                       ' key and update the add-in's module field bHasBorder.
                       Assert.Empty(s.Click("Setup", Sub(f)
                                                         Dim d As Frm_Setup_All = f
                                                         d.Chk_Border.CheckState = CheckState.Unchecked
                                                         d.Txt_LayerLine.Text = "TABLE-LINES"
                                                         d.Cmd_Ok.PerformClick()
                                                     End Sub))
                       Assert.Equal("0", s.Setting("HasCellBorders"))
                       Assert.Equal("TABLE-LINES", s.Setting("LayerLine"))
                       Assert.False(bHasBorder)
                       Dim shownLayer As String = Nothing, shownBorder As CheckState
                       ' A new form is opened outside any command to check that it reads back from
                       ' the registry what was just saved.
                       Dim reopened As New Frm_Setup_All
                       reopened.Show()
                       shownLayer = reopened.Txt_LayerLine.Text
                       shownBorder = reopened.Chk_Border.CheckState
                       reopened.Dispose()
                       Assert.Equal("TABLE-LINES", shownLayer)
                       Assert.Equal(CheckState.Unchecked, shownBorder)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub SetupRefusesAColourIndexOutOfRangeAndSavesNothing()
        Ui.Run(Sub()
                   Using s As New Session()
                       Dim shown As String = Nothing
                       s.Click("Setup",
                               Sub(f)
                                   Dim d As Frm_Setup_All = f
                                   ' Choosing the CAD text colour makes the index box count; 300
                                   ' is refused with a message box answered by the second step,
                                   ' and the first step's Cancel then closes the form.
                                   d.Opt_TxtClrByAcad.Checked = True
                                   d.Txt_TxtClrIndex.Text = "300"
                                   d.Cmd_Ok.PerformClick()
                                   d.Cmd_Cancel.PerformClick()
                               End Sub,
                               Sub(box)
                                   shown = MessageText(box)
                                   box.DialogResult = DialogResult.OK
                               End Sub)
                       Assert.Equal("The color index of text is invalid.", shown)
                       ' Nothing may be written after the refusal, so TextClrIndex must still be
                       ' missing from the registry.
                       Assert.Null(s.Setting("TextClrIndex"))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ToolsSetsTheSelectionsSizeFromCadUnits()
        Ui.Run(Sub()
                   Using s As New Session()
                       s.Sheet.Range("A1:B2").Select()
                       ' With the CAD option set, 30 and 20 in CAD units must become a column
                       ' width of 4.37 and a row height of 20 for every cell of A1:B2.
                       Assert.Empty(s.Click("Tools", Sub(f)
                                                         Dim d As Frm_WidthAndHeight = f
                                                         d.Opt_CAD.Checked = True
                                                         d.Txt_CADWidth.Text = "30"
                                                         d.Txt_CADHeight.Text = "20"
                                                         d.Cmd_Ok.PerformClick()
                                                     End Sub))
                       Assert.Equal(4.37, CDbl(s.Sheet.Range("A1:B2").ColumnWidth), 6)
                       Assert.Equal(20.0, CDbl(s.Sheet.Range("A1:B2").RowHeight), 6)
                       ' C3, outside the selection, keeps 8.43, so the change stays within the
                       ' selection; SizeType "1" records that CAD units were chosen.
                       Assert.Equal(8.43, CDbl(s.Sheet.Range("C3").ColumnWidth), 6)
                       Assert.Equal("1", s.Setting("SizeType"))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub FontSetsTheSelectionsSize()
        Ui.Run(Sub()
                   Using s As New Session()
                       s.Sheet.Range("A1:A2").Select()
                       Assert.Empty(s.Click("Font", Sub(f)
                                                        Dim d As Frm_Font = f
                                                        d.Opt_ExcelFontSize.Checked = True
                                                        d.Cmb_ExcelFontSize.Text = "14"
                                                        d.Cmd_OK.PerformClick()
                                                    End Sub))
                       ' Only A1:A2 was selected, so A2 takes size 14 while B1 stays at 10.
                       Assert.Equal(14.0, CDbl(s.Sheet.Range("A2").Font.Size), 6)
                       Assert.Equal(10.0, CDbl(s.Sheet.Range("B1").Font.Size), 6)
                   End Using
               End Sub)
    End Sub

End Class
