' Shows chosen database tables as movable boxes on a scrolling canvas, links them by their foreign
' keys, and prints, previews, saves and reopens the layout. A table selection or an opened .sch
' file creates ItemPanel controls, DefineRelationship reads the keys into Relationships, and
' DrawRelationLines paints the connectors straight onto the canvas each time any table is painted.
' Printing, preview and image export draw the same boxes and connectors again through Draw and
' DrawRelationships, moved by a per-page or scroll offset. Adds, removals and drags are recorded
' on UndoStack; undo moves an entry to RedoStack and redo moves it back.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text

Public NotInheritable Class DiagramForm

    ''' <summary>
    ''' Background color of each table box. The body fill covers only the area right of x 20 and
    ''' below y 21, so this color stays visible as the title strip and the left icon column.
    ''' </summary>
    Private SchemaHighligthColor As Color = SystemColors.InactiveBorder
    Private selectedPanel As ItemPanel
    ''' <summary>
    ''' Held as Object and used late-bound, so Left, Top and BorderStyle are resolved at run time.
    ''' SelectControl sets it on mouse down and on every move step.
    ''' </summary>
    Private draggedPanel As Object
    ''' <summary>
    ''' True only between a table's MouseDown and MouseUp; MouseMove does nothing while it is False.
    ''' </summary>
    Private mouseStartActive As Boolean
    ''' <summary>
    ''' Pointer position inside the table at the button press. The table moves under the pointer, so
    ''' every move step is measured against this same point.
    ''' </summary>
    Private mouseStartX As Integer
    Private mouseStartY As Integer
    ''' <summary>
    ''' Highest used slot of panels. Slots start at 1 and slot 0 stays empty.
    ''' </summary>
    Private panelindex As Integer
    ''' <summary>
    ''' Copy of panelindex taken when a table is added; it picks the table's slot and its start
    ''' position.
    ''' </summary>
    Private panelcount As Integer
    ''' <summary>
    ''' One-based table array, rebuilt by ClearCanvas and grown by one slot per added table;
    ''' RefreshItem_Click walks it to repaint.
    ''' </summary>
    Private panels() As Panel
    Private TableItemFont As Font = New Font("Microsoft Sans Serif", 10)
    ''' <summary>
    ''' The same Font instance as TableItemFont, used for field names on screen, in print and when
    ''' measuring widths.
    ''' </summary>
    Private RelationshipFont As Font = TableItemFont
    ''' <summary>
    ''' Bold variant used for table titles and for measuring the title width.
    ''' </summary>
    Private TableTitleFont As Font = New Font(TableItemFont, FontStyle.Bold)
    ''' <summary>
    ''' Icons taken from the Icons image list at load; the open key also marks flagged fields.
    ''' </summary>
    Private gmMonochromeOpenKey As Image
    Private gmMonochromeStopKey As Image
    Private gmMonochromeForeignKey As Image
    ''' <summary>
    ''' Foreign keys among the loaded tables. Nothing when none were read or the queries failed, and
    ''' then no connectors are drawn.
    ''' </summary>
    Private Relationships() As Relation
    ''' <summary>
    ''' Extent of the drawing in canvas pixels: rightmost table edge plus 50, and lowest bottom
    ''' edge. PageSetup and JobPagesCount recompute it.
    ''' </summary>
    Private drawing_width As Integer
    Private drawing_height As Integer
    ''' <summary>
    ''' Pages per row and total pages of the print job. They stay zero until a page count has run,
    ''' which also keeps PlotGrids from drawing.
    ''' </summary>
    Private pagesAcross As Integer = 0
    Private drawing_pagesTotal As Integer = 0
    ''' <summary>
    ''' Index of the page printed next; it must be 0 when a print or preview run starts.
    ''' </summary>
    Private printPageIndex As Integer = 0
    ''' <summary>
    ''' How far the dragged table went past the left or top edge of the canvas. MouseUp shifts every
    ''' table by this much and then resets it.
    ''' </summary>
    Private panelHorizontalShift As Integer = 0
    Private panelVerticalShift As Integer = 0
    ''' <summary>
    ''' Each entry records one Add, Remove or Move by its Title, with the table name in Description.
    ''' Undo pops here and pushes to RedoStack, redo does the reverse, and each new edit clears
    ''' RedoStack.
    ''' </summary>
    Private UndoStack As Stack(Of ItemInfo) = New Stack(Of ItemInfo)
    Private RedoStack As Stack(Of ItemInfo) = New Stack(Of ItemInfo)

    Public Sub New()

        InitializeComponent()

    End Sub

    ' Let the user pick the tables and draw them with their relations
    Private Sub ReloadItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReloadItem.Click

        ' The dialog result is not checked. The tables to draw are read from
        ' AppHelpers.SelectedTables afterwards, so the dialog is expected to fill it.
        Dim selection As New ItemSelectionForm()
        selection.ShowDialog()

        ' Set the cursor to wait for loading mode
        Me.Cursor = Cursors.WaitCursor

        'Reset Contols
        ClearSchemaContent()
        ' Must come after ClearSchemaContent so the panels array is rebuilt only from the tables
        ' that stay on the canvas.
        ClearCanvas()

        ' With no selection, no table is added and the relations are not read again.
        If AppHelpers.SelectedTables IsNot Nothing AndAlso AppHelpers.SelectedTables.Length > 0 Then

            ' Builds an SQL list such as 'Orders','Order''s' for the IN clauses of
            ' DefineRelationship; quotes inside a name are doubled.
            Dim tableList As New StringBuilder

            For Each tableName As String In AppHelpers.SelectedTables
                tableList.Append("'" & tableName.Replace("'", "''") & "',")
                ' A table already on the canvas keeps its panel and position; only new names get a
                ' new panel.
                If Not TableExists(tableName) Then
                    AddTable(tableName)
                End If
            Next

            ' Remove the last separator
            tableList.Remove(tableList.Length - 1, 1)
            ' Relations are read for the whole selection, old and new tables alike, and replace
            ' the previous set.
            Relationships = DefineRelationship(tableList.ToString)
            ' Connectors are drawn first, then the menu items are enabled to match the canvas and
            ' the stacks.
            DrawRelationLines()
            SchemaAddKeyOptions()

        End If

        'Set the default cursor
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Takes off the canvas every table whose name is no longer selected. Each one is recorded as a
    ''' Remove entry that holds the control itself, so undo can put back the same panel at its old
    ''' position. Nothing is removed while SelectedTables is Nothing.
    ''' </summary>
    Private Sub ClearSchemaContent()

        ' Remove the tables that are no longer selected from the schema panel
        For masterIndex As Integer = CanvasPanel.Controls.Count - 1 To 0 Step -1
            ' The loop runs from the last control down because RemoveAt shifts later indices;
            ' counting upward would skip the control after each removed one.
            If AppHelpers.SelectedTables IsNot Nothing AndAlso Not AppHelpers.SelectedTables.Contains(CanvasPanel.Controls.Item(masterIndex).Name) Then

                ' Add the table to the undo stack, remove it from the schema panel and clean the redo stack

                Dim maskedcontrol As ItemPanel = CType(CanvasPanel.Controls.Item(masterIndex), ItemPanel)

                ' Source keeps the removed control. Each canvas control is cast to ItemPanel here,
                ' so the canvas is expected to hold tables only.
                Dim newdrawing As New ItemInfo With {.Title = "Remove", .Description = maskedcontrol.Name, .Source = maskedcontrol}

                ' Push the initial state to undo stack
                UndoStack.Push(newdrawing)

                ' Clean the REDO stack if a undo command was executed and then new drawing changes are done
                RedoStack.Clear()

                ' Remove the table
                CanvasPanel.Controls.RemoveAt(masterIndex)

            End If
        Next

    End Sub

    ''' <summary>
    ''' Wipes connector lines off the canvas surface and rebuilds the one-based panels array from
    ''' the tables that remain.
    ''' </summary>
    Private Sub ClearCanvas()

        ' Clean the schema panel
        CanvasPanel.CreateGraphics.Clear(Color.White)
        ' The tables still on the canvas keep slots 1 to panelindex, so newly added tables are
        ' numbered, and placed, after them.
        panelindex = CanvasPanel.Controls.Count
        ' New Panel(n) gives indices 0 to n. With three kept tables, slots 1 to 3 are filled and
        ' slot 0 stays empty.
        panels = New Panel(panelindex) {}
        For masterIndex As Integer = 1 To panelindex
            panels(masterIndex) = CType(CanvasPanel.Controls.Item(masterIndex - 1), Panel)
        Next

    End Sub

    ''' <summary>
    ''' Linear scan by Name. AddTable and OpenItem_Click set Name to the table name, so this finds
    ''' tables from either source.
    ''' </summary>
    Private Function TableExists(ByVal TableName As String) As Boolean

        For Each schemaControl As Control In CanvasPanel.Controls
            If schemaControl.Name = TableName Then Return True
        Next

        Return False

    End Function

    ''' <summary>
    ''' Creates one table panel. It records an Add entry, fills the title, fields and per-field
    ''' flags, sizes the box to its text, places it, wires the mouse and paint handlers, and puts it
    ''' on top of the canvas. RedoRemove_Click also calls it to rebuild a table whose addition was
    ''' undone.
    ''' </summary>
    Private Sub AddTable(ByVal TableName As String)

        ' Additions carry no control in Source. Undo removes the panel, and redo builds a new one
        ' through this method.
        Dim newdrawing As New ItemInfo With {.Title = "Add", .Description = TableName, .Source = Nothing}

        ' Push the initial state to undo stack
        UndoStack.Push(newdrawing)

        ' Clean the REDO stack if a undo command was executed and then new drawing changes are done
        RedoStack.Clear()

        Dim schemacontrol As ItemPanel
        Dim fields As String()
        Dim tableHorizontalDisplacement, tableVerticalDisplacement As Integer

        ' Grows the one-based array by one slot. panelcount names that slot and drives the start
        ' position.
        panelindex += 1
        panelcount = panelindex
        ReDim Preserve panels(panelindex)

        ' Write Title
        schemacontrol = New ItemPanel With {.Name = TableName}
        schemacontrol.SetTitle(TableName)

        ' Write Fields
        fields = My.Forms.MainForm.GetColumnValues(TableName)
        ' The paint loops run from 0 to GetIndex, so the last field index is stored. With no
        ' fields it is -1 and no rows are drawn.
        schemacontrol.SetIndex(fields.Length - 1)
        schemacontrol.SetItems(fields)
        ' Write Field Flags
        schemacontrol.SetFlags(fields.Select(Function(field) My.Forms.MainForm.HasRecord(TableName, field)).ToArray())
        ' The width is the larger of the title width plus 2 and each field width plus 24.
        schemacontrol.Width = GetControlWidth(TableName, fields)
        ' One 20-pixel row for the title and for each field, plus one spare row and 3 pixels. Four
        ' fields give 20 * 6 + 3 = 123.
        schemacontrol.Height = 20 * (fields.Length + 2) + 3

        ' New location, five tables per row
        tableHorizontalDisplacement = (panelcount - 1) Mod 5 * 160 + 30
        tableVerticalDisplacement = (panelcount - 1) \ 5 * 400 + 30
        ' The start position depends only on panelcount, not on where earlier tables were dragged.
        schemacontrol.Location = New Point(tableHorizontalDisplacement, tableVerticalDisplacement)

        ' Add event handling to the table
        AddScema_event_handling(schemacontrol)
        ' Stored at the counted slot so RefreshItem_Click can repaint it.
        panels(panelcount) = schemacontrol

        ' Add the control to the schema
        CanvasPanel.Controls.Add(schemacontrol)
        ' A new table covers older ones where they overlap.
        schemacontrol.BringToFront()

    End Sub

    ' Identify the width of the rectangle that holds the title and the fields
    Private Function GetControlWidth(ByVal TableName As String, ByVal TableContent As String()) As Integer

        ' The title is measured in the bold font plus 2 pixels. Each field adds 24 for the
        ' 20-pixel icon column and a margin. A title 80 wide and a widest field 70 wide give
        ' max(82, 94) = 94.
        Dim controlWidth As Integer = TextRenderer.MeasureText(TableName, TableTitleFont).Width + 2

        For Each CellContent As String In TableContent
            Dim cellWidth As Integer = TextRenderer.MeasureText(CellContent, RelationshipFont).Width + 24
            controlWidth = Math.Max(controlWidth, cellWidth)
        Next

        Return controlWidth

    End Function

    ' Enter the method handles to activate the movement and the drawing of the table
    Private Sub AddScema_event_handling(ByVal newTablePanel As ItemPanel)

        ' Dragging depends on MouseDown coming before MouseUp, because MouseUp pops the entry that
        ' MouseDown pushed.
        AddHandler newTablePanel.MouseDown, AddressOf SchemaControl_MouseDown
        AddHandler newTablePanel.MouseUp, AddressOf SchemaControl_MouseUp
        AddHandler newTablePanel.MouseMove, AddressOf SchemaControl_MouseMove

        ' Painting one table also repaints every connector and the page grid on the canvas.
        AddHandler newTablePanel.Paint, AddressOf DrawTableOnActivation

    End Sub

    ' Draw the page borders over the schema panel
    Private Sub PlotGrids()

        ' Draws light blue page borders at multiples of the printable area, showing where printed
        ' pages will break. In landscape the area's height is used as page width and its width as
        ' page height. Drawing errors are ignored.
        Try
            If pagesAcross > 0 AndAlso drawing_pagesTotal > 0 Then

                ' Rows of pages, e.g. 6 pages with 2 across gives 3.
                Dim pagesDown As Integer = CInt(drawing_pagesTotal / pagesAcross)

                Dim gridHorizontal As Integer = CInt(PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Width)
                Dim gridVertical As Integer = CInt(PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Height)

                Dim plotpage As Graphics = CanvasPanel.CreateGraphics()
                Dim plotpen As New Pen(Color.LightBlue, 1)

                ' Vertical lines at the right edge of each page column, long enough to span all
                ' rows. With a portrait area of 780 by 1060, 2 across and 3 down, they sit at x
                ' 780 and 1560 and run to y 3180.
                For pageIndex As Integer = 1 To pagesAcross
                    If PrintDocument1.DefaultPageSettings.Landscape Then
                        plotpage.DrawLine(plotpen, pageIndex * gridVertical, 0, pageIndex * gridVertical, pagesDown * gridHorizontal)
                    Else
                        plotpage.DrawLine(plotpen, pageIndex * gridHorizontal, 0, pageIndex * gridHorizontal, pagesDown * gridVertical)
                    End If
                Next

                ' Horizontal lines at the bottom edge of each page row, spanning all columns.
                For pageIndex As Integer = 1 To pagesDown
                    If PrintDocument1.DefaultPageSettings.Landscape Then
                        plotpage.DrawLine(plotpen, 0, pageIndex * gridHorizontal, pagesAcross * gridVertical, pageIndex * gridHorizontal)
                    Else
                        plotpage.DrawLine(plotpen, 0, pageIndex * gridVertical, pagesAcross * gridHorizontal, pageIndex * gridVertical)
                    End If
                Next

                plotpen.Dispose()
                plotpage.Dispose()

            End If

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Paint handler for a table. It draws the box on the panel's own surface, with the same layout
    ''' Draw uses for printing, then redraws every connector and the page grid on the canvas.
    ''' paintSender is used late-bound for Width, Height and Name.
    ''' </summary>
    Private Sub DrawTableOnActivation(ByVal paintSender As Object, ByVal paintEventArguments As System.EventArgs)

        Dim drawing As Graphics = paintSender.CreateGraphics()
        drawing.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        Dim footerIndex As Integer
        Dim tableActive As ItemPanel

        Dim highlightBrush As New SolidBrush(SchemaHighligthColor)
        Dim textBrush As New SolidBrush(Color.Black)
        Dim fieldAreaBrush As New SolidBrush(Color.BlanchedAlmond)

        Dim BorderPen As New Pen(Color.Black, 1)
        Dim rowLinePen As New Pen(Color.Gray, 1)

        ' The whole box is filled with the highlight color and the field area from (20, 21) with
        ' the body color, so the title row and the 20-pixel icon column keep the highlight.
        drawing.FillRectangle(highlightBrush, New Rectangle(-1, -1, paintSender.Width + 1, paintSender.Height + 1))
        drawing.FillRectangle(fieldAreaBrush, New Rectangle(20, 21, paintSender.Width - 22, paintSender.Height - 22))

        drawing.DrawLine(BorderPen, 0, 0, paintSender.Width - 1, 0)
        drawing.DrawLine(BorderPen, 0, 0, 0, paintSender.Height - 1)
        drawing.DrawLine(BorderPen, paintSender.Width - 1, 0, paintSender.Width - 1, paintSender.Height - 1)
        drawing.DrawLine(BorderPen, 0, paintSender.Height - 1, paintSender.Width - 1, paintSender.Height - 1)

        ' Draw the title
        drawing.DrawString(CStr(paintSender.Name), TableTitleFont, textBrush, 2, 2)

        Dim textSize As SizeF = TextRenderer.MeasureText(CStr(paintSender.Name), TableTitleFont)
        tableActive = CType(paintSender, ItemPanel)

        ' Draw fields
        For footerIndex = 0 To tableActive.GetIndex()

            ' Row i is drawn at y = 20 * (i + 1), so the first field sits just under the 20-pixel
            ' title row. Text starts at x 20, after the icon column.
            drawing.DrawString(tableActive.GetItems()(footerIndex), RelationshipFont, textBrush, 20, 20 * (footerIndex + 1))
            drawing.DrawLine(rowLinePen, 0, 20 * (footerIndex + 1), paintSender.Width, 20 * (footerIndex + 1))

            ' A True flag puts the open-key icon at x 2 in that row, 4 pixels below the row line.
            If tableActive.GetFlags()(footerIndex) Then
                drawing.DrawImage(gmMonochromeOpenKey, 2, 20 * (footerIndex + 1) + 4, 16, 16)
            End If

        Next

        ' Divisory line
        drawing.DrawLine(BorderPen, 0, 20, paintSender.Width - 1, 20)

        rowLinePen.Dispose()
        BorderPen.Dispose()
        fieldAreaBrush.Dispose()
        textBrush.Dispose()
        highlightBrush.Dispose()
        drawing.Dispose()

        ' DrawRelationLines clears the whole canvas, so the grid must be plotted after it.
        DrawRelationLines()
        PlotGrids()

    End Sub

    ' Draw the relations between the tables on the schema panel
    Private Sub DrawRelationLines()

        ' The canvas is cleared to white first, so connectors drawn for earlier positions
        ' disappear. Tables are child controls and draw themselves in their own Paint.
        Dim gridpage As Graphics = Me.CanvasPanel.CreateGraphics
        gridpage.Clear(Color.White)

        Dim gridEntry As Relation
        Dim firstTable, secondTable As ItemPanel

        Dim gpen As New Pen(Color.Black, 1)
        Dim firstOffset, secondOffset, firstLeft, secondLeft, verticalBar As Integer
        Dim firstWidth, secondWidth As Integer
        Dim gFirstEntityShiftRight, gSecondEntityShiftRight As Boolean

        If Relationships IsNot Nothing Then
            For Each gridEntry In Relationships
                ' Controls.Item by name returns Nothing when no canvas table has that name, so
                ' relations to removed tables are skipped by the check below.
                firstTable = CType(Me.CanvasPanel.Controls.Item(gridEntry.LeftTable), ItemPanel)
                secondTable = CType(Me.CanvasPanel.Controls.Item(gridEntry.RightTable), ItemPanel)

                If firstTable IsNot Nothing AndAlso secondTable IsNot Nothing Then

                    ' Y of the middle of each table's first key column row, in canvas coordinates.
                    firstOffset = GetTextOffset(gridEntry.LeftY, gridEntry.LeftColumns(0), firstTable)
                    secondOffset = GetTextOffset(gridEntry.RightY, gridEntry.RightColumns(0), secondTable)

                    firstLeft = firstTable.Left
                    secondLeft = secondTable.Left
                    firstWidth = firstTable.Width
                    secondWidth = secondTable.Width

                    ' Picks the x of the vertical segment and the side of each table the connector
                    ' leaves from, with a 50-pixel gap.
                    verticalBar = CalculateVerticalBarPosition(firstLeft, firstWidth, secondLeft, secondWidth, 50, gFirstEntityShiftRight, gSecondEntityShiftRight)

                    DrawReference(gridpage, gpen, firstTable, gridEntry.LeftColumns, firstOffset, firstLeft, gFirstEntityShiftRight)
                    DrawReference(gridpage, gpen, secondTable, gridEntry.RightColumns, secondOffset, secondLeft, gSecondEntityShiftRight)

                    ' Three segments: from the chosen side of the first table across to the bar at
                    ' its row height, along the bar, then into the chosen side of the second
                    ' table.
                    gridpage.DrawLine(gpen, firstLeft + If(gFirstEntityShiftRight, firstWidth, 0), firstOffset, verticalBar, firstOffset)
                    gridpage.DrawLine(gpen, verticalBar, firstOffset, verticalBar, secondOffset)
                    gridpage.DrawLine(gpen, verticalBar, secondOffset, secondLeft + If(gSecondEntityShiftRight, secondWidth, 0), secondOffset)

                    ' Draw end markers
                    DrawMarkerEnd(gridpage, secondTable, gridEntry.RightColumns, secondOffset, secondLeft, gSecondEntityShiftRight, gmMonochromeOpenKey, gmMonochromeStopKey)
                    ' The referenced table gets the open-key icon when joined on its right side
                    ' and the stop-key icon on its left. The referencing table gets the
                    ' foreign-key icon on either side.
                    DrawMarkerEnd(gridpage, firstTable, gridEntry.LeftColumns, firstOffset, firstLeft, gFirstEntityShiftRight, gmMonochromeForeignKey, gmMonochromeForeignKey)

                End If
            Next
        End If

        gpen.Dispose()
        gridpage.Dispose()

    End Sub

    ''' <summary>
    ''' Returns the canvas Y of the middle of the named field's row: 10 plus 20 for every row down
    ''' to it, plus the table's Top. The table-relative part is written to cachedOffset while that
    ''' is zero. The third field (index 2) gives 10 + 3 * 20 = 70, so a table at Top 30 yields 100.
    ''' A name not in the list has index -1 and gives 10, the title row middle.
    ''' </summary>
    Private Function GetTextOffset(ByRef cachedOffset As Integer, ByVal columnName As String, ByVal schemaController As ItemPanel) As Integer

        ' Calculate the middle of the field row only once
        If cachedOffset = 0 Then
            cachedOffset = 10 + (Array.IndexOf(schemaController.GetItems(), columnName) + 1) * 20
        End If
        Return schemaController.Top + cachedOffset

    End Function

    ''' <summary>
    ''' Places the vertical segment of a connector and, through the ByRef flags, tells whether each
    ''' table is joined on its right edge. The table further left is joined on its right. If the
    ''' other table starts more than gap pixels past that edge, the bar goes halfway between the
    ''' facing edges. Otherwise both are joined on their right and the bar goes gap / 2 past the
    ''' further right edge. Tables at 30 (width 100) and 300 give (130 + 300) / 2 = 215. Tables at
    ''' 30 and 150 (width 120) give max(130, 270) + 25 = 295.
    ''' </summary>
    Private Function CalculateVerticalBarPosition(ByVal leftFirstControl As Integer, ByVal widthFirstControl As Integer, ByVal leftSecondControl As Integer, ByVal widthSeconControl As Integer, ByVal gap As Integer, ByRef firstShiftRight As Boolean, ByRef secondShiftRight As Boolean) As Integer

        Dim evaluation As Integer
        If leftFirstControl <= leftSecondControl Then
            firstShiftRight = True
            leftFirstControl = leftFirstControl + widthFirstControl
            If leftFirstControl + gap > leftSecondControl Then
                secondShiftRight = True
                leftSecondControl = leftSecondControl + widthSeconControl
                evaluation = CInt(Math.Max(leftFirstControl, leftSecondControl) + gap / 2)
            Else
                secondShiftRight = False
                evaluation = CInt((leftFirstControl + leftSecondControl) / 2)
            End If
        Else
            ' Mirror case, with the second table on the left.
            secondShiftRight = True
            leftSecondControl = leftSecondControl + widthSeconControl
            If leftSecondControl + gap > leftFirstControl Then
                firstShiftRight = True
                leftFirstControl = leftFirstControl + widthFirstControl
                evaluation = CInt(Math.Max(leftFirstControl, leftSecondControl) + gap / 2)
            Else
                firstShiftRight = False
                evaluation = CInt((leftFirstControl + leftSecondControl) / 2)
            End If
        End If

        Return evaluation

    End Function

    ' Join the further columns of a relation to the line of its first column
    Private Sub DrawReference(ByVal master As Graphics, ByVal pen As Pen, ByVal schemaControl As ItemPanel, ByVal columns As String(), ByVal offset As Integer,
                              ByVal controlLeft As Integer, ByVal ShiftRight As Boolean)

        ' Each column after the first gets a stub out to 25 pixels beyond the joined side, then a
        ' vertical line to the first column's row, so a multi-column key joins one connector. With
        ' a single column the loop does not run.
        For columnIndex As Integer = 1 To columns.Length - 1
            Dim rowTop As Integer = schemaControl.Top + 10 + (Array.IndexOf(schemaControl.GetItems(), columns(columnIndex)) + 1) * 20
            ' On the right side the stub starts at the table's left and reaches width + 25, which
            ' is 25 pixels past the right edge. On the left side it ends 25 pixels before the left
            ' edge.
            Dim shift As Integer = If(ShiftRight, schemaControl.Width + 25, -25)
            master.DrawLine(pen, controlLeft, rowTop, controlLeft + shift, rowTop)
            master.DrawLine(pen, controlLeft + shift, rowTop, controlLeft + shift, offset)
        Next

    End Sub

    ''' <summary>
    ''' Draws one icon per key column beside that column's row on the joined side. On the right it
    ''' is rightImage, 5 pixels past the right edge. On the left it is leftImage, ending 5 pixels
    ''' before the left edge. Each icon's top is 5 pixels below its row line.
    ''' </summary>
    Private Sub DrawMarkerEnd(ByVal master As Graphics, ByVal schemaControl As ItemPanel, ByVal columns As String(), ByVal offset As Integer, ByVal controlLeft As Integer,
                              ByVal ShiftRight As Boolean, ByVal rightImage As Image, ByVal leftImage As Image)

        Dim columnIndex As Integer
        Dim ImageSelected As Image

        For columnIndex = 0 To columns.Length - 1
            Dim flagToLeft As Integer
            Dim columnName As String = columns(columnIndex)
            Dim flagTop As Integer = schemaControl.Top + 5 + (Array.IndexOf(schemaControl.GetItems(), columnName) + 1) * 20
            ImageSelected = If(ShiftRight, rightImage, leftImage)
            If ShiftRight Then
                flagToLeft = controlLeft + schemaControl.Width + 5
            Else
                flagToLeft = controlLeft - ImageSelected.Width - 5
            End If
            master.DrawImage(ImageSelected, flagToLeft, flagTop, ImageSelected.Width, ImageSelected.Height)
        Next

    End Sub

    ''' <summary>
    ''' Empties the canvas and the shared selection, then updates the menu. With no tables left,
    ''' save, preview and print are disabled.
    ''' </summary>
    Private Sub RemovePage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearItem.Click

        CanvasPanel.Controls.Clear()
        CanvasPanel.CreateGraphics.Clear(Color.White)
        AppHelpers.SelectedTables = Nothing
        SchemaAddKeyOptions()

    End Sub

    ''' <summary>
    ''' Moves the dragged table by the pointer's offset from the press point. MouseEventArgs
    ''' coordinates are relative to the table, which moves too, so each step adds only the new
    ''' movement. Negative Left or Top values are kept for MouseUp. Errors in the late-bound calls
    ''' are ignored.
    ''' </summary>
    Private Sub SchemaControl_MouseMove(ByVal masterSender As Object, ByVal masterEvent As System.Windows.Forms.MouseEventArgs)
        If Me.mouseStartActive Then

            Try

                draggedPanel.Left += masterEvent.X - mouseStartX
                draggedPanel.Top += masterEvent.Y - mouseStartY

                ' Keeps the table on top, with its border and the hand cursor, on every step.
                SelectControl(draggedPanel)

                ' Remember how far the table went out of the panel
                If draggedPanel.Left < 0 Then
                    panelHorizontalShift = Math.Abs(draggedPanel.Left)
                Else
                    panelHorizontalShift = 0
                End If
                If draggedPanel.Top < 0 Then
                    panelVerticalShift = Math.Abs(draggedPanel.Top)
                Else
                    panelVerticalShift = 0
                End If
            Catch

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Ends a drag. If the table went past the left or top edge, every table shifts right or down
    ''' by that amount and the scroll position follows, so nothing sits at negative coordinates.
    ''' Then the Move entry pushed by MouseDown is taken off, given the final location in Offset,
    ''' and pushed again.
    ''' </summary>
    Private Sub SchemaControl_MouseUp(ByVal unknowSender As Object, ByVal masterEvent As System.Windows.Forms.MouseEventArgs)

        ' Disconnect mouse when you release the button
        Me.mouseStartActive = False

        Dim newdrawing As ItemInfo

        ' Move all tables back into the panel
        If panelHorizontalShift > 0 OrElse panelVerticalShift > 0 Then

            CanvasPanel.SuspendLayout()

            Dim sender As Control
            ' A table dropped at Left -40 moves every table 40 pixels right, so that one ends at
            ' 0.
            For Each sender In CanvasPanel.Controls
                If TypeOf sender Is ItemPanel Then
                    Dim schemaControl As ItemPanel = CType(sender, ItemPanel)
                    schemaControl.Left += panelHorizontalShift
                    schemaControl.Top += panelVerticalShift
                End If
            Next

            ' AutoScrollPosition is read as negative values and set with positive ones, so Abs
            ' turns the current offset positive before the shift is added.
            CanvasPanel.AutoScrollPosition = New Point(Math.Abs(CanvasPanel.AutoScrollPosition.X) + panelHorizontalShift,
                                                       Math.Abs(CanvasPanel.AutoScrollPosition.Y) + panelVerticalShift)

            panelHorizontalShift = 0
            panelVerticalShift = 0

            CanvasPanel.ResumeLayout()

        End If

        ' Recover the control
        Dim schemaControlActive As ItemPanel = CType(unknowSender, ItemPanel)
        ' Obtain the previous position from the undo stack
        newdrawing = UndoStack.Pop
        ' Update the coordinates to the end position
        newdrawing.Offset = schemaControlActive.Location
        ' The entry now holds the start location in Position for undo and the end location in
        ' Offset for redo.
        UndoStack.Push(newdrawing)

        Me.Cursor = Cursors.Default
        unknowSender.BorderStyle = BorderStyle.None

    End Sub

    ''' <summary>
    ''' Marks the table as the one being dragged. It comes in front of the others, has a border
    ''' until MouseUp, and the cursor becomes a hand.
    ''' </summary>
    Private Sub SelectControl(ByVal schemaControl As Object)

        schemaControl.BringToFront()
        schemaControl.BorderStyle = BorderStyle.FixedSingle
        Me.Cursor = Cursors.Hand
        draggedPanel = schemaControl

    End Sub

    ''' <summary>
    ''' Starts a drag and records a Move entry with the start location in Position; MouseUp fills in
    ''' the end location later. Pending redo entries are dropped, as for any new edit.
    ''' </summary>
    Private Sub SchemaControl_MouseDown(ByVal unknowSender As Object, ByVal masterEvent As System.Windows.Forms.MouseEventArgs)

        SelectControl(unknowSender)

        ' Enables the movement of the table while the mouse button is down
        Me.mouseStartActive = True
        Me.mouseStartX = masterEvent.X
        Me.mouseStartY = masterEvent.Y

        ' Get the location of the box prior to move and push this state into the undo stack
        Dim schemacontrol As ItemPanel = CType(unknowSender, ItemPanel)
        Dim newdrawing As New ItemInfo With {.Title = "Move", .Description = schemacontrol.Name, .Position = schemacontrol.Location}

        ' Push the initial state to undo stack
        UndoStack.Push(newdrawing)

        ' Clean the REDO stack if a undo command was executed and then new drawing changes are done
        RedoStack.Clear()

    End Sub

    ' Redraw the tables
    Private Sub RefreshItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshItem.Click

        ' Walks slots 1 to panelindex; slot 0 is never filled. Refresh raises each table's Paint,
        ' which also redraws the connectors and the grid.
        For counttable As Integer = 1 To panelindex
            panels(counttable).Refresh()
        Next
        SchemaAddKeyOptions()

    End Sub

    Private Sub SchemaAdjust(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintItem.Click

        ' A print system without printers throws from Print, so it ends in a message as saving does.
        Try
            PrepareSchema()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Scrolls to the origin first, because table Left and Top are relative to the visible area and
    ''' printing uses them as drawing coordinates. Unless the flag is set, PageSetup picks the
    ''' orientation. JobPagesCount then counts pages for the orientation in effect, and only an OK
    ''' in the printer dialog starts the job from page 0.
    ''' </summary>
    Private Sub PrepareSchema()

        Me.CanvasPanel.AutoScrollPosition = New Point(0, 0)

        Me.PrinterDialog.Document = Me.PrintDocument1
        Me.PrinterDialog.PrinterSettings = Me.PrintDocument1.PrinterSettings
        If Not AppHelpers.IsTrialExpired Then
            PageSetup()
        End If

        JobPagesCount()
        If Me.PrinterDialog.ShowDialog = DialogResult.OK Then
            Me.PrintDocument1.PrinterSettings = Me.PrinterDialog.PrinterSettings
            printPageIndex = 0
            PrintDocument1.Print()
        End If

    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Every print or preview run starts from the first page.
        printPageIndex = 0
    End Sub

    ''' <summary>
    ''' Prints one page by shifting the whole drawing left and up by the page's column and row times
    ''' the printable size, so that page's part lands at the page origin. With 2 pages across,
    ''' printPageIndex 3 gives column 1 and row 1; a portrait area of 780 by 1060 then gives offsets
    ''' -780 and -1060. In landscape the area's height is the page width.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        Dim pageColumn As Integer = printPageIndex Mod pagesAcross
        Dim pageRow As Integer = printPageIndex \ pagesAcross
        printPageIndex += 1
        Dim offsetX As Integer
        Dim offsetY As Integer
        If PrintDocument1.DefaultPageSettings.Landscape Then
            offsetX = CInt((0 - pageColumn) * PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Height)
            offsetY = CInt((0 - pageRow) * PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Width)
        Else
            offsetX = CInt((0 - pageColumn) * PrintDocument1.DefaultPageSettings.PrintableArea.Width)
            offsetY = CInt((0 - pageRow) * PrintDocument1.DefaultPageSettings.PrintableArea.Height)
        End If

        'Set the look of the tables
        Dim highlightBrush As New SolidBrush(SchemaHighligthColor)
        Dim textBrush As New SolidBrush(Color.Black)
        Dim fieldAreaBrush As New SolidBrush(Color.BlanchedAlmond)

        'Line for the title on the table
        Dim BorderPen As New Pen(Color.Black, 1)
        Dim rowLinePen As New Pen(Color.Gray, 1)

        If Not CanvasPanel.Controls.Count = 0 Then

            ' Draw the relations first, the tables cover them
            If Relationships IsNot Nothing Then
                For Each relationshipEntries As Relation In Me.Relationships
                    DrawRelationships(e.Graphics, relationshipEntries, offsetX, offsetY, BorderPen)
                Next
            End If
            ' Only ItemPanel controls are printed, each drawn over the connectors.
            For Each schemaControl As ItemPanel In CanvasPanel.Controls.OfType(Of ItemPanel)()
                Draw(e.Graphics, schemaControl, offsetX, offsetY, highlightBrush, fieldAreaBrush, BorderPen, rowLinePen, textBrush)
            Next

        End If

        ' printPageIndex must be reset to 0 before each print or preview run, because this
        ' counter decides both the page shown and whether more pages follow.
        If printPageIndex < drawing_pagesTotal Then e.HasMorePages = True

    End Sub

    ''' <summary>
    ''' Draws one table on a print or image surface, moved by offset horizontally and jumper
    ''' vertically. The layout matches the Paint handler: highlight box, field area, border, title,
    ''' field rows with flagged icons, and the line under the title. The callers pass the highlight
    ''' brush as switchColor1, the field area brush as switchColor2, the border pen as
    ''' relationDeterminator, the row pen as relationOthers and the text brush as switchBackColor.
    ''' </summary>
    Private Sub Draw(ByVal master As Graphics, ByVal schemaController As ItemPanel, ByVal offset As Integer, ByVal jumper As Integer,
                     ByVal switchColor1 As SolidBrush, ByVal switchColor2 As SolidBrush, ByVal relationDeterminator As Pen,
                     ByVal relationOthers As Pen, ByVal switchBackColor As SolidBrush)

        ' The outer rectangle is one pixel larger on each side than the table, matching the (-1,
        ' -1) fill on screen.
        Dim outerRect As New Rectangle(schemaController.Left - 1 + offset, schemaController.Top - 1 + jumper,
                                             schemaController.Width + 1, schemaController.Height + 1)
        master.FillRectangle(switchColor1, outerRect)
        Dim bodyRect As New Rectangle(schemaController.Left + 20 + offset, schemaController.Top + 21 + jumper,
                                            schemaController.Width - 22, schemaController.Height - 22)
        master.FillRectangle(switchColor2, bodyRect)

        'Draw the border
        master.DrawLine(relationDeterminator, schemaController.Left + offset, schemaController.Top + jumper, schemaController.Left + schemaController.Width - 1 + offset, schemaController.Top + jumper)
        master.DrawLine(relationDeterminator, schemaController.Left + offset, schemaController.Top + jumper, schemaController.Left + offset, schemaController.Top + schemaController.Height - 1 + jumper)
        master.DrawLine(relationDeterminator, schemaController.Left + schemaController.Width - 1 + offset, schemaController.Top + jumper, schemaController.Left + schemaController.Width - 1 + offset, schemaController.Top + schemaController.Height - 1 + jumper)
        master.DrawLine(relationDeterminator, schemaController.Left + offset, schemaController.Top + schemaController.Height - 1 + jumper, schemaController.Left + schemaController.Width - 1 + offset, schemaController.Top + schemaController.Height - 1 + jumper)

        ' Draw title
        master.DrawString(schemaController.GetTitle(), TableTitleFont, switchBackColor, schemaController.Left + 2 + offset, schemaController.Top + 2 + jumper)

        ' Draw records
        For recordscount As Integer = 0 To schemaController.GetIndex()
            master.DrawString(schemaController.GetItems()(recordscount), RelationshipFont, switchBackColor, schemaController.Left + 20 + offset, schemaController.Top + 20 * (recordscount + 1) + jumper)
            master.DrawLine(relationOthers, schemaController.Left + offset, schemaController.Top + 20 * (recordscount + 1) + jumper, schemaController.Left + schemaController.Width + offset, schemaController.Top + 20 * (recordscount + 1) + jumper)

            If schemaController.GetFlags()(recordscount) Then
                master.DrawImage(gmMonochromeOpenKey, schemaController.Left + 2 + offset, schemaController.Top + 20 * (recordscount + 1) + 4 + jumper, 16, 16)
            End If
        Next

        ' Line under the title
        master.DrawLine(relationDeterminator, schemaController.Left + offset, schemaController.Top + 20 + jumper, schemaController.Left + schemaController.Width - 1 + offset, schemaController.Top + 20 + jumper)

    End Sub

    ' Draws the lines between the tables on a printed page
    Private Sub DrawRelationships(ByVal master As Graphics, ByVal relationshipDefinition As Relation, ByVal displacement As Integer,
                                  ByVal jumper As Integer, ByVal linePen As Pen)

        ' Both tables are looked up by name; a relation to a table no longer on the canvas draws
        ' nothing.
        Dim schemaControlFirstTable As ItemPanel = CType(CanvasPanel.Controls.Item(relationshipDefinition.LeftTable), ItemPanel)
        Dim schemacControlSecondTable As ItemPanel = CType(CanvasPanel.Controls.Item(relationshipDefinition.RightTable), ItemPanel)
        Dim leftRowY, rightRowY, controlFirstX1, controlSecondX1, controlFirstWidth, controlSecondWidth As Integer
        Dim firstTableMoved, secondTableMoved As Boolean

        If Not schemaControlFirstTable Is Nothing AndAlso Not schemacControlSecondTable Is Nothing Then

            ' Route choices use untranslated canvas coordinates, as on screen; the page or image
            ' shift is added only when drawing.
            leftRowY = GetTextOffset(relationshipDefinition.LeftY, relationshipDefinition.LeftColumns(0), schemaControlFirstTable)
            rightRowY = GetTextOffset(relationshipDefinition.RightY, relationshipDefinition.RightColumns(0), schemacControlSecondTable)

            controlFirstX1 = schemaControlFirstTable.Left
            controlSecondX1 = schemacControlSecondTable.Left

            controlFirstWidth = schemaControlFirstTable.Width
            controlSecondWidth = schemacControlSecondTable.Width

            'Calculate the position of the vertical line between the two tables and
            'on which side each table is joined
            Dim verticalLineX As Integer = CalculateVerticalBarPosition(controlFirstX1, controlFirstWidth,
                                      controlSecondX1, controlSecondWidth, 50,
                                      firstTableMoved, secondTableMoved)

            DrawRelationship(master, linePen, schemaControlFirstTable, relationshipDefinition.LeftColumns, leftRowY, controlFirstX1, firstTableMoved, displacement, jumper)
            DrawRelationship(master, linePen, schemacControlSecondTable, relationshipDefinition.RightColumns, rightRowY, controlSecondX1, secondTableMoved, displacement, jumper)

            ' Draw the lines
            master.DrawLine(linePen, controlFirstX1 + displacement, leftRowY + jumper, verticalLineX + displacement, leftRowY + jumper)
            ' displacement and jumper are added to each point, so every page draws the same route
            ' moved by its own offset.
            master.DrawLine(linePen, verticalLineX + displacement, leftRowY + jumper, verticalLineX + displacement, rightRowY + jumper)
            master.DrawLine(linePen, verticalLineX + displacement, rightRowY + jumper, controlSecondX1 + displacement, rightRowY + jumper)

            ' Make the end markers
            DrawRelationshipEnd(master, schemacControlSecondTable, relationshipDefinition.RightColumns, rightRowY, controlSecondX1, secondTableMoved, gmMonochromeOpenKey, gmMonochromeStopKey, displacement, jumper)
            DrawRelationshipEnd(master, schemaControlFirstTable, relationshipDefinition.LeftColumns, leftRowY, controlFirstX1, firstTableMoved, gmMonochromeForeignKey, gmMonochromeForeignKey, displacement, jumper)

        End If

    End Sub

    ''' <summary>
    ''' Print counterpart of DrawReference: the same stubs for key columns after the first, moved by
    ''' displacement and jumper.
    ''' </summary>
    Private Sub DrawRelationship(ByVal master As Graphics, ByVal switchLine As Pen, ByVal schemaController As ItemPanel, ByVal columns As String(), ByVal offset As Integer,
                          ByVal controlLeft As Integer, ByVal isshiftRight As Boolean, ByVal displacement As Integer, ByVal jumper As Integer)

        'Join the further columns to the line of the first column
        For columnIndex As Integer = 1 To columns.Length - 1
            Dim rowTop As Integer = schemaController.Top + 10 + (Array.IndexOf(schemaController.GetItems(), columns(columnIndex)) + 1) * 20
            Dim shift As Integer = If(isshiftRight, schemaController.Width + 25, -25)
            master.DrawLine(switchLine, controlLeft + displacement, rowTop + jumper, controlLeft + shift + displacement, rowTop + jumper)
            master.DrawLine(switchLine, controlLeft + shift + displacement, rowTop + jumper, controlLeft + shift + displacement, offset + jumper)
        Next

    End Sub

    ''' <summary>
    ''' Print counterpart of DrawMarkerEnd: one icon per key column beside its row on the joined
    ''' side, moved by displacement and jumper.
    ''' </summary>
    Private Sub DrawRelationshipEnd(ByVal master As Graphics, ByVal schemaController As ItemPanel, ByVal columns As String(), ByVal offset As Integer,
                        ByVal controlLeft As Integer, ByVal isshiftRight As Boolean,
                        ByVal rightImage As Image, ByVal leftImage As Image, ByVal displacement As Integer, ByVal jumper As Integer)

        Dim columnIndex As Integer
        Dim PrintImage As Image

        For columnIndex = 0 To columns.Length - 1
            Dim placedPosition As Integer
            Dim columnName As String = columns(columnIndex)
            Dim placedTop As Integer = schemaController.Top + 5 + (Array.IndexOf(schemaController.GetItems(), columnName) + 1) * 20
            PrintImage = If(isshiftRight, rightImage, leftImage)
            If isshiftRight Then
                placedPosition = controlLeft + schemaController.Width + 5
            Else
                placedPosition = controlLeft - PrintImage.Width - 5
            End If

            ' Draw the image according to the offset
            master.DrawImage(PrintImage, placedPosition + displacement, placedTop + jumper, PrintImage.Width, PrintImage.Height)
        Next

    End Sub

    ' Load the images to be used in the schema
    Private Sub Schema_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The image list order sets the icons: index 0 open key, 1 stop key, 2 foreign key. The
        ' shared selection is cleared so the form starts empty.
        gmMonochromeOpenKey = Me.Icons.Images.Item(0)
        gmMonochromeStopKey = Me.Icons.Images.Item(1)
        gmMonochromeForeignKey = Me.Icons.Images.Item(2)
        AppHelpers.SelectedTables = Nothing

    End Sub

    ' Read the foreign keys between the given tables
    Private Function DefineRelationship(ByVal tableList As String) As Relation()

        ' Builds one Relation per foreign key whose referencing and referenced tables are both in
        ' tableList, which callers pass as a quoted, comma-separated list. Each key takes more
        ' queries: its referencing columns in ordinal order, then, through the unique constraint
        ' it points to, the referenced table and columns. Any failure, including a key whose
        ' referenced columns are not found, makes the whole result Nothing.
        Dim referenceData As DataSet
        Dim relations As Relation()

        ' An empty list returns Nothing, the same as a failure.
        If String.IsNullOrEmpty(tableList) Then
            relations = Nothing
        Else
            Dim row As DataRow
            Dim relation As Relation
            Dim relationList As New List(Of Relation)
            Dim constraintData As New DataSet
            referenceData = New DataSet
            Try
                Dim columnData As DataSet
                ' The same list fills both IN clauses, so keys that lead to tables outside the
                ' selection are left out.
                Dim constraintQuery As String = String.Format("SELECT CONSTRAINT_NAME, CONSTRAINT_TABLE_NAME, UNIQUE_CONSTRAINT_TABLE_NAME FROM INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS WHERE CONSTRAINT_TABLE_NAME IN ({0}) AND UNIQUE_CONSTRAINT_TABLE_NAME IN ({1})", tableList, tableList)
                My.Forms.MainForm.FillDataSet(constraintQuery, constraintData)
                For Each row In constraintData.Tables(0).Rows
                    relation = New Relation
                    relation.Name = row("CONSTRAINT_NAME").ToString
                    ' LeftTable is the referencing table and RightTable the referenced one.
                    ' RightTable is replaced below by the table that owns the unique constraint.
                    relation.LeftTable = row("CONSTRAINT_TABLE_NAME").ToString
                    relation.RightTable = row("UNIQUE_CONSTRAINT_TABLE_NAME").ToString
                    columnData = New DataSet
                    ' Constraint and table names are placed inside single quotes, with any quote
                    ' inside them doubled.
                    Dim columnQuery As String = String.Format("SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE WHERE CONSTRAINT_NAME = '{0}' AND TABLE_NAME = '{1}' ORDER BY ORDINAL_POSITION", relation.Name.Replace("'", "''"), relation.LeftTable.Replace("'", "''"))
                    My.Forms.MainForm.FillDataSet(columnQuery, columnData)
                    relation.LeftColumns = ObtainArgumentField(columnData, "COLUMN_NAME")
                    ' Reset drops the previous key's result, so Tables(0) holds only this key's
                    ' rows.
                    referenceData.Reset()
                    Dim referenceQuery As String = String.Format("SELECT K.TABLE_NAME, K.COLUMN_NAME FROM INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS R INNER JOIN INFORMATION_SCHEMA.KEY_COLUMN_USAGE K ON K.CONSTRAINT_NAME = R.UNIQUE_CONSTRAINT_NAME WHERE R.CONSTRAINT_NAME = '{0}' ORDER BY K.ORDINAL_POSITION", relation.Name.Replace("'", "''"))
                    My.Forms.MainForm.FillDataSet(referenceQuery, referenceData)
                    ' Rows(0) throws when the join finds no row; the Catch then discards every
                    ' relation.
                    relation.RightTable = referenceData.Tables(0).Rows(0)("TABLE_NAME").ToString
                    relation.RightColumns = ObtainArgumentField(referenceData, "COLUMN_NAME")
                    relationList.Add(relation)
                Next
                relations = relationList.ToArray
            Catch
                relations = Nothing
            End Try
        End If

        Return relations

    End Function

    ''' <summary>
    ''' Returns the named column of the first result table as strings, in row order. An empty result
    ''' gives an empty array.
    ''' </summary>
    Private Function ObtainArgumentField(ByVal ArgumentField As DataSet, ByVal columnName As String) As String()

        Dim values As New List(Of String)
        For Each row As DataRow In ArgumentField.Tables(0).Rows
            values.Add(row(columnName).ToString)
        Next
        Return values.ToArray

    End Function

    ' Write the tables and their relations to an image file, drawn as on a printed page
    Private Sub PanelImage(ByVal canvas As Panel, ByVal fileName As String, ByVal format As Imaging.ImageFormat)

        ' Locations are relative to the scroll position, so it is added back, as when saving.
        Dim shiftX As Integer = -canvas.AutoScrollPosition.X
        Dim shiftY As Integer = -canvas.AutoScrollPosition.Y
        ' The image is at least the visible area and grows to the rightmost and lowest table plus
        ' 50 pixels. A table with Right 900, scrolled 200 across, needs a width of 900 + 200 + 50
        ' = 1150.
        Dim imageWidth As Integer = canvas.ClientSize.Width
        Dim imageHeight As Integer = canvas.ClientSize.Height
        For Each schemaControl As ItemPanel In canvas.Controls.OfType(Of ItemPanel)()
            imageWidth = Math.Max(imageWidth, schemaControl.Right + shiftX + 50)
            imageHeight = Math.Max(imageHeight, schemaControl.Bottom + shiftY + 50)
        Next

        ' Connectors are drawn first and the boxes over them, as in printing.
        Using picture As New Bitmap(imageWidth, imageHeight)
            Using drawing As Graphics = Graphics.FromImage(picture)
                drawing.Clear(Color.White)
                Dim BorderPen As New Pen(Color.Black, 1)
                Dim rowLinePen As New Pen(Color.Gray, 1)
                If Relationships IsNot Nothing Then
                    For Each relationshipEntries As Relation In Me.Relationships
                        DrawRelationships(drawing, relationshipEntries, shiftX, shiftY, BorderPen)
                    Next
                End If
                For Each schemaControl As ItemPanel In canvas.Controls.OfType(Of ItemPanel)()
                    Draw(drawing, schemaControl, shiftX, shiftY, New SolidBrush(SchemaHighligthColor), New SolidBrush(Color.BlanchedAlmond), BorderPen, rowLinePen, New SolidBrush(Color.Black))
                Next
            End Using
            ' Saved after the Graphics is disposed, in the format the caller chose from the file
            ' extension.
            picture.Save(fileName, format)
        End Using

    End Sub

    Private Sub SaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveItem.Click

        ' Show the save dialog box and then save the current layout or an image of it
        Try

            Dim SaveFileDialogForm As SaveFileDialog = Me.SaveDialog
            Dim extension As String
            Dim builder As StringBuilder

            ' Set the values used by the dialog box
            Dim DefaultPath As String = If(String.IsNullOrEmpty(SettingsAccess.Settings.DiagramFilename), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "SDFViewer"), Path.GetDirectoryName(SettingsAccess.Settings.DiagramFilename))
            SaveFileDialogForm.FileName = String.Empty
            SaveFileDialogForm.InitialDirectory = DefaultPath
            SaveFileDialogForm.Title = AppHelpers.Resources.GetString("DiagramSave")
            SaveFileDialogForm.Filter = "Diagram (*.sch)|*.sch|Bitmap (*.bmp)|*.bmp|JPEG (*.jpg)|*.jpg|PNG (*.png)|*.png|GIF (*.gif)|*.gif|TIFF (*.tif)|*.tif"
            SaveFileDialogForm.DefaultExt = ".sch"
            SaveFileDialogForm.AddExtension = True

            ' Show the dialog box
            If SaveFileDialogForm.ShowDialog = DialogResult.OK Then

                ' Lowercasing lets a name like DIAGRAM.PNG match. An extension outside the list
                ' saves nothing.
                extension = Path.GetExtension(SaveFileDialogForm.FileName).ToLower
                Select Case extension

                    Case ".sch"
                        builder = New StringBuilder
                        ' Layout format: the database path on the first line, then one title|x|y
                        ' line per table, with x and y corrected by the scroll position so they
                        ' are absolute. OpenItem_Click reads it back in the same order.
                        builder.AppendLine(AppHelpers.DatabasePath)
                        For Each schemaControl As ItemPanel In CanvasPanel.Controls.OfType(Of ItemPanel)()
                            builder.AppendLine(String.Format("{0}|{1}|{2}", schemaControl.GetTitle(), schemaControl.Left - CanvasPanel.AutoScrollPosition.X, schemaControl.Top - CanvasPanel.AutoScrollPosition.Y))
                        Next

                        System.IO.File.WriteAllText(SaveFileDialogForm.FileName, builder.ToString)
                        ' Only layout saves are recorded as the last diagram file, which sets the
                        ' dialogs' starting folder next time.
                        SettingsAccess.Settings.DiagramFilename = SaveFileDialogForm.FileName
                        SettingsAccess.Settings.Save()

                    Case ".bmp"
                        PanelImage(Me.CanvasPanel, SaveFileDialogForm.FileName, Imaging.ImageFormat.Bmp)

                    Case ".jpg"
                        PanelImage(Me.CanvasPanel, SaveFileDialogForm.FileName, Imaging.ImageFormat.Jpeg)

                    Case ".png"
                        PanelImage(Me.CanvasPanel, SaveFileDialogForm.FileName, Imaging.ImageFormat.Png)

                    Case ".gif"
                        PanelImage(Me.CanvasPanel, SaveFileDialogForm.FileName, Imaging.ImageFormat.Gif)

                    Case ".tif"
                        PanelImage(Me.CanvasPanel, SaveFileDialogForm.FileName, Imaging.ImageFormat.Tiff)

                End Select

            End If

            SaveFileDialogForm = Nothing

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub OpenItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenItem.Click

        Dim panelUndoStack As ItemPanel
        Dim OpenFileDialogForm As OpenFileDialog
        Dim schemaInfo As String(), fileLines As String()
        Dim seed As StringBuilder
        Dim lineIndex, fieldCount As Integer
        Dim defaultPath As String
        Dim lastLine, contentTableWidth As Integer

        Try

            OpenFileDialogForm = Me.OpenDialog

            ' Establish the default values for the dialog
            defaultPath = If(String.IsNullOrEmpty(SettingsAccess.Settings.DiagramFilename), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "SDFViewer"), Path.GetDirectoryName(SettingsAccess.Settings.DiagramFilename))
            OpenFileDialogForm.FileName = String.Empty
            OpenFileDialogForm.InitialDirectory = defaultPath
            OpenFileDialogForm.Title = AppHelpers.Resources.GetString("DiagramOpen")
            OpenFileDialogForm.Filter = "Diagram (*.sch)|*.sch"
            OpenFileDialogForm.DefaultExt = ".sch"

            If OpenFileDialogForm.ShowDialog() = DialogResult.OK Then

                ' Splitting on the line break that AppendLine wrote gives one element per line,
                ' plus an empty last element after the final line break.
                fileLines = File.ReadAllText(OpenFileDialogForm.FileName).Split(New String() {Environment.NewLine}, StringSplitOptions.None)

                ' The diagram was saved for another database
                If fileLines(0) <> AppHelpers.DatabasePath AndAlso MessageBox.Show(String.Format("{0}{1}{2}", AppHelpers.Resources.GetString("DiagramOtherDatabase"), Environment.NewLine, fileLines(0)), AppHelpers.Resources.GetString("DiagramOpenCaption"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    Return
                End If

                ' Disposing a control removes it from Controls, so index 0 always holds the next
                ' table until none are left.
                Do While Me.CanvasPanel.Controls.Count > 0
                    Me.CanvasPanel.Controls.Item(0).Dispose()
                Loop
                Me.CanvasPanel.Controls.Clear()
                ' Undo and redo history is dropped, since its entries refer to the replaced
                ' tables.
                UndoStack.Clear()
                RedoStack.Clear()
                panelindex = 0
                panels = New Panel(0) {}
                seed = New StringBuilder

                ' Read one table per line
                lastLine = fileLines.Length - 2
                For lineIndex = 1 To lastLine

                    ' Each line is name, x, y. An x or y that is not a number makes CInt throw,
                    ' which ends in the message box.
                    Dim tableRecord As String() = fileLines(lineIndex).Split("|"c)
                    seed.Append("'" & tableRecord(0).Replace("'", "''") & "',")

                    Me.panelindex += 1
                    Me.panelcount = Me.panelindex
                    ReDim Preserve panels(Me.panelindex)

                    ' Write the title
                    panelUndoStack = New ItemPanel With {.Name = tableRecord(0)}
                    panelUndoStack.SetTitle(tableRecord(0))

                    ' Write Fields
                    schemaInfo = If(My.Forms.MainForm.GetColumnValues(tableRecord(0)), New String() {})
                    ' A table with no columns, or one no longer in the database, gets an empty
                    ' list, so fieldCount is -1 and no rows are drawn.
                    fieldCount = schemaInfo.Length - 1
                    panelUndoStack.SetIndex(fieldCount)
                    panelUndoStack.SetItems(schemaInfo)
                    panelUndoStack.SetFlags(schemaInfo.Select(Function(field, index) My.Forms.MainForm.HasRecord(tableRecord(0), field)).ToArray())

                    ' Width of the widest field
                    contentTableWidth = If(ArrayUtil.HasItems(schemaInfo), schemaInfo.Max(Function(info) TextRenderer.MeasureText(info, RelationshipFont).Width) + 24, 0)

                    ' Same width rule as GetControlWidth: the larger of the title plus 2 and each
                    ' field plus 24, or the title alone when there are no fields.
                    panelUndoStack.Width = Math.Max(TextRenderer.MeasureText(panelUndoStack.GetTitle(), TableTitleFont).Width + 2, contentTableWidth)
                    ' fieldCount + 3 equals the number of fields + 2, matching AddTable; four
                    ' fields give 123.
                    panelUndoStack.Height = 20 * (fieldCount + 3) + 3

                    ' The same handlers that AddScema_event_handling wires up.
                    AddHandler panelUndoStack.Paint, AddressOf DrawTableOnActivation
                    AddHandler panelUndoStack.MouseDown, AddressOf SchemaControl_MouseDown
                    AddHandler panelUndoStack.MouseUp, AddressOf SchemaControl_MouseUp
                    AddHandler panelUndoStack.MouseMove, AddressOf SchemaControl_MouseMove
                    panelUndoStack.Location = New Point(CInt(tableRecord(1)), CInt(tableRecord(2)))
                    Me.panels(Me.panelcount) = panelUndoStack
                    Me.CanvasPanel.Controls.Add(panelUndoStack)
                    panelUndoStack.BringToFront()

                Next

                ' Remove the last separator
                seed.Remove(seed.Length - 1, 1)
                ' Relations are read for every table in the file. A file with no table lines fails
                ' at the separator removal above and ends in the message box.
                Relationships = DefineRelationship(seed.ToString)

                DrawRelationLines()
                SchemaAddKeyOptions()

                ' Remember the file
                SettingsAccess.Settings.DiagramFilename = OpenFileDialogForm.FileName
                SettingsAccess.Settings.Save()

            End If

            OpenFileDialogForm = Nothing

        Catch exception As Exception

            MessageBox.Show(exception.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the print preview, sized to the form's client area and placed over the form. As for
    ''' printing, the view is scrolled to the origin, page counting starts from 0, and the
    ''' orientation is chosen automatically unless the flag is set. Any error is ignored.
    ''' </summary>
    Private Sub PrintAdjust(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviewItem.Click

        Try

            CanvasPanel.AutoScrollPosition = Point.Empty
            printPageIndex = 0
            If Not AppHelpers.IsTrialExpired Then
                PageSetup()
            End If

            Dim previewDialogForm As PrintPreviewDialog = PreviewDialog
            previewDialogForm.Icon = IconProvider.GetApplicationIcon()
            previewDialogForm.Text = AppHelpers.Resources.GetString("PrintPreview")
            previewDialogForm.Document = Me.PrintDocument1
            previewDialogForm.Document.DefaultPageSettings = Me.PrintDocument1.DefaultPageSettings
            previewDialogForm.StartPosition = FormStartPosition.Manual
            previewDialogForm.Width = ClientSize.Width
            previewDialogForm.Height = ClientSize.Height
            previewDialogForm.Top = Me.Height - Me.ClientRectangle.Height - 8 + Me.Top + 4
            previewDialogForm.Left = Me.Left + 4
            previewDialogForm.MaximizeBox = False
            previewDialogForm.MinimizeBox = False
            previewDialogForm.FormBorderStyle = FormBorderStyle.FixedSingle
            ' The preview opens at the first page and scales pages to fit.
            previewDialogForm.PrintPreviewControl.StartPage = 0
            previewDialogForm.PrintPreviewControl.AutoZoom = True

            JobPagesCount()
            previewDialogForm.ShowDialog()

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' A right-click on the empty canvas opens the context menu at the pointer.
    ''' </summary>
    Private Sub SchemaPanel_MouseDown(ByVal masterSender As Object, ByVal masterEvent As MouseEventArgs) Handles CanvasPanel.MouseDown
        'Menu display
        If masterEvent.Button = MouseButtons.Right Then
            Me.ContextMenu.Show(CType(masterSender, Control), masterEvent.Location)
        End If
    End Sub

    Private Sub Schema_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The menu opens when the form is first shown, 50 pixels in from the form's top-left
        ' corner, in screen coordinates.
        ContextMenu.Show(Me.Left + 50, Me.Top + 50)
    End Sub

    ' Choose the orientation that needs the fewest pages
    Private Sub PageSetup()

        Dim schemaControl As ItemPanel

        Try

            ' Counts pages for portrait and for landscape, and keeps landscape only when it needs
            ' strictly fewer. Landscape reuses the printable area with width and height swapped. A
            ' 1000 by 600 drawing on a 780 by 1060 area needs 2 * 1 = 2 portrait pages but 1 * 1 =
            ' 1 landscape page, so landscape is chosen. Once the flag is set, nothing changes.
            If AppHelpers.IsTrialExpired Then Exit Sub

            Dim DeviceWidth As Integer = CInt(PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Width)
            Dim DeviceHeight As Integer = CInt(PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Height)
            ' Reset to portrait first so an earlier landscape choice does not carry over.
            PrintDocument1.DefaultPageSettings.Landscape = False

            ' Calculate the maximum area that should take the drawing
            drawing_width = 0
            drawing_height = 0

            For Each schemaControl In CanvasPanel.Controls.OfType(Of ItemPanel)()
                ' The width adds 50 pixels beyond the rightmost table; the height uses the lowest
                ' bottom edge as it is.
                drawing_width = Math.Max(drawing_width, schemaControl.Left + schemaControl.Width + 50)
                drawing_height = Math.Max(drawing_height, schemaControl.Top + schemaControl.Height)
            Next

            pagesAcross = CInt(Math.Ceiling(drawing_width / DeviceWidth))
            drawing_pagesTotal = CInt(Math.Ceiling(drawing_height / DeviceHeight) * pagesAcross)

            Dim drawLandscapePagesHorizontal As Double = Math.Ceiling(drawing_width / DeviceHeight)
            Dim drawLandscapePagesTotal As Double = Math.Ceiling(drawing_height / DeviceWidth) * drawLandscapePagesHorizontal

            ' Equal counts keep portrait.
            If drawLandscapePagesTotal < drawing_pagesTotal Then
                PrintDocument1.DefaultPageSettings.Landscape = True

                ' Update the number of required pages in landscape
                pagesAcross = CInt(drawLandscapePagesHorizontal)
                drawing_pagesTotal = CInt(drawLandscapePagesTotal)
            End If

        Catch

        End Try

    End Sub

    Private Sub JobPagesCount()

        Dim schemaController As ItemPanel

        Try

            ' Recounts pages for the orientation already set, without changing it. That way an
            ' orientation picked in the page setup dialog is kept. Any error is ignored.
            Dim deviceWidth As Integer = CInt(PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Width)
            Dim deviceHeight As Integer = CInt(PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Height)

            drawing_width = 0
            drawing_height = 0

            ' Calculate the maximum area that should take the drawing
            For Each schemaController In CanvasPanel.Controls.OfType(Of ItemPanel)()
                drawing_width = Math.Max(drawing_width, schemaController.Left + schemaController.Width + 50)
                drawing_height = Math.Max(drawing_height, schemaController.Top + schemaController.Height)
            Next

            ' Pages required in the current orientation
            Dim landstyle As Boolean = PrintDocument1.DefaultPageSettings.Landscape
            ' In landscape the printable height serves as page width and the width as page height.
            ' With no tables both counts are 0.
            pagesAcross = CInt(If(landstyle, Math.Ceiling(drawing_width / deviceHeight), Math.Ceiling(drawing_width / deviceWidth)))
            drawing_pagesTotal = CInt(Math.Ceiling(drawing_height / If(landstyle, deviceWidth, deviceHeight)) * pagesAcross)

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Runs the automatic orientation choice, then shows the page setup dialog filled with the
    ''' printer's defaults. On OK its settings become the document defaults and IsTrialExpired is
    ''' set. After that, PageSetup, PrepareSchema and PrintAdjust no longer change the orientation.
    ''' </summary>
    Private Sub PageSetupSetup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageSetupItem.Click

        If Not AppHelpers.IsTrialExpired Then PageSetup()

        With PageSetupBox

            .Document = PrintDocument1
            .PageSettings = PrintDocument1.PrinterSettings.DefaultPageSettings
            If .ShowDialog = DialogResult.OK Then
                PrintDocument1.DefaultPageSettings = .PageSettings
                AppHelpers.IsTrialExpired = True
            End If

        End With

    End Sub

    ''' <summary>
    ''' Save, preview and print need at least one control on the canvas; undo and redo follow their
    ''' stacks. It runs after canvas changes and when the context menu opens, so the items match the
    ''' current state.
    ''' </summary>
    Private Sub SchemaAddKeyOptions()

        Dim ContainsDrawings As Boolean = CanvasPanel.Controls.Count > 0

        SaveItem.Enabled = ContainsDrawings
        PreviewItem.Enabled = ContainsDrawings
        PrintItem.Enabled = ContainsDrawings

        UndoItem.Enabled = UndoStack.Count > 0
        RedoItem.Enabled = RedoStack.Count > 0

    End Sub

    ''' <summary>
    ''' Reverses the top entry. Add removes the table by name, Remove puts back the stored control,
    ''' and Move restores the start location in Position. A table missing from the canvas is
    ''' skipped, but the entry still goes onto RedoStack, and the connectors are redrawn.
    ''' </summary>
    Private Sub UndoRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoItem.Click

        If UndoStack.Count > 0 Then

            ' Remove the last state of the UndoStack and add it to the RedoStack
            Dim newdrawing As ItemInfo = UndoStack.Pop

            Select Case newdrawing.Title
                ' Remove the added table
                Case "Add"
                    ' Added tables carry no control, so undo drops the panel and redo builds a new
                    ' one.
                    Dim MaskedControl As Control = Me.CanvasPanel.Controls.Item(newdrawing.Description)
                    If Not MaskedControl Is Nothing Then
                        Me.CanvasPanel.Controls.Remove(MaskedControl)
                    End If
                ' Bring back the removed table
                Case "Remove"
                    If Not newdrawing.Source Is Nothing Then
                        Me.CanvasPanel.Controls.Add(newdrawing.Source)
                    End If
                ' Relocate the table
                Case "Move"
                    Dim schemaControl As ItemPanel = CType(Me.CanvasPanel.Controls.Item(newdrawing.Description), ItemPanel)
                    If Not schemaControl Is Nothing Then
                        schemaControl.Location = newdrawing.Position
                    End If

            End Select
            ' Save to RedoStack
            RedoStack.Push(newdrawing)
            ' Redraw the schema
            DrawRelationLines()

        End If

    End Sub

    ''' <summary>
    ''' Reapplies the top redo entry and moves it back onto UndoStack. Add rebuilds the table,
    ''' Remove takes it off again by name, and Move sets the end location recorded in Offset at
    ''' MouseUp.
    ''' </summary>
    Private Sub RedoRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoItem.Click

        If RedoStack.Count > 0 Then

            ' Remove the last state of the Redo Stack and add it to the Undo Stack
            Dim newdrawing As ItemInfo = RedoStack.Pop

            Select Case newdrawing.Title
                Case "Add"
                    If newdrawing.Source Is Nothing Then
                        ' AddTable clears RedoStack, so the remaining redo entries are saved
                        ' first.
                        Dim pendingRedo As ItemInfo() = RedoStack.ToArray()
                        ' The rebuilt table is placed by the running count, not at its former
                        ' position.
                        AddTable(newdrawing.Description)
                        ' AddTable records its own entry; the popped entry is pushed below instead
                        UndoStack.Pop()
                        ' Stack.ToArray lists the top first and the Stack constructor pushes in
                        ' order, so the array is reversed: saved [C, B] with C on top pushes B
                        ' then C, and C is on top again.
                        RedoStack = New Stack(Of ItemInfo)(Enumerable.Reverse(pendingRedo))
                    End If
                Case "Remove"
                    Dim MaskedControl As Control = CanvasPanel.Controls.Item(newdrawing.Description)
                    If Not MaskedControl Is Nothing Then
                        CanvasPanel.Controls.Remove(MaskedControl)
                    End If
                Case "Move"
                    Dim schemaControl As ItemPanel = CType(CanvasPanel.Controls.Item(newdrawing.Description), ItemPanel)
                    If Not schemaControl Is Nothing Then
                        ' Offset holds the location set at MouseUp, the end of the drag.
                        schemaControl.Location = newdrawing.Offset
                    End If
            End Select

            UndoStack.Push(newdrawing)

            ' Redraw the schema
            DrawRelationLines()

        End If

    End Sub

    ''' <summary>
    ''' Menu items are updated each time the context menu opens.
    ''' </summary>
    Private Sub SchemaActivate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenu.Opening
        SchemaAddKeyOptions()

    End Sub

    ''' <summary>
    ''' Ctrl+Z and Ctrl+Y act only when their menu item is enabled. The item states are refreshed
    ''' first, so they match the stacks at the key press. The key is marked handled even when
    ''' nothing happens.
    ''' </summary>
    Private Sub Schema_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Refresh the menu
        SchemaAddKeyOptions()

        ' Ctrl-Z undoes the last operation
        If e.Control AndAlso e.KeyCode = Keys.Z Then

            If UndoItem.Enabled Then UndoItem.PerformClick()
            e.Handled = True

        ElseIf e.Control AndAlso e.KeyCode = Keys.Y Then

            ' Ctrl-Y redoes it
            If RedoItem.Enabled Then RedoItem.PerformClick()
            e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' One foreign key. Left is the referencing table and its columns, Right the referenced table
    ''' and its columns, each in key order.
    ''' </summary>
    Public Structure Relation
        Public RightTable As String
        Public LeftTable As String
        Public RightColumns As String()
        Public LeftColumns As String()
        Public Name As String
        ''' <summary>
        ''' Row offsets inside each table, written by GetTextOffset while they are still zero.
        ''' </summary>
        Public RightY As Integer
        Public LeftY As Integer
        Public RouteMinX As Integer
        Public RouteMaxX As Integer
    End Structure

End Class

Friend Module ArrayUtil

    ''' <summary>
    ''' True only for an array that is not Nothing and has at least one element.
    ''' </summary>
    Function HasItems(Of T)(ByVal items As T()) As Boolean
        Return items IsNot Nothing AndAlso items.Length > 0
    End Function

End Module
