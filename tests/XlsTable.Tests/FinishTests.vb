Imports XlsTable
Imports System.Linq
Imports XL = Microsoft.Office.Interop.Excel

Public Class FinishTests

    ''' <summary>Bold A1:B1 with a border round B1, a merged pair A3:B3, B2 empty with a function comment.</summary>
    Private Shared Sub Format(ByVal s As Session)
        ' Bold on A1 and B1 reaches the CAD side through each cell's font, so their table lines
        ' read "Arial 10 bold"; cells without it read just "Arial 10".
        s.Sheet.GetCell(1, 1).Font.Bold = True
        s.Sheet.GetCell(1, 2).Font.Bold = True
        ' Excel's XlBordersIndex values for the left, top, bottom and right edges. Setting all
        ' four on B1 makes CellLine on the CAD side append T, B, L and R, which gives "borders
        ' TBLR".
        For Each edge As Integer In {7, 8, 9, 10}
            s.Sheet.GetCell(1, 2).Border(edge).LineStyle = XL.XlLineStyle.xlContinuous
        Next
        s.Sheet.GetCell(3, 1).MergeArea = "A3:B3"
        s.Sheet.GetCell(3, 2).MergeArea = "A3:B3"
        ' The comment text travels in the cell's szComment field, which CellLine prints after " |
        ' function ". B2 itself stays empty, so its line also ends in " | blank".
        s.Sheet.Range("B2").AddComment("BlockCount(DOOR,*All*)")
        ' Marking the workbook saved keeps Finish from showing the save prompt that the selection
        ' and cancel tests answer.
        s.App.ActiveWorkbook.Saved = True
    End Sub

    <Fact>
    Public Sub FinishHandsTheUsedRangeToTheCadSide()
        Ui.Run(Sub()
                   Using s As New Session()
                       Format(s)
                       ' The text box's top left falls in B2, as its expected line "at $B$2 50x30"
                       ' shows. Because it has text, the CAD side reads one TransText after the
                       ' shapes and appends ""North"" and its font.
                       s.Sheet.Shapes.AddTextbox(1, 70, 20, 50, 30).TextFrame.Text = "North"
                       s.App.ActiveWorkbook.Saved = True
                       s.Sheet.Range("B2").Select()
                       Assert.Empty(s.Click("Finish"))
                       ' EndsWith skips the workbook path that ReadTable puts first. The used
                       ' range A1:B3 is 3 rows by 2 columns, so there are 6 cells, and the header
                       ' omits ", selection" because the whole range was sent.
                       Assert.EndsWith("[" & s.Sheet.Name & "] $A$1:$B$3 (3 x 2): 6 cell(s), 1 shape(s), 1 with text", s.Cad.Table(0))
                       ' Cells come row by row, left to right, then the shapes. "borders none"
                       ' only appears when the add-in sets bNoBorder. Both halves of the merge
                       ' carry the merge area.
                       Assert.Equal({"$A$1 ""Item"" Arial 10 bold | borders none",
                                     "$B$1 ""Count"" Arial 10 bold | borders TBLR",
                                     "$A$2 ""Doors"" Arial 10 | borders none",
                                     "$B$2 """" Arial 10 | borders none | function BlockCount(DOOR,*All*) | blank",
                                     "$A$3 ""Rooms"" Arial 10 | borders none | merge $A$3:$B$3",
                                     "$B$3 """" Arial 10 | borders none | merge $A$3:$B$3 | blank",
                                     "shape TextBox 1 type 17 at $B$2 50x30 ""North"" Arial 10"}, s.Cad.Table.Skip(1))
                       Assert.Equal("WM_UPDATEEND", s.Cad.Received.Last())
                       Assert.False(m_Frm_Prog.Visible)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub FinishSelectionSavesFirstAndHandsTheSelection()
        Ui.Run(Sub()
                   Using s As New Session()
                       Format(s)
                       s.Sheet.Range("A2").Value = "Doors 900"
                       ' Only shapes whose top left cell lies in the selection go.
                       s.Sheet.Shapes.AddTextbox(1, 70, 20, 50, 30).TextFrame.Text = "North"
                       s.Sheet.Shapes.AddShape(1, 10, 40, 50, 30)
                       s.Sheet.Range("A1:B2").Select()
                       Dim asked As String = Nothing
                       ' The callback reads the prompt's text and answers Yes, so Finish saves the
                       ' workbook before it hands the selection over.
                       Assert.Empty(s.Click("Finish selection", Sub(box)
                                                                    asked = MessageText(box)
                                                                    box.DialogResult = DialogResult.Yes
                                                                End Sub))
                       Assert.Equal(XlsTable_Addin_Prompt3 & s.App.ActiveWorkbook.Name & "'?", asked)
                       Assert.True(s.App.ActiveWorkbook.Saved)
                       ' The file on disk now holds the edit to A2. Empty B2 and B3 leave trailing
                       ' commas.
                       Assert.Equal("Item,Count|Doors 900,|Rooms,", String.Join("|", IO.File.ReadAllLines(s.App.ActiveWorkbook.FullName)))
                       ' A1:B2 gives 2 x 2 = 4 cells. The autoshape from the line above is not
                       ' counted: its top left lies outside the selection, so only the text box
                       ' goes.
                       Assert.EndsWith("$A$1:$B$2 (2 x 2, selection): 4 cell(s), 1 shape(s), 1 with text", s.Cad.Table(0))
                       Assert.Equal({"$A$1", "$B$1", "$A$2", "$B$2", "shape"}, s.Cad.Table.Skip(1).Select(Function(l) l.Split(" "c)(0)))
                       Assert.StartsWith("shape TextBox 1 type 17 at $B$2", s.Cad.Table(5))
                       ' Table(0) is the header and Table(1) and Table(2) are A1 and B1, so index
                       ' 3 is A2.
                       Assert.StartsWith("$A$2 ""Doors 900"" Arial 10", s.Cad.Table(3))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub FinishCancelledAtTheSavePromptTellsTheCadSideNotToDraw()
        Ui.Run(Sub()
                   Using s As New Session()
                       s.Sheet.Range("A2").Value = "Doors 900"
                       Assert.Empty(s.Click("Finish", Sub(box) box.DialogResult = DialogResult.Cancel))
                       Assert.False(s.App.ActiveWorkbook.Saved)
                       ' Cancel makes Finish send a wParam other than FinishAndDraw. The CAD side
                       ' then reads nothing, and no shared memory is ever sized.
                       Assert.Equal("WM_FINISH not to draw", s.Cad.Received.Last())
                       Assert.DoesNotContain(s.Cad.Received, Function(l) l.StartsWith("WM_QUERYMEMSIZE"))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub FinishLeavesTheBordersAndAutoShapesOutWhenTheSetupSaysSo()
        Ui.Run(Sub()
                   ' Setup values of "0" turn off both the cell borders and the autoshapes for
                   ' this session.
                   Using s As New Session(New Dictionary(Of String, String) From {{"HasCellBorders", "0"}, {"HasAutoShape", "0"}})
                       Format(s)
                       s.Sheet.Shapes.AddShape(1, 10, 40, 50, 30)
                       s.App.ActiveWorkbook.Saved = True
                       Assert.Empty(s.Click("Finish"))
                       Assert.Contains(": 6 cell(s), 0 shape(s)", s.Cad.Table(0))
                       Assert.DoesNotContain(s.Cad.Table, Function(l) l.Contains("TBLR"))
                       ' Table(2) is B1, which would read "TBLR" with borders on. Without them it
                       ' gets "none", so the add-in sets bNoBorder rather than sending empty
                       ' edges.
                       Assert.StartsWith("$B$1 ""Count"" Arial 10 bold | borders none", s.Cad.Table(2))
                   End Using
               End Sub)
    End Sub

End Class
