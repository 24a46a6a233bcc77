Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports xls = Microsoft.Office.Interop.Excel

Namespace XlsTable
Partial Public Class Connect

#Region "Finish"

    Private Const PAGE_READWRITE As Integer = &H4
    Private Const FILE_MAP_WRITE As Integer = &H2
    Private Const xlColorIndexNone As Integer = -4142

    Private Sub FinishButton_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles FinishButton.Click, FinishMenuItem.Click
        Call FinishTable(False)
    End Sub

    Private Sub SelFinishButton_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles SelFinishButton.Click, SelFinishMenuItem.Click
        Call FinishTable(True)
    End Sub

    '=================================================================================================================
    ' Hands the table to the CAD side: the used range of the active sheet (or the selection) and its shapes.
    ' The shared memory that the CAD side names for the size asked (WM_QUERYMEMSIZE) holds, one after the other,
    ' the HeaderInfo, a TransCell for each cell (row by row), a TransShape for each shape and a TransText for
    ' each shape with text. WM_FINISH tells the CAD side to read it; WM_UPDATEEND that the memory is let go.
    '=================================================================================================================
    Private Sub FinishTable(ByVal bSelected As Boolean)
        ' Any runtime error from here on jumps to Err_Handle, which hides the progress form,
        ' releases whatever mapping exists and clears bFinish. An error raised before bFinish is
        ' set also reaches it harmlessly.
        On Error GoTo Err_Handle

        Dim XlsBook As xls.Workbook
        Dim XlsSheet As xls.Worksheet
        Dim XlsRange As xls.Range
        Dim XlsCell As xls.Range
        Dim XlsShape As xls.Shape
        Dim ShapeList As New List(Of xls.Shape)
        Dim TextList As New List(Of TransText)
        Dim Header As New HeaderInfo
        Dim CellData As TransCell
        Dim ShapeData As TransShape
        Dim ShapeText As TransText
        ' Both are Long, and the sizes below are built with CLng before multiplying, so a large
        ' range cannot overflow Integer arithmetic while the memory size or an offset is being
        ' summed.
        Dim lMemSize, lOffset As Long
        Dim lDone, lTotal As Integer

        ' One Finish at a time.
        If bFinish Then Exit Sub

        ' The exits before bFinish is set need no cleanup, because nothing has been shown or
        ' mapped yet.
        XlsBook = oXL.XlsApp.ActiveWorkbook
        If XlsBook Is Nothing Then Exit Sub
        XlsSheet = oXL.XlsApp.ActiveSheet
        If bSelected Then
            ' When the selection is a shape, chart or other non-Range object, Finish ends quietly
            ' with nothing sent.
            If Not TypeOf oXL.XlsApp.Selection Is xls.Range Then Exit Sub
            XlsRange = oXL.XlsApp.Selection
        Else
            ' UsedRange need not start at A1. Its own address goes into Header.selectAddr, and
            ' each cell carries its own row and column.
            XlsRange = XlsSheet.UsedRange
        End If

        ' The CAD side finds the table again by its file, so changes not saved are offered for saving first.
        If Not XlsBook.Saved Then
            MsgBoxRes = MsgBox(XlsTable_Addin_Prompt3 & XlsBook.Name & "'?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Exclamation, XlsTable_MsgBox_Title)
            If MsgBoxRes = MsgBoxResult.Cancel Then
                ' The CAD side waits for the table: it ends its wait and draws nothing.
                QueryResult(WM_FINISH, FinishNotDraw)
                Exit Sub
            ElseIf MsgBoxRes = MsgBoxResult.Yes Then
                ' Yes saves first, so the file the CAD side opens matches what is sent.
                XlsBook.Save()
            Else
                ' No still sends the table; the message only tells the user that the saved file
                ' differs from what is sent.
                MsgBox(XlsTable_Addin_Prompt5, MsgBoxStyle.Information, XlsTable_MsgBox_Title)
            End If
        End If

        ' Set only after the save prompt, so a Cancel answer leaves no stale lock behind.
        bFinish = True

        ' The shapes that the settings ask for; for a selection those whose top left cell lies in it.
        For Each XlsShape In XlsSheet.Shapes
            ' Pictures and charts each have their own switch. Every other shape type falls under
            ' bHasAutoShape.
            Select Case XlsShape.Type
                Case MsoShapeType.msoPicture
                    If Not bHasPicture Then Continue For
                Case MsoShapeType.msoChart
                    If Not bHasChart Then Continue For
                Case Else
                    If Not bHasAutoShape Then Continue For
            End Select
            If bSelected Then
                ' Example: a selection B2:D5 has Row 2, 4 rows, Column 2 and 3 columns. A shape is
                ' kept when its top left cell has a row from 2 to 5 and a column from 2 to 4. A
                ' top left cell in row 6 fails, since 6 >= 2 + 4.
                If XlsShape.TopLeftCell.Row < XlsRange.Row Or XlsShape.TopLeftCell.Row >= XlsRange.Row + XlsRange.Rows.Count Or _
                   XlsShape.TopLeftCell.Column < XlsRange.Column Or XlsShape.TopLeftCell.Column >= XlsRange.Column + XlsRange.Columns.Count Then Continue For
            End If
            ShapeList.Add(XlsShape)
        Next

        Header.path = XlsBook.FullName
        Header.sheet = XlsSheet.Name
        Header.selectAddr = XlsRange.Address
        Header.lrows = XlsRange.Rows.Count
        Header.lcols = XlsRange.Columns.Count
        Header.bselected = bSelected
        Header.reserved = ""
        ' lCells must equal the number of TransCell records the cell loop writes; both come from
        ' XlsRange.Cells.
        Header.lCells = XlsRange.Cells.Count
        Header.lShapes = ShapeList.Count

        ' The bar moves one step per cell and one per shape. Text records are written without
        ' advancing it.
        lTotal = Header.lCells + Header.lShapes
        m_Frm_Prog.ProgressBar.Minimum = 0
        m_Frm_Prog.ProgressBar.Maximum = lTotal
        m_Frm_Prog.ProgressBar.Value = 0
        m_Frm_Prog.Lbl_Percent.Text = "0%"
        m_Frm_Prog.Lbl_RC.Text = Header.lrows & "  X " & Header.lcols
        m_Frm_Prog.Show()
        ' DoEvents lets the progress form paint before the long read of cells begins.
        System.Windows.Forms.Application.DoEvents()

        ' The shapes are read first: how many of them have text sets the size of the memory.
        Dim ShapeDatas As New List(Of TransShape)
        For Each XlsShape In ShapeList
            ShapeData = New TransShape
            ShapeText = New TransText
            ' Each shape gets a fresh TransShape and TransText. A text record is kept only when
            ' FillShapeData returns True, so TextList follows ShapeDatas order but skips shapes
            ' without text.
            If FillShapeData(XlsShape, ShapeData, ShapeText) Then TextList.Add(ShapeText)
            ShapeDatas.Add(ShapeData)
        Next
        Header.lShapesHasText = TextList.Count

        ' Example: a 10 x 5 range with 3 shapes, one of them with text, needs the HeaderInfo size
        ' plus 50 TransCell sizes, 3 TransShape sizes and 1 TransText size. This must match
        ' exactly what the three write loops below add to lOffset.
        lMemSize = Marshal.SizeOf(GetType(HeaderInfo)) + CLng(Header.lCells) * Marshal.SizeOf(GetType(TransCell)) + _
                   CLng(Header.lShapes) * Marshal.SizeOf(GetType(TransShape)) + CLng(Header.lShapesHasText) * Marshal.SizeOf(GetType(TransText))

        ' The CAD side answers the name of the shared memory for the size asked.
        m_Frm_Msg.Txt_Function.Text = CStr(lMemSize)
        ' The size travels to the CAD side through Txt_Function's text. On failure nothing has
        ' been mapped yet, so only the progress form and bFinish need undoing.
        If Not QueryResult(WM_QUERYMEMSIZE, -1) Then
            m_Frm_Prog.Hide()
            bFinish = False
            MsgBox(XlsTable_Addin_Error1, MsgBoxStyle.Critical, XlsTable_MsgBox_Title)
            Exit Sub
        End If
        ' The CAD side's answer, the mapping name, is read back from Txt_Result.
        MapFileName = m_Frm_Msg.Txt_Result.Text

        ' A file handle of -1 asks for a mapping backed by the page file rather than a disk file.
        ' The 64-bit size is split into high and low halves, for example 100000 gives high 0 and
        ' low 100000.
        MapHandle = CreateFileMapping(-1, 0, PAGE_READWRITE, CInt(lMemSize >> 32), CInt(lMemSize And &HFFFFFFFFL), MapFileName)
        ' A length of 0 maps the whole object, so the view covers all lMemSize bytes.
        MapAddress = MapViewOfFile(MapHandle, FILE_MAP_WRITE, 0, 0, 0)
        ' Zeroing first means every field and string that is not filled reads as zero, and strings
        ' end with a null.
        ZeroMemory(MapAddress, lMemSize)

        ' The header sits at offset 0; every later record starts right after the one before it.
        CopyStructToMem(MapAddress, Header)
        lOffset = Marshal.SizeOf(GetType(HeaderInfo))

        For Each XlsCell In XlsRange.Cells
            CellData = New TransCell
            Call FillCellData(XlsCell, CellData)
            ' Each cell is filled and copied at once, so no list of cell records is held in
            ' memory.
            CopyStructToMem(MapAddress + lOffset, CellData)
            lOffset = lOffset + Marshal.SizeOf(GetType(TransCell))
            lDone = lDone + 1
            Call ShowProgress(lDone, lTotal)
        Next

        ' Shape records follow all cell records, in the order the shapes were collected.
        For Each ShapeData In ShapeDatas
            CopyStructToMem(MapAddress + lOffset, ShapeData)
            lOffset = lOffset + Marshal.SizeOf(GetType(TransShape))
            lDone = lDone + 1
            Call ShowProgress(lDone, lTotal)
        Next

        ' Text records come last, one per shape with text. After the two earlier loops lDone
        ' already equals lTotal.
        For Each ShapeText In TextList
            CopyStructToMem(MapAddress + lOffset, ShapeText)
            lOffset = lOffset + Marshal.SizeOf(GetType(TransText))
        Next

        m_Frm_Prog.Hide()

        ' FinishAndDraw asks the CAD side to read the memory and draw. A failure only shows a
        ' message; the cleanup below still runs.
        If Not QueryResult(WM_FINISH, FinishAndDraw) Then MsgBox(XlsTable_Addin_Error1, MsgBoxStyle.Critical, XlsTable_MsgBox_Title)
        ' WM_UPDATEEND is sent in every case after WM_FINISH, before the view is unmapped.
        QueryResult(WM_UPDATEEND, -1)

        UnmapViewOfFile(MapAddress)
        CloseHandle(MapHandle)
        ' Resetting both to 0 lets Err_Handle and the next Finish tell that no mapping is open.
        MapAddress = 0
        MapHandle = 0
        bFinish = False
        Exit Sub

' The zero checks let this cleanup run at any point, whether the mapping was made, only created,
' or not made at all.
Err_Handle:
        m_Frm_Prog.Hide()
        If MapAddress <> 0 Then UnmapViewOfFile(MapAddress)
        If MapHandle <> 0 Then CloseHandle(MapHandle)
        MapAddress = 0
        MapHandle = 0
        bFinish = False
        MsgBox(Err.Description, MsgBoxStyle.Critical, XlsTable_MsgBox_Title)
    End Sub

    Private Sub ShowProgress(ByVal lDone As Integer, ByVal lTotal As Integer)
        ' The bar value is set on every call, but the label and DoEvents run only when the rounded
        ' percent changes.
        m_Frm_Prog.ProgressBar.Value = lDone
        ' At each new percent the window is let paint; bFinish keeps a second Finish out meanwhile.
        If m_Frm_Prog.Lbl_Percent.Text = CInt(lDone * 100 / lTotal) & "%" Then Exit Sub
        ' CInt rounds halves to even. With lTotal 200, lDone 3 gives 1.5, so the label reads "2%",
        ' and lDone 5 gives 2.5, so it reads "2%" again.
        m_Frm_Prog.Lbl_Percent.Text = CInt(lDone * 100 / lTotal) & "%"
        System.Windows.Forms.Application.DoEvents()
    End Sub

    '=================================================================================================================
    ' One cell: address, row and column, position and size, alignment, merge area, comment; its text, formula and
    ' font with the font's runs (bHasText), its borders (bHasBorder), its shading (bHasShading) and pattern
    ' (bHasPattern).
    '=================================================================================================================
    Private Sub FillCellData(ByVal XlsCell As xls.Range, ByRef pCell As TransCell)
        Dim szText As String
        Dim Bytes() As Byte
        Dim RunFont As TransFont
        Dim nRuns, i As Integer

        ' InitCellStruct runs first, so every field left unset below (merge, comment, text,
        ' borders, interior) keeps its starting value.
        Call InitCellStruct(pCell)

        pCell.szAddress = XlsCell.Address
        pCell.row = XlsCell.Row
        pCell.col = XlsCell.Column
        pCell.dbLeft = XlsCell.Left
        pCell.dbTop = XlsCell.Top
        pCell.dbWidth = XlsCell.Width
        pCell.dbHeight = XlsCell.Height
        ' A cell counts as hidden when either its row or its column is hidden.
        pCell.bHide = XlsCell.EntireRow.Hidden Or XlsCell.EntireColumn.Hidden
        ' Each formatting property goes through XlsValue, so a Null reading gets the default given
        ' here instead of failing.
        pCell.lHorizontalAlignment = XlsValue(XlsCell.HorizontalAlignment, VTHorizontalAlignmentEnums.xlGeneral)
        pCell.lVerticalAlignment = XlsValue(XlsCell.VerticalAlignment, VTVerticalAlignmentEnums.xlVAlignBottom)
        pCell.lIndentLevel = XlsValue(XlsCell.IndentLevel, 0)
        pCell.lOrientation = XlsValue(XlsCell.Orientation, 0)
        pCell.bWrapText = XlsValue(XlsCell.WrapText, False)
        ' Every cell of a merged area records the same merge address, width and height, not only
        ' its top left cell.
        If XlsCell.MergeCells Then
            pCell.szMergeAddress = XlsCell.MergeArea.Address
            pCell.dbMergeWidth = XlsCell.MergeArea.Width
            pCell.dbMergeHeight = XlsCell.MergeArea.Height
        End If
        If Not XlsCell.Comment Is Nothing Then pCell.szComment = XlsCell.Comment.Text

        ' Range.Text is the displayed, formatted text. bBlank comes from it whether or not
        ' bHasText is set.
        szText = XlsCell.Text
        pCell.bBlank = (szText = "")
        If bHasText Then
            pCell.szFormula = XlsCell.Formula
            ' The text as the CAD side's strings are (ANSI here), cut to leave its closing null.
            Bytes = System.Text.Encoding.Default.GetBytes(szText)
            Array.Copy(Bytes, pCell.szText, Math.Min(Bytes.Length, 2047))
            Call FillFont(XlsCell.Font, pCell.font)
            pCell.font.bHasText = Not pCell.bBlank
            ' A run starts where a character's font differs from the one before; charsfontpos holds the
            ' run's first character (from 1), at most 32 runs.
            nRuns = 0
            ' The loop runs over characters (Len), while the copy above is cut by bytes, so both
            ' stop near 2047 in their own unit.
            For i = 1 To Math.Min(Len(szText), 2047)
                RunFont = New TransFont
                ' Reading one character at a time gives its own font, where the whole cell's Font
                ' may report Null for mixed properties.
                Call FillFont(XlsCell.Characters(i, 1).Font, RunFont)
                RunFont.bHasText = True
                ' Each character is compared only with the last recorded run. Example: "aab" with
                ' "b" bold gives run 0 at position 1 and run 1 at position 3.
                If nRuns = 0 OrElse Not SameFont(RunFont, pCell.fonts(nRuns - 1)) Then
                    ' When a 33rd run would start, the loop stops, so the remaining characters
                    ' fall under the 32nd run.
                    If nRuns = 32 Then Exit For
                    pCell.fonts(nRuns) = RunFont
                    pCell.charsfontpos(nRuns) = i
                    nRuns = nRuns + 1
                End If
            Next i
        End If

        If bHasBorder Then
            Call FillBorder(XlsCell.Borders(xls.XlBordersIndex.xlDiagonalDown), pCell.borders.diagonalDown)
            Call FillBorder(XlsCell.Borders(xls.XlBordersIndex.xlDiagonalUp), pCell.borders.diagonalUp)
            Call FillBorder(XlsCell.Borders(xls.XlBordersIndex.xlEdgeTop), pCell.borders.edgeTop)
            Call FillBorder(XlsCell.Borders(xls.XlBordersIndex.xlEdgeBottom), pCell.borders.edgeBottom)
            Call FillBorder(XlsCell.Borders(xls.XlBordersIndex.xlEdgeLeft), pCell.borders.edgeLeft)
            Call FillBorder(XlsCell.Borders(xls.XlBordersIndex.xlEdgeRight), pCell.borders.edgeRight)
        End If
        With pCell.borders
            ' Uses And rather than AndAlso, so all six sides are compared. When bHasBorder is off,
            ' the types are the values InitCellStruct left.
            pCell.bNoBorder = .diagonalDown.lType = VTLineStyleEnums.xlNone And .diagonalUp.lType = VTLineStyleEnums.xlNone And _
                              .edgeTop.lType = VTLineStyleEnums.xlNone And .edgeBottom.lType = VTLineStyleEnums.xlNone And _
                              .edgeLeft.lType = VTLineStyleEnums.xlNone And .edgeRight.lType = VTLineStyleEnums.xlNone
        End With

        ' ColorIndex is read even without shading. A cell with no fill, or a mixed range giving
        ' Null, reads -4142.
        pCell.lBKColorIndex = XlsValue(XlsCell.Interior.ColorIndex, xlColorIndexNone)
        ' Both the setting and a real fill color are needed before bHaveBkColor and the interior
        ' colors are set.
        If bHasShading And pCell.lBKColorIndex <> xlColorIndexNone Then
            pCell.bHaveBkColor = True
            pCell.interior.color = XlsCell.Interior.Color
            pCell.interior.ColorIndex = pCell.lBKColorIndex
        End If
        If bHasPattern Then
            ' The pattern default reuses -4142, which is also the value Excel uses for no pattern.
            pCell.interior.Pattern = XlsValue(XlsCell.Interior.Pattern, xlColorIndexNone)
            pCell.interior.PatternColor = XlsValue(XlsCell.Interior.PatternColor, 0)
            pCell.interior.PatternColorIndex = XlsValue(XlsCell.Interior.PatternColorIndex, xlColorIndexNone)
        End If
    End Sub

    ''' <summary>
    ''' A border with no line keeps the color and weight that InitCellStruct set; only a drawn line
    ''' reads them.
    ''' </summary>
    Private Sub FillBorder(ByVal XlsBorder As xls.Border, ByRef pBorder As TransBorder)
        pBorder.lType = XlsValue(XlsBorder.LineStyle, VTLineStyleEnums.xlNone)
        If pBorder.lType <> VTLineStyleEnums.xlNone Then
            pBorder.lColor = XlsValue(XlsBorder.Color, 0)
            pBorder.lWeight = XlsValue(XlsBorder.Weight, VTBorderWeightEnums.xlThin)
        End If
    End Sub

    Private Sub FillFont(ByVal XlsFont As xls.Font, ByRef pFont As TransFont)
        ' Font properties read Null when a range holds several values, so a mixed size becomes 0
        ' and a mixed name becomes "Arial".
        pFont.szTypeface = XlsValue(XlsFont.Name, "Arial")
        pFont.dbHeight = XlsValue(XlsFont.Size, 0)
        pFont.bBold = XlsValue(XlsFont.Bold, False)
        pFont.bItalic = XlsValue(XlsFont.Italic, False)
        pFont.lUnderline = XlsValue(XlsFont.Underline, VTUnderlineStyleEnums.xlUnderlineStyleNone)
        pFont.Strikethrough = XlsValue(XlsFont.Strikethrough, False)
        pFont.Subscript = XlsValue(XlsFont.Subscript, False)
        pFont.Superscript = XlsValue(XlsFont.Superscript, False)
        pFont.lColor = XlsValue(XlsFont.Color, 0)
    End Sub

    ''' <summary>
    ''' Compares every field FillFont sets. bHasText is left out, and each run sets it to True
    ''' anyway. And evaluates every term.
    ''' </summary>
    Private Function SameFont(ByRef Font1 As TransFont, ByRef Font2 As TransFont) As Boolean
        SameFont = Font1.szTypeface = Font2.szTypeface And Font1.dbHeight = Font2.dbHeight And Font1.bBold = Font2.bBold And _
                   Font1.bItalic = Font2.bItalic And Font1.lUnderline = Font2.lUnderline And Font1.Strikethrough = Font2.Strikethrough And _
                   Font1.Subscript = Font2.Subscript And Font1.Superscript = Font2.Superscript And Font1.lColor = Font2.lColor
    End Function

    ''' <summary>A property of several cells or characters that differ is Null; the default stands for it.</summary>
    Private Function XlsValue(ByVal Value As Object, ByVal DefaultValue As Object) As Object
        ' COM returns a Null property as DBNull and an unset one as Nothing; both give the
        ' default.
        If Value Is Nothing OrElse IsDBNull(Value) Then Return DefaultValue
        Return Value
    End Function

    '=================================================================================================================
    ' One shape: name, size, position, top left cell, rotation and type; of an auto shape also its line, fill,
    ' adjustments, flips and text frame, and its text in pShapeText. True when the shape has text.
    '=================================================================================================================
    Private Function FillShapeData(ByVal XlsShape As xls.Shape, ByRef pShapeData As TransShape, ByRef pShapeText As TransText) As Boolean
        Dim szText As String
        Dim Bytes() As Byte
        Dim i As Integer

        ' Both records are reset first, so a shape that returns early keeps initial values in
        ' every field not yet filled.
        Call InitShapeData(pShapeData)
        Call InitShapeText(pShapeText)

        pShapeData.szShapeName = XlsShape.Name
        pShapeData.ShapeHeight = XlsShape.Height
        pShapeData.ShapeWidth = XlsShape.Width
        pShapeData.ShapeTopPos = XlsShape.Top
        pShapeData.ShapeLeftPos = XlsShape.Left
        pShapeData.szShapeTopLeftCellAddress = XlsShape.TopLeftCell.Address
        pShapeData.ShapeRotation = XlsShape.Rotation
        pShapeData.msoType = XlsShape.Type
        ' Pictures and charts keep only the common fields above and never produce a text record.
        If XlsShape.Type = MsoShapeType.msoPicture Or XlsShape.Type = MsoShapeType.msoChart Then Return False

        pShapeData.AutoShapeType = XlsShape.AutoShapeType
        With XlsShape.Line
            pShapeData.BeginArrowheadLength = .BeginArrowheadLength
            pShapeData.BeginArrowheadStyle = .BeginArrowheadStyle
            pShapeData.BeginArrowheadWidth = .BeginArrowheadWidth
            pShapeData.EndArrowheadLength = .EndArrowheadLength
            pShapeData.EndArrowheadStyle = .EndArrowheadStyle
            pShapeData.EndArrowheadWidth = .EndArrowheadWidth
            pShapeData.DashStyle = .DashStyle
            pShapeData.Style = .Style
            pShapeData.lColor = .ForeColor.RGB
            pShapeData.Weight = .Weight
        End With
        ' Adjustments are one-based and at most four are kept. A shape with two leaves Adjustment3
        ' and Adjustment4 at their initial values.
        For i = 1 To Math.Min(XlsShape.Adjustments.Count, 4)
            Select Case i
                Case 1 : pShapeData.Adjustment1 = XlsShape.Adjustments(i)
                Case 2 : pShapeData.Adjustment2 = XlsShape.Adjustments(i)
                Case 3 : pShapeData.Adjustment3 = XlsShape.Adjustments(i)
                Case 4 : pShapeData.Adjustment4 = XlsShape.Adjustments(i)
            End Select
        Next i
        pShapeData.HorizontalFlip = XlsShape.HorizontalFlip
        pShapeData.VerticalFlip = XlsShape.VerticalFlip
        pShapeData.fillType.BackColor = XlsShape.Fill.BackColor.RGB
        pShapeData.fillType.ForeColor = XlsShape.Fill.ForeColor.RGB
        pShapeData.fillType.Transparency = XlsShape.Fill.Transparency
        pShapeData.fillType.Pattern = XlsShape.Fill.Pattern

        With XlsShape.TextFrame
            pShapeData.MarginTop = .MarginTop
            pShapeData.MarginLeft = .MarginLeft
            pShapeData.MarginBottom = .MarginBottom
            pShapeData.MarginRight = .MarginRight
            pShapeData.HorizontalAlignment = .HorizontalAlignment
            pShapeData.VerticalAlignment = .VerticalAlignment
            pShapeData.Orientation = .Orientation
            pShapeData.ReadingOrder = .ReadingOrder
            pShapeData.AutoSize = .AutoSize
            pShapeData.AutoMargins = .AutoMargins
            szText = .Characters.Text
            ' An empty text frame returns False with the line, fill and margins already recorded,
            ' but the font left unfilled.
            If szText = "" Then Return False
            Call FillFont(.Characters.Font, pShapeData.font)
        End With
        pShapeData.font.bHasText = True
        Bytes = System.Text.Encoding.Default.GetBytes(szText)
        ' The shape text is cut at 159 bytes, so at most 159 bytes go into pShapeText.szText.
        Array.Copy(Bytes, pShapeText.szText, Math.Min(Bytes.Length, 159))
        Return True
    End Function

#End Region

End Class
End Namespace
