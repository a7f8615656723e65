' Runs a visual query designer in which each selected table becomes a draggable panel on
' DiagramPanel listing its columns. Foreign-key relations between the selected tables are read
' from INFORMATION_SCHEMA and kept as join records in the shared AppHelpers.TableInfos array, and
' ticking a column on a panel adds a row to JoinGrid. Changes to panels, joins or grid rows are
' followed by rebuildSQLStatement, which writes the SELECT, FROM (through GetSQLJoin), WHERE,
' GROUP BY, HAVING and ORDER BY parts into SqlEditor. HighlightSql then colours the editor and
' copies a one-line version into SqlPreviewBox, which is the text that View Data and an open
' result window run. Join records are switched off by setting IsNullable to True rather than being
' deleted, GetSQLJoin reads them from slot 1 onward, and the form cuts the array back to one slot
' on load and on close.
Imports System.Text
Imports System.Text.RegularExpressions

Public NotInheritable Class QueryWizardForm

#Region " Constants and variables"
    ''' <summary>
    ''' Fills the whole panel behind the field area in paneltable_OnPaint, so it shows as the title
    ''' strip and as the 20-pixel mark column on the left.
    ''' </summary>
    Private ReadOnly panelBorderColor As Color = SystemColors.InactiveBorder
    Private ReadOnly baseFont As New Font("Microsoft Sans Serif", 10)
    ''' <summary>
    ''' Shares the Font instance of baseFont and is used for field names that are not drawn in bold.
    ''' </summary>
    Private ReadOnly descrFont As Font = baseFont
    ''' <summary>
    ''' Used for panel titles and bold field names, and for measuring every text when a panel's
    ''' width is set, so non-bold names get the same room as bold ones.
    ''' </summary>
    Private ReadOnly boldFont As New Font(baseFont, FontStyle.Bold)

    ''' <summary>
    ''' Panel being built while OnAddTableClick adds a table; it is reassigned for each new panel.
    ''' </summary>
    Private clickedPanelItem As ItemPanel
    ''' <summary>
    ''' Last panel passed to SetLastClickedPanel. Mouse moves reposition it, and the panel menu
    ''' handlers (add all, remove all, alias, remove table) act on it, so those commands depend on a
    ''' mouse-down on a panel having happened first.
    ''' </summary>
    Private panelBeingDragged As ItemPanel

    'True while a panel is being moved with the mouse
    Private showMovePanel As Boolean
    ''' <summary>
    ''' Mouse position inside the header when a move starts; OnMouseMove_paneltableObject shifts the
    ''' panel by the distance from this point.
    ''' </summary>
    Private xDiff As Integer
    Private yDiff As Integer
    ''' <summary>
    ''' Highest used slot of panelRange. Panels are stored from index 1, and RefreshPanels loops
    ''' from 1 to panelCount.
    ''' </summary>
    Private panelCount As Integer
    Private panelIndex As Integer
    ''' <summary>
    ''' Panels in the order they were added; a new panel's place on the diagram grid follows from
    ''' its index here.
    ''' </summary>
    Private panelRange() As Panel
    ''' <summary>
    ''' Icons read once from IconImages in QueryWizardForm_Load and drawn on panels and at the ends
    ''' of join lines.
    ''' </summary>
    Private iconCriteria As Image
    Private iconSortAsc As Image
    Private iconSortDesc As Image
    Private iconPanelSortAsc As Image
    Private iconPanelSortDesc As Image
    ''' <summary>
    ''' Relations returned by RefreshDesign for the current table list, merged into
    ''' AppHelpers.TableInfos right after they are read.
    ''' </summary>
    Private joinRelationship() As TableInfo
    ''' <summary>
    ''' Distance a dragged panel went past the left or top edge. On mouse-up every panel is shifted
    ''' right or down by this amount, so none stays at a negative position.
    ''' </summary>
    Private xPanelRelocation As Integer = 0
    Private yPanelRelocation As Integer = 0
    ''' <summary>
    ''' Sort number the cell held when the sort column was entered. OnEndChangeSort compares it with
    ''' the new number to renumber the other rows; 0 means the cell had no number.
    ''' </summary>
    Private selectedSort As Integer
    ''' <summary>
    ''' Table title of the panel where a join drag started. An empty value tells the drag handlers
    ''' that no join drag is in progress.
    ''' </summary>
    Private sourceAlias As String = String.Empty
    ''' <summary>
    ''' Field under the mouse when the join drag started, used as the first table's column of the
    ''' new join.
    ''' </summary>
    Private sourceKey As String = String.Empty
    ''' <summary>
    ''' Y of a drop inside the target panel, derived from screen coordinates in
    ''' OnDragDrop_paneltableObject.
    ''' </summary>
    Private dropY As Integer
    ''' <summary>
    ''' Grid row under the mouse at mouse-down; this is the row moved when a row drag completes.
    ''' </summary>
    Private dragRowIndex As Integer
    Private dropRowIndex As Integer
    ''' <summary>
    ''' Area the size of SystemInformation.DragSize around the mouse-down point on a row header.
    ''' Leaving it with the left button held starts the row drag, and Rectangle.Empty disables
    ''' dragging.
    ''' </summary>
    Private dragBox As Rectangle
    ''' <summary>
    ''' Result window that rebuildSQLStatement refreshes while a window named ResultView is open;
    ''' OnViewDataClick replaces it with a new form.
    ''' </summary>
    Private resultForm As New DataGridForm()
    ''' <summary>
    ''' Every table name selected since the last Clear. Names are added in rebuildSQLStatement, and
    ''' only eraseTableFieldSQL empties the list. getFieldString checks column-name uniqueness
    ''' against it, so a table removed from the diagram still counts.
    ''' </summary>
    Private ReadOnly usedTables As New List(Of String)
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region " SetupFormControls"
    ''' <summary>
    ''' Saves the dialog size and cuts the shared join array back to one empty slot, so join records
    ''' do not carry over into the next opening of the wizard.
    ''' </summary>
    Private Sub QueryWizardForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        'Save size of query dialog
        SettingsAccess.Settings.QueryWizSize = Size
        SettingsAccess.Settings.Save()

        'Reset the joins
        ReDim AppHelpers.TableInfos(0)
    End Sub

    ''' <summary>
    ''' Resets shared state before the user adds tables: join records, dialog size, the row-limit
    ''' option, icons, split limits and diagram size. The saved editor font is replaced when it is
    ''' not fixed-width.
    ''' </summary>
    Private Sub QueryWizardForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'Reset the joins
        ReDim AppHelpers.TableInfos(0)

        'Set size of query dialog
        Size = SettingsAccess.Settings.QueryWizSize

        'Disable the row limit for databases that do not support it
        If AppHelpers.DatabaseType = "3.0" Then
            TopCheckBox.Enabled = False
        End If

        ' The order in IconImages matters: slots 0 to 4 feed iconCriteria, iconSortAsc,
        ' iconSortDesc, iconPanelSortAsc and iconPanelSortDesc, which the two drawing methods use.
        iconCriteria = IconImages.Images(0)
        iconSortAsc = IconImages.Images(1)
        iconSortDesc = IconImages.Images(2)
        iconPanelSortAsc = IconImages.Images(3)
        iconPanelSortDesc = IconImages.Images(4)

        ' Keeps at least 100 pixels for the diagram and 300 for the grid side, and 100 and 200 for
        ' the inner split, so dragging a splitter cannot shrink a pane below these sizes.
        MainSplit.Panel1MinSize = 100
        MainSplit.Panel2MinSize = 300

        GridSplit.Panel1MinSize = 100
        GridSplit.Panel2MinSize = 200

        ' Starts the diagram at the visible size of the top pane; adding or dragging panels later
        ' only makes it larger.
        DiagramPanel.Size = MainSplit.Panel1.ClientSize

        AddHandler DiagramPanel.Paint, AddressOf designerPanel_OnPaint

        'Clear selected tables
        AppHelpers.SelectedTables = Nothing

        ' Tests the saved editor font on this form's graphics. A proportional font is replaced by
        ' the generic monospace family at 12 points, and the setting is saved at once.
        Dim basicFont As Font = SettingsAccess.Settings.Font
        If Not AppHelpers.IsFixedWidthFont(Graphics.FromHwnd(Me.Handle), basicFont) Then
            basicFont = New Font(FontFamily.GenericMonospace, 12)
            SettingsAccess.Settings.Font = basicFont
            SettingsAccess.Settings.Save()
        End If
    End Sub

    Private Sub designerPanel_OnPaint()
    End Sub
#End Region

#Region " Add tables to the designer "
    ''' <summary>
    ''' Opens the table picker, then brings the diagram in line with AppHelpers.SelectedTables.
    ''' Panels of tables no longer chosen are removed, new tables get panels laid out on a
    ''' five-column grid, the foreign keys among all chosen tables are loaded and merged into the
    ''' join array, and the grid drop-downs are refilled. Tables that already have a panel keep it
    ''' and its position.
    ''' </summary>
    Private Sub OnAddTableClick(ByVal sender As Object, ByVal e As EventArgs) Handles AddTableMenuItem.Click
        Dim selectionForm As New ItemSelectionForm()
        selectionForm.ShowDialog()
        Me.Cursor = Cursors.WaitCursor

        Dim i As Integer
        Dim joinIndex As Integer
        Dim newIndex As Integer
        Dim upper As Integer
        Dim relationIndex As Integer
        Dim columnCount As Integer
        Dim keyIndex As Integer
        Dim foreignIndex As Integer

        'Remove panels of tables that are no longer selected
        If DiagramPanel.Controls.Count > 0 Then
            ' Walks the controls from last to first because RemoveAt shifts the indexes of later
            ' controls; a forward loop would skip the control after each removal.
            For i = DiagramPanel.Controls.Count - 1 To 0 Step -1
                If Not AppHelpers.SelectedTables.Contains(DiagramPanel.Controls(i).Name) Then
                    ' Join records that touch the removed table are switched off with IsNullable =
                    ' True instead of being deleted. They keep their slot, so re-adding the table
                    ' can switch them back on by constraint name.
                    For k As Integer = AppHelpers.TableInfos.GetUpperBound(0) To 0 Step -1
                        If AppHelpers.TableInfos(k).TableName = DiagramPanel.Controls(i).Name OrElse AppHelpers.TableInfos(k).ColumnName = DiagramPanel.Controls(i).Name Then
                            AppHelpers.TableInfos(k).IsNullable = True
                        End If
                    Next
                    DiagramPanel.Controls.RemoveAt(i)
                End If
            Next
        End If

        'Clear Panels
        Using clearGraphics As Graphics = DiagramPanel.CreateGraphics()
            ' Wipes the diagram background, including join lines drawn before; panel paints draw
            ' the joins again.
            clearGraphics.Clear(Color.White)
        End Using

        ' Restarts numbering at 0 when the diagram is empty (first use or after Clear); otherwise
        ' numbering continues after the last panelRange slot, so new panels are placed after the
        ' existing ones.
        panelCount = If(panelRange Is Nothing OrElse DiagramPanel.Controls.Count = 0, 0, panelRange.GetUpperBound(0))

        If AppHelpers.SelectedTables IsNot Nothing Then
            Dim tableList As New StringBuilder
            Dim fieldIndex As Integer
            Dim j As Integer
            Dim fields As String()
            Dim markIndex As Integer
            Dim measureIndex As Integer
            Dim panelWidth As Integer
            Dim x As Integer
            Dim y As Integer
            Dim alreadyPainted As Boolean
            Dim isKeyword As Boolean()
            Dim marks As Boolean()
            Dim relationFound As Boolean

            ' Builds a quoted, comma-separated list for the IN clauses of RefreshDesign and
            ' doubles embedded quotes. Tables Orders and O'Neil give 'Orders','O''Neil', plus a
            ' trailing comma that is removed below.
            For i = 0 To AppHelpers.SelectedTables.GetUpperBound(0)
                tableList.Append("'" + AppHelpers.SelectedTables(i).Replace("'", "''") + "',")

                'Check if panel is already present
                alreadyPainted = False
                ' A table that already has a panel on the diagram is skipped, so reopening the
                ' picker does not duplicate panels.
                For j = DiagramPanel.Controls.Count - 1 To 0 Step -1
                    If AppHelpers.SelectedTables(i) = DiagramPanel.Controls(j).Name Then
                        alreadyPainted = True
                    End If
                Next

                If Not alreadyPainted Then
                    Dim textSize As SizeF
                    ' panelIndex equals the new count, so the first panel lands in slot 1. ReDim
                    ' Preserve grows panelRange by one and keeps the earlier panels.
                    panelCount += 1
                    panelIndex = panelCount

                    ReDim Preserve panelRange(panelCount)

                    Dim newPanel As New ItemPanel With {.Name = AppHelpers.SelectedTables(i)}
                    newPanel.SetTitle(AppHelpers.SelectedTables(i))
                    clickedPanelItem = newPanel

                    ' Item 0 of every panel is the '* (all columns)' entry and real columns start
                    ' at 1. That is why the flag loop below and OnAddAllFields start at 1, and why
                    ' the mouse handlers turn that entry into *.
                    fields = My.Forms.MainForm.GetColumnValues(AppHelpers.SelectedTables(i))
                    AppHelpers.InsertAt(fields, 0, "* (all columns)")
                    upper = fields.GetUpperBound(0)
                    clickedPanelItem.SetIndex(upper)

                    ' The flag stays False for item 0 because the loop starts at 1; the panel
                    ' painter makes the same per-field HasRecord call itself when it picks a font.
                    ReDim isKeyword(upper)
                    For fieldIndex = 1 To upper
                        isKeyword(fieldIndex) = My.Forms.MainForm.HasRecord(AppHelpers.SelectedTables(i), fields(fieldIndex))
                    Next

                    ' Every field starts unmarked; a mark turns True when the field is added to
                    ' the grid from the panel.
                    ReDim marks(upper)
                    For markIndex = 0 To upper
                        marks(markIndex) = False
                    Next

                    clickedPanelItem.SetItems(fields)
                    clickedPanelItem.SetFlags(isKeyword)
                    clickedPanelItem.SetMarks(marks)

                    textSize = New SizeF
                    textSize = TextRenderer.MeasureText(clickedPanelItem.GetTitle(), boldFont)

                    'The minimum width for the new panel
                    panelWidth = CInt(textSize.Width + 2)

                    ' Width is the larger of title width + 2 and widest field + 24, which leaves
                    ' room for the 20-pixel mark column. A 90-pixel title and a 130-pixel field
                    ' name give 154.
                    For measureIndex = 0 To upper
                        textSize = TextRenderer.MeasureText(fields(measureIndex), boldFont)
                        'Increase the panel width if the panel is too small to show all fields
                        If textSize.Width + 24 > panelWidth Then
                            panelWidth = CInt(textSize.Width + 24)
                        End If
                    Next

                    clickedPanelItem.AllowDrop = True
                    clickedPanelItem.Width = panelWidth
                    ' One 20-pixel row per item, plus one for the title and 3 pixels of border. A
                    ' table with 4 columns has 5 items (upper = 4) and gets 20 * 6 + 3 = 123.
                    clickedPanelItem.Height = 20 * (upper + 2) + 3

                    AddHandler clickedPanelItem.Paint, AddressOf paneltable_OnPaint

                    panelRange(panelIndex) = clickedPanelItem

                    'Calculate panel position by row and column
                    x = ((panelIndex - 1) Mod 5) * 200 + 30
                    ' Panels fill rows of five, 200 pixels apart, with 400 pixels between rows and
                    ' a start at 30. panelIndex 7 gives x = (6 Mod 5) * 200 + 30 = 230 and y = (6
                    ' \ 5) * 400 + 30 = 430.
                    y = ((panelIndex - 1) \ 5) * 400 + 30

                    ' The diagram grows so the new panel lies fully inside it; it is never made
                    ' smaller here.
                    If clickedPanelItem.Height + y > DiagramPanel.Height Then
                        DiagramPanel.Height = clickedPanelItem.Height + y
                    End If

                    If clickedPanelItem.Width + x > DiagramPanel.Width Then
                        DiagramPanel.Width = clickedPanelItem.Width + x
                    End If

                    panelRange(panelIndex).Location = New Point(x, y)
                    panelRange(panelIndex).Name = clickedPanelItem.Name

                    ' All panels share these handlers, and each handler receives the panel itself
                    ' as its first argument, so one set serves every table.
                    AddHandler panelRange(panelIndex).MouseDown, AddressOf OnMouseDown_paneltableObject
                    AddHandler panelRange(panelIndex).MouseUp, AddressOf OnMouseUp_paneltableObject
                    AddHandler panelRange(panelIndex).MouseMove, AddressOf OnMouseMove_paneltableObject
                    AddHandler panelRange(panelIndex).DragEnter, AddressOf OnDragEnter_paneltableObject
                    AddHandler panelRange(panelIndex).DragDrop, AddressOf OnDragDrop_paneltableObject

                    DiagramPanel.Controls.Add(panelRange(panelIndex))

                    panelRange(panelIndex).BringToFront()
                End If
            Next

            ' A length above 1 means at least one table was listed; the trailing comma is dropped
            ' before the list goes into SQL.
            If tableList.Length > 1 Then
                tableList.Remove(tableList.Length - 1, 1)
                joinRelationship = RefreshDesign(tableList.ToString())

                ' Merges the relations into the join array. A relation that is already known is
                ' switched back on; any other is appended as an INNER join with '=' on its key
                ' columns.
                For joinIndex = 0 To joinRelationship.GetUpperBound(0)
                    Dim constraintName As String = joinRelationship(joinIndex).TableName
                    relationFound = False

                    For relationIndex = 0 To AppHelpers.TableInfos.GetUpperBound(0)
                        ' A match needs all three: the constraint name in SqlText, the referenced
                        ' table in TableName and the referencing table in ColumnName, as the
                        ' append branch below writes them.
                        If constraintName = AppHelpers.TableInfos(relationIndex).SqlText AndAlso joinRelationship(joinIndex).OwnerName = AppHelpers.TableInfos(relationIndex).TableName AndAlso joinRelationship(joinIndex).SchemaName = AppHelpers.TableInfos(relationIndex).ColumnName Then
                            relationFound = True
                            AppHelpers.TableInfos(relationIndex).IsNullable = False
                            Exit For
                        End If
                    Next

                    ' The referenced table becomes Description and the referencing table becomes
                    ' Expression. drawTableJoins starts the line at the Expression panel, while
                    ' GetSQLJoin writes Description before the JOIN keyword.
                    If Not relationFound Then
                        newIndex = AppHelpers.TableInfos.GetUpperBound(0) + 1
                        ReDim Preserve AppHelpers.TableInfos(newIndex)
                        AppHelpers.TableInfos(newIndex).TableName = joinRelationship(joinIndex).OwnerName
                        AppHelpers.TableInfos(newIndex).ColumnName = joinRelationship(joinIndex).SchemaName
                        AppHelpers.TableInfos(newIndex).IsNullable = False
                        AppHelpers.TableInfos(newIndex).DataType = "="
                        AppHelpers.TableInfos(newIndex).DefaultValue = "INNER"
                        AppHelpers.TableInfos(newIndex).Description = joinRelationship(joinIndex).OwnerName
                        AppHelpers.TableInfos(newIndex).Expression = joinRelationship(joinIndex).SchemaName
                        ' Key and index columns come from the referenced table, and foreign
                        ' columns and reference tables from the referencing one, each in
                        ' ORDINAL_POSITION order, so KeyColumns(k) pairs with ForeignColumns(k) in
                        ' the ON clause.
                        columnCount = joinRelationship(joinIndex).ColumnNames.GetUpperBound(0)
                        ReDim AppHelpers.TableInfos(newIndex).KeyColumns(columnCount)
                        ReDim AppHelpers.TableInfos(newIndex).IndexColumns(columnCount)
                        For keyIndex = 0 To columnCount
                            AppHelpers.TableInfos(newIndex).KeyColumns(keyIndex) = joinRelationship(joinIndex).ColumnNames(keyIndex)
                            AppHelpers.TableInfos(newIndex).IndexColumns(keyIndex) = joinRelationship(joinIndex).ColumnNames(keyIndex)
                        Next
                        columnCount = joinRelationship(joinIndex).KeyColumnNames.GetUpperBound(0)
                        ReDim AppHelpers.TableInfos(newIndex).ForeignColumns(columnCount)
                        ReDim AppHelpers.TableInfos(newIndex).ReferenceTables(columnCount)
                        For foreignIndex = 0 To columnCount
                            AppHelpers.TableInfos(newIndex).ForeignColumns(foreignIndex) = joinRelationship(joinIndex).KeyColumnNames(foreignIndex)
                            AppHelpers.TableInfos(newIndex).ReferenceTables(foreignIndex) = joinRelationship(joinIndex).KeyColumnNames(foreignIndex)
                        Next
                        AppHelpers.TableInfos(newIndex).SqlText = joinRelationship(joinIndex).TableName
                    End If
                Next
            End If

            ' Refills the grid's table and field drop-downs from the new selection.
            FillTableColumn()
            FillFieldColumn()
        End If

        Me.Cursor = Me.DefaultCursor
    End Sub
#End Region

#Region " Draw panels and table joins in the designer "
    ''' <summary>
    ''' Draws the panel: a grey background, the title, a light field area, one 20-pixel row per item
    ''' with its mark icon, and then every join line on the diagram. Any exception ends the drawing
    ''' without a message.
    ''' </summary>
    Private Sub paneltable_OnPaint(ByVal panel As ItemPanel, ByVal e As EventArgs)
        Try
            Using g As Graphics = panel.CreateGraphics()
                g.SmoothingMode = Drawing2D.SmoothingMode.None
                Dim i As Integer
                Dim tablePanel As ItemPanel
                Using backBrush As New SolidBrush(panelBorderColor)
                    Using fieldBrush As New SolidBrush(Color.BlanchedAlmond)
                        Using textBrush As New SolidBrush(Color.Black)
                            Using borderPen As New Pen(Color.Black, 1)
                                Using linePen As New Pen(Color.Gray, 1)
                                    ' Starts one pixel outside the panel on each side so the fill
                                    ' reaches every edge pixel.
                                    Dim outerRect As New Rectangle(-1, -1, panel.Width + 1, panel.Height + 1)
                                    g.FillRectangle(backBrush, outerRect)
                                    Dim fieldText As String
                                    Dim fieldRect As New Rectangle(20, 21, panel.Width - 22, panel.Height - 22)
                                    g.FillRectangle(fieldBrush, fieldRect)
                                    g.DrawRectangle(borderPen, outerRect)
                                    g.DrawString(panel.Name, boldFont, textBrush, 2, 2)

                                    tablePanel = panel
                                    ' Item i is written at y = 20 * (i + 1), so item 0 sits
                                    ' between 20 and 40, just under the header. The mouse handlers
                                    ' reverse this with Int(y / 20) - 1.
                                    For i = 0 To tablePanel.GetIndex()
                                        fieldText = tablePanel.GetItems()(i)
                                        'Key fields are shown in bold
                                        Dim fieldFont As Font = If(My.Forms.MainForm.HasRecord(panel.Name, fieldText), boldFont, descrFont)
                                        g.DrawString(fieldText, fieldFont, textBrush, 20, 20 * (i + 1))
                                        g.DrawLine(linePen, 0, 20 * (i + 1), panel.Width, 20 * (i + 1))
                                        ' Marked fields (those in the grid) show iconPanelSortAsc
                                        ' and the others iconPanelSortDesc, drawn in the 20-pixel
                                        ' column the mouse handler uses for toggling.
                                        Dim markImage As Image = If(tablePanel.GetMarks()(i), iconPanelSortAsc, iconPanelSortDesc)
                                        g.DrawImage(markImage, 2, 20 * (i + 1) + 4, 16, 16)
                                    Next

                                    g.DrawLine(borderPen, 0, 20, panel.Width - 1, 20)
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End Using
            ' After each panel paint the diagram is cleared and every join is drawn again, so the
            ' lines follow the panels' current positions.
            drawTableJoins()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Draws each active join record (Description set, IsNullable False) as a line from a field row
    ''' of the Expression panel to a field row of the Description panel. The middle of the line
    ''' carries a diamond, grey boxes on outer-join sides and the operator, and each end gets an
    ''' icon or a stub. It stores the line centre in Flags and Id for the double-click hit test and
    ''' caches row offsets in Precision and Length.
    ''' </summary>
    Private Sub drawTableJoins()
        Dim x1 As Integer
        Dim x2 As Integer
        Dim g As Graphics = DiagramPanel.CreateGraphics()
        g.Clear(Color.White)
        Dim relation As AppHelpers.TableInfo
        Dim x3 As Integer
        Dim middleX As Integer
        Dim middleY As Integer
        Dim tablePanel As ItemPanel
        Dim joinOperator As String
        Dim connectionPen As New Pen(Color.Black, 1)
        Dim y1 As Integer
        Dim y2 As Integer
        Dim joinType As String
        Dim isAscending As Boolean
        Dim boxPen As New Pen(Brushes.DarkGray)
        Dim boxBrush As New SolidBrush(Color.LightGray)
        Dim index As Integer
        Dim hasLeft As Boolean
        Dim leftFound As Boolean
        Dim box As Rectangle
        Dim textBrush As New SolidBrush(Color.Black)
        Dim joinFont As New Font("Arial", 8)

        For index = 0 To AppHelpers.TableInfos.GetUpperBound(0)
            relation = AppHelpers.TableInfos(index)
            If relation.Description IsNot Nothing AndAlso Not relation.IsNullable Then
                'Find the first table of the join
                tablePanel = CType(DiagramPanel.Controls(relation.Expression), ItemPanel)
                x1 = tablePanel.Left
                ' The row offset is computed once and then cached. A column at item index 2 gives
                ' 10 + 3 * 20 = 70, the middle of its row (60 to 80); a column not in the list
                ' gives IndexOf = -1 and so 10, which falls inside the header.
                If relation.Precision = 0 Then
                    relation.Precision = 10 + (Array.IndexOf(tablePanel.GetItems(), relation.ForeignColumns(0)) + 1) * 20
                End If
                y1 = tablePanel.Top + relation.Precision
                Dim width1 As Integer = tablePanel.Width

                'Find the second table of the join
                tablePanel = CType(DiagramPanel.Controls(relation.Description), ItemPanel)
                x2 = tablePanel.Left
                If relation.Length = 0 Then
                    relation.Length = 10 + (Array.IndexOf(tablePanel.GetItems(), relation.KeyColumns(0)) + 1) * 20
                End If
                y2 = tablePanel.Top + relation.Length
                Dim width2 As Integer = tablePanel.Width

                'The direction of the line depends on the relative position of the panels
                If x1 <= x2 Then
                    ' The first panel is left of the second, or level with it, so the line leaves
                    ' its right edge. If the gap to the second panel is under 50 pixels, both ends
                    ' go out to the right and meet at x3, 25 pixels past the farther right edge;
                    ' otherwise x3 is halfway across the gap.
                    x1 = x1 + width1
                    leftFound = True
                    If x1 + 50 > x2 Then
                        hasLeft = True
                        x2 = x2 + width2
                        If x2 > x1 Then
                            x3 = x2 + 25
                        Else
                            x3 = x1 + 25
                        End If
                    Else
                        hasLeft = False
                        x3 = (x1 + x2) \ 2
                    End If
                Else
                    ' Mirror case: the second panel lies further left, so its right edge faces the
                    ' first panel. With a gap under 50 pixels, both ends again turn out to the
                    ' right.
                    hasLeft = True
                    x2 = x2 + width2
                    If x2 + 50 > x1 Then
                        leftFound = True
                        x1 = x1 + width1
                        If x1 > x2 Then
                            x3 = x1 + 25
                        Else
                            x3 = x2 + 25
                        End If
                    Else
                        leftFound = False
                        x3 = (x1 + x2) \ 2
                    End If
                End If

                ' middleX is the average of the two points 25 pixels out from each end toward x3.
                ' A right edge at 180 and a left edge at 230 give x3 = 205 and middleX = (205 +
                ' 205) \ 2 = 205.
                middleX = (x1 + 25 * Math.Sign(x3 - x1) + x2 + 25 * Math.Sign(x3 - x2)) \ 2
                middleY = (y1 + y2) \ 2

                ' Three segments: from the first end to one end of a 50-pixel horizontal bar
                ' centred on the middle, the bar itself, and from the bar's other end to the
                ' second end.
                g.DrawLine(connectionPen, x1 + 25 * Math.Sign(x3 - x1), y1, middleX - 25 * Math.Sign(x3 - x1), middleY)
                g.DrawLine(connectionPen, middleX - 25, middleY, middleX + 25, middleY)
                g.DrawLine(connectionPen, middleX + 25 * Math.Sign(x3 - x1), middleY, x2 + 25 * Math.Sign(x3 - x2), y2)

                'Remember the position of the join symbol
                relation.Flags = middleX
                relation.Id = middleY
                ' relation is a copy of the structure, so the centre and the cached offsets only
                ' persist because it is written back into the array here.
                AppHelpers.TableInfos(index) = relation

                ' True when the line leaves the first panel toward the right. It decides which
                ' side of the diamond gets an outer-join box and whether the operator is mirrored.
                isAscending = (x3 - x1) > 0

                joinOperator = relation.DataType
                joinType = relation.DefaultValue

                'Draw box left
                If joinType = "FULL" OrElse (joinType = "LEFT" AndAlso Not isAscending OrElse joinType = "RIGHT" AndAlso isAscending) Then
                    ' Box rule: FULL gets both boxes and INNER none. LEFT on a leftward line and
                    ' RIGHT on a rightward line get the left box; the opposite pairs get the right
                    ' box.
                    box = New Rectangle(middleX - 15, middleY - 15, 15, 30)
                    g.FillRectangle(boxBrush, box)
                    g.DrawRectangle(boxPen, box)
                End If

                'Draw box right
                If joinType = "FULL" OrElse (joinType = "RIGHT" AndAlso Not isAscending OrElse joinType = "LEFT" AndAlso isAscending) Then
                    box = New Rectangle(middleX, middleY - 15, 15, 30)
                    g.FillRectangle(boxBrush, box)
                    g.DrawRectangle(boxPen, box)
                End If

                'Draw the diamond
                Dim diamond() As Point = {New Point(middleX, middleY - 15), New Point(middleX + 15, middleY), New Point(middleX, middleY + 15), New Point(middleX - 15, middleY), New Point(middleX, middleY - 15)}
                ' Five points close the 30-by-30 diamond; 15 is also the hit distance used by
                ' designerPanel_MouseDoubleClick.
                g.FillPolygon(boxBrush, diamond)
                g.DrawPolygon(boxPen, diamond)

                'Mirror the comparison operator if the line runs the other way
                If isAscending AndAlso joinOperator <> "<>" AndAlso joinOperator <> "=" Then
                    ' Only order comparisons are flipped, because = and <> read the same both
                    ' ways. On a rightward line '<=' is drawn as '>=' and '>' as '<'.
                    If joinOperator.Contains(">") Then
                        joinOperator = joinOperator.Replace(">"c, "<"c)
                    Else
                        joinOperator = joinOperator.Replace("<"c, ">"c)
                    End If
                End If
                g.DrawString(joinOperator, joinFont, textBrush, middleX - 10, middleY - 8)

                ' Ends whose TableName or ColumnName is set, as it is for relations taken from
                ' foreign keys, get an icon beside the panel edge. Other ends get a 20-pixel stub
                ' running from 5 to 25 pixels out.
                If relation.TableName IsNot Nothing Then
                    If hasLeft Then
                        g.DrawImage(iconCriteria, x2 + 5, y2 - 5, 16, 16)
                    Else
                        g.DrawImage(iconSortAsc, x2 - 21, y2 - 5, 16, 16)
                    End If
                Else
                    g.DrawLine(connectionPen, x2 + 5 * Math.Sign(x3 - x2), y2, x2 + 25 * Math.Sign(x3 - x2), y2)
                End If

                If relation.ColumnName IsNot Nothing Then
                    If leftFound Then
                        g.DrawImage(iconSortDesc, x1 + 5, y1 - 5, 16, 16)
                    Else
                        g.DrawImage(iconSortDesc, x1 - 21, y1 - 5, 16, 16)
                    End If
                Else
                    g.DrawLine(connectionPen, x1 + 5 * Math.Sign(x3 - x1), y1, x1 + 25 * Math.Sign(x3 - x1), y1)
                End If
            End If
        Next

        connectionPen.Dispose()
        boxPen.Dispose()
        boxBrush.Dispose()
        textBrush.Dispose()
        joinFont.Dispose()
        g.Dispose()
    End Sub
#End Region

#Region " Clear views "
    ''' <summary>
    ''' Empties the diagram, the join array (down to one empty slot), the grid, both SQL views, the
    ''' table selection and usedTables. OnAddTableClick then restarts panel numbering at 1 because
    ''' the diagram has no controls.
    ''' </summary>
    Private Sub eraseTableFieldSQL(ByVal sender As Object, ByVal e As EventArgs) Handles ClearMenuItem.Click
        DiagramPanel.Controls.Clear()
        AppHelpers.TableInfos = New AppHelpers.TableInfo(0) {}
        DiagramPanel.Invalidate()
        JoinGrid.Rows.Clear()
        SqlPreviewBox.Clear()
        SqlEditor.Clear()
        AppHelpers.SelectedTables = Nothing
        usedTables.Clear()
    End Sub
#End Region

#Region " Selection and dragging with the mouse "
    ''' <summary>
    ''' While a header drag is active, moves the panel with the mouse and records how far it went
    ''' past the left or top edge. It grows the diagram when the panel passes the right or bottom
    ''' edge. Errors during the move are ignored.
    ''' </summary>
    Private Sub OnMouseMove_paneltableObject(ByVal panel As ItemPanel, ByVal e As MouseEventArgs)
        If showMovePanel Then
            Try
                ' e.X is relative to the panel, so the panel moves by the distance from the grab
                ' point. Grabbed at x 40 and now at 55, Left grows by 16, including the extra
                ' pixel.
                panelBeingDragged.Left = panelBeingDragged.Left + e.X - xDiff + 1
                panelBeingDragged.Top = panelBeingDragged.Top + e.Y - yDiff + 1
                SetLastClickedPanel(panelBeingDragged)
                ' Only negative positions are recorded, so the value held is the last negative one
                ' seen during the drag; OnMouseUp_paneltableObject applies it.
                If panelBeingDragged.Left < 0 Then
                    xPanelRelocation = Math.Abs(panelBeingDragged.Left)
                End If
                If panelBeingDragged.Top < 0 Then
                    yPanelRelocation = Math.Abs(panelBeingDragged.Top)
                End If
                If panelBeingDragged.Height + panelBeingDragged.Top > DiagramPanel.Height Then
                    DiagramPanel.Height = panelBeingDragged.Height + panelBeingDragged.Top
                End If
                If panelBeingDragged.Width + panelBeingDragged.Left > DiagramPanel.Width Then
                    DiagramPanel.Width = panelBeingDragged.Width + panelBeingDragged.Left
                End If
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Ends a move. If the panel went past the left or top edge, every panel is shifted by that
    ''' amount and the scroll position follows; then the border and cursor set on mouse-down are
    ''' reset.
    ''' </summary>
    Private Sub OnMouseUp_paneltableObject(ByVal panel As ItemPanel, ByVal e As MouseEventArgs)
        showMovePanel = False
        If xPanelRelocation > 0 OrElse yPanelRelocation > 0 Then
            Dim i As Integer
            DiagramPanel.SuspendLayout()
            ' A panel dropped at Left = -40 shifts all panels 40 pixels to the right and keeps
            ' their relative layout. Layout is suspended while the loop runs.
            For i = 0 To DiagramPanel.Controls.Count - 1
                Dim movedPanel As ItemPanel = CType(DiagramPanel.Controls(i), ItemPanel)
                movedPanel.Left += xPanelRelocation
                movedPanel.Top += yPanelRelocation
            Next
            DiagramPanel.AutoScrollPosition = New Point(DiagramPanel.AutoScrollPosition.X + xPanelRelocation, CInt(DiagramPanel.AutoScrollPosition.Y + yPanelRelocation))
            xPanelRelocation = 0
            yPanelRelocation = 0
            DiagramPanel.ResumeLayout()
        End If
        Me.Cursor = Cursors.Default
        panel.BorderStyle = BorderStyle.None
    End Sub

    'Right mouse shows the menu, the header moves the panel, the front column selects a field
    Private Sub OnMouseDown_paneltableObject(ByVal panel As ItemPanel, ByVal e As MouseEventArgs)
        ' Every click first raises the panel and makes it panelBeingDragged, so the context menu
        ' and later menu commands act on this panel.
        SetLastClickedPanel(panel)
        If e.Button = MouseButtons.Right Then
            GridMenu.Show(panel, e.X, e.Y)
        ElseIf e.Y < 21 Then
            showMovePanel = True
            xDiff = e.X
            yDiff = e.Y
        ElseIf e.X < 20 Then
            Dim i As Integer
            ' Maps the click to an item. y = 47 gives Int(2.35) - 1 = 1, the first real column
            ' after '* (all columns)'.
            Dim fNr As Integer = CInt(Int(e.Y / 20) - 1)
            Dim dgvRow As DataGridViewRow
            Dim strColumn As String
            Dim strAddCriteria As String

            If panel.GetMarks()(fNr).ToString() = "True" Then
                'Field was selected: remove it from the grid
                panel.GetMarks()(fNr) = False
                ' Only the first row with this field and table is removed, and the loop returns
                ' after it. The removal also fires RowsRemoved, whose handler rebuilds the SQL as
                ' well.
                For i = 0 To JoinGrid.RowCount - 1
                    strColumn = panel.GetItems()(fNr)
                    If strColumn = "* (all columns)" Then
                        strColumn = "*"
                    End If
                    If JoinGrid.Rows(i).Cells("dataGridViewTextBoxColumn2").Value = strColumn AndAlso JoinGrid.Rows(i).Cells("dataGridViewTextBoxColumn4").Value = panel.GetTitle() Then
                        JoinGrid.Rows.RemoveAt(i)
                        rebuildSQLStatement()
                        Exit Sub
                    End If
                Next
            Else
                'Field was not selected: add it to the grid
                panel.GetMarks()(fNr) = True
                strAddCriteria = panel.GetItems()(fNr)
                If strAddCriteria = "* (all columns)" Then
                    strAddCriteria = "*"
                End If
                ' The new row is a clone of the grid's empty new-row template, so it gets the
                ' grid's cell types. Cells 0, 2, 3 and 4 receive the field, the table title, the
                ' alias (empty when there is none) and True.
                dgvRow = CType(JoinGrid.Rows(JoinGrid.NewRowIndex).Clone(), DataGridViewRow)
                dgvRow.Cells(0).Value = strAddCriteria
                dgvRow.Cells(2).Value = panel.GetTitle()
                dgvRow.Cells(3).Value = If(panel.GetNote(), String.Empty)
                dgvRow.Cells(4).Value = True
                JoinGrid.Rows.Add(dgvRow)
                rebuildSQLStatement()
            End If
        ElseIf e.Y > 40 Then
            'Field chosen, start drag and drop for a new join
            Dim fieldIndex As Integer = CInt(Int(e.Y / 20) - 1)
            ' A join drag starts only below y = 40, so item 0 ('* (all columns)', rows 20 to 40)
            ' cannot be a join column. The source table and field are kept for the drop handler.
            sourceAlias = panel.GetTitle()
            sourceKey = panel.GetItems()(fieldIndex)
            ' DoDragDrop returns only when the drop ends. The payload is the table title, while
            ' the panel handlers read sourceAlias and sourceKey.
            panel.DoDragDrop(sourceAlias, DragDropEffects.Copy)
        End If
    End Sub

    ''' <summary>
    ''' Offers a copy only while a join drag from a panel is pending.
    ''' </summary>
    Private Sub OnDragEnter_paneltableObject(ByVal panel As ItemPanel, ByVal e As DragEventArgs)
        If sourceAlias <> String.Empty Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' A drop onto a field of another panel, or onto another field of the same panel, opens the
    ''' join dialog prefilled with both tables, both fields and the first operator. Afterwards the
    ''' drag state is cleared and the joins and SQL are redrawn.
    ''' </summary>
    Private Sub OnDragDrop_paneltableObject(ByVal panel As ItemPanel, ByVal e As DragEventArgs)
        If sourceAlias <> String.Empty Then
            ' e.Y is a screen coordinate. Subtracting the form top, the diagram top, the panel top
            ' and the window frame height (adding back half the side-border width) approximates
            ' the Y inside the panel for the row calculation below.
            dropY = CInt(e.Y - panel.Top - Me.Top - DiagramPanel.Top - (Height - ClientSize.Height) + (Width - ClientSize.Width) / 2)
            Dim fNr As Integer = CInt(Int(dropY / 20) - 1)
            ' Dropping onto the very field the drag started from does nothing.
            If sourceAlias <> panel.GetTitle() OrElse sourceKey <> panel.GetItems()(fNr) Then
                Dim frmRelationJoin As New QueryJoin()
                frmRelationJoin.CBtable1.Text = sourceAlias
                frmRelationJoin.CBtable2.Text = panel.GetTitle()
                frmRelationJoin.LoadLeftCols()
                frmRelationJoin.loadRightCols()
                frmRelationJoin.CBcolumn1.Text = sourceKey
                frmRelationJoin.CBcolumn2.Text = panel.GetItems()(fNr)
                frmRelationJoin.CBoperator.SelectedIndex = 0
                frmRelationJoin.ChkTable1.Text = "All rows from " + sourceAlias
                frmRelationJoin.ChkTable2.Text = "All rows from " + panel.GetTitle()
                frmRelationJoin.CBtable1.Enabled = False
                frmRelationJoin.CBtable2.Enabled = False
                frmRelationJoin.CBcolumn1.Enabled = True
                frmRelationJoin.CBcolumn2.Enabled = True
                frmRelationJoin.CBtable1.Enabled = False
                frmRelationJoin.CBtable2.Enabled = False
                frmRelationJoin.ButAddLeft.Enabled = True
                frmRelationJoin.ButAddRt.Enabled = True
                frmRelationJoin.ButOK.Enabled = True
                frmRelationJoin.LeftCols.Items.Add(sourceKey)
                frmRelationJoin.RightCols.Items.Add(panel.GetItems()(fNr))
                frmRelationJoin.ShowDialog()

                ' Once the dialog closes the source is cleared, so DragEnter refuses drops until a
                ' new drag starts.
                sourceAlias = String.Empty
                sourceKey = String.Empty

                drawTableJoins()
                rebuildSQLStatement()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks a panel as current: it is raised to the top, framed with a single border that mouse-up
    ''' removes, shown with a hand cursor, and stored in panelBeingDragged.
    ''' </summary>
    Private Sub SetLastClickedPanel(ByVal picClickedPanel As ItemPanel)
        picClickedPanel.BringToFront()
        picClickedPanel.BorderStyle = BorderStyle.FixedSingle
        Me.Cursor = Cursors.Hand
        panelBeingDragged = picClickedPanel
    End Sub

    Private Sub OnMenuRefreshClick(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshMenuItem.Click
        RefreshPanels()
    End Sub

    ''' <summary>
    ''' Repaints each panel in panelRange slots 1 to panelCount, whose paint handlers redraw the
    ''' joins, and then draws the joins once more.
    ''' </summary>
    Private Sub RefreshPanels()
        Dim i As Integer
        For i = 1 To panelCount
            panelRange(i).Refresh()
        Next
        drawTableJoins()
    End Sub
#End Region

#Region " Load relations of the selected tables "
    ''' <summary>
    ''' Reads the foreign keys whose referencing and referenced tables are both in tableList. For
    ''' each constraint it runs two more queries for the column lists on each side, in
    ''' ORDINAL_POSITION order, and returns one TableInfo per constraint.
    ''' </summary>
    Private Function RefreshDesign(ByVal tableList As String) As TableInfo()
        Dim i As Integer
        Dim relations() As TableInfo
        Dim j As Integer
        Dim columnData As DataSet
        Dim relationData As New DataSet
        columnData = New DataSet

        Try
            ' tableList is already quoted and escaped by OnAddTableClick, and it limits both sides
            ' of each relation.
            My.Forms.MainForm.FillDataSet("SELECT CONSTRAINT_NAME, CONSTRAINT_TABLE_NAME, UNIQUE_CONSTRAINT_TABLE_NAME FROM INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS WHERE CONSTRAINT_TABLE_NAME IN (" + tableList + ") AND UNIQUE_CONSTRAINT_TABLE_NAME IN (" + tableList + ")", relationData)

            ReDim AppHelpers.ReportRows(relationData.Tables(0).Rows.Count - 1)
            ReDim relations(relationData.Tables(0).Rows.Count - 1)

            For i = 0 To relationData.Tables(0).Rows.Count - 1
                ' One query pair follows for each constraint, so N relations take 2N + 1 queries.
                relations(i).TableName = CStr(relationData.Tables(0).Rows(i)("CONSTRAINT_NAME"))
                relations(i).SchemaName = CStr(relationData.Tables(0).Rows(i)("CONSTRAINT_TABLE_NAME"))
                relations(i).OwnerName = CStr(relationData.Tables(0).Rows(i)("UNIQUE_CONSTRAINT_TABLE_NAME"))

                'Columns of the referencing table
                My.Forms.MainForm.FillDataSet("SELECT TABLE_NAME AS CONSTRAINT_TABLE_NAME, COLUMN_NAME FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE WHERE CONSTRAINT_NAME = '" + relations(i).TableName.Replace("'", "''") + "' AND TABLE_NAME = '" + relations(i).SchemaName.Replace("'", "''") + "' ORDER BY ORDINAL_POSITION", columnData)
                ' The table name is read back from the first key-column row; a constraint without
                ' such rows throws here and ends in the Catch.
                relations(i).SchemaName = CStr(columnData.Tables(0).Rows(0)("CONSTRAINT_TABLE_NAME"))
                ReDim relations(i).KeyColumnNames(columnData.Tables(0).Rows.Count - 1)
                For j = 0 To columnData.Tables(0).Rows.Count - 1
                    relations(i).KeyColumnNames(j) = CStr(columnData.Tables(0).Rows(j)("COLUMN_NAME"))
                Next
                ' Reset empties the DataSet, so the next query's rows are not read together with
                ' these.
                columnData.Reset()

                'Columns of the referenced table
                My.Forms.MainForm.FillDataSet("SELECT K.TABLE_NAME, K.COLUMN_NAME FROM INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS R INNER JOIN INFORMATION_SCHEMA.KEY_COLUMN_USAGE K ON K.CONSTRAINT_NAME = R.UNIQUE_CONSTRAINT_NAME WHERE R.CONSTRAINT_NAME = '" + relations(i).TableName.Replace("'", "''") + "' ORDER BY K.ORDINAL_POSITION", columnData)
                ' The referenced columns are reached through the unique constraint the foreign key
                ' points at, in ordinal order, so ColumnNames(k) pairs with KeyColumnNames(k).
                relations(i).OwnerName = CStr(columnData.Tables(0).Rows(0)("TABLE_NAME"))
                ReDim relations(i).ColumnNames(columnData.Tables(0).Rows.Count - 1)
                For j = 0 To columnData.Tables(0).Rows.Count - 1
                    relations(i).ColumnNames(j) = CStr(columnData.Tables(0).Rows(j)("COLUMN_NAME"))
                Next
                columnData.Reset()
            Next

            RefreshDesign = relations
        Catch ex As Exception
            ' Any failing query is reported and gives no relations.
            MessageBox.Show(ex.Message, String.Empty, MessageBoxButtons.OK)
            ' With the empty array, GetUpperBound(0) is -1, so the merge loop in OnAddTableClick
            ' does not run.
            RefreshDesign = New TableInfo() {}
        End Try
    End Function
#End Region

#Region " Designer panel mouse actions "
    'Double click on a join symbol opens the join editor
    Private Sub designerPanel_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DiagramPanel.MouseDoubleClick
        Dim joinEditor As QueryJoin
        Dim i As Integer
        Dim k As Integer
        Dim m As Integer
        Dim joinType As String

        ' Finds the first active join whose diamond centre (Flags and Id from drawTableJoins) lies
        ' within 15 pixels of the click on both axes and fills the join dialog from it. Afterwards
        ' the joins and SQL are rebuilt once and the search stops.
        For i = 0 To AppHelpers.TableInfos.GetUpperBound(0)
            If AppHelpers.TableInfos(i).Description IsNot Nothing AndAlso Not AppHelpers.TableInfos(i).IsNullable AndAlso Math.Abs(e.X - AppHelpers.TableInfos(i).Flags) < 15 AndAlso Math.Abs(e.Y - AppHelpers.TableInfos(i).Id) < 15 Then
                joinEditor = New QueryJoin()
                joinEditor.ButDelete.Visible = True
                joinEditor.LoadTables()
                ' Description goes into the first table box and KeyColumns into the left list;
                ' Expression and ForeignColumns go into the second. This matches how GetSQLJoin
                ' writes the ON clause.
                joinEditor.CBtable1.Text = AppHelpers.TableInfos(i).Description
                joinEditor.CBtable2.Text = AppHelpers.TableInfos(i).Expression
                joinEditor.CBoperator.Text = AppHelpers.TableInfos(i).DataType

                For k = 0 To AppHelpers.TableInfos(i).KeyColumns.GetUpperBound(0)
                    joinEditor.LeftCols.Items.Add(AppHelpers.TableInfos(i).KeyColumns(k))
                Next
                joinEditor.CBcolumn1.Text = AppHelpers.TableInfos(i).KeyColumns(0)

                For m = 0 To AppHelpers.TableInfos(i).ForeignColumns.GetUpperBound(0)
                    joinEditor.RightCols.Items.Add(AppHelpers.TableInfos(i).ForeignColumns(m))
                Next
                joinEditor.CBcolumn2.Text = AppHelpers.TableInfos(i).ForeignColumns(0)

                joinType = AppHelpers.TableInfos(i).DefaultValue
                ' The two all-rows boxes encode the join type: LEFT ticks the first table, RIGHT
                ' the second, FULL both and INNER neither.
                Select Case joinType
                    Case "INNER"
                        joinEditor.ChkTable1.Checked = False
                        joinEditor.ChkTable2.Checked = False
                    Case "LEFT"
                        joinEditor.ChkTable1.Checked = True
                        joinEditor.ChkTable2.Checked = False
                    Case "RIGHT"
                        joinEditor.ChkTable1.Checked = False
                        joinEditor.ChkTable2.Checked = True
                    Case "FULL"
                        joinEditor.ChkTable1.Checked = True
                        joinEditor.ChkTable2.Checked = True
                End Select

                ' JoinIndex tells the dialog which slot of the join array it edits. The up and
                ' down buttons are enabled only for a side with more than one column.
                joinEditor.JoinIndex = i
                joinEditor.ButAddLeft.Enabled = True
                joinEditor.ButAddRt.Enabled = True
                If AppHelpers.TableInfos(i).KeyColumns.GetUpperBound(0) > 0 Then
                    joinEditor.ButUPLeft.Enabled = True
                    joinEditor.ButDownLeft.Enabled = True
                End If
                If AppHelpers.TableInfos(i).ForeignColumns.GetUpperBound(0) > 0 Then
                    joinEditor.ButUpRt.Enabled = True
                    joinEditor.ButDownRt.Enabled = True
                End If
                joinEditor.ButOK.Enabled = True
                joinEditor.ShowDialog()

                drawTableJoins()
                rebuildSQLStatement()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' A right-click on empty diagram space opens the diagram menu at the click point.
    ''' </summary>
    Private Sub designerPanel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DiagramPanel.MouseDown
        If e.Button = MouseButtons.Right Then
            DiagramMenu.Show(CType(sender, Control), e.Location)
        End If
    End Sub

    'Set the scrolling area for the panel to show all tables
    Private Sub OnDGVSizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MainSplit.Resize, MainSplit.SplitterMoved
        ' Keeps the diagram at least as large as the visible top pane. It is never shrunk here, so
        ' panels placed far out stay reachable.
        If MainSplit.Panel1.Width > DiagramPanel.Width Then
            DiagramPanel.Width = MainSplit.Panel1.Width
        End If

        If MainSplit.Panel1.Height > DiagramPanel.Height Then
            DiagramPanel.Height = MainSplit.Panel1.Height
        End If
    End Sub
#End Region

#Region " Build SQL statement "
    ''' <summary>
    ''' Builds the SELECT statement from the grid and the join array, puts it into SqlEditor, and
    ''' reruns it in an open result window. Clauses come in SQL order, and each list ends in a
    ''' separator that is then passed to RemoveLast. Any error restores the cursor and shows the
    ''' message.
    ''' </summary>
    Private Sub rebuildSQLStatement()
        Dim strSQLSelect As New StringBuilder
        Dim intLoop As Integer
        Dim orderIndex As Integer
        Dim groupIndex As Integer
        Dim strHaving As String
        Dim arySelect As List(Of String)
        Dim sbSelect As StringBuilder
        Dim ds As DataSet
        Dim appendCrit As List(Of String)
        Dim orderCrit As List(Of String)
        Dim order As Boolean
        Dim sortNumber As Integer

        Try
            ' DISTINCT and TOP (n) come from the option boxes; both checked with 10 rows give
            ' 'SELECT DISTINCT TOP (10)'.
            strSQLSelect.Append("SELECT")
            If DistinctCheckBox.Checked Then
                strSQLSelect.Append(" DISTINCT")
            End If
            If TopCheckBox.Checked Then
                strSQLSelect.Append(" TOP (" + TopRowsUpDown.Value.ToString() + ")")
            End If
            strSQLSelect.AppendLine()

            'Add all current tables to the collection of used tables
            If AppHelpers.SelectedTables IsNot Nothing Then
                ' usedTables only grows here, so later column-name checks in getFieldString
                ' consider every table chosen since the last Clear.
                For Each tableName As String In AppHelpers.SelectedTables
                    If Not usedTables.Contains(tableName) Then
                        usedTables.Add(tableName)
                    End If
                Next
            End If

            'Output columns
            For intLoop = 0 To JoinGrid.RowCount - 1
                ' Only rows whose output box is checked are selected.
                If CBool(JoinGrid.Rows(intLoop).Cells("dataGridViewCheckBoxColumn1").Value) Then
                    sbSelect = New StringBuilder

                    ' A row's table alias, when set, replaces the table name as the qualifier
                    ' passed to getFieldString.
                    If JoinGrid.Rows(intLoop).Cells("dataGridViewTextBoxColumn3").Value Is Nothing OrElse JoinGrid.Rows(intLoop).Cells("dataGridViewTextBoxColumn3").Value.ToString().Length = 0 Then
                        sbSelect.Append(getFieldString(CStr(JoinGrid.Rows(intLoop).Cells("dataGridViewTextBoxColumn2").Value), CStr(JoinGrid.Rows(intLoop).Cells("dataGridViewTextBoxColumn4").Value), usedTables))
                    Else
                        sbSelect.Append(getFieldString(CStr(JoinGrid.Rows(intLoop).Cells("dataGridViewTextBoxColumn2").Value), CStr(JoinGrid.Rows(intLoop).Cells("dataGridViewTextBoxColumn3").Value), usedTables))
                    End If

                    ' Any kind other than empty or GROUP BY is used as a function around the
                    ' field: kind SUM with field [Price] gives SUM([Price]).
                    If JoinGrid.Rows(intLoop).Cells("dgvKind").Value <> String.Empty AndAlso JoinGrid.Rows(intLoop).Cells("dgvKind").Value <> "GROUP BY" Then
                        sbSelect = New StringBuilder(JoinGrid.Rows(intLoop).Cells("dgvKind").Value.ToString() + "(" + sbSelect.ToString() + ")")
                    End If

                    If JoinGrid.Rows(intLoop).Cells("dataGridViewTextBoxColumn1").Value <> String.Empty Then
                        ' The output name is quoted with QuoteIdentifier and written after the
                        ' field, which may already be wrapped in its function.
                        sbSelect.Append(" AS " + AppHelpers.QuoteIdentifier(CStr(JoinGrid.Rows(intLoop).Cells("dataGridViewTextBoxColumn1").Value)))
                    End If

                    strSQLSelect.Append("    " + sbSelect.ToString() + ", " + Environment.NewLine)
                End If
            Next

            AppHelpers.RemoveLast(strSQLSelect, ", ")
            strSQLSelect.Append("FROM" + Environment.NewLine)

            'Tables with joins
            strSQLSelect.Append(GetSQLJoin())

            'Add criteria
            arySelect = New List(Of String)
            ' Rows without a kind give the WHERE criteria; getCriteriaFields(True) further down
            ' gives the rows with a kind for HAVING.
            arySelect = getCriteriaFields(False, usedTables)

            If arySelect.Count > 0 Then
                strSQLSelect.Append("WHERE" + Environment.NewLine)
                For Each fieldString As String In arySelect
                    strSQLSelect.Append("    " + fieldString + " AND " + Environment.NewLine)
                Next
                AppHelpers.RemoveLast(strSQLSelect, " AND ")
                strSQLSelect.AppendLine()
            End If

            'Add grouping
            appendCrit = New List(Of String)
            ' Loops to RowCount - 2 to leave out the grid's new-row entry. A GROUP BY row is
            ' grouped by its output name when it has one, otherwise by its field as getFieldString
            ' resolves it.
            For groupIndex = 0 To JoinGrid.RowCount - 2
                If JoinGrid.Rows(groupIndex).Cells("dgvKind").Value = "GROUP BY" Then
                    If JoinGrid.Rows(groupIndex).Cells("dataGridViewTextBoxColumn1").Value <> String.Empty Then
                        strHaving = AppHelpers.QuoteIdentifier(CStr(JoinGrid.Rows(groupIndex).Cells("dataGridViewTextBoxColumn1").Value))
                    ElseIf JoinGrid.Rows(groupIndex).Cells("dataGridViewTextBoxColumn3").Value.ToString().Length = 0 Then
                        strHaving = getFieldString(CStr(JoinGrid.Rows(groupIndex).Cells("dataGridViewTextBoxColumn2").Value), CStr(JoinGrid.Rows(groupIndex).Cells("dataGridViewTextBoxColumn4").Value), usedTables)
                    Else
                        strHaving = getFieldString(CStr(JoinGrid.Rows(groupIndex).Cells("dataGridViewTextBoxColumn2").Value), CStr(JoinGrid.Rows(groupIndex).Cells("dataGridViewTextBoxColumn3").Value), usedTables)
                    End If
                    appendCrit.Add(strHaving)
                End If
            Next

            If appendCrit.Count > 0 Then
                strSQLSelect.Append("GROUP BY" + Environment.NewLine)
                For Each fieldString As String In appendCrit
                    strSQLSelect.Append("    " + fieldString + ", " + Environment.NewLine)
                Next
                AppHelpers.RemoveLast(strSQLSelect, ", ")
                strSQLSelect.AppendLine()
            End If

            'Add criteria on aggregates
            arySelect.Clear()
            arySelect = getCriteriaFields(True, usedTables)

            If arySelect.Count > 0 Then
                strSQLSelect.Append("HAVING" + Environment.NewLine)
                For Each fieldString As String In arySelect
                    strSQLSelect.Append("    " + fieldString + " AND " + Environment.NewLine)
                Next
                AppHelpers.RemoveLast(strSQLSelect, " AND ")
                strSQLSelect.AppendLine()
            End If

            'Add sorting in the order of the sort numbers
            orderCrit = New List(Of String)
            ' Emits sort keys in number order. Each pass looks for the row carrying sortNumber,
            ' adds it and moves on to the next number, and the first number with no row ends the
            ' loop. Rows numbered 1, 2 and 4 give only two keys; the sort handlers below renumber
            ' rows to keep the numbers consecutive.
            order = True
            sortNumber = 1
            While order
                order = False
                For orderIndex = 0 To JoinGrid.RowCount - 2
                    If Val(JoinGrid.Rows(orderIndex).Cells("dgvSort").Value) = sortNumber Then
                        If JoinGrid.Rows(orderIndex).Cells("dataGridViewTextBoxColumn1").Value <> String.Empty Then
                            strHaving = AppHelpers.QuoteIdentifier(CStr(JoinGrid.Rows(orderIndex).Cells("dataGridViewTextBoxColumn1").Value))
                        ElseIf JoinGrid.Rows(orderIndex).Cells("dataGridViewTextBoxColumn3").Value.ToString().Length = 0 Then
                            strHaving = getFieldString(CStr(JoinGrid.Rows(orderIndex).Cells("dataGridViewTextBoxColumn2").Value), CStr(JoinGrid.Rows(orderIndex).Cells("dataGridViewTextBoxColumn4").Value), usedTables)
                        Else
                            strHaving = getFieldString(CStr(JoinGrid.Rows(orderIndex).Cells("dataGridViewTextBoxColumn2").Value), CStr(JoinGrid.Rows(orderIndex).Cells("dataGridViewTextBoxColumn3").Value), usedTables)
                        End If

                        ' The dgvAlias cell holds the direction. Only DESC is written; ascending
                        ' is left as the SQL default.
                        If JoinGrid.Rows(orderIndex).Cells("dgvAlias").Value = "DESC" Then
                            strHaving += " DESC"
                        End If

                        orderCrit.Add(strHaving)
                        sortNumber += 1
                        order = True
                        Exit For
                    End If
                Next
            End While

            If orderCrit.Count > 0 Then
                strSQLSelect.Append("ORDER BY" + Environment.NewLine)
                For Each fieldString As String In orderCrit
                    strSQLSelect.Append("    " + fieldString + ", " + Environment.NewLine)
                Next
                AppHelpers.RemoveLast(strSQLSelect, ", ")
                strSQLSelect.AppendLine()
            End If

            SqlEditor.Text = strSQLSelect.ToString()

            'Refresh an open result window
            For Each openForm As Form In Application.OpenForms
                ' Only a window named ResultView is refreshed, through resultForm. The query run
                ' is SqlPreviewBox's one-line text, which HighlightSql builds from the editor.
                If openForm.Name.Equals("ResultView") Then
                    Me.Cursor = Cursors.WaitCursor

                    ds = New DataSet
                    My.Forms.MainForm.FillDataSet(SqlPreviewBox.Text, ds)

                    If ds.Tables.Count > 0 Then
                        resultForm.DataGrid.DataSource = ds.Tables(0)
                        resultForm.Text = AppHelpers.Resources.GetString("QueryResult") + "  " + CStr(ds.Tables(0).Rows.Count) + " rows"
                    Else
                        resultForm.DataGrid.DataSource = Nothing
                        resultForm.DataGrid.Rows.Clear()
                        resultForm.DataGrid.Columns.Clear()
                        resultForm.Text = AppHelpers.Resources.GetString("QueryResult")
                    End If

                    resultForm.DataGrid.Refresh()

                    Me.Cursor = Cursors.Default
                End If
            Next
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, String.Empty, MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the FROM clause. The first unwritten join writes 'A JOIN B ON ...'; each later pass
    ''' adds any unwritten join that touches a table already in the chain, and a pass that adds none
    ''' starts a new chain after a comma. Grid tables that are in no join follow, comma-separated.
    ''' Joins A-B, B-C and D-E give 'A INNER JOIN B ON ... INNER JOIN C ON ..., D INNER JOIN E ON
    ''' ...'.
    ''' </summary>
    Private Function GetSQLJoin() As String
        Dim relations() As AppHelpers.TableInfo
        Dim sqlStr As New StringBuilder
        Dim j As Integer
        Dim tableAlias As String
        Dim i As Integer
        Dim k As Integer
        Dim m As Integer
        Dim n As Integer
        Dim counter As Integer
        Dim joinedTables As List(Of String)
        Dim remaining As Integer
        Dim joinsAdded As Integer
        Dim row As Integer
        Dim r As Integer
        Dim joinType As String
        Dim gridTables As New List(Of String)
        Dim tableName As String
        Dim index1 As Integer
        Dim index2 As Integer

        'Tables used in the grid
        For row = 0 To JoinGrid.RowCount - 2
            ' Grid rows name the tables the query reads; each name is listed once, and the new-row
            ' entry is left out.
            If JoinGrid.Rows(row).Cells("dataGridViewTextBoxColumn4").Value IsNot Nothing Then
                tableName = CStr(JoinGrid.Rows(row).Cells("dataGridViewTextBoxColumn4").Value)
                If Not gridTables.Contains(tableName) Then
                    gridTables.Add(tableName)
                End If
            End If
        Next

        ' The leading tab is the only content when no join is written, and the length check
        ' further down relies on this.
        sqlStr.Append(ControlChars.Tab)

        'Collect the active joins
        ReDim relations(0)
        ' Copies only active joins into relations, starting at slot 1, so slot 0 stays empty as in
        ' the shared array. The copy is skipped when slot 1 of the shared array has no
        ' Description.
        counter = 1
        If AppHelpers.TableInfos.GetUpperBound(0) > 0 AndAlso AppHelpers.TableInfos(1).Description IsNot Nothing Then
            For r = 1 To AppHelpers.TableInfos.GetUpperBound(0)
                If Not AppHelpers.TableInfos(r).IsNullable Then
                    ReDim Preserve relations(counter)
                    relations(counter) = AppHelpers.TableInfos(r)
                    counter += 1
                End If
            Next
        End If

        joinedTables = New List(Of String)

        If AppHelpers.TableInfos.GetUpperBound(0) > 0 AndAlso relations.GetUpperBound(0) > 0 AndAlso relations(1).Description IsNot Nothing Then
            ' remaining counts the joins not yet written; Count() - 1 leaves out the empty slot 0.
            remaining = relations.Count() - 1
            joinsAdded = 0
            While remaining > 0
                ' A new chain writes both tables of the first unwritten join, each with its alias,
                ' followed by the join type and the ON condition.
                If joinsAdded = 0 Then
                    'Start a new chain of joins
                    For i = 1 To relations.GetUpperBound(0)
                        If Not relations(i).IsNullable Then
                            If Not joinedTables.Contains(relations(i).Description) Then
                                joinedTables.Add(relations(i).Description)
                            End If
                            sqlStr.Append(AppHelpers.QuoteIdentifier(relations(i).Description))
                            tableAlias = GetTableAlias(relations(i).Description)
                            If tableAlias.Length > 0 Then
                                sqlStr.Append(" AS " + tableAlias)
                            End If
                            sqlStr.Append(" "c)
                            sqlStr.Append(Environment.NewLine + "    " + relations(i).DefaultValue + " JOIN ")

                            If Not joinedTables.Contains(relations(i).Expression) Then
                                joinedTables.Add(relations(i).Expression)
                            End If
                            sqlStr.Append(AppHelpers.QuoteIdentifier(relations(i).Expression))
                            tableAlias = GetTableAlias(relations(i).Expression)
                            If tableAlias.Length > 0 Then
                                sqlStr.Append(" AS " + tableAlias)
                            End If
                            sqlStr.Append(" "c)
                            sqlStr.Append(Environment.NewLine + "    ON ")

                            ' Column k of Description (KeyColumns) is compared with column k of
                            ' Expression (ForeignColumns) using the join's operator, and
                            ' multi-column joins are joined with AND.
                            For k = 0 To relations(i).KeyColumns.GetUpperBound(0)
                                If k > 0 Then
                                    sqlStr.Append(" AND ")
                                End If
                                tableAlias = GetTableAlias(relations(i).Description)
                                If tableAlias.Length > 0 Then
                                    ' With an alias, the alias is used as qualifier only when
                                    ' getFieldString would qualify the name, that is, when the
                                    ' column name is not unique among usedTables. Without an
                                    ' alias, getFieldString's own form is written.
                                    If getFieldString(relations(i).KeyColumns(k), relations(i).Description, usedTables).Contains(".") Then
                                        sqlStr.Append(tableAlias + "." + AppHelpers.QuoteIdentifier(relations(i).KeyColumns(k)) + " ")
                                    Else
                                        sqlStr.Append(AppHelpers.QuoteIdentifier(relations(i).KeyColumns(k)) + " ")
                                    End If
                                Else
                                    sqlStr.Append(getFieldString(relations(i).KeyColumns(k), relations(i).Description, usedTables) + " ")
                                End If

                                sqlStr.Append(relations(i).DataType + " ")

                                tableAlias = GetTableAlias(relations(i).Expression)
                                If tableAlias.Length > 0 Then
                                    If getFieldString(relations(i).ForeignColumns(k), relations(i).Expression, usedTables).Contains(".") Then
                                        sqlStr.Append(tableAlias + "." + AppHelpers.QuoteIdentifier(relations(i).ForeignColumns(k)))
                                    Else
                                        sqlStr.Append(AppHelpers.QuoteIdentifier(relations(i).ForeignColumns(k)))
                                    End If
                                Else
                                    sqlStr.Append(getFieldString(relations(i).ForeignColumns(k), relations(i).Expression, usedTables) + " ")
                                End If
                            Next

                            ' Marks the join as written on the local copy; the array holds copies
                            ' of the structures, so the shared join array keeps its own state.
                            relations(i).IsNullable = True
                            remaining -= 1
                            Exit For
                        End If
                    Next
                End If

                'Add all joins that connect to a table already in the chain
                joinsAdded = 0
                ' Attaches, in array order, every unwritten join that shares a table with the
                ' chain. A join earlier in the array that touches a table added later in the same
                ' pass is picked up in the next pass.
                For j = 1 To relations.GetUpperBound(0)
                    If Not relations(j).IsNullable Then
                        index1 = -1
                        index2 = -1
                        counter = 0
                        ' Positions of the join's two tables in the chain; -1 means the table is
                        ' not in it.
                        For Each joinedTable As String In joinedTables
                            If joinedTable = relations(j).Description Then
                                index1 = counter
                            End If
                            If joinedTable = relations(j).Expression Then
                                index2 = counter
                            End If
                            counter += 1
                        Next

                        ' Description is already in the chain, so the join attaches Expression as
                        ' written.
                        If index1 > -1 Then
                            If Not joinedTables.Contains(relations(j).Expression) Then
                                joinedTables.Add(relations(j).Expression)
                            End If
                            sqlStr.Append(Environment.NewLine + "    " + relations(j).DefaultValue + " JOIN ")
                            sqlStr.Append(AppHelpers.QuoteIdentifier(relations(j).Expression))
                            tableAlias = GetTableAlias(relations(j).Expression)
                            If tableAlias.Length > 0 Then
                                sqlStr.Append(" AS " + tableAlias)
                            End If
                            sqlStr.Append(" "c)
                            sqlStr.Append(Environment.NewLine + "    ON ")

                            For m = 0 To relations(j).KeyColumns.GetUpperBound(0)
                                If m > 0 Then
                                    sqlStr.Append(" AND ")
                                End If
                                tableAlias = GetTableAlias(relations(j).Description)
                                If tableAlias.Length > 0 Then
                                    If getFieldString(relations(j).KeyColumns(m), relations(j).Description, usedTables).Contains(".") Then
                                        sqlStr.Append(tableAlias + "." + AppHelpers.QuoteIdentifier(relations(j).KeyColumns(m)))
                                    Else
                                        sqlStr.Append(AppHelpers.QuoteIdentifier(relations(j).KeyColumns(m)))
                                    End If
                                Else
                                    sqlStr.Append(getFieldString(relations(j).KeyColumns(m), relations(j).Description, usedTables))
                                End If
                                sqlStr.Append(" "c)
                                sqlStr.Append(relations(j).DataType + " ")

                                tableAlias = GetTableAlias(relations(j).Expression)
                                If tableAlias.Length > 0 Then
                                    If getFieldString(relations(j).ForeignColumns(m), relations(j).Expression, usedTables).Contains(".") Then
                                        sqlStr.Append(tableAlias + "." + AppHelpers.QuoteIdentifier(relations(j).ForeignColumns(m)))
                                    Else
                                        sqlStr.Append(AppHelpers.QuoteIdentifier(relations(j).ForeignColumns(m)))
                                    End If
                                Else
                                    sqlStr.Append(getFieldString(relations(j).ForeignColumns(m), relations(j).Expression, usedTables))
                                End If
                            Next

                            relations(j).IsNullable = True
                            remaining -= 1
                            joinsAdded += 1
                        ElseIf index2 > -1 Then
                            'The join is seen from the other side, so left and right swap
                            joinType = relations(j).DefaultValue
                            ' Only Expression is in the chain, so the join is written from the
                            ' other side and LEFT and RIGHT swap: 'A LEFT JOIN B' becomes '...
                            ' RIGHT JOIN A' when B is already joined. The ON condition keeps its
                            ' column order.
                            If joinType = "LEFT" Then
                                joinType = "RIGHT"
                            ElseIf joinType = "RIGHT" Then
                                joinType = "LEFT"
                            End If

                            If Not joinedTables.Contains(relations(j).Description) Then
                                joinedTables.Add(relations(j).Description)
                            End If
                            sqlStr.Append(Environment.NewLine + "    " + joinType + " JOIN ")
                            sqlStr.Append(AppHelpers.QuoteIdentifier(relations(j).Description))
                            tableAlias = GetTableAlias(relations(j).Description)
                            If tableAlias.Length > 0 Then
                                sqlStr.Append(" AS " + tableAlias)
                            End If
                            sqlStr.Append(" "c)
                            sqlStr.Append(Environment.NewLine + "    ON ")

                            For n = 0 To relations(j).KeyColumns.GetUpperBound(0)
                                If n > 0 Then
                                    sqlStr.Append(" AND ")
                                End If
                                tableAlias = GetTableAlias(relations(j).Description)
                                If tableAlias.Length > 0 Then
                                    If getFieldString(relations(j).KeyColumns(n), relations(j).Description, usedTables).Contains(".") Then
                                        sqlStr.Append(tableAlias + "." + AppHelpers.QuoteIdentifier(relations(j).KeyColumns(n)))
                                    Else
                                        sqlStr.Append(AppHelpers.QuoteIdentifier(relations(j).KeyColumns(n)))
                                    End If
                                Else
                                    sqlStr.Append(getFieldString(relations(j).KeyColumns(n), relations(j).Description, usedTables))
                                End If
                                sqlStr.Append(" "c)
                                sqlStr.Append(relations(j).DataType + " ")

                                tableAlias = GetTableAlias(relations(j).Expression)
                                If tableAlias.Length > 0 Then
                                    If getFieldString(relations(j).ForeignColumns(n), relations(j).Expression, usedTables).Contains(".") Then
                                        sqlStr.Append(tableAlias + "." + AppHelpers.QuoteIdentifier(relations(j).ForeignColumns(n)))
                                    Else
                                        sqlStr.Append(AppHelpers.QuoteIdentifier(relations(j).ForeignColumns(n)))
                                    End If
                                Else
                                    sqlStr.Append(getFieldString(relations(j).ForeignColumns(n), relations(j).Expression, usedTables))
                                End If
                            Next

                            relations(j).IsNullable = True
                            remaining -= 1
                            joinsAdded += 1
                        End If
                    End If
                Next

                ' No join was attached in this pass but some remain. They share no table with the
                ' chain, so a comma separates the next chain.
                If joinsAdded = 0 AndAlso remaining > 0 Then
                    sqlStr.Append(", " + Environment.NewLine + "    ")
                End If
            End While
        End If

        'Tables without joins
        For Each joinedTable As String In joinedTables
            ' Tables already written in a join are dropped from the grid list, which leaves only
            ' the tables that need a plain comma entry.
            gridTables.Remove(joinedTable)
        Next

        ' A length of 1 means only the starting tab was written; otherwise a separator goes
        ' between the joins and the plain tables.
        If sqlStr.ToString().Length <> 1 Then
            sqlStr.Append(", " + Environment.NewLine + "    ")
        End If

        For Each otherTable As String In gridTables
            tableAlias = GetTableAlias(otherTable)
            If tableAlias.Length > 0 Then
                sqlStr.Append("    " + AppHelpers.QuoteIdentifier(otherTable) + " AS " + tableAlias + ", " + Environment.NewLine + "    ")
            Else
                sqlStr.Append("    " + AppHelpers.QuoteIdentifier(otherTable) + ", " + Environment.NewLine + "    ")
            End If
        Next

        ' Every entry ends with the same separator, and that separator is passed to RemoveLast.
        AppHelpers.RemoveLast(sqlStr, ", " + Environment.NewLine + "    ")
        sqlStr.AppendLine()
        Return sqlStr.ToString()
    End Function
#End Region

#Region " Menu choices of a table panel "
    'Add all fields of the table to the grid
    Private Sub OnAddAllFields(ByVal sender As Object, ByVal e As EventArgs) Handles AddToGridMenuItem.Click
        ' Adds one grid row per real column, starting at item 1 so '* (all columns)' is not
        ' included, marks each column, and rebuilds once at the end.
        For i As Integer = 1 To panelBeingDragged.GetIndex()
            panelBeingDragged.GetMarks()(i) = True
            Dim dgvRow As DataGridViewRow = CType(JoinGrid.Rows(JoinGrid.NewRowIndex).Clone(), DataGridViewRow)
            dgvRow.Cells(0).Value = panelBeingDragged.GetItems()(i)
            dgvRow.Cells(2).Value = panelBeingDragged.GetTitle()
            dgvRow.Cells(3).Value = If(panelBeingDragged.GetNote(), String.Empty)
            dgvRow.Cells(4).Value = True
            JoinGrid.Rows.Add(dgvRow)
        Next
        rebuildSQLStatement()
    End Sub

    'Remove all fields of the table from the grid
    Private Sub OnRemoveAllFields(ByVal sender As Object, ByVal e As EventArgs) Handles RemoveFromGridMenuItem.Click
        For i As Integer = 1 To panelBeingDragged.GetIndex()
            panelBeingDragged.GetMarks()(i) = False
        Next
        ' Runs backwards so each removal does not shift rows still to be checked; each removal
        ' also triggers OnChangedRows.
        For k As Integer = JoinGrid.RowCount - 1 To 0 Step -1
            If JoinGrid.Rows(k).Cells("dataGridViewTextBoxColumn4").Value = panelBeingDragged.GetTitle() Then
                JoinGrid.Rows.RemoveAt(k)
            End If
        Next
        rebuildSQLStatement()
    End Sub

    'Set the alias of the table
    Private Sub OnRenameAlias(ByVal sender As Object, ByVal e As EventArgs) Handles RenameMenuItem.Click
        ' InputBox returns an empty string on Cancel, which clears the alias just like an empty
        ' entry. A changed alias is stored quoted and an unchanged one is left alone. Every grid
        ' row of the table then gets the current alias.
        Dim newAlias As String = InputBox("Table alias:", "Alias", If(panelBeingDragged.GetNote(), String.Empty))
        If newAlias.Length = 0 Then
            panelBeingDragged.SetNote(Nothing)
        ElseIf newAlias <> If(panelBeingDragged.GetNote(), String.Empty) Then
            panelBeingDragged.SetNote(AppHelpers.QuoteIdentifier(newAlias))
        End If
        For i As Integer = 0 To JoinGrid.RowCount - 1
            If JoinGrid.Rows(i).Cells("dataGridViewTextBoxColumn4").Value = panelBeingDragged.GetTitle() Then
                JoinGrid.Rows(i).Cells("dataGridViewTextBoxColumn3").Value = If(panelBeingDragged.GetNote(), String.Empty)
            End If
        Next
        rebuildSQLStatement()
    End Sub

    'Remove table from the diagram and the grid
    Private Sub OnBtnRemoveTable(ByVal sender As Object, ByVal e As EventArgs) Handles RemoveTableMenuItem.Click
        ' Removes the table of the last clicked panel from panelRange, the diagram, the join
        ' records (switched off, not deleted), the selection and the grid, then repaints and
        ' rebuilds.
        Dim tableName As String = panelBeingDragged.GetTitle()
        Dim i As Integer
        Dim k As Integer
        Dim j As Integer
        Dim n As Integer
        Dim m As Integer

        ' panelRange is scanned from slot 1, and the count drops by one after the removal.
        For n = 1 To panelRange.GetUpperBound(0)
            If panelRange(n).Name = tableName Then
                AppHelpers.RemoveAt(panelRange, n)
                panelCount -= 1
                Exit For
            End If
        Next

        For k = 0 To DiagramPanel.Controls.Count
            If DiagramPanel.Controls(k).Name = tableName Then
                DiagramPanel.Controls.RemoveAt(k)
                Exit For
            End If
        Next

        For i = AppHelpers.TableInfos.GetUpperBound(0) To 0 Step -1
            If AppHelpers.TableInfos(i).Description = tableName OrElse AppHelpers.TableInfos(i).Expression = tableName Then
                AppHelpers.TableInfos(i).IsNullable = True
            End If
        Next

        For m = 0 To AppHelpers.SelectedTables.GetUpperBound(0)
            If AppHelpers.SelectedTables(m) = tableName Then
                AppHelpers.RemoveAt(AppHelpers.SelectedTables, m)
                Exit For
            End If
        Next

        If JoinGrid.Rows.Count > 1 Then
            ' Starts at the second-to-last row and runs back, skipping the new-row entry.
            For j = JoinGrid.RowCount - 2 To 0 Step -1
                If JoinGrid.Rows(j).Cells("dataGridViewTextBoxColumn4").Value.ToString() = tableName Then
                    JoinGrid.Rows.RemoveAt(j)
                End If
            Next
        End If

        RefreshPanels()
        rebuildSQLStatement()
    End Sub

    'Add a new join
    Private Sub OnAddJoinClick(ByVal sender As Object, ByVal e As EventArgs) Handles AddCriteriaMenuItem.Click
        ' Opens a new join dialog with all tables loaded and the first operator chosen; the SQL is
        ' rebuilt once the dialog closes.
        Dim joinEditor As New QueryJoin()
        joinEditor.LoadTables()
        joinEditor.CBoperator.SelectedIndex = 0
        joinEditor.ShowDialog()
        rebuildSQLStatement()
    End Sub
#End Region

#Region " Sorting in the grid "
    ''' <summary>
    ''' On entering the sort-number cell (column 6), remembers its current number, or 0 when the
    ''' cell is hidden because the row has no sort direction.
    ''' </summary>
    Private Sub OnChangedSort(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles JoinGrid.CellEnter
        If e.ColumnIndex = 6 Then
            If CType(JoinGrid("dgvSort", e.RowIndex), DataGridViewComboBoxCell).DisplayStyle <> DataGridViewComboBoxDisplayStyle.Nothing Then
                'Remember current value of sort
                selectedSort = CInt(Val(JoinGrid.Rows(e.RowIndex).Cells("dgvSort").EditedFormattedValue))
            Else
                selectedSort = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when a cell is left. For the sort-number column it renumbers other rows so the numbers
    ''' stay unique and consecutive. For the direction column it enables or hides each row's number
    ''' and rebuilds the list of numbers. Errors are ignored.
    ''' </summary>
    Private Sub OnEndChangeSort(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles JoinGrid.CellLeave
        Try
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim cboTemp As DataGridViewComboBoxCell
            Dim m As Integer
            Dim n As Integer
            Dim currentSort As Integer
            Dim sortCount As Integer
            Dim sortColumn As DataGridViewComboBoxColumn
            Dim comboBoxColumn As DataGridViewComboBoxColumn
            Dim number As Integer

            If e.ColumnIndex = 6 Then
                'Fetch the new sort for the row
                currentSort = CInt(Val(JoinGrid.Rows(e.RowIndex).Cells("dgvSort").EditedFormattedValue))
                ' Renumbering applies only when the row already had a number (selectedSort > 0).
                If selectedSort > 0 Then
                    ' The number was cleared, so the row loses its direction and its number cell
                    ' is hidden. Rows numbered above the old value move down one, and the last
                    ' list entry is dropped. Rows 1, 2 and 3 with 2 cleared become 1, none and 2.
                    If currentSort = 0 Then
                        JoinGrid.Rows(e.RowIndex).Cells("dgvAlias").Value = String.Empty
                        Dim sortCell As New DataGridViewComboBoxCell()
                        sortCell = CType(JoinGrid("dgvSort", e.RowIndex), DataGridViewComboBoxCell)
                        sortCell.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                        sortCell.ReadOnly = True
                        For k = 0 To JoinGrid.RowCount - 1
                            If Val(JoinGrid.Rows(k).Cells("dgvSort").Value) > selectedSort Then
                                JoinGrid.Rows(k).Cells("dgvSort").Value = (Val(JoinGrid.Rows(k).Cells("dgvSort").Value) - 1).ToString()
                            End If
                        Next
                        comboBoxColumn = New DataGridViewComboBoxColumn()
                        comboBoxColumn = CType(JoinGrid.Columns("dgvSort"), DataGridViewComboBoxColumn)
                        comboBoxColumn.Items.RemoveAt(comboBoxColumn.Items.Count - 1)
                    ElseIf currentSort > selectedSort Then
                        ' The row moved to a later number, so rows between the old and new numbers
                        ' move up one. Rows A=1, B=2 and C=3 with A set to 3 give B=1, C=2 and
                        ' A=3.
                        For i = 0 To JoinGrid.RowCount - 1
                            If i <> e.RowIndex AndAlso Val(JoinGrid.Rows(i).Cells("dgvSort").Value) > selectedSort AndAlso Val(JoinGrid.Rows(i).Cells("dgvSort").Value) < currentSort + 1 Then
                                JoinGrid.Rows(i).Cells("dgvSort").Value = (Val(JoinGrid.Rows(i).Cells("dgvSort").Value) - 1).ToString()
                            End If
                        Next
                    Else
                        ' The row moved to an earlier number, so rows from the new number up to
                        ' below the old one move down one. With C=3 set to 1, the rows become A=2,
                        ' B=3 and C=1.
                        For j = 0 To JoinGrid.RowCount - 1
                            If j <> e.RowIndex AndAlso Val(JoinGrid.Rows(j).Cells("dgvSort").Value) >= currentSort AndAlso Val(JoinGrid.Rows(j).Cells("dgvSort").Value) < selectedSort Then
                                JoinGrid.Rows(j).Cells("dgvSort").Value = (Val(JoinGrid.Rows(j).Cells("dgvSort").Value) + 1).ToString()
                            End If
                        Next
                    End If
                End If
            End If

            ' Direction column: counts the rows that have a direction and enables their number
            ' cells, while the other rows are blanked and locked.
            If e.ColumnIndex = 5 Then
                sortCount = 0
                'Enable the sort number only for rows with a sort direction
                For m = 0 To JoinGrid.RowCount - 1
                    cboTemp = New DataGridViewComboBoxCell()
                    cboTemp = CType(JoinGrid("dgvSort", m), DataGridViewComboBoxCell)
                    If JoinGrid.Rows(m).Cells("dgvAlias").EditedFormattedValue <> String.Empty Then
                        sortCount += 1
                        cboTemp.DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
                        cboTemp.ReadOnly = False
                    Else
                        cboTemp.Value = String.Empty
                        cboTemp.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                        cboTemp.ReadOnly = True
                    End If
                Next

                sortColumn = New DataGridViewComboBoxColumn()
                sortColumn = CType(JoinGrid.Columns("dgvSort"), DataGridViewComboBoxColumn)
                ' The list holds an empty entry plus 1 up to the number of sorted rows; three
                ' sorted rows give '', 1, 2 and 3.
                sortColumn.Items.Clear()

                'Add items in the dropdown menu
                If sortCount > 0 Then
                    sortColumn.Items.Add(String.Empty)
                    For number = 1 To sortCount
                        sortColumn.Items.Add(number.ToString())
                    Next
                End If

                ' A row given a direction but no number takes the last position, which equals the
                ' count of sorted rows.
                If JoinGrid.Rows(e.RowIndex).Cells("dgvSort").Value = String.Empty Then
                    JoinGrid.Rows(e.RowIndex).Cells("dgvSort").Value = sortCount.ToString()
                End If

                'Rows without sort direction have no sort number
                For n = 0 To JoinGrid.RowCount - 1
                    If JoinGrid.Rows(n).Cells("dgvAlias").EditedFormattedValue = String.Empty Then
                        JoinGrid.Rows(n).Cells("dgvSort").Value = String.Empty
                    End If
                Next
            End If

            ' Cleared so that a later leave without a matching enter does not reuse the old
            ' number.
            selectedSort = 0
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' After rows are removed, closes the first gap in the sort numbers and rebuilds the SQL, so
    ''' every deletion of a grid row ends in a rebuild.
    ''' </summary>
    Private Sub OnChangedRows(ByVal sender As Object, ByVal e As DataGridViewRowsRemovedEventArgs) Handles JoinGrid.RowsRemoved
        Dim intRowIndex As Integer
        Dim restartAfterChangedSort As Integer
        Dim m As Integer
        Dim intHighestSort As Integer = 0
        Dim rowCount As Integer
        Dim booExists As Boolean
        Dim cboField As DataGridViewComboBoxColumn

        'Find the highest sort number
        For m = 0 To JoinGrid.Rows.Count - 1
            If Val(JoinGrid.Rows(m).Cells("dgvSort").Value) > intHighestSort Then
                intHighestSort = CInt(Val(JoinGrid.Rows(m).Cells("dgvSort").Value))
            End If
        Next

        'Close a gap in the sort order
        If intHighestSort > 0 Then
            ' Finds the first number from 1 up to the highest that no row carries, moves every
            ' higher number down one and drops the last list entry. Numbers 1 and 3, left after
            ' deleting the row with 2, become 1 and 2; only one gap is closed per call.
            For restartAfterChangedSort = 1 To intHighestSort
                booExists = False
                For rowCount = 0 To JoinGrid.Rows.Count - 1
                    If restartAfterChangedSort = Val(JoinGrid.Rows(rowCount).Cells("dgvSort").Value) Then
                        booExists = True
                        Exit For
                    End If
                Next
                If Not booExists Then
                    For intRowIndex = 0 To JoinGrid.Rows.Count - 1
                        If Val(JoinGrid.Rows(intRowIndex).Cells("dgvSort").Value) > restartAfterChangedSort Then
                            JoinGrid.Rows(intRowIndex).Cells("dgvSort").Value = (Val(JoinGrid.Rows(intRowIndex).Cells("dgvSort").Value) - 1).ToString()
                        End If
                    Next
                    'Remove the highest sort number
                    cboField = CType(JoinGrid.Columns("dgvSort"), DataGridViewComboBoxColumn)
                    cboField.Items.RemoveAt(cboField.Items.Count - 1)
                    Exit For
                End If
            Next
        End If

        rebuildSQLStatement()
    End Sub
#End Region

#Region " Options and buttons "
    ''' <summary>
    ''' Rebuilds the SQL when DISTINCT, TOP or the row count changes. The count box is enabled only
    ''' while TOP is checked, and errors are ignored.
    ''' </summary>
    Private Sub OnLimitChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopRowsUpDown.ValueChanged, TopCheckBox.CheckedChanged, DistinctCheckBox.CheckedChanged
        ' The two other senders are CheckBoxes.
        If TypeOf sender Is NumericUpDown OrElse TypeOf sender Is CheckBox Then
            Try
                rebuildSQLStatement()
                TopRowsUpDown.Enabled = TopCheckBox.Checked
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies the one-line preview to the clipboard; a clipboard failure is ignored.
    ''' </summary>
    Private Sub OnBtnCopySQL(ByVal sender As Object, ByVal e As EventArgs) Handles CopyButton.Click
        Try
            Clipboard.SetText(SqlPreviewBox.Text)
        Catch
        End Try
    End Sub

    'Show the result of the query
    Private Sub OnViewDataClick(ByVal sender As Object, ByVal e As EventArgs) Handles ViewDataButton.Click
        ' If a window named ResultView is open, it is only brought forward. Otherwise the preview
        ' text is run and shown in a new window whose title carries the row count.
        Me.Cursor = Cursors.WaitCursor
        Dim ds As DataSet

        For Each openForm As Form In Application.OpenForms
            If openForm.Name.Equals("ResultView") Then
                openForm.BringToFront()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Next

        resultForm = New DataGridForm()
        ds = New DataSet
        My.Forms.MainForm.FillDataSet(SqlPreviewBox.Text, ds)

        If ds.Tables.Count > 0 Then
            resultForm.DataGrid.DataSource = ds.Tables(0)
            ' The title is the QueryResult resource text followed by the number of rows, for
            ' example '...  25 rows'.
            resultForm.Text = AppHelpers.Resources.GetString("QueryResult") + "  " + CStr(ds.Tables(0).Rows.Count) + " rows"
        Else
            resultForm.DataGrid.DataSource = Nothing
            resultForm.DataGrid.Rows.Clear()
            resultForm.DataGrid.Columns.Clear()
            resultForm.Text = AppHelpers.Resources.GetString("QueryResult")
        End If

        resultForm.DataGrid.Refresh()
        resultForm.Show()
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region " Field names and criteria "
    'Qualifies the field with its table if the name is not unique among the used tables
    Private Function getFieldString(ByVal fieldName As String, ByVal tableName As String, ByVal tables As List(Of String)) As String
        Dim strSQL As StringBuilder
        Dim ds As DataSet
        Dim fieldText As String

        ' count(*) is returned unchanged only for rows that have no table.
        If fieldName.ToLower() = "count(*)" AndAlso tableName Is Nothing Then
            getFieldString = "COUNT(*)"
        Else
            ' Counts how many of the given tables have a column with this name. Exactly one means
            ' the bare quoted name is unambiguous; any other count, a shared name or none found,
            ' gets the table as qualifier. ID present in both Orders and Customers gives 2, so it
            ' is written qualified with the quoted table name.
            strSQL = New StringBuilder("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME = '")
            strSQL.Append(fieldName.Replace("'", "''"))
            strSQL.Append("' AND TABLE_NAME IN (")
            For Each sTable As String In tables
                strSQL.Append("'" + sTable.Replace("'", "''") + "', ")
            Next
            AppHelpers.RemoveLast(strSQL, ", ")
            strSQL.Append(")")

            ds = New DataSet()
            My.Forms.MainForm.FillDataSet(strSQL.ToString(), ds)

            fieldText = AppHelpers.QuoteIdentifier(fieldName)
            ' The quoted form of * is compared with '[*]' and the bare star is put back, so SELECT
            ' * and table.* are written unquoted.
            If fieldText = "[*]" Then
                fieldText = "*"
            End If

            If Val(ds.Tables(0).Rows(0)(0)) = 1 Then
                getFieldString = fieldText
            Else
                getFieldString = AppHelpers.QuoteIdentifier(tableName) + "." + fieldText
            End If
        End If
    End Function

    'Repeats the field name after OR and AND inside a criteria
    Private Function ExpandCriteria(ByVal criteria As String, ByVal fieldName As String) As String
        ' Repeats the field after every OR, in any letter case: '[Price] > 5 OR < 2' with field
        ' [Price] becomes '[Price] > 5 OR [Price]< 2'.
        criteria = Regex.Replace(criteria, " OR ", " OR " + fieldName, RegexOptions.IgnoreCase)

        ' With BETWEEN, the AND belongs to the range, so ANDs are left alone and 'BETWEEN 1 AND 5'
        ' stays intact.
        If criteria.IndexOf("BETWEEN", 0, StringComparison.CurrentCultureIgnoreCase) = -1 Then
            criteria = Regex.Replace(criteria, " AND ", " AND " + fieldName, RegexOptions.IgnoreCase)
        End If

        ' Combined conditions are put in parentheses so they keep their grouping when criteria are
        ' joined with AND in WHERE or HAVING. This check matches upper-case OR and AND only.
        If criteria.Contains(" OR ") OrElse criteria.Contains(" AND ") Then
            criteria = "(" + criteria + ")"
        End If

        Return criteria
    End Function

    'Criteria of rows without (having = False) or with (having = True) aggregate
    Private Function getCriteriaFields(ByVal having As Boolean, ByVal tables As List(Of String)) As List(Of String)
        Dim row As DataGridViewRow
        Dim fieldText As String
        Dim i As Integer
        Dim aggregate As String
        Dim result As New List(Of String)
        Dim tableAlias As String
        Dim criteria As StringBuilder

        ' Collects one condition string per row, leaving out the new-row entry, from the row's
        ' four criteria cells. having False picks rows with no kind; True picks rows with a kind
        ' and wraps the field in that kind unless it is GROUP BY.
        For i = 0 To JoinGrid.RowCount - 2
            row = JoinGrid.Rows(i)
            aggregate = row.Cells("dgvKind").Value?.ToString()
            Dim filter As String = row.Cells("dgvCriteria").Value?.ToString()
            ' An empty kind gives True, so such a row is selected exactly when having is False.
            If String.IsNullOrEmpty(aggregate) <> having Then
                Dim columnName As String = row.Cells("dataGridViewTextBoxColumn2").Value?.ToString()
                tableAlias = row.Cells("dataGridViewTextBoxColumn3").Value?.ToString()
                ' The alias is the qualifier when it is set; otherwise the table name is used.
                Dim tableName As String = If(String.IsNullOrEmpty(tableAlias), row.Cells("dataGridViewTextBoxColumn4").Value?.ToString(), tableAlias)
                fieldText = getFieldString(columnName, tableName, tables)
                ' Kind SUM gives SUM([Price]), so the criterion '> 100' becomes 'SUM([Price]) >
                ' 100'.
                If having AndAlso aggregate <> "GROUP BY" Then
                    fieldText = String.Format("{0}({1})", aggregate, fieldText)
                End If
                criteria = New StringBuilder()
                ' Criteria cells are joined with OR: '= 1' and '= 2' on field [A] give '[A] = 1 OR
                ' [A] = 2'.
                AppendCriteria(criteria, fieldText, filter)
                AppendCriteria(criteria, fieldText, row.Cells("dgvOr").Value?.ToString())
                AppendCriteria(criteria, fieldText, row.Cells("dgvCaption").Value?.ToString())
                AppendCriteria(criteria, fieldText, row.Cells("dgvWidth").Value?.ToString())
                If criteria.Length > 0 Then
                    result.Add(criteria.ToString())
                End If
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Puts the field in front of a non-empty value, expands the result, and joins it to earlier
    ''' parts with OR; empty or missing values are skipped.
    ''' </summary>
    Private Sub AppendCriteria(ByRef criteria As StringBuilder, ByVal fieldText As String, ByVal value As String)
        If Not String.IsNullOrEmpty(value) Then
            Dim expanded As String = ExpandCriteria(String.Format("{0} {1}", fieldText, value), fieldText)
            If criteria.Length > 0 Then
                criteria.Append(" OR ").Append(expanded)
            Else
                criteria.Append(expanded)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the alias stored as the note of the table's panel, or an empty string when the table
    ''' has no panel or no alias.
    ''' </summary>
    Private Function GetTableAlias(ByVal tableName As String) As String
        Dim tableAlias As String = String.Empty
        For i As Integer = 0 To DiagramPanel.Controls.Count - 1
            If DiagramPanel.Controls(i).Name = tableName Then
                Dim tablePanel As ItemPanel = CType(DiagramPanel.Controls(i), ItemPanel)
                If tablePanel.GetNote() IsNot Nothing Then
                    tableAlias = tablePanel.GetNote().ToString()
                Else
                    tableAlias = String.Empty
                End If
                Exit For
            End If
        Next
        Return tableAlias
    End Function
#End Region

#Region " Reorder grid rows by drag and drop "
    ''' <summary>
    ''' Converts the drop's screen point to a grid row and clamps it between 0 and the last real row
    ''' (RowCount - 2), then moves the dragged row there. The row is removed first, so the insert
    ''' index counts the rows as they are after the removal.
    ''' </summary>
    Private Sub tableList_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles JoinGrid.DragDrop
        Dim clientPoint As Point = JoinGrid.PointToClient(New Point(e.X, e.Y))
        dropRowIndex = JoinGrid.HitTest(clientPoint.X, clientPoint.Y).RowIndex
        If dropRowIndex > JoinGrid.RowCount - 2 Then
            dropRowIndex = JoinGrid.RowCount - 2
        End If
        If dropRowIndex < 0 Then
            dropRowIndex = 0
        End If
        If e.Effect = DragDropEffects.Move Then
            Dim movedRow As DataGridViewRow = CType(e.Data.GetData(GetType(DataGridViewRow)), DataGridViewRow)
            ' Removing the row fires RowsRemoved, which rebuilds the SQL before the row is
            ' inserted again.
            JoinGrid.Rows.RemoveAt(dragRowIndex)
            JoinGrid.Rows.Insert(dropRowIndex, movedRow)
        End If
    End Sub

    ''' <summary>
    ''' Any drag over the grid is offered as a move.
    ''' </summary>
    Private Sub tableList_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles JoinGrid.DragOver
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' A drag can start only on the row header (column -1) of a real row, not on the new-row entry.
    ''' The box is centred on the click and has the size of SystemInformation.DragSize.
    ''' </summary>
    Private Sub tableList_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles JoinGrid.MouseDown
        dragRowIndex = JoinGrid.HitTest(e.X, e.Y).RowIndex
        If JoinGrid.HitTest(e.X, e.Y).ColumnIndex = -1 AndAlso dragRowIndex > -1 AndAlso dragRowIndex < JoinGrid.RowCount - 1 Then
            Dim dragSize As Size = SystemInformation.DragSize
            dragBox = New Rectangle(New Point(CInt(e.X - dragSize.Width / 2), CInt(e.Y - dragSize.Height / 2)), dragSize)
        Else
            dragBox = Rectangle.Empty
        End If
    End Sub

    Private Sub tableList_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles JoinGrid.MouseMove
        ' The drag starts once the mouse leaves the box with the left button held, and it carries
        ' the row object.
        If (e.Button And MouseButtons.Left) = MouseButtons.Left AndAlso dragBox <> Rectangle.Empty AndAlso Not dragBox.Contains(e.X, e.Y) Then
            JoinGrid.DoDragDrop(JoinGrid.Rows(dragRowIndex), DragDropEffects.Move)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds on any cell change once the grid has more than one row.
    ''' </summary>
    Private Sub tableList_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles JoinGrid.CellValueChanged
        If JoinGrid.Rows.Count > 1 Then
            rebuildSQLStatement()
        End If
    End Sub
#End Region

#Region " Drop-down lists "
    ''' <summary>
    ''' Fills the table drop-down with the selected tables. The column is hidden and unsorted while
    ''' its items are replaced, then sorted and shown again.
    ''' </summary>
    Private Sub FillTableColumn()
        JoinGrid.SuspendLayout()
        Dim tableColumn As New DataGridViewComboBoxColumn()
        tableColumn = CType(JoinGrid.Columns("dataGridViewTextBoxColumn4"), DataGridViewComboBoxColumn)
        tableColumn.Visible = False
        tableColumn.Sorted = False
        tableColumn.Items.Clear()
        tableColumn.Items.AddRange(AppHelpers.SelectedTables.ToArray())
        tableColumn.Sorted = True
        tableColumn.Visible = True
        JoinGrid.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Fills the field drop-down with * and count(*) plus the column names of every selected table,
    ''' listing a name shared by several tables only once.
    ''' </summary>
    Private Sub FillFieldColumn()
        JoinGrid.SuspendLayout()
        Dim fieldColumn As New DataGridViewComboBoxColumn()
        fieldColumn = CType(JoinGrid.Columns("dataGridViewTextBoxColumn2"), DataGridViewComboBoxColumn)
        fieldColumn.Visible = False
        fieldColumn.Sorted = False
        fieldColumn.Items.Clear()
        fieldColumn.Items.Add("*")
        fieldColumn.Items.Add("count(*)")

        Dim i As Integer
        Dim fields As String()
        For i = 0 To AppHelpers.SelectedTables.Count() - 1
            fields = My.Forms.MainForm.GetColumnValues(AppHelpers.SelectedTables(i))
            For Each field As String In fields
                If Not fieldColumn.Items.Contains(field) Then
                    fieldColumn.Items.Add(field)
                End If
            Next
        Next

        fieldColumn.Sorted = True
        fieldColumn.Visible = True
        fieldColumn = Nothing
        JoinGrid.ResumeLayout()
    End Sub
#End Region

#Region " SQL editor "
    ''' <summary>
    ''' The editor raises this event after scrolling settles, and the visible text is highlighted
    ''' again.
    ''' </summary>
    Private Sub OnVisibleRangeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SqlEditor.VisibleRangeChangedDelayed
        HighlightSql()
    End Sub

    'Highlights the visible part of the statement and copies it into one line
    Private Sub HighlightSql()
        ' Styles a band reaching 50 lines above and below the visible range, clamped to the text,
        ' after clearing the old styles; the patterns are applied in this order.
        Dim fromLine As Integer = Math.Max(0, SqlEditor.VisibleRange.Start.iLine - 50)
        Dim toLine As Integer = Math.Min(SqlEditor.LinesCount - 1, SqlEditor.VisibleRange.End.iLine + 50)
        Dim visibleRange As New SQLTextBoxNS.Range(SqlEditor, 0, fromLine, SqlEditor.Lines(toLine).Length, toLine)
        visibleRange.ClearStyle(SQLTextBoxNS.StyleIndex.All)
        visibleRange.SetStyle(SqlEditor.SyntaxHighlighter.RedStyle, AppHelpers.IdentifierPattern)
        visibleRange.SetStyle(SqlEditor.SyntaxHighlighter.MagentaStyle, AppHelpers.SeparatorPattern)
        visibleRange.SetStyle(SqlEditor.SyntaxHighlighter.MaroonStyle, AppHelpers.NumberPattern)
        visibleRange.SetStyle(SqlEditor.SyntaxHighlighter.BlueStyle, AppHelpers.ObjectNamePattern)
        visibleRange.SetStyle(SqlEditor.SyntaxHighlighter.BlueBoldStyle, AppHelpers.KeywordNamePattern)
        visibleRange.SetStyle(SqlEditor.SyntaxHighlighter.MaroonStyle, AppHelpers.DelimiterNamePattern)

        ' The preview gets the statement on one line: tabs, line breaks and form feeds become
        ' spaces, and ' AS ' becomes a plain space, leaving each alias directly after its
        ' expression.
        SqlPreviewBox.Text = SqlEditor.Text.Replace(ControlChars.Tab, " "c).Replace(Environment.NewLine, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace(" AS ", " ").Replace(vbFormFeed, " ")
        ' Each pass halves runs of spaces, so two passes bring a run of up to four spaces down to
        ' one.
        SqlPreviewBox.Text = SqlPreviewBox.Text.Replace("  ", " ")
        SqlPreviewBox.Text = SqlPreviewBox.Text.Replace("  ", " ")
    End Sub

    ''' <summary>
    ''' A right-click in the editor opens the edit menu; errors are ignored.
    ''' </summary>
    Private Sub sqlUpdate_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles SqlEditor.MouseDown
        If e.Button = MouseButtons.Right Then
            Try
                EditorMenu.Show(CType(sender, Control), e.Location)
            Catch
            End Try
        End If
    End Sub

    Private Sub fctbSQLUpdate_CutClick(ByVal sender As Object, ByVal e As EventArgs) Handles CutMenuItem.Click
        Try
            SqlEditor.Cut()
        Catch
        End Try
    End Sub

    Private Sub fctbSQLUpdate_CopyClick(ByVal sender As Object, ByVal e As EventArgs) Handles CopyMenuItem.Click
        Try
            SqlEditor.Copy()
        Catch
        End Try
    End Sub

    Private Sub fctbSQLUpdate_PasteClick(ByVal sender As Object, ByVal e As EventArgs) Handles PasteMenuItem.Click
        Try
            If Clipboard.ContainsText() Then
                SqlEditor.Paste()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Undo, redo and paste are enabled only when the editor or the clipboard can provide them.
    ''' </summary>
    Private Sub cmQueryDesign_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles EditorMenu.Opening
        EditorMenu.Items("UndoMenuItem").Enabled = SqlEditor.UndoEnabled
        EditorMenu.Items("RedoMenuItem").Enabled = SqlEditor.RedoEnabled
        EditorMenu.Items("PasteMenuItem").Enabled = Clipboard.ContainsText()
    End Sub

    Private Sub fctbSQLUpdate_UndoClick(ByVal sender As Object, ByVal e As EventArgs) Handles UndoMenuItem.Click
        SqlEditor.Undo()
    End Sub

    Private Sub fctbSQLUpdate_RedoClick(ByVal sender As Object, ByVal e As EventArgs) Handles RedoMenuItem.Click
        SqlEditor.Redo()
    End Sub

    ''' <summary>
    ''' Removes the selection with Cut, so the removed text replaces the clipboard contents.
    ''' </summary>
    Private Sub fctbSQLUpdate_DeleteClick(ByVal sender As Object, ByVal e As EventArgs) Handles CutSelectionMenuItem.Click
        If SqlEditor.SelectedText <> String.Empty Then
            SqlEditor.Cut()
        End If
    End Sub

    Private Sub fctbSQLUpdate_FindClick(ByVal sender As Object, ByVal e As EventArgs) Handles FindMenuItem.Click
        SqlEditor.ShowFindDialog()
    End Sub

    Private Sub fctbSQLUpdate_ReplaceClick(ByVal sender As Object, ByVal e As EventArgs) Handles ReplaceMenuItem.Click
        SqlEditor.ShowReplaceDialog()
    End Sub

    Private Sub fctbSQLUpdate_SelectAllClick(ByVal sender As Object, ByVal e As EventArgs) Handles SelectAllMenuItem.Click
        SqlEditor.SelectAll()
    End Sub
#End Region

    ''' <summary>
    ''' Relation as RefreshDesign fills it: TableName holds the constraint name, SchemaName and
    ''' KeyColumnNames hold the referencing table and its columns, and OwnerName and ColumnNames
    ''' hold the referenced table and its columns.
    ''' </summary>
    Public Structure TableInfo
        Public OwnerName As String
        Public SchemaName As String
        Public ColumnNames As String()
        Public KeyColumnNames As String()
        Public TableName As String
        Public Ordinal As Integer
        Public Weight As Integer
        Public Slot As Integer
        Public Stage As Integer
    End Structure
End Class
