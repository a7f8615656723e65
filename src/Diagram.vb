' Shows the chosen database tables as draggable panels that list their columns, joins tables
' related by foreign keys with routed lines, and saves, loads, previews and prints the layout.
' Choosing tables, or loading a saved file, builds DBDiagramPanel controls inside Panel1 and
' records them in panelList from index 1. FindFKRelationships then reads constraint metadata into
' fkDescriptorList, which both DrawLinks and the PrintPage handler read. Each panel's Paint
' handler redraws the panel and then every link and page border on Panel1. The mouse handlers
' share m_bMove, m_iX/m_iY and panelToMove to drag a panel, and the print path fills the page
' counts before PrintPage uses them together with mintCounter, which is reset at the start of each
' run.
Imports System.Text
Partial Public Class Diagram

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub
    ''' <summary>
    ''' One foreign-key relationship as FindFKRelationships builds it: the lft fields describe the
    ''' referenced (primary-key) table and the rht fields the referencing table. Index 0 of each
    ''' column array anchors the main connector, and any further entries get short stubs that join
    ''' that connector.
    ''' </summary>
    Structure FKdescriptor
        Dim rhtTbl As String
        Dim lftTbl As String
        Dim rhtCols() As String
        Dim lftCols() As String
        Dim fkName As String
        ''' <summary>
        ''' Pixel offset from the top of the table's panel to the row where the main connector
        ''' attaches. Zero means not yet computed; the link drawers then store 10 + (row index + 1)
        ''' * 20, so the column at index 2 gives 70, the middle of the 20-pixel row that starts at
        ''' 60. A column that is not found gives an index of -1 and so 10, the middle of the title
        ''' band.
        ''' </summary>
        Dim rightRowLine As Integer
        Dim leftRowLine As Integer
        Dim rightColNum As Integer
        Dim leftColNum As Integer
    End Structure

    ''' <summary>
    ''' Fill colour for each table panel, used both on screen in pnl_Paint and in the printed copy.
    ''' </summary>
    Dim panelBackGroundColor As System.Drawing.Color = SystemColors.InactiveBorder

    ' Images used for drawing links between related tables.
    Dim saveImageLeft As Image
    ''' <summary>
    ''' Filled from ImageList1 entries 0, 1 and 2 in the Load handler. saveImageLeft also marks the
    ''' flagged columns inside each panel, saveImageRight marks the right table's key when its
    ''' connector meets the left edge, and saveImageTable marks every key column of the left table.
    ''' </summary>
    Dim saveImageRight As Image
    Dim saveImageTable As Image

    ''' <summary>
    ''' Rebuilt by FindFKRelationships after each table selection or file load, and Nothing when the
    ''' query throws. The drawing code changes the cached row offsets inside its elements in place,
    ''' so it is both read and written during painting.
    ''' </summary>
    Dim fkDescriptorList() As FKdescriptor


    ''' <summary>
    ''' normalFont refers to this same Font object, and boldItalicFont takes its style from it.
    ''' Panel widths are measured with these fonts, so changing them also changes the width of each
    ''' panel.
    ''' </summary>
    Dim boldFont As New Font(Constants.normally + Constants.bold, 10)
    Dim normalFont As Font = boldFont
    Dim boldItalicFont As New Font(boldFont, FontStyle.Bold)
    ' Panel that is created for a table
    Dim myPanel As DBDiagramPanel
    ' Panel that will be used for moving sub panels
    Dim panelToMove As Object

    ' Is user moving in panels?
    Private m_bMove As Boolean


    ''' <summary>
    ''' Mouse position inside the panel at the moment of the press. It is subtracted during the drag
    ''' so the panel keeps the point where it was grabbed under the cursor.
    ''' </summary>
    Private m_iX As Integer
    Private m_iY As Integer

    ' Array potentially containing a panel for each table.
    Dim panelList() As Panel
    ' counter of panels, by table name.
    Dim xTable As Integer
    ''' <summary>
    ''' xTable is the highest used index of panelList, where slot 0 stays empty. xiTable is the slot
    ''' of the panel being built at the moment.
    ''' </summary>
    Dim xiTable As Integer

    ' maximum extent (width and height) of the diagram
    Dim MaxDiagramX As Integer
    ''' <summary>
    ''' Right and bottom edge of the furthest panel, in panel coordinates. The X value adds a
    ''' 50-pixel margin past the right edge, which leaves room for connectors drawn beside the
    ''' rightmost table.
    ''' </summary>
    Dim MaxDiagramY As Integer
    ' page counts used for printing
    Dim mintMaxHorizPages As Integer = 0
    ''' <summary>
    ''' Pages across the diagram. The total in mintMaxPages is pages across times pages down, so
    ''' dividing the two gives the rows of pages.
    ''' </summary>
    Dim mintMaxPages As Integer = 0
    ''' <summary>
    ''' Number of pages already produced in the current print or preview run. PrintPage maps it to a
    ''' page column and row.
    ''' </summary>
    Dim mintCounter As Integer = 0
    ' shift needed when panels were moved off the top or left
    Dim PanShiftX As Integer = 0
    ''' <summary>
    ''' Set while dragging to how far the dragged panel lies past the left or top edge (for example
    ''' Left = -30 gives 30). The mouse-up handler moves every panel by this amount and then sets it
    ''' back to zero.
    ''' </summary>
    Dim PanShiftY As Integer = 0


    ''' <summary>
    ''' Shows TableChooser modally and then reads xSelectTables as the current selection. It
    ''' disposes panels whose table is no longer selected, re-registers the remaining panels in
    ''' panelList, and builds a sized panel for each newly selected table in a five-wide grid.
    ''' Finally it queries the relationships for the whole selection and draws them. When
    ''' xSelectTables is Nothing, nothing is removed and nothing is added.
    ''' </summary>
    Private Sub CreateDiagramToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectTablesToolStripMenuItem.Click

        Dim vTbls As New TableChooser()
        vTbls.ShowDialog()

        'remove tables that are no longer selected
        If Me.Panel1.Controls.Count > 0 Then
            ' Runs backwards because RemoveAt shifts later controls down by one index; a forward
            ' loop would skip the control that follows each one removed.
            For xControl As Integer = Me.Panel1.Controls.Count - 1 To 0 Step -1

                If xSelectTables IsNot Nothing AndAlso Not xSelectTables.Contains(Me.Panel1.Controls(xControl).Name) Then
                    Dim removedPanel As Control = Me.Panel1.Controls(xControl)
                    Me.Panel1.Controls.RemoveAt(xControl)
                    removedPanel.Dispose()
                End If
            Next
        End If
        ' Wipes the link lines painted directly onto Panel1's surface. Removed tables would
        ' otherwise leave their connectors behind until DrawLinks clears and repaints them below.
        Me.Panel1.CreateGraphics.Clear(Color.White)
        ' Add tables to the form
        xTable = Me.Panel1.Controls.Count
        ' panelList keeps slot 0 empty and holds panels at 1..xTable in the order of
        ' Panel1.Controls. With three surviving controls it becomes slots 0..3, with 1..3 filled,
        ' before new panels are appended.
        ReDim panelList(xTable)
        For xPanel As Integer = 1 To xTable
            panelList(xPanel) = DirectCast(Me.Panel1.Controls(xPanel - 1), Panel)
        Next xPanel
        If xSelectTables Is Nothing = False Then
            Dim vstrTable As String = String.Empty

            For xSelectedTable As Integer = 0 To xSelectTables.GetUpperBound(0)
                ' Builds a list of double-quoted table names for the SQL IN clause, doubling any
                ' embedded double quote. Tables A and B"x give ' "A", "B""x",' and the trailing
                ' comma is removed after the loop. Every selected table is appended, including
                ' ones that already have a panel, so the relationship query covers the whole
                ' selection.
                vstrTable = vstrTable & " """ & Replace(xSelectTables(xSelectedTable), """", """""") & ""","
                ' don't create a new panel if it already exists
                Dim xDuplicateFound As Boolean = False
                ' Compares against all current children, including panels added earlier in this
                ' same loop, so a name listed twice in the selection still yields one panel.
                For xPanel As Integer = Me.Panel1.Controls.Count - 1 To 0 Step -1
                    If xSelectTables(xSelectedTable) = Me.Panel1.Controls(xPanel).Name Then
                        xDuplicateFound = True

                    End If
                Next xPanel
                If Not xDuplicateFound Then
                    ' The new panel takes the next slot, and ReDim Preserve grows panelList by one
                    ' while keeping the panels already stored.
                    xTable += 1
                    xiTable = xTable

                    ReDim Preserve panelList(xTable)

                    ' Instantiate new panel
                    myPanel = New DBDiagramPanel
                    myPanel.Name = xSelectTables(xSelectedTable)
                    myPanel.setTitle(xSelectTables(xSelectedTable))
                    'Initialize and design the panel using panel 'object properties
                    Dim colNames As String() = doDataDictionaryAccess.GetColNames(xSelectTables(xSelectedTable))
                    ' GetUpperBound returns the last index, not the count: four columns give 3.
                    ' The loops below therefore run 0..numColNames inclusive, and an empty array
                    ' gives -1, so they do not run.
                    Dim numColNames As Integer = colNames.GetUpperBound(0)
                    myPanel.SetNumRows(numColNames)

                    'deal with indexed columns
                    Dim isindexed(numColNames) As Boolean
                    For indexCounter As Integer = 0 To numColNames
                        If doDataDictionaryAccess.IsColIndexed(xSelectTables(xSelectedTable), colNames(indexCounter)) Then
                            isindexed(indexCounter) = True
                        Else
                            isindexed(indexCounter) = False
                        End If
                    Next

                    myPanel.setRows(colNames)
                    myPanel.setIndexedCols(isindexed)

                    Dim sizefLongest As New SizeF
                    ' The width is the larger of the title width plus 2 and the widest column name
                    ' plus 24, which leaves room for the 20-pixel icon strip on the left. For
                    ' example, a 90-pixel title and an 80-pixel longest column give max(92, 104) =
                    ' 104.
                    sizefLongest = TextRenderer.MeasureText(myPanel.getTitle(), boldItalicFont)
                    Dim panelWidth As Integer = sizefLongest.Width + 2
                    For columnNameCounter As Integer = 0 To numColNames
                        sizefLongest = TextRenderer.MeasureText(colNames(columnNameCounter), normalFont)
                        If sizefLongest.Width + 24 > panelWidth Then
                            panelWidth = sizefLongest.Width + 24

                        End If
                    Next columnNameCounter
                    myPanel.Width = panelWidth
                    ' One 20-pixel band for the title, one row per column and 3 extra pixels. Four
                    ' columns (numColNames = 3) give 20 * 5 + 3 = 103: title 0-20, rows starting
                    ' at 20, 40, 60 and 80, ending at 100.
                    myPanel.Height = 20 * (numColNames + 2) + 3

                    ' Each repaint of a panel also redraws all links and page borders on Panel1,
                    ' so the connectors come back after panels are moved or uncovered.
                    AddHandler myPanel.Paint, AddressOf pnl_Paint

                    ' Add panel toarray
                    panelList(xiTable) = myPanel
                    ' Add panel to form

                    Dim newXco As Integer = ((xiTable - 1) Mod 5) * 160 + 30
                    ' Places new panels five per row, 160 pixels apart across and 400 pixels apart
                    ' down, with a 30-pixel margin. The seventh panel (xiTable = 7) lands at X =
                    ' (6 Mod 5) * 160 + 30 = 190 and Y = (6 \ 5) * 400 + 30 = 430.
                    Dim newYco As Integer = ((xiTable - 1) \ 5) * 400 + 30
                    panelList(xiTable).Location = New Point(newXco, newYco)

                    ' Add event hooks so we can hook in code
                    ' when user actually starts moving panel
                    panelList(xiTable).Name = myPanel.Name
                    ' Press, move and release on the panel itself drive dragging. Mouse events
                    ' over a panel go to that panel rather than to Panel1, so all three handlers
                    ' are attached to each panel.
                    AddHandler panelList(xiTable).MouseDown, AddressOf panelToMove_MouseDown

                    AddHandler panelList(xiTable).MouseUp, AddressOf panelToMove_MouseUp


                    AddHandler panelList(xiTable).MouseMove, AddressOf Panel1_MouseMove
                    Me.Panel1.Controls.Add(panelList(xiTable))

                    ' Raises the new panel above any existing panel it overlaps in the grid.
                    panelList(xiTable).BringToFront()
                End If
            Next xSelectedTable
            ' Mid drops the trailing comma left by the list-building loop above.
            vstrTable = Mid(vstrTable, 1, Len(vstrTable) - 1)
            ' The relationship list is replaced as a whole for the current selection, and the
            ' links are drawn at once instead of waiting for the next paint.
            fkDescriptorList = FindFKRelationships(vstrTable)
            DrawLinks()
            SetMenuState()
        End If

    End Sub
    ''' <summary>
    ''' Draws light-blue page borders on Panel1 so the user can see where printing will split the
    ''' diagram. Nothing is drawn until a page count has been computed. In landscape the printable
    ''' width and height swap roles, so a page's width on screen is the portrait height. The number
    ''' of pages down is the total divided by the pages across, so 6 pages with 2 across give 3 rows
    ''' of borders.
    ''' </summary>
    Private Sub DrawPageLines()
        Try
            If mintMaxHorizPages > 0 AndAlso mintMaxPages > 0 Then
                Dim pagesDown As Integer = mintMaxPages / mintMaxHorizPages
                Dim printerXWorldPts As Integer = Me.PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Width
                Dim printerYWorldPts As Integer = Me.PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Height
                Dim g As System.Drawing.Graphics = Me.Panel1.CreateGraphics
                Dim pagePen As System.Drawing.Pen = New System.Drawing.Pen(Color.LightBlue, 1)
                'vertical page borders
                For pageCounter As Integer = 1 To mintMaxHorizPages
                    If Me.PrintDocument1.DefaultPageSettings.Landscape Then
                        g.DrawLine(pagePen, pageCounter * printerYWorldPts, 0, pageCounter * printerYWorldPts, pagesDown * printerXWorldPts)
                    Else
                        g.DrawLine(pagePen, pageCounter * printerXWorldPts, 0, pageCounter * printerXWorldPts, pagesDown * printerYWorldPts)
                    End If
                Next
                'horizontal page borders
                For pageCounter As Integer = 1 To pagesDown
                    If Me.PrintDocument1.DefaultPageSettings.Landscape Then
                        g.DrawLine(pagePen, 0, pageCounter * printerXWorldPts, mintMaxHorizPages * printerYWorldPts, pageCounter * printerXWorldPts)
                    Else
                        g.DrawLine(pagePen, 0, pageCounter * printerYWorldPts, mintMaxHorizPages * printerXWorldPts, pageCounter * printerYWorldPts)
                    End If
                Next
                pagePen.Dispose()
                g.Dispose()
            End If
        Catch e1 As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Attached to each panel's MouseMove, so e.X and e.Y are relative to the dragged panel. Each
    ''' event moves the panel by the cursor's offset from the grab point, plus one pixel: grabbed at
    ''' x 10, with Left 100 and the cursor now at x 14, Left becomes 100 + 14 - 10 + 1 = 105.
    ''' panelToMove is an Object, so these calls are late bound.
    ''' </summary>
    Private Sub Panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Don't do anything unless we are ready
        If Not m_bMove Then
            Return
        End If

        Try

            ' Add in the location where user clicked in the panel
            ' so it doesn't "jump" when it starts to move
            panelToMove.Left = (panelToMove.Left + e.X) - m_iX + 1

            panelToMove.Top = (panelToMove.Top + e.Y) - m_iY + 1

            ' Now, tell the form it's moved
            MoveForm(panelToMove)
            ' Records how far the panel has gone past the left or top edge of Panel1. The shift is
            ' applied only on release, so the panel can still come back during the drag without
            ' moving the others.
            If panelToMove.Left < 0 Then
                PanShiftX = Math.Abs(panelToMove.Left)
            Else
                PanShiftX = 0
            End If
            If panelToMove.Top < 0 Then
                PanShiftY = Math.Abs(panelToMove.Top)
            Else
                PanShiftY = 0
            End If

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Ends the drag. If the panel was left at negative coordinates, every panel moves by the same
    ''' shift, so the dragged one lands at the edge and the layout keeps its shape. The scroll
    ''' position is then adjusted by the same amount. AutoScrollPosition reads back as negative
    ''' values but is set with positive ones, hence the negation before the shift is added.
    ''' </summary>
    Private Sub panelToMove_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        m_bMove = False
        ' shift all panels when one was moved off the top or left
        If PanShiftX > 0 OrElse PanShiftY > 0 Then
            Me.Panel1.SuspendLayout()
            For panelCounter As Integer = 0 To Me.Panel1.Controls.Count - 1
                ' Each child of Panel1 is expected to be a DBDiagramPanel; another control type
                ' would make this assignment throw.
                Dim panelActual As DBDiagramPanel = Me.Panel1.Controls(panelCounter)
                panelActual.Left += PanShiftX
                panelActual.Top += PanShiftY
            Next
            Me.Panel1.AutoScrollPosition = New System.Drawing.Point(-Me.Panel1.AutoScrollPosition.X + PanShiftX, -Me.Panel1.AutoScrollPosition.Y + PanShiftY)
            PanShiftX = 0
            PanShiftY = 0
            ' Layout is resumed only after all panels have moved, so it runs once rather than once
            ' per panel.
            Me.Panel1.ResumeLayout()
        End If
        Me.Cursor = Cursors.Default
        ' Removes the single-line border that MoveForm added while the panel was being dragged.
        sender.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' Marks a panel as the one being dragged: raises it, gives it a border, switches to the hand
    ''' cursor and stores it in panelToMove. It runs on the press and again on every move step.
    ''' </summary>
    Private Sub MoveForm(ByVal sender As Object)
        sender.BringToFront()
        sender.BorderStyle = BorderStyle.FixedSingle
        Me.Cursor = Cursors.Hand
        panelToMove = sender
    End Sub

    ''' <summary>
    ''' Stores the grab point inside the panel. m_bMove must be set for the move handler to act, and
    ''' it stays set until the button is released.
    ''' </summary>
    Private Sub panelToMove_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MoveForm(sender)
        m_bMove = True
        m_iX = e.X
        m_iY = e.Y
    End Sub

    ''' <summary>
    ''' Paints a table panel through its own CreateGraphics, since e is declared as plain EventArgs.
    ''' The panel is filled with the background colour, and a BlanchedAlmond area from (20,21)
    ''' leaves a 20-pixel title band and a 20-pixel icon strip. The border, title, column rows with
    ''' grey separators and key icons follow. Afterwards the links and page borders are redrawn on
    ''' Panel1, so one panel repaint refreshes every connector. Any exception is swallowed, which
    ''' leaves the panel partly drawn.
    ''' </summary>
    Private Sub pnl_Paint(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim g As System.Drawing.Graphics = sender.CreateGraphics
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Dim myBrush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(panelBackGroundColor)
            Dim textBrush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(Color.Black)
            Dim titleBoxBrush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(Color.BlanchedAlmond)
            Dim linePen As System.Drawing.Pen = New System.Drawing.Pen(Color.Black, 1)
            Dim linePenLight As System.Drawing.Pen = New System.Drawing.Pen(Color.Gray, 1)
            ' Starts at -1 and is one pixel larger than the panel, so the fill covers the edges
            ' completely.
            Dim rectangleTitle As New Rectangle(-1, -1, sender.Width + 1, sender.Height + 1)
            Dim rectangleTitleText As New Rectangle()

            g.FillRectangle(myBrush, rectangleTitle)
            ' For a 104 x 103 panel this fills x 20 to 102 and y 21 to 102, inside the border and
            ' below the title line.
            rectangleTitleText = New Rectangle(20, 21, sender.Width - 22, sender.Height - 22)
            g.FillRectangle(titleBoxBrush, rectangleTitleText)

            g.DrawLine(linePen, 0, 0, sender.Width - 1, 0)
            g.DrawLine(linePen, 0, 0, 0, sender.Height - 1)
            g.DrawLine(linePen, sender.Width - 1, 0, sender.Width - 1, sender.Height - 1)
            g.DrawLine(linePen, 0, sender.Height - 1, sender.Width - 1, sender.Height - 1)

            'draw table names
            g.DrawString(sender.Name, boldItalicFont, textBrush, 2, 2)

            Dim sizefLongest As New SizeF
            sizefLongest = TextRenderer.MeasureText(sender.Name, boldItalicFont)

            'draw column names
            Dim tablePanel As DBDiagramPanel = DirectCast(sender, DBDiagramPanel)
            Dim numColNames As Integer = tablePanel.getNumRows()
            For columnNameCounter As Integer = 0 To numColNames
                ' Column i is drawn with its top at y = 20 * (i + 1): column 0 sits right under
                ' the title band at 20, and column 3 at 80.
                g.DrawString(tablePanel.getRows(columnNameCounter), normalFont, textBrush, 20, 20 * (columnNameCounter + 1))
                g.DrawLine(linePenLight, 0, 20 * (columnNameCounter + 1), sender.Width, 20 * (columnNameCounter + 1))

                'draw key 
                If tablePanel.getKeyCols(columnNameCounter) Then
                    ' A 16 x 16 icon is drawn in the left strip, 4 pixels below the top of the
                    ' row.
                    g.DrawImage(saveImageLeft, 2, 20 * (columnNameCounter + 1) + 4, 16, 16)
                End If

            Next

            'draw line under table and column names
            g.DrawLine(linePen, 0, 20, sender.Width - 1, 20)
            linePenLight.Dispose()
            linePen.Dispose()
            titleBoxBrush.Dispose()
            textBrush.Dispose()
            myBrush.Dispose()
            g.Dispose()


            ' Links come after the panel's own drawing, and DrawLinks begins by clearing Panel1 to
            ' white. Only Panel1's own surface is cleared; child panels paint themselves.
            DrawLinks()
            DrawPageLines()


        Catch e1 As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Repaints every relationship on Panel1 after clearing it. For each one it finds both panels
    ''' by Name in Panel1.Controls, fills in the cached anchor rows, picks which edge of each table
    ''' the line uses, and draws a three-segment connector: out of the left table, along a vertical
    ''' at iMidPoint, and into the right table. Extra key columns get stubs that join the anchor
    ''' row, and key icons mark each column. The same geometry is repeated with page offsets in
    ''' PrintDocument1_PrintPage, so the two must be changed together.
    ''' </summary>
    Private Sub DrawLinks()
        Dim g As System.Drawing.Graphics = Me.Panel1.CreateGraphics
        g.Clear(Color.White)
        Dim linePen As System.Drawing.Pen = New System.Drawing.Pen(Color.Black, 1)
        If fkDescriptorList Is Nothing = False Then

            For lineCtr As Integer = 0 To fkDescriptorList.GetUpperBound(0)
                Dim LineGoesRightToRight As Boolean = False
                Dim LineGoesLeftToLeft As Boolean = False
                Dim iTableLeft As String = fkDescriptorList(lineCtr).lftTbl
                ' Controls.Item with a string returns the child whose Name matches. Panel names
                ' are set to the table names when the panels are built.
                Dim tblActual As DBDiagramPanel = DirectCast(Me.Panel1.Controls.Item(iTableLeft), DBDiagramPanel)
                Dim iRowLeft As Integer = tblActual.Top + fkDescriptorList(lineCtr).leftRowLine
                Dim iColLeft As Integer = tblActual.Left
                ' Computes the anchor only once. Writing through the array index changes the
                ' structure stored in fkDescriptorList itself, so later paints reuse the value.
                If fkDescriptorList(lineCtr).leftRowLine = 0 Then
                    fkDescriptorList(lineCtr).leftRowLine = 10 + (Array.IndexOf(tblActual.getRows, fkDescriptorList(lineCtr).lftCols(0)) + 1) * 20
                End If
                iRowLeft = tblActual.Top + fkDescriptorList(lineCtr).leftRowLine
                Dim iLeftWidth As Integer = tblActual.Width

                Dim iTableRight As String = fkDescriptorList(lineCtr).rhtTbl
                tblActual = DirectCast(Me.Panel1.Controls.Item(iTableRight), DBDiagramPanel)
                Dim iRowRight As Integer = tblActual.Top + +fkDescriptorList(lineCtr).rightRowLine
                Dim iColRight As Integer = tblActual.Left
                If fkDescriptorList(lineCtr).rightRowLine = 0 Then
                    fkDescriptorList(lineCtr).rightRowLine = 10 + (Array.IndexOf(tblActual.getRows, fkDescriptorList(lineCtr).rhtCols(0)) + 1) * 20
                End If
                iRowRight = tblActual.Top + fkDescriptorList(lineCtr).rightRowLine

                Dim iRightWidth As Integer = tblActual.Width

                Dim iMidPoint As Integer
                ' LineGoesRightToRight marks that the connector uses the left table's right edge,
                ' and LineGoesLeftToLeft marks that it uses the right table's right edge. If the
                ' left table starts no further right, the line leaves its right edge. If the right
                ' table then starts more than 50 pixels further on, the line meets that table's
                ' left edge at a halfway midpoint. Otherwise both ends use right edges and the
                ' midpoint sits 25 pixels past the further one.
                If iColLeft <= iColRight Then
                    iColLeft += iLeftWidth
                    LineGoesRightToRight = True
                    ' With the left table at 30, 104 wide (edge 134), a right table at 190 gives
                    ' 134 + 50 = 184, which is not past 190, so the midpoint is halfway. A right
                    ' table at 150 would instead take the branch where both ends use right edges.
                    If iColLeft + 50 > iColRight Then
                        LineGoesLeftToLeft = True
                        iColRight += iRightWidth
                        If iColRight > iColLeft Then
                            iMidPoint = iColRight + 25
                        Else
                            iMidPoint = iColLeft + 25
                        End If

                    Else
                        LineGoesLeftToLeft = False
                        ' The halfway point comes from floating division converted to Integer,
                        ' which rounds half to even: (134 + 191) / 2 = 162.5 gives 162.
                        iMidPoint = (iColLeft + iColRight) / 2

                    End If
                Else
                    ' The mirror case: the left table starts further right, so the line meets the
                    ' right table's right edge. If the left table's left edge is within 50 pixels
                    ' of that edge, the left table's right edge is used as well, and the midpoint
                    ' goes 25 pixels beyond the further right edge.
                    LineGoesLeftToLeft = True
                    iColRight += iRightWidth
                    If iColRight + 50 > iColLeft Then
                        LineGoesRightToRight = True
                        iColLeft += iLeftWidth

                        If iColLeft > iColRight Then
                            iMidPoint = iColLeft + 25
                        Else
                            iMidPoint = iColRight + 25
                        End If

                    Else
                        LineGoesRightToRight = False
                        iMidPoint = (iColLeft + iColRight) / 2

                    End If
                End If

                ' For composite keys, each column after the first gets a 25-pixel horizontal stub
                ' and a vertical run to the main anchor row, so all key columns feed one
                ' connector. The stub points outward on the side chosen above.
                If fkDescriptorList(lineCtr).lftCols.GetUpperBound(0) > 0 Then
                    tblActual = DirectCast(Me.Panel1.Controls.Item(iTableLeft), DBDiagramPanel)
                    For lineLevel As Integer = 1 To fkDescriptorList(lineCtr).lftCols.GetUpperBound(0)
                        ' Row centre for the column: the panel's top plus 10 plus (index + 1) *
                        ' 20, the same formula used for the cached anchors.
                        Dim iRowStart As Integer = tblActual.Top + 10 + (Array.IndexOf(tblActual.getRows, fkDescriptorList(lineCtr).lftCols(lineLevel)) + 1) * 20
                        If LineGoesRightToRight Then
                            g.DrawLine(linePen, iColLeft, iRowStart, iColLeft + 25, iRowStart)
                            g.DrawLine(linePen, iColLeft + 25, iRowStart, iColLeft + 25, iRowLeft)
                        Else
                            g.DrawLine(linePen, iColLeft, iRowStart, iColLeft - 25, iRowStart)
                            g.DrawLine(linePen, iColLeft - 25, iRowStart, iColLeft - 25, iRowLeft)
                        End If

                    Next
                End If
                ' The same stubs for the right table's extra key columns, on the side given by
                ' LineGoesLeftToLeft.
                If fkDescriptorList(lineCtr).rhtCols.GetUpperBound(0) > 0 Then
                    tblActual = DirectCast(Me.Panel1.Controls.Item(iTableRight), DBDiagramPanel)
                    For lineLevel As Integer = 1 To fkDescriptorList(lineCtr).rhtCols.GetUpperBound(0)
                        Dim iRowStart As Integer = tblActual.Top + 10 + (Array.IndexOf(tblActual.getRows, fkDescriptorList(lineCtr).rhtCols(lineLevel)) + 1) * 20
                        If LineGoesLeftToLeft Then
                            g.DrawLine(linePen, iColRight, iRowStart, iColRight + 25, iRowStart)
                            g.DrawLine(linePen, iColRight + 25, iRowStart, iColRight + 25, iRowRight)
                        Else
                            g.DrawLine(linePen, iColRight, iRowStart, iColRight - 25, iRowStart)
                            g.DrawLine(linePen, iColRight - 25, iRowStart, iColRight - 25, iRowRight)
                        End If

                    Next
                End If

                'hor line, left tbl
                g.DrawLine(linePen, iColLeft, iRowLeft, iMidPoint, iRowLeft)

                'ver line, mid
                g.DrawLine(linePen, iMidPoint, iRowLeft, iMidPoint, iRowRight)

                'hor line, right tbl
                g.DrawLine(linePen, iMidPoint, iRowRight, iColRight, iRowRight)
                'draw key for each right column

                For lineLevel As Integer = 0 To fkDescriptorList(lineCtr).rhtCols.GetUpperBound(0)
                    ' Each icon is 16 x 16 and sits 5 pixels outside the connected edge: at
                    ' iColRight + 5 when the line meets the right edge, and at iColRight - 21 when
                    ' it meets the left edge, so the icon ends 5 pixels short of that edge.
                    Dim iRowStart As Integer = tblActual.Top + 5 + (Array.IndexOf(tblActual.getRows(), fkDescriptorList(lineCtr).rhtCols(lineLevel)) + 1) * 20
                    If LineGoesLeftToLeft Then
                        g.DrawImage(saveImageLeft, iColRight + 5, iRowStart, 16, 16)
                    Else
                        g.DrawImage(saveImageRight, iColRight - 21, iRowStart, 16, 16)
                    End If
                Next
                ' Switches back to the left table's panel so its key icons are placed against its
                ' own rows.
                tblActual = DirectCast(Me.Panel1.Controls.Item(iTableLeft), DBDiagramPanel)

                For lineLevel As Integer = 0 To fkDescriptorList(lineCtr).lftCols.GetUpperBound(0)
                    Dim iRowStart As Integer = tblActual.Top + 5 + (Array.IndexOf(tblActual.getRows(), fkDescriptorList(lineCtr).lftCols(lineLevel)) + 1) * 20
                    If LineGoesRightToRight Then
                        g.DrawImage(saveImageTable, iColLeft + 5, iRowStart, 16, 16)
                    Else
                        g.DrawImage(saveImageTable, iColLeft - 21, iRowStart, 16, 16)
                    End If
                Next

            Next

        End If
        linePen.Dispose()
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Disposing a child also removes it from Panel1.Controls, so the loop keeps taking index 0
    ''' until none remain. The surface is then wiped, and the selection is reset to Nothing.
    ''' </summary>
    Private Sub ClearToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearToolStripMenuItem.Click
        Do While Me.Panel1.Controls.Count > 0
            Me.Panel1.Controls(0).Dispose()
        Loop
        Me.Panel1.Controls.Clear()
        Me.Panel1.CreateGraphics.Clear(Color.White)
        xSelectTables = Nothing
        SetMenuState()
    End Sub

    ''' <summary>
    ''' Refreshing each panel in slots 1..xTable raises its Paint handler, which also redraws all
    ''' links and page borders.
    ''' </summary>
    Private Sub RefreshToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshToolStripMenuItem.Click
        For panelCounter As Integer = 1 To xTable
            panelList(panelCounter).Refresh()
        Next
        SetMenuState()
    End Sub

    ''' <summary>
    ''' Right-clicking empty space in Panel1 opens DiagramMenu at the click point. Clicks on a table
    ''' panel go to that panel's own handlers.
    ''' </summary>
    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Right Then

            Me.DiagramMenu.Show(CType(sender, Control), e.Location)
        End If

    End Sub

    ''' <summary>
    ''' Opens the menu as soon as the form appears, 50 pixels in from the form's top-left corner in
    ''' screen coordinates.
    ''' </summary>
    Private Sub Diagram_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.DiagramMenu.Show(Me.Left + 50, Me.Top + 50)
    End Sub
    ''' <summary>
    ''' Unless page settings have already been confirmed in page setup, this chooses between
    ''' portrait and landscape, keeping whichever needs fewer pages. Panel coordinates are compared
    ''' directly with printable-area values, which are in hundredths of an inch. With a printable
    ''' area of 800 x 1050 and an extent of 2000 x 500, portrait needs 3 across x 1 down = 3 pages,
    ''' while landscape needs ceil(2000/1050) = 2 x ceil(500/800) = 1 = 2 pages, so landscape wins.
    ''' The flag is also checked by the callers.
    ''' </summary>
    Private Sub SetPrintProperties()
        Try
            If Constants.blnDiagramPageSettings = False Then


                Dim printerXWorldPts As Integer = Me.PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Width
                Dim printerYWorldPts As Integer = Me.PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Height

                Me.PrintDocument1.DefaultPageSettings.Landscape = False
                'maximum extent (width and height) used and number of pages
                MaxDiagramX = 0
                MaxDiagramY = 0
                ' Finds the right-most and lowest panel edges. The 50-pixel margin on X keeps
                ' connectors beside the rightmost table on the page.
                For PanelCounter As Integer = 0 To Me.Panel1.Controls.Count - 1
                    Dim panelActual As DBDiagramPanel = Me.Panel1.Controls(PanelCounter)

                    If panelActual.Left + panelActual.Width + 50 > MaxDiagramX Then
                        MaxDiagramX = panelActual.Left + panelActual.Width + 50
                    End If
                    If panelActual.Top + panelActual.Height > MaxDiagramY Then
                        MaxDiagramY = panelActual.Top + panelActual.Height
                    End If
                Next

                ' max horiz pages
                mintMaxHorizPages = Math.Ceiling(MaxDiagramX / printerXWorldPts)

                ' vert pages portrait
                mintMaxPages = (Math.Ceiling(MaxDiagramY / printerYWorldPts)) * mintMaxHorizPages

                ' Alternative: print in landscape mode
                If (Math.Ceiling(MaxDiagramX / printerYWorldPts)) * (Math.Ceiling(MaxDiagramY / printerXWorldPts)) < mintMaxPages Then
                    Me.PrintDocument1.DefaultPageSettings.Landscape = True
                    mintMaxHorizPages = Math.Ceiling(MaxDiagramX / printerYWorldPts)
                    mintMaxPages = (Math.Ceiling(MaxDiagramY / printerXWorldPts)) * mintMaxHorizPages
                End If
            End If
        Catch e1 As Exception
            ' there were no tables loaded yet
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the extent and page counts for the orientation already chosen. It is called
    ''' before every print and preview, so the counts follow the current panel positions.
    ''' </summary>
    Private Sub SetPageProperties()
        Try

            Dim printerXWorldPts As Integer = Me.PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Width
            Dim printerYWorldPts As Integer = Me.PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Height

            'maximum extent (width and height) used and number of pages
            MaxDiagramX = 0
            MaxDiagramY = 0
            For PanelCounter As Integer = 0 To Me.Panel1.Controls.Count - 1
                Dim panelActual As DBDiagramPanel = Me.Panel1.Controls(PanelCounter)

                If panelActual.Left + panelActual.Width + 50 > MaxDiagramX Then
                    MaxDiagramX = panelActual.Left + panelActual.Width + 50
                End If
                If panelActual.Top + panelActual.Height > MaxDiagramY Then
                    MaxDiagramY = panelActual.Top + panelActual.Height
                End If
            Next

            'number of pages

            If Me.PrintDocument1.DefaultPageSettings.Landscape Then
                ' max horiz pages
                mintMaxHorizPages = Math.Ceiling(MaxDiagramX / printerYWorldPts)
                'max pages
                mintMaxPages = (Math.Ceiling(MaxDiagramY / printerXWorldPts)) * mintMaxHorizPages


            Else
                ' max horiz pages
                mintMaxHorizPages = Math.Ceiling(MaxDiagramX / printerXWorldPts)
                ' vert pages
                mintMaxPages = (Math.Ceiling(MaxDiagramY / printerYWorldPts)) * mintMaxHorizPages

            End If
        Catch e1 As Exception
            ' there were no tables loaded yet
        End Try
    End Sub

    ''' <summary>
    ''' Prints the page numbered by mintCounter. The column is mintCounter Mod pages across and the
    ''' row is mintCounter \ pages across, and everything is shifted left and up by that many page
    ''' sizes. With 3 across, mintCounter 4 and a portrait area of 800 x 1050, the page is column 1,
    ''' row 1, offset (-800, -1050). The panels are redrawn from their stored contents and geometry
    ''' as in pnl_Paint, and the links as in DrawLinks.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage


        Dim offsetX As Integer = 0
        Dim offsetY As Integer = 0

        Dim intLastHorizPage As Integer = mintCounter Mod mintMaxHorizPages
        Dim intLastPageDown As Integer = mintCounter \ mintMaxHorizPages

        mintCounter += 1

        ' In landscape the printable height is the page width and the printable width its height,
        ' matching the swap used when the pages were counted.
        If Me.PrintDocument1.DefaultPageSettings.Landscape Then
            offsetX = -intLastHorizPage * Me.PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Height
            offsetY = -intLastPageDown * Me.PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Width
        Else
            offsetX = -intLastHorizPage * Me.PrintDocument1.DefaultPageSettings.PrintableArea.Width
            offsetY = -intLastPageDown * Me.PrintDocument1.DefaultPageSettings.PrintableArea.Height

        End If
        Dim myBrush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(panelBackGroundColor)
        Dim textBrush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(Color.Black)
        Dim titleBoxBrush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(Color.BlanchedAlmond)
        Dim linePen As System.Drawing.Pen = New System.Drawing.Pen(Color.Black, 1)
        Dim linePenLight As System.Drawing.Pen = New System.Drawing.Pen(Color.Gray, 1)
        ' don't bother if no tables
        If Not Me.Panel1.Controls.Count = 0 Then

            ' Now draw panels
            For PanelCounter As Integer = 0 To Panel1.Controls.Count - 1
                Dim panelActual As DBDiagramPanel = Me.Panel1.Controls(PanelCounter)

                ' Each panel is redrawn with vector calls at its own Left and Top plus the page
                ' offset, rather than copied from the screen, so the printout follows the same
                ' layout rules as pnl_Paint.
                Dim rectangleTitle As New Rectangle(panelActual.Left - 1 + offsetX, panelActual.Top - 1 + offsetY, panelActual.Width + 1, panelActual.Height + 1)
                Dim rectangleTitleText As New Rectangle()

                e.Graphics.FillRectangle(myBrush, rectangleTitle)
                rectangleTitleText = New Rectangle(panelActual.Left + 20 + offsetX, panelActual.Top + 21 + offsetY, panelActual.Width - 22, panelActual.Height - 22)
                e.Graphics.FillRectangle(titleBoxBrush, rectangleTitleText)

                e.Graphics.DrawLine(linePen, panelActual.Left + offsetX, panelActual.Top + offsetY, panelActual.Left + panelActual.Width - 1 + offsetX, panelActual.Top + offsetY)
                e.Graphics.DrawLine(linePen, panelActual.Left + offsetX, panelActual.Top + offsetY, panelActual.Left + offsetX, panelActual.Top + panelActual.Height - 1 + offsetY)
                e.Graphics.DrawLine(linePen, panelActual.Left + panelActual.Width - 1 + offsetX, panelActual.Top + offsetY, panelActual.Left + panelActual.Width - 1 + offsetX, panelActual.Top + panelActual.Height - 1 + offsetY)
                e.Graphics.DrawLine(linePen, panelActual.Left + offsetX, panelActual.Top + panelActual.Height - 1 + offsetY, panelActual.Left + panelActual.Width - 1 + offsetX, panelActual.Top + panelActual.Height - 1 + offsetY)
                'draw table names
                e.Graphics.DrawString(panelActual.getTitle(), boldItalicFont, textBrush, panelActual.Left + 2 + offsetX, panelActual.Top + 2 + offsetY)

                Dim sizefLongest As New SizeF
                sizefLongest = TextRenderer.MeasureText(panelActual.Name, boldItalicFont)

                'draw column names
                Dim numColNames As Integer = panelActual.getNumRows()
                For columnNameCounter As Integer = 0 To numColNames
                    e.Graphics.DrawString(panelActual.getRows(columnNameCounter), normalFont, textBrush, panelActual.Left + 20 + offsetX, panelActual.Top + 20 * (columnNameCounter + 1) + offsetY)
                    e.Graphics.DrawLine(linePenLight, panelActual.Left + offsetX, panelActual.Top + 20 * (columnNameCounter + 1) + offsetY, panelActual.Left + panelActual.Width + offsetX, panelActual.Top + 20 * (columnNameCounter + 1) + offsetY)
                    'draw key 
                    If panelActual.getKeyCols(columnNameCounter) Then
                        e.Graphics.DrawImage(saveImageLeft, panelActual.Left + 2 + offsetX, panelActual.Top + 20 * (columnNameCounter + 1) + 4 + offsetY, 16, 16)
                    End If

                Next

                'draw line under table and column names
                e.Graphics.DrawLine(linePen, panelActual.Left + offsetX, panelActual.Top + 20 + offsetY, panelActual.Left + panelActual.Width - 1 + offsetX, panelActual.Top + 20 + offsetY)

            Next PanelCounter
            'draw right and left for each link
            Dim LineGoesRightToRight As Boolean = False
            Dim LineGoesLeftToLeft As Boolean = False

            ' Link geometry repeats DrawLinks with the page offset added to each coordinate. It
            ' also fills any anchor rows not yet cached, so printing works even if no link was
            ' painted on screen.
            If fkDescriptorList Is Nothing = False Then

                For lineCtr As Integer = 0 To fkDescriptorList.GetUpperBound(0)
                    LineGoesRightToRight = False
                    LineGoesLeftToLeft = False

                    Dim iTableLeft As String = fkDescriptorList(lineCtr).lftTbl
                    Dim tblActual As DBDiagramPanel = DirectCast(Me.Panel1.Controls.Item(iTableLeft), DBDiagramPanel)
                    Dim iRowLeft As Integer = tblActual.Top + fkDescriptorList(lineCtr).leftRowLine
                    Dim iColLeft As Integer = tblActual.Left
                    If fkDescriptorList(lineCtr).leftRowLine = 0 Then
                        fkDescriptorList(lineCtr).leftRowLine = 10 + (Array.IndexOf(tblActual.getRows, fkDescriptorList(lineCtr).lftCols(0)) + 1) * 20
                    End If
                    Dim iLeftWidth As Integer = tblActual.Width

                    Dim iTableRight As String = fkDescriptorList(lineCtr).rhtTbl
                    tblActual = DirectCast(Me.Panel1.Controls.Item(iTableRight), DBDiagramPanel)
                    Dim iRowRight As Integer = tblActual.Top + +fkDescriptorList(lineCtr).rightRowLine
                    Dim iColRight As Integer = tblActual.Left
                    If fkDescriptorList(lineCtr).rightRowLine = 0 Then
                        fkDescriptorList(lineCtr).rightRowLine = 10 + (Array.IndexOf(tblActual.getRows, fkDescriptorList(lineCtr).rhtCols(0)) + 1) * 20
                    End If
                    Dim iRightWidth As Integer = tblActual.Width

                    Dim iMidPoint As Integer
                    ' The same edge and midpoint choice as in DrawLinks: the 50-pixel gap test
                    ' decides whether a connector meets a table's left or right edge.
                    If iColLeft <= iColRight Then
                        iColLeft += iLeftWidth
                        LineGoesRightToRight = True
                        If iColLeft + 50 > iColRight Then
                            LineGoesLeftToLeft = True
                            iColRight += iRightWidth
                            If iColRight > iColLeft Then
                                iMidPoint = iColRight + 25
                            Else
                                iMidPoint = iColLeft + 25
                            End If

                        Else
                            LineGoesLeftToLeft = False
                            iMidPoint = (iColLeft + iColRight) / 2

                        End If
                    Else
                        LineGoesLeftToLeft = True
                        iColRight += iRightWidth
                        If iColRight + 50 > iColLeft Then
                            LineGoesRightToRight = True
                            iColLeft += iLeftWidth

                            If iColLeft > iColRight Then
                                iMidPoint = iColLeft + 25
                            Else
                                iMidPoint = iColRight + 25
                            End If

                        Else
                            LineGoesRightToRight = False
                            iMidPoint = (iColLeft + iColRight) / 2

                        End If
                    End If

                    If fkDescriptorList(lineCtr).lftCols.GetUpperBound(0) > 0 Then
                        tblActual = DirectCast(Me.Panel1.Controls.Item(iTableLeft), DBDiagramPanel)
                        For lineLevel As Integer = 1 To fkDescriptorList(lineCtr).lftCols.GetUpperBound(0)
                            Dim iRowStart As Integer = tblActual.Top + 10 + (Array.IndexOf(tblActual.getRows, fkDescriptorList(lineCtr).lftCols(lineLevel)) + 1) * 20
                            If LineGoesRightToRight Then
                                e.Graphics.DrawLine(linePen, iColLeft + offsetX, iRowStart + offsetY, iColLeft + 25 + offsetX, iRowStart + offsetY)
                                e.Graphics.DrawLine(linePen, iColLeft + 25 + offsetX, iRowStart + offsetY, iColLeft + 25 + offsetX, iRowLeft + offsetY)
                            Else
                                e.Graphics.DrawLine(linePen, iColLeft + offsetX, iRowStart + offsetY, iColLeft - 25 + offsetX, iRowStart + offsetY)
                                e.Graphics.DrawLine(linePen, iColLeft - 25 + offsetX, iRowStart + offsetY, iColLeft - 25 + offsetX, iRowLeft + offsetY)
                            End If

                        Next
                    End If
                    If fkDescriptorList(lineCtr).rhtCols.GetUpperBound(0) > 0 Then
                        tblActual = DirectCast(Me.Panel1.Controls.Item(iTableRight), DBDiagramPanel)
                        For lineLevel As Integer = 1 To fkDescriptorList(lineCtr).rhtCols.GetUpperBound(0)
                            Dim iRowStart As Integer = tblActual.Top + 10 + (Array.IndexOf(tblActual.getRows, fkDescriptorList(lineCtr).rhtCols(lineLevel)) + 1) * 20
                            If LineGoesLeftToLeft Then
                                e.Graphics.DrawLine(linePen, iColRight + offsetX, iRowStart + offsetY, iColRight + 25 + offsetX, iRowStart + offsetY)
                                e.Graphics.DrawLine(linePen, iColRight + 25 + offsetX, iRowStart + offsetY, iColRight + 25 + offsetX, iRowRight + offsetY)
                            Else
                                e.Graphics.DrawLine(linePen, iColRight + offsetX, iRowStart + offsetY, iColRight - 25 + offsetX, iRowStart + offsetY)
                                e.Graphics.DrawLine(linePen, iColRight - 25 + offsetX, iRowStart + offsetY, iColRight - 25 + offsetX, iRowRight + offsetY)
                            End If

                        Next
                    End If

                    'hor line, left tbl
                    e.Graphics.DrawLine(linePen, iColLeft + offsetX, iRowLeft + offsetY, iMidPoint + offsetX, iRowLeft + offsetY)

                    'ver line, mid
                    e.Graphics.DrawLine(linePen, iMidPoint + offsetX, iRowLeft + offsetY, iMidPoint + offsetX, iRowRight + offsetY)

                    'hor line, right tbl
                    e.Graphics.DrawLine(linePen, iMidPoint + offsetX, iRowRight + offsetY, iColRight + offsetX, iRowRight + offsetY)
                    'draw key for each right column

                    For lineLevel As Integer = 0 To fkDescriptorList(lineCtr).rhtCols.GetUpperBound(0)
                        Dim iRowStart As Integer = tblActual.Top + 5 + (Array.IndexOf(tblActual.getRows(), fkDescriptorList(lineCtr).rhtCols(lineLevel)) + 1) * 20
                        If LineGoesLeftToLeft Then
                            e.Graphics.DrawImage(saveImageLeft, iColRight + 5 + offsetX, iRowStart + offsetY, 16, 16)
                        Else
                            e.Graphics.DrawImage(saveImageRight, iColRight - 21 + offsetX, iRowStart + offsetY, 16, 16)
                        End If
                    Next
                    tblActual = DirectCast(Me.Panel1.Controls.Item(iTableLeft), DBDiagramPanel)

                    For lineLevel As Integer = 0 To fkDescriptorList(lineCtr).lftCols.GetUpperBound(0)
                        Dim iRowStart As Integer = tblActual.Top + 5 + (Array.IndexOf(tblActual.getRows(), fkDescriptorList(lineCtr).lftCols(lineLevel)) + 1) * 20
                        If LineGoesRightToRight Then
                            e.Graphics.DrawImage(saveImageTable, iColLeft + 5 + offsetX, iRowStart + offsetY, 16, 16)
                        Else
                            e.Graphics.DrawImage(saveImageTable, iColLeft - 21 + offsetX, iRowStart + offsetY, 16, 16)
                        End If
                    Next

                Next

            End If

        End If
        ' HasMorePages stays false unless set, so printing stops once the counter reaches the
        ' total: with 4 pages it stops after the fourth, when mintCounter becomes 4.
        If mintCounter < mintMaxPages Then
            e.HasMorePages = True
        End If


    End Sub


    ''' <summary>
    ''' Print preview renders through the same PrintDocument events, so this reset makes each print
    ''' or preview start again at the top-left page.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        mintCounter = 0
    End Sub

    ''' <summary>
    ''' Caches the link and key images from ImageList1 and starts with no selection. The first run
    ''' of the table chooser then removes no existing panels.
    ''' </summary>
    Private Sub Diagram_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        saveImageLeft = Me.ImageList1.Images.Item(0)
        saveImageRight = Me.ImageList1.Images.Item(1)
        saveImageTable = Me.ImageList1.Images.Item(2)


        xSelectTables = Nothing
    End Sub

    ''' <summary>
    ''' Takes the quoted, comma-separated table list and returns one descriptor per distinct
    ''' constraint whose primary-key and foreign-key tables are both in the list. For each
    ''' constraint, the primary-key columns are read for the referenced table, then the foreign-key
    ''' columns and their table. GetSelData fills the DataSet passed to it. Any exception returns
    ''' Nothing, and the diagram then shows no links.
    ''' </summary>
    Private Function FindFKRelationships(ByVal strListOfTables As String) As FKdescriptor()
        Dim selectedTablesPrimary As New DataSet()
        Dim sourceFKColumns As New DataSet()
        Try
            doDataDictionaryAccess.GetSelData("SELECT DISTINCT pktable_name,fktable_name,fk_name FROM admin_constraints WHERE pktable_name IN (" & _
                                            strListOfTables & ") AND fktable_name IN (" & _
                                            strListOfTables & ")", selectedTablesPrimary)

            ' xFKTables is sized to the number of relationships found.
            ReDim xFKTables(selectedTablesPrimary.Tables(0).Rows.Count - 1)
            Dim retFKDescriptor(selectedTablesPrimary.Tables(0).Rows.Count - 1) As FKdescriptor
            For primaryTableCounter As Integer = 0 To selectedTablesPrimary.Tables(0).Rows.Count - 1
                retFKDescriptor(primaryTableCounter).fkName = CType(selectedTablesPrimary.Tables(0).Rows(primaryTableCounter)("fk_name"), String)
                'left table:
                retFKDescriptor(primaryTableCounter).lftTbl = CType(selectedTablesPrimary.Tables(0).Rows(primaryTableCounter)("pktable_name"), String)
                retFKDescriptor(primaryTableCounter).rhtTbl = CType(selectedTablesPrimary.Tables(0).Rows(primaryTableCounter)("fktable_name"), String)

                ' Reset empties the DataSet so that Tables(0) holds only the result of the next
                ' query.
                sourceFKColumns.Reset()
                'retrieve the left source column
                doDataDictionaryAccess.GetSelData("SELECT pkcolumn_name FROM admin_key_column_usage WHERE constraint_name ='" & _
                                                  Replace(retFKDescriptor(primaryTableCounter).fkName, "'", "''") & "' AND  table_name = '" & _
                                                  Replace(retFKDescriptor(primaryTableCounter).lftTbl, "'", "''") & "'", sourceFKColumns)
                ' A constraint with no matching rows gives an upper bound of -1, which is an empty
                ' array.
                ReDim retFKDescriptor(primaryTableCounter).lftCols(sourceFKColumns.Tables(0).Rows.Count - 1)
                For leftsourceCounter As Integer = 0 To sourceFKColumns.Tables(0).Rows.Count - 1
                    retFKDescriptor(primaryTableCounter).lftCols(leftsourceCounter) = CType(sourceFKColumns.Tables(0).Rows(leftsourceCounter)("pkcolumn_name"), String)
                Next

                sourceFKColumns.Reset()
                'retrieve the right table and its source columns
                doDataDictionaryAccess.GetSelData("SELECT fkcolumn_name, table_name FROM admin_key_column_usage WHERE constraint_name ='" & _
                                                  Replace(retFKDescriptor(primaryTableCounter).fkName, "'", "''") & "'", sourceFKColumns)
                ' The referencing table is replaced by the table_name from the first key-column
                ' row of the constraint.
                retFKDescriptor(primaryTableCounter).rhtTbl = CType(sourceFKColumns.Tables(0).Rows(0)("table_name"), String)
                retFKDescriptor(primaryTableCounter).rhtCols = New String(sourceFKColumns.Tables(0).Rows.Count - 1) {}
                For rightSourceCounter As Integer = 0 To sourceFKColumns.Tables(0).Rows.Count - 1
                    retFKDescriptor(primaryTableCounter).rhtCols(rightSourceCounter) = CType(sourceFKColumns.Tables(0).Rows(rightSourceCounter)("fkcolumn_name"), String)
                Next
            Next
            Return retFKDescriptor
        Catch ex As Exception
            Return Nothing
        End Try
    End Function



    ''' <summary>
    ''' Writes the header line strDiagramWarning and then one "title,x,y" line per panel in slots
    ''' 1..Count-1. Subtracting AutoScrollPosition, which is zero or negative, stores positions in
    ''' content coordinates regardless of scrolling: a panel at Left 50 with the view scrolled 200
    ''' pixels is saved as 250. The chosen path goes into settings and becomes the start location of
    ''' the next dialog.
    ''' </summary>
    Private Sub SaveDiagramToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveDiagramToolStripMenuItem.Click
        Try
            With Me.SaveFile
                .FileName = String.Empty
                ' The last saved or loaded path serves as the dialog's start location. When none
                ' is stored yet, the user's Personal folder is used instead.
                Dim strInitialDirectory As String = My.Settings.DiagramFilename
                If strInitialDirectory = String.Empty Then
                    strInitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\"
                End If
                .InitialDirectory = strInitialDirectory

                .Title = resizeResFile.GetString("DiagramSave")
                .Filter = "Diagram files (*.gv)|*.gv"
                .DefaultExt = "gv"
                .AddExtension = True
                If .ShowDialog = Windows.Forms.DialogResult.OK Then

                    Dim saveText As New StringBuilder()
                    saveText.AppendLine(strDiagramWarning)
                    Dim actualPanel As DBDiagramPanel

                    For panelCounter As Integer = 1 To panelList.Count - 1
                        actualPanel = DirectCast(Me.panelList(panelCounter), DBDiagramPanel)
                        saveText.AppendLine(actualPanel.getTitle() & "," & CStr(actualPanel.Left - Me.Panel1.AutoScrollPosition.X) & "," & CStr(actualPanel.Top - Me.Panel1.AutoScrollPosition.Y))

                    Next
                    Using sw As New System.IO.StreamWriter(.FileName)
                        sw.Write(saveText.ToString)
                    End Using
                    ' store path in settings.
                    My.Settings.DiagramFilename = .FileName
                    My.Settings.Save()

                End If

            End With
        Catch exPersonal As Exception
            MessageBox.Show(exPersonal.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Reads a saved layout. A header mismatch is shown, and the load goes on only if the user
    ''' answers Yes. All panels are then disposed and rebuilt from the file at their saved
    ''' positions, sized and wired as in the selection handler. The relationships are queried again
    ''' and drawn, and the file path is stored.
    ''' </summary>
    Private Sub LoadDiagramToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadDiagramToolStripMenuItem.Click

        Try
            With Me.OpenFile
                .FileName = String.Empty
                Dim strInitialDirectory As String = My.Settings.DiagramFilename
                If strInitialDirectory = String.Empty Then
                    strInitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\"
                End If
                .InitialDirectory = strInitialDirectory

                .Title = resizeResFile.GetString("DiagramLoad")
                .Filter = "Diagram files (*.gv)|*.gv"
                .DefaultExt = "gv"

                If .ShowDialog = Windows.Forms.DialogResult.OK Then

                    Dim fileText As String
                    Using sr As New System.IO.StreamReader(.FileName)
                        fileText = sr.ReadToEnd
                    End Using

                    ' Each line ends with NewLine when saved, so the last split element is empty.
                    ' The loop therefore runs from 1 to the upper bound minus 1: a header plus two
                    ' tables gives elements 0..3 and loop indexes 1..2.
                    Dim vrows() As String = Split(fileText, Environment.NewLine)
                    If Not vrows(0) = strDiagramWarning Then
                        If MsgBox(resizeResFile.GetString("DiagramInvalidHeader") & Environment.NewLine & vrows(0), MsgBoxStyle.YesNo, resizeResFile.GetString("DiagramInvalidHeaderTitle")) = MsgBoxResult.No Then
                            Exit Sub
                        End If
                    End If
                    Do While Me.Panel1.Controls.Count > 0
                        Me.Panel1.Controls(0).Dispose()
                    Loop
                    Me.Panel1.Controls.Clear()
                    Dim strTables As String = String.Empty
                    ' remember current number - use to name new panels.
                    xTable = 0

                    ' Starts panelList again with only the empty slot 0, matching xTable = 0.
                    ReDim panelList(0)
                    For rowCounter As Integer = 1 To vrows.GetUpperBound(0) - 1

                        ' Fields are table name, X and Y. Val reads the leading number of a field,
                        ' and a non-numeric field gives 0.
                        Dim vFields() As String = Split(vrows(rowCounter), ",")
                        strTables = strTables & " """ & Replace(vFields(0), """", """""") & ""","

                        xTable += 1
                        xiTable = xTable

                        ReDim Preserve panelList(xTable)

                        ' Instantiate new panel
                        myPanel = New DBDiagramPanel
                        myPanel.Name = vFields(0)
                        myPanel.setTitle(vFields(0))
                        'Initialize and design the panel using panel 'object properties
                        Dim colNames As String() = doDataDictionaryAccess.GetColNames(vFields(0))
                        Dim numColNames As Integer = colNames.GetUpperBound(0)
                        myPanel.SetNumRows(numColNames)

                        'deal with indexed columns
                        Dim isindexed(numColNames) As Boolean
                        For indexCounter As Integer = 0 To numColNames
                            If doDataDictionaryAccess.IsColIndexed(vFields(0), colNames(indexCounter)) Then
                                isindexed(indexCounter) = True
                            Else
                                isindexed(indexCounter) = False
                            End If
                        Next

                        myPanel.setRows(colNames)
                        myPanel.setIndexedCols(isindexed)

                        Dim sizefLongest As New SizeF
                        sizefLongest = TextRenderer.MeasureText(myPanel.getTitle(), boldItalicFont)
                        Dim panelWidth As Integer = sizefLongest.Width + 2
                        For columnNameCounter As Integer = 0 To numColNames
                            sizefLongest = TextRenderer.MeasureText(colNames(columnNameCounter), normalFont)
                            If sizefLongest.Width + 24 > panelWidth Then
                                panelWidth = sizefLongest.Width + 24

                            End If
                        Next columnNameCounter
                        myPanel.Width = panelWidth
                        myPanel.Height = 20 * (numColNames + 2) + 3

                        AddHandler myPanel.Paint, AddressOf pnl_Paint

                        ' Add panel toarray
                        panelList(xiTable) = myPanel
                        ' Add panel to form

                        panelList(xiTable).Location = New Point(Val(vFields(1)), Val(vFields(2)))

                        ' Add event hooks so we can hook in code
                        ' when user actually starts moving panel
                        panelList(xiTable).Name = myPanel.Name
                        AddHandler panelList(xiTable).MouseDown, AddressOf panelToMove_MouseDown

                        AddHandler panelList(xiTable).MouseUp, AddressOf panelToMove_MouseUp


                        AddHandler panelList(xiTable).MouseMove, AddressOf Panel1_MouseMove
                        Me.Panel1.Controls.Add(panelList(xiTable))

                        panelList(xiTable).BringToFront()
                    Next rowCounter
                    strTables = Mid(strTables, 1, Len(strTables) - 1)
                    fkDescriptorList = FindFKRelationships(strTables)
                    DrawLinks()
                    SetMenuState()
                    ' store path in settings.
                    My.Settings.DiagramFilename = .FileName
                    My.Settings.Save()
                End If

            End With
        Catch exPersonal As Exception
            MessageBox.Show(exPersonal.Message)

        End Try

    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        PrintDiagram()
    End Sub

    ''' <summary>
    ''' Scrolls Panel1 to the origin, so each panel's Left and Top equal the content coordinates
    ''' that PrintPage uses. It then sets the orientation unless the user has fixed it, recounts the
    ''' pages, and prints with the printer the user picked. mintCounter is reset here as well as in
    ''' BeginPrint.
    ''' </summary>
    Private Sub PrintDiagram()
        Me.Panel1.AutoScrollPosition = New System.Drawing.Point(0, 0)
        Me.PrintDialog1.Document = Me.PrintDocument1
        Me.PrintDialog1.PrinterSettings = Me.PrintDocument1.PrinterSettings
        If Constants.blnDiagramPageSettings = False Then
            SetPrintProperties()
        End If
        SetPageProperties()
        If Me.PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.PrintDocument1.PrinterSettings = Me.PrintDialog1.PrinterSettings
            mintCounter = 0
            Me.PrintDocument1.Print()
        End If
    End Sub

    ''' <summary>
    ''' Prepares a preview the same way as printing and places the preview window over the form's
    ''' client area at the same size. Any failure simply leaves the preview unshown.
    ''' </summary>
    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        Try
            Me.Panel1.AutoScrollPosition = New System.Drawing.Point(0, 0)
            mintCounter = 0
            If Constants.blnDiagramPageSettings = False Then
                SetPrintProperties()
            End If
            Me.PrintPreviewDialog1.Icon = My.Resources.TableDiagram
            Me.PrintPreviewDialog1.Text = resizeResFile.GetString("PrintPreview")
            Me.PrintPreviewDialog1.Document = Me.PrintDocument1
            Me.PrintPreviewDialog1.Document.DefaultPageSettings = Me.PrintDocument1.DefaultPageSettings
            Me.PrintPreviewDialog1.StartPosition = FormStartPosition.Manual
            Me.PrintPreviewDialog1.Width = Me.ClientSize.Width
            Me.PrintPreviewDialog1.Height = Me.ClientSize.Height
            ' Form height minus client height is the title bar plus borders; for a height of 600
            ' and a client height of 561, the top becomes Top + 39 - 8 + 4 = Top + 35.
            Me.PrintPreviewDialog1.Top = (Me.Height - Me.ClientRectangle.Height - 2 * 4) + Me.Top + 4
            Me.PrintPreviewDialog1.Left = Me.Left + 4
            Me.PrintPreviewDialog1.MaximizeBox = False
            Me.PrintPreviewDialog1.MinimizeBox = False
            Me.PrintPreviewDialog1.FormBorderStyle = FormBorderStyle.FixedSingle
            Me.PrintPreviewDialog1.PrintPreviewControl.StartPage = 0

            Me.PrintPreviewDialog1.PrintPreviewControl.AutoZoom = True
            SetPageProperties()

            Me.PrintPreviewDialog1.ShowDialog()
        Catch exPrintPrev As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Starts page setup from the automatically chosen orientation if the user has not set one yet.
    ''' Confirming with OK stores the settings and sets Constants.blnDiagramPageSettings, after
    ''' which SetPrintProperties and its callers leave the orientation as the user chose.
    ''' </summary>
    Private Sub PageSetupToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageSetupToolStripMenuItem.Click
        With Me.PageSetupDialog1

            If Constants.blnDiagramPageSettings = False Then
                SetPrintProperties()
            End If

            .Document = Me.PrintDocument1
            .PageSettings = Me.PrintDocument1.PrinterSettings.DefaultPageSettings

            Dim dResult As DialogResult = Me.PageSetupDialog1.ShowDialog()

            If dResult = Windows.Forms.DialogResult.OK Then
                Me.PrintDocument1.DefaultPageSettings = Me.PageSetupDialog1.PageSettings
                Constants.blnDiagramPageSettings = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Save, print and preview are enabled only while Panel1 has at least one table panel, since
    ''' each of them works from those panels.
    ''' </summary>
    Private Sub SetMenuState()
        If Me.Panel1.Controls.Count > 0 Then
            Me.SaveDiagramToolStripMenuItem.Enabled = True
            Me.PrintPreviewToolStripMenuItem.Enabled = True
            Me.PrintToolStripMenuItem.Enabled = True

        Else
            Me.SaveDiagramToolStripMenuItem.Enabled = False
            Me.PrintPreviewToolStripMenuItem.Enabled = False
            Me.PrintToolStripMenuItem.Enabled = False

        End If
    End Sub

End Class
