' The Excel stand-in's window: the active sheet in a grid, the add-ins' command bars as tool bars
' and the menu bar as its menu. It connects the add-ins when it opens and disconnects them when
' it closes.
Imports Extensibility
Imports Microsoft.Office.Core
Imports XL = Microsoft.Office.Interop.Excel

Namespace ExcelHost

    Public Class ExcelWindow
        Inherits Form

        Private ReadOnly m_App As XL.Application
        Private ReadOnly m_AddIns As New List(Of IDTExtensibility2)
        Private ReadOnly m_Menu As New MenuStrip
        Private ReadOnly m_Bars As New ToolStripPanel
        Private ReadOnly m_CellBar As New Label
        Private ReadOnly m_Grid As New DataGridView
        Private ReadOnly m_Fonts As New Dictionary(Of String, Drawing.Font)
        Private m_Syncing As Boolean

        Public Sub New(ByVal App As XL.Application)
            m_App = App
            Text = App.ActiveWorkbook.Name & " - " & App.Name
            Size = New Size(900, 600)

            m_Grid.Dock = DockStyle.Fill
            m_Grid.AllowUserToAddRows = False
            m_Grid.AllowUserToDeleteRows = False
            m_Grid.AllowUserToResizeRows = False
            ' The grid is read-only, so unlike Excel the user cannot type into cells here. Values
            ' change only through the sheet model, and each Sheet.Changed event rebuilds the grid
            ' through ShowSheet.
            m_Grid.ReadOnly = True
            m_Grid.VirtualMode = True
            m_Grid.RowHeadersWidth = 50
            m_Grid.ShowCellToolTips = True
            m_Grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            m_Grid.SelectionMode = DataGridViewSelectionMode.CellSelect
            AddHandler m_Grid.SelectionChanged, AddressOf Grid_SelectionChanged
            AddHandler m_Grid.CellPainting, AddressOf Grid_CellPainting
            AddHandler m_Grid.CellValueNeeded, AddressOf Grid_CellValueNeeded
            AddHandler m_Grid.CellFormatting, AddressOf Grid_CellFormatting

            m_CellBar.Dock = DockStyle.Top
            m_CellBar.Height = 22
            m_CellBar.BorderStyle = BorderStyle.FixedSingle
            m_CellBar.TextAlign = ContentAlignment.MiddleLeft
            m_Bars.Dock = DockStyle.Top

            Controls.Add(m_Grid)
            Controls.Add(m_CellBar)
            Controls.Add(m_Bars)
            Controls.Add(m_Menu)
            MainMenuStrip = m_Menu

            AddHandler Sheet.Changed, AddressOf Sheet_Changed
            AddHandler m_App.SelectionChange, AddressOf App_SelectionChange
            AddHandler m_App.CommandBars.Changed, AddressOf CommandBars_Changed
            ShowSheet()
        End Sub

        Public ReadOnly Property Application As XL.Application
            Get
                Return m_App
            End Get
        End Property

        Private ReadOnly Property Sheet As XL.Worksheet
            Get
                Return DirectCast(m_App.ActiveSheet, XL.Worksheet)
            End Get
        End Property

        ''' <summary>Creates each add-in through its ProgId and connects it, as the host does at its start.</summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            Dim custom As Array = New Object() {}
            For Each progId As String In AddInProgIds
                Try
                    Dim addIn As IDTExtensibility2 = DirectCast(CreateObject(progId), IDTExtensibility2)
                    ' Office hosts pass the add-in's own COMAddIn object as AddInInst, but here it
                    ' is Nothing, so an add-in that reads that argument gets no object.
                    addIn.OnConnection(m_App, ext_ConnectMode.ext_cm_Startup, Nothing, custom)
                    m_AddIns.Add(addIn)
                Catch ex As Exception
                    MessageBox.Show(Me, "The add-in " & progId & " could not be loaded: " & ex.Message, m_App.Name)
                End Try
            Next
            ' Only add-ins that connected without throwing are in m_AddIns, so a failed one gets
            ' neither OnStartupComplete nor the shutdown calls. This stub never calls
            ' OnAddInsUpdate.
            For Each addIn As IDTExtensibility2 In m_AddIns
                addIn.OnStartupComplete(custom)
            Next
            ShowBars()
        End Sub

        ''' <summary>Disconnects the add-ins when the window closes.</summary>
        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            Dim custom As Array = New Object() {}
            For Each addIn As IDTExtensibility2 In m_AddIns
                addIn.OnBeginShutdown(custom)
            Next
            For Each addIn As IDTExtensibility2 In m_AddIns
                addIn.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, custom)
            Next
            m_AddIns.Clear()
            MyBase.OnFormClosed(e)
        End Sub

        Private Sub CommandBars_Changed(ByVal sender As Object, ByVal e As EventArgs)
            ShowBars()
        End Sub

        ''' <summary>The menu bar becomes the window's menu, every other visible bar a tool bar.</summary>
        Private Sub ShowBars()
            m_Menu.Items.Clear()
            m_Bars.Controls.Clear()
            For Each bar As CommandBar In m_App.CommandBars
                If bar.IsMenuBar Then
                    For Each ctl As CommandBarControl In bar.Controls
                        If ctl.Visible Then m_Menu.Items.Add(MenuItem(ctl))
                    Next
                ElseIf bar.Visible Then
                    Dim strip As New ToolStrip
                    strip.Name = bar.Name
                    strip.Items.Add(New ToolStripLabel(bar.Name & ":"))
                    For Each ctl As CommandBarControl In bar.Controls
                        If Not ctl.Visible Then Continue For
                        If ctl.BeginGroup Then strip.Items.Add(New ToolStripSeparator)
                        Dim item As New ToolStripButton(ctl.Caption)
                        item.Enabled = ctl.Enabled
                        item.ToolTipText = ctl.TooltipText
                        Dim button As CommandBarButton = TryCast(ctl, CommandBarButton)
                        ' A button click only calls Execute. Buttons that are not CommandBarButton
                        ' get no handler, so unlike in Excel, clicking them does nothing.
                        If button IsNot Nothing Then AddHandler item.Click, Sub() Execute(button)
                        strip.Items.Add(item)
                    Next
                    m_Bars.Join(strip)
                End If
            Next
            m_Menu.Visible = m_Menu.Items.Count > 0
        End Sub

        ''' <summary>
        ''' Runs a button's command. Mono leaves the other windows disabled when a modal dialog
        ''' ends by hiding itself, as the add-in's dialogs do, so the window is enabled again after.
        ''' </summary>
        Private Sub Execute(ByVal button As CommandBarButton)
            button.Execute()
            Enabled = True
        End Sub

        Private Function MenuItem(ByVal ctl As CommandBarControl) As ToolStripMenuItem
            Dim item As New ToolStripMenuItem(ctl.Caption)
            item.Enabled = ctl.Enabled
            Dim popup As CommandBarPopup = TryCast(ctl, CommandBarPopup)
            If popup IsNot Nothing Then
                For Each child As CommandBarControl In popup.Controls
                    If Not child.Visible Then Continue For
                    If child.BeginGroup AndAlso item.DropDownItems.Count > 0 Then item.DropDownItems.Add(New ToolStripSeparator)
                    item.DropDownItems.Add(MenuItem(child))
                Next
            End If
            Dim button As CommandBarButton = TryCast(ctl, CommandBarButton)
            If button IsNot Nothing Then AddHandler item.Click, Sub() Execute(button)
            Return item
        End Function

        ''' <summary>Fills the grid from the sheet: values, fonts, column widths, row heights and comments.</summary>
        Private Sub ShowSheet()
            Dim used As XL.Range = Sheet.UsedRange
            Dim rows As Integer = Math.Max(used.LastRow + 10, 30)
            Dim cols As Integer = Math.Max(used.LastColumn + 3, 12)
            m_Syncing = True
            If m_Grid.ColumnCount <> cols Then
                m_Grid.ColumnCount = cols
                For c As Integer = 1 To cols
                    m_Grid.Columns(c - 1).HeaderText = ExcelStandIn.A1.ColumnName(c)
                    m_Grid.Columns(c - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            End If
            If m_Grid.RowCount <> rows Then m_Grid.RowCount = rows
            For c As Integer = 1 To cols
                m_Grid.Columns(c - 1).Width = Math.Max(CInt(Sheet.GetColumnWidth(c) * 7 + 5), 2)
            Next
            For r As Integer = 1 To rows
                Dim gridRow As DataGridViewRow = m_Grid.Rows(r - 1)
                gridRow.HeaderCell.Value = CStr(r)
                ' Mono draws no text in a cell too low for it, so rows get some room over the sheet's height.
                gridRow.Height = CInt(Sheet.GetRowHeight(r) * 96 / 72) + 6
            Next
            m_Syncing = False
            m_Grid.Invalidate()
            ShowSelection()
        End Sub

        Private Sub Grid_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs)
            e.Value = Sheet.GetCell(e.RowIndex + 1, e.ColumnIndex + 1).Text
        End Sub

        Private Sub Grid_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
            Dim model As ExcelStandIn.Cell = Sheet.GetCell(e.RowIndex + 1, e.ColumnIndex + 1)
            e.CellStyle.Font = CellFont(model.Font)
            m_Grid.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = If(model.Comment, "")
        End Sub

        Private Function CellFont(ByVal f As ExcelStandIn.CellFont) As Drawing.Font
            Dim key As String = f.Name & "|" & f.Size & "|" & f.Bold & "|" & f.Italic & "|" & f.Underline
            Dim font As Drawing.Font = Nothing
            If Not m_Fonts.TryGetValue(key, font) Then
                Dim style As FontStyle = FontStyle.Regular
                If f.Bold Then style = style Or FontStyle.Bold
                If f.Italic Then style = style Or FontStyle.Italic
                If f.Underline Then style = style Or FontStyle.Underline
                font = New Drawing.Font(f.Name, CSng(f.Size), style, GraphicsUnit.Point)
                m_Fonts(key) = font
            End If
            Return font
        End Function

        ''' <summary>Shows the application's selection in the grid and the active cell in the cell bar.</summary>
        Private Sub ShowSelection()
            Dim sel As XL.Range = TryCast(m_App.Selection, XL.Range)
            Dim active As XL.Range = m_App.ActiveCell
            If sel Is Nothing OrElse active Is Nothing Then Return
            m_Syncing = True
            m_Grid.ClearSelection()
            For Each c As XL.Range In sel.Cells
                If c.Row <= m_Grid.RowCount AndAlso c.Column <= m_Grid.ColumnCount Then m_Grid.Rows(c.Row - 1).Cells(c.Column - 1).Selected = True
            Next
            m_Syncing = False
            Dim comment As XL.Comment = active.Comment
            m_CellBar.Text = " " & sel.Address(False, False) & "   " & active.Text & If(comment Is Nothing, "", "   [comment: " & comment.Text() & "]")
        End Sub

        ''' <summary>The cells picked in the grid become the application's selection.</summary>
        Private Sub Grid_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
            If m_Syncing OrElse m_Grid.SelectedCells.Count = 0 Then Return
            Dim r1 As Integer = Integer.MaxValue, c1 As Integer = Integer.MaxValue, r2 As Integer = 0, c2 As Integer = 0
            For Each cell As DataGridViewCell In m_Grid.SelectedCells
                r1 = Math.Min(r1, cell.RowIndex + 1) : c1 = Math.Min(c1, cell.ColumnIndex + 1)
                r2 = Math.Max(r2, cell.RowIndex + 1) : c2 = Math.Max(c2, cell.ColumnIndex + 1)
            Next
            m_Syncing = True
            Sheet.Range(ExcelStandIn.A1.ColumnName(c1) & r1 & ":" & ExcelStandIn.A1.ColumnName(c2) & r2).Select()
            m_Syncing = False
            ShowSelection()
        End Sub

        Private Sub App_SelectionChange(ByVal sender As Object, ByVal e As EventArgs)
            If Not m_Syncing Then ShowSelection()
        End Sub

        Private Sub Sheet_Changed(ByVal sender As Object, ByVal e As EventArgs)
            ShowSheet()
        End Sub

        ''' <summary>A red corner marks a cell with a comment, as in the host; a cell's fill and its edges (thick) are drawn.</summary>
        Private Sub Grid_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim model As ExcelStandIn.Cell = Sheet.GetCell(e.RowIndex + 1, e.ColumnIndex + 1)
            If model.Comment Is Nothing AndAlso model.FillColor < 0 AndAlso model.Borders.Count = 0 Then Return
            Dim b As Rectangle = e.CellBounds
            If model.FillColor >= 0 AndAlso Not m_Grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected Then
                e.CellStyle.BackColor = ColorTranslator.FromWin32(model.FillColor)
            End If
            e.Paint(b, DataGridViewPaintParts.All)
            ' Each edge that has a line style is drawn as a black 2-pixel bar, whatever its Weight
            ' and Color. Excel instead draws thin, medium or thick lines in the border's colour.
            ' Diagonal edges (5 and 6) match no case and are not drawn.
            For Each edge As KeyValuePair(Of Integer, ExcelStandIn.CellBorder) In model.Borders
                If edge.Value.LineStyle = XL.XlLineStyle.xlLineStyleNone Then Continue For
                Select Case edge.Key
                    Case XL.XlBordersIndex.xlEdgeLeft : e.Graphics.FillRectangle(Brushes.Black, b.Left, b.Top, 2, b.Height)
                    Case XL.XlBordersIndex.xlEdgeTop : e.Graphics.FillRectangle(Brushes.Black, b.Left, b.Top, b.Width, 2)
                    Case XL.XlBordersIndex.xlEdgeBottom : e.Graphics.FillRectangle(Brushes.Black, b.Left, b.Bottom - 2, b.Width, 2)
                    Case XL.XlBordersIndex.xlEdgeRight : e.Graphics.FillRectangle(Brushes.Black, b.Right - 2, b.Top, 2, b.Height)
                End Select
            Next
            If model.Comment IsNot Nothing Then e.Graphics.FillPolygon(Brushes.Red, {New Point(b.Right - 7, b.Top + 1), New Point(b.Right - 1, b.Top + 1), New Point(b.Right - 1, b.Top + 7)})
            e.Handled = True
        End Sub

    End Class

End Namespace
