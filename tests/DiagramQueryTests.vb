Imports System.Reflection
Imports Mono.Data.Sqlite
Imports SDFviewer

' The database diagram, the query builder and the parameter dialog, opened from their places in
' the main window. No database can be open (the engine names are hidden), so the table lists stay
' empty and each lookup ends in the code's own message box; the tests work on what is entered by
' hand or read from a saved diagram file.
Public Class DiagramQueryTests

    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' Opens a dialog of type T from the main window (open clicks its item); steps run on it from
    ''' its own message loop, so the boxes they open are answered too: each file dialog of the form
    ''' gets the next of files, its print dialog is accepted, every other box is closed. Returns what each box said.
    ''' </summary>
    Private Shared Function RunFromMenu(Of T As Form)(ByVal open As Func(Of MainForm, Action), ByVal steps As Action(Of T), ParamArray files() As String) As List(Of String)
        Dim seen As List(Of String) = Nothing
        Dim nextFile As Integer = 0
        Dim opened As T = Nothing
        OnUi(Sub()
                 Dim main As MainForm = ShowMainForm()
                 Try
                     seen = Answering(open(main), Sub(f)
                                                      Dim dialog As CommonDialog = If(opened Is Nothing, Nothing, DialogOf(opened, f))
                                                      If TypeOf f Is T Then
                                                          opened = DirectCast(f, T)
                                                          f.BeginInvoke(New Action(Sub() steps(opened)))
                                                      ElseIf TypeOf dialog Is FileDialog Then
                                                          nextFile += 1
                                                          ChooseFile(DirectCast(dialog, FileDialog), files(nextFile - 1))
                                                      ElseIf TypeOf dialog Is PrintDialog Then
                                                          DirectCast(GetType(PrintDialog).GetField("accept_button", Flags).GetValue(dialog), Button).PerformClick()
                                                      Else
                                                          f.Close()
                                                      End If
                                                  End Sub)
                 Finally
                     CloseMainForm()
                 End Try
             End Sub)
        Return seen
    End Function

    ''' <summary>
    ''' The file or print dialog of owner (one of its fields) that shows as f, or Nothing.
    ''' </summary>
    Private Shared Function DialogOf(ByVal owner As Form, ByVal f As Form) As CommonDialog
        Return owner.GetType().GetFields(Flags).Select(Function(field) TryCast(field.GetValue(owner), CommonDialog)).
            FirstOrDefault(Function(dialog) dialog IsNot Nothing AndAlso GetType(CommonDialog).GetField("form", Flags).GetValue(dialog) Is f)
    End Function

    Private Shared Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(method, Flags, Nothing, New Type() {e.GetType()}, Nothing).Invoke(target, New Object() {e})
    End Sub

    <Fact>
    Public Sub Diagram_PanelsFromASavedFileMoveUndoRedo_AndAreSavedAndReopenedWhereTheyStand()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "diagram-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim saved As String = Path.Combine(folder, "in.sch"), resaved As String = Path.Combine(folder, "out.sch")
        File.WriteAllText(saved, String.Join(Environment.NewLine, {"", "Orders|30|40", "Customers|300|60", ""}))
        Dim afterMove, afterUndo, afterRedo, reopened As Point
        Dim names As String() = Nothing
        RunFromMenu(Of DiagramForm)(Function(main) AddressOf main.MenuEntry27.PerformClick,
                                    Sub(d)
                                        AppHelpers.DatabasePath = String.Empty
                                        d.OpenItem.PerformClick()
                                        names = d.CanvasPanel.Controls.Cast(Of Control).Select(Function(c) c.Name).OrderBy(Function(n) n).ToArray()
                                        ' Dragged by 100, 50 from the grab point 5, 5.
                                        Dim orders As Control = d.CanvasPanel.Controls("Orders")
                                        Raise(orders, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                                        Raise(orders, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 105, 55, 0))
                                        Raise(orders, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 105, 55, 0))
                                        afterMove = orders.Location
                                        Raise(d, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.Z))
                                        afterUndo = orders.Location
                                        Raise(d, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.Y))
                                        afterRedo = orders.Location
                                        d.SaveItem.PerformClick()
                                        d.Close()
                                    End Sub, saved, resaved)
        RunFromMenu(Of DiagramForm)(Function(main) AddressOf main.MenuEntry27.PerformClick,
                                    Sub(d)
                                        d.OpenItem.PerformClick()
                                        reopened = d.CanvasPanel.Controls("Orders").Location
                                        d.Close()
                                    End Sub, resaved)
        Assert.Equal({"Customers", "Orders"}, names)
        Assert.Equal(New Point(130, 90), afterMove)
        Assert.Equal(New Point(30, 40), afterUndo)
        Assert.Equal(New Point(130, 90), afterRedo)
        ' The database path (none is open), then one line per table, the moved one first.
        Assert.Equal(String.Join(Environment.NewLine, {"", "Orders|130|90", "Customers|300|60", ""}), File.ReadAllText(resaved))
        Assert.Equal(New Point(130, 90), reopened)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub Diagram_ExportsAPictureOfItsTables_AndPrintingEndsInAMessage()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "diagram-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim saved As String = Path.Combine(folder, "in.sch"), picture As String = Path.Combine(folder, "out.png")
        File.WriteAllText(saved, String.Join(Environment.NewLine, {"", "Orders|30|40", ""}))
        Dim box As Rectangle
        Dim seen = RunFromMenu(Of DiagramForm)(Function(main) AddressOf main.MenuEntry27.PerformClick,
                                    Sub(d)
                                        AppHelpers.DatabasePath = String.Empty
                                        d.OpenItem.PerformClick()
                                        box = d.CanvasPanel.Controls("Orders").Bounds
                                        d.SaveItem.PerformClick()
                                        d.PrintItem.PerformClick()
                                        d.Close()
                                    End Sub, saved, picture)
        Using image As New Bitmap(picture)
            ' The table's box is drawn where it stands; the rest of the picture is white.
            Assert.Equal(SystemColors.InactiveBorder.ToArgb(), image.GetPixel(box.Left + 5, box.Top + 5).ToArgb())
            Assert.Equal(Color.White.ToArgb(), image.GetPixel(box.Right + 20, box.Bottom + 20).ToArgb())
        End Using
        ' Mono's print system has no printer here: the print ends in the form's message.
        Assert.Equal({"Print", "No printers are installed."}, seen.Skip(seen.Count - 2))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub Diagram_ReloadClosedWithoutAChoice_KeepsTheTablesOfAnOpenedFile()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "diagram-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim saved As String = Path.Combine(folder, "in.sch")
        File.WriteAllText(saved, String.Join(Environment.NewLine, {"", "Orders|30|40", ""}))
        Dim names As String() = Nothing
        RunFromMenu(Of DiagramForm)(Function(main) AddressOf main.MenuEntry27.PerformClick,
                                    Sub(d)
                                        AppHelpers.DatabasePath = String.Empty
                                        d.OpenItem.PerformClick()
                                        ' The table choice lists nothing (no database open) and is closed without OK.
                                        WhenReady(Function() Application.OpenForms.OfType(Of ItemSelectionForm)().Any() AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType().Name = "MessageBoxForm"),
                                                  Sub() Application.OpenForms.OfType(Of ItemSelectionForm)().Single().Close())
                                        d.ReloadItem.PerformClick()
                                        names = d.CanvasPanel.Controls.Cast(Of Control).Select(Function(c) c.Name).ToArray()
                                        d.Close()
                                    End Sub, saved)
        Assert.Equal({"Orders"}, names)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub Diagram_UndoAfterOpeningAnotherFile_LeavesItsTablesWhereTheFileHasThem()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "diagram-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim first As String = Path.Combine(folder, "first.sch"), second As String = Path.Combine(folder, "second.sch")
        File.WriteAllText(first, String.Join(Environment.NewLine, {"", "Orders|30|40", ""}))
        File.WriteAllText(second, String.Join(Environment.NewLine, {"", "Orders|200|200", ""}))
        Dim afterUndo As Point
        RunFromMenu(Of DiagramForm)(Function(main) AddressOf main.MenuEntry27.PerformClick,
                                    Sub(d)
                                        AppHelpers.DatabasePath = String.Empty
                                        d.OpenItem.PerformClick()
                                        Dim orders As Control = d.CanvasPanel.Controls("Orders")
                                        Raise(orders, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                                        Raise(orders, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 105, 55, 0))
                                        Raise(orders, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 105, 55, 0))
                                        ' The same file dialog shows again, so it is answered here.
                                        Dim dialogForm As Form = DirectCast(GetType(CommonDialog).GetField("form", Flags).GetValue(d.OpenDialog), Form)
                                        WhenReady(Function() dialogForm.Visible, Sub() ChooseFile(d.OpenDialog, second))
                                        d.OpenItem.PerformClick()
                                        Raise(d, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.Z))
                                        afterUndo = d.CanvasPanel.Controls("Orders").Location
                                        d.Close()
                                    End Sub, first)
        Assert.Equal(New Point(200, 200), afterUndo)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub Diagram_BoxDraggedPastTheLeftEdgeAndBack_LeavesTheOtherTablesInPlace()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "diagram-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim saved As String = Path.Combine(folder, "in.sch")
        File.WriteAllText(saved, String.Join(Environment.NewLine, {"", "Orders|30|40", "Customers|300|60", ""}))
        Dim orders, customers As Point
        RunFromMenu(Of DiagramForm)(Function(main) AddressOf main.MenuEntry27.PerformClick,
                                    Sub(d)
                                        AppHelpers.DatabasePath = String.Empty
                                        d.OpenItem.PerformClick()
                                        Dim box As Control = d.CanvasPanel.Controls("Orders")
                                        ' 40 px left (10 px past the edge), then 40 px back, then released.
                                        Raise(box, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                                        Raise(box, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, -35, 5, 0))
                                        Raise(box, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 45, 5, 0))
                                        Raise(box, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 45, 5, 0))
                                        orders = box.Location
                                        customers = d.CanvasPanel.Controls("Customers").Location
                                        d.Close()
                                    End Sub, saved)
        Assert.Equal(New Point(30, 40), orders)
        Assert.Equal(New Point(300, 60), customers)
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' Opens the query builder from its menu with an in-memory catalog as the open database (it
    ''' answers, in place of the engine, which tables hold a column name) and runs steps in it. The
    ''' join editor joins Orders.CustomerId to Customers.Id (the column lists come from the
    ''' database; the names are picked as if it had listed them); every other dialog goes to other,
    ''' which closes it.
    ''' </summary>
    Private Shared Sub RunBuilder(ByVal steps As Action(Of QueryWizardForm), ByVal other As Action(Of Form))
        Dim catalog As New SqliteConnection("Data Source=:memory:")
        catalog.Open()
        Using command = catalog.CreateCommand()
            command.CommandText = "ATTACH ':memory:' AS INFORMATION_SCHEMA; CREATE TABLE INFORMATION_SCHEMA.COLUMNS (TABLE_NAME TEXT, COLUMN_NAME TEXT); " &
                                  "INSERT INTO INFORMATION_SCHEMA.COLUMNS VALUES ('Orders', 'Id'), ('Orders', 'CustomerId'), ('Orders', 'Total'), ('Customers', 'Id'), ('Customers', 'Name');"
            command.ExecuteNonQuery()
        End Using
        OnUi(Sub()
                 Dim main As MainForm = ShowMainForm()
                 AppHelpers.Connection = catalog
                 AppHelpers.QueryCommand = New SqliteCommand()
                 AppHelpers.QueryAdapter = New SqliteDataAdapter()
                 Try
                     ' The builder's menu item is enabled as a connected database leaves it.
                     main.ResetView()
                     Answering(Sub() main.MenuEntry28.PerformClick(),
                               Sub(f)
                                   If TypeOf f Is QueryWizardForm Then
                                       f.BeginInvoke(New Action(Sub() steps(DirectCast(f, QueryWizardForm))))
                                   ElseIf TypeOf f Is QueryJoin Then
                                       f.BeginInvoke(New Action(Sub()
                                                                    Dim j = DirectCast(f, QueryJoin)
                                                                    j.CBtable1.Text = "Orders"
                                                                    j.CBtable2.Text = "Customers"
                                                                    j.CBcolumn1.Items.Add("CustomerId")
                                                                    j.CBcolumn1.SelectedIndex = 0
                                                                    j.ButAddLeft.PerformClick()
                                                                    j.CBcolumn2.Items.Add("Id")
                                                                    j.CBcolumn2.SelectedIndex = 0
                                                                    j.ButAddRt.PerformClick()
                                                                    j.ButOK.PerformClick()
                                                                End Sub))
                                   Else
                                       other(f)
                                   End If
                               End Sub)
                 Finally
                     AppHelpers.Connection = Nothing
                     AppHelpers.QueryCommand = Nothing
                     AppHelpers.QueryAdapter = Nothing
                     AppHelpers.SelectedTables = Nothing
                     CloseMainForm()
                 End Try
             End Sub)
        catalog.Dispose()
    End Sub

    ''' <summary>
    ''' Selects Orders and Customers, enters their fields Total and Name and lets the editor
    ''' report its new text, which it does after a short delay.
    ''' </summary>
    Private Shared Sub EnterTotalAndName(ByVal w As QueryWizardForm)
        AppHelpers.SelectedTables = {"Orders", "Customers"}
        w.JoinGrid.Rows.Add("Total", Nothing, "Orders", Nothing, True)
        w.JoinGrid.Rows.Add("Name", Nothing, "Customers", Nothing, True)
        w.AddCriteriaMenuItem.PerformClick()
        For waited As Integer = 1 To 50
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub

    <Fact>
    Public Sub Builder_FieldsAndAJoinEnteredByHand_BuildTheStatement_ItsOneLinePreview_AndTheResultWindow()
        ' The builder asks the open database which of the tables hold a column name (one: the name
        ' stands alone, more: it is qualified).
        Dim sql As String = Nothing, preview As String = Nothing, resultName As String = Nothing
        RunBuilder(Sub(w)
                       EnterTotalAndName(w)
                       sql = w.SqlEditor.Text
                       preview = w.SqlPreviewBox.Text
                       w.ViewDataButton.PerformClick()
                       Dim result = Application.OpenForms.OfType(Of DataGridForm)().Single()
                       resultName = result.Name
                       result.Close()
                       w.Close()
                   End Sub, Sub(f) f.Close())
        Dim q = Function(name As String) AppHelpers.QuoteIdentifier(name)
        Dim nl As String = Environment.NewLine
        Assert.Equal("SELECT" & nl & "    " & q("Total") & ", " & nl & "    " & q("Name") & nl & "FROM" & nl & vbTab & q("Orders") & " " & nl &
                     "    INNER JOIN " & q("Customers") & " " & nl & "    ON " & q("CustomerId") & " = " & q("Customers") & "." & q("Id") & " " & nl, sql)
        Assert.DoesNotContain(nl, preview)
        Assert.StartsWith("SELECT ", preview)
        Assert.Contains("INNER JOIN " & q("Customers"), preview)
        Assert.Contains(q("CustomerId") & " = " & q("Customers") & "." & q("Id"), preview)
        Assert.Equal("ResultView", resultName)
    End Sub

    <Fact>
    Public Sub Builder_ADoubleClickOffAnyJoin_Clear_AndDistinctOnAndOff_LeaveAJoinedStatement_AndTheOpenResultWindowIsRefreshedQuietly()
        Dim doubleClick As Exception = Nothing
        Dim sql As String = Nothing
        Dim resultOpen As Boolean = False
        Dim afterResultOpened As New List(Of String)
        RunBuilder(Sub(w)
                       ' No join is drawn yet, so a double-click on the diagram opens nothing.
                       doubleClick = Record.Exception(Sub() Raise(w.DiagramPanel, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)))
                       w.ClearMenuItem.PerformClick()
                       EnterTotalAndName(w)
                       ' The tables are not in the catalog: the result window opens empty after the
                       ' engine's message, and each rebuild refreshes it so.
                       w.ViewDataButton.PerformClick()
                       resultOpen = True
                       w.DistinctCheckBox.Checked = True
                       w.DistinctCheckBox.Checked = False
                       sql = w.SqlEditor.Text
                       resultOpen = False
                       Application.OpenForms.OfType(Of DataGridForm)().Single().Close()
                       w.Close()
                   End Sub, Sub(f)
                                If resultOpen Then afterResultOpened.Add(MessageOf(f))
                                f.Close()
                            End Sub)
        Assert.Null(doubleClick)
        Assert.Contains("INNER JOIN " & AppHelpers.QuoteIdentifier("Customers"), sql)
        Assert.DoesNotContain("DISTINCT", sql)
        ' The refreshes end in the engine's message; the empty result adds none of its own.
        Assert.NotEmpty(afterResultOpened)
        Assert.DoesNotContain("Cannot find table 0.", afterResultOpened)
    End Sub

    ''' <summary>
    ''' Shows the main window with the query "... where id = @id" and the database databaseName
    ''' open, and no parameter values kept; steps runs the query as often as it needs.
    ''' </summary>
    Private Shared Sub WithParameterQuery(ByVal databaseName As String, ByVal steps As Action(Of MainForm))
        OnUi(Sub()
                 Dim main As MainForm = ShowMainForm()
                 Try
                     AppHelpers.DatabasePath = Path.Combine(Path.GetTempPath(), databaseName)
                     SettingsAccess.Settings.ParamXML = String.Empty
                     main.QueryTextBox.Text = "select name from customer where id = @id"
                     steps(main)
                 Finally
                     AppHelpers.DatabasePath = String.Empty
                     CloseMainForm()
                 End Try
             End Sub)
    End Sub

    ''' <summary>
    ''' Runs the query once: the parameter dialog goes to answer, every other dialog is closed.
    ''' Returns what the dialogs said.
    ''' </summary>
    Private Shared Function RunWithParameters(ByVal main As MainForm, ByVal answer As Action(Of ParamsForm)) As List(Of String)
        Return Answering(Sub() main.CancelButton.PerformClick(),
                         Sub(f)
                             If TypeOf f Is ParamsForm Then
                                 f.BeginInvoke(New Action(Sub() answer(DirectCast(f, ParamsForm))))
                             Else
                                 f.Close()
                             End If
                         End Sub)
    End Function

    <Fact>
    Public Sub Parameters_ForADatabaseNamedWithAnApostrophe_AreShownAndTheRunEndsAsForAnyName()
        Dim savedParams As String = SettingsAccess.Settings.ParamXML
        Dim shown As String = Nothing
        Dim seen As List(Of String) = Nothing
        Try
            WithParameterQuery("o'neil.sdf",
                               Sub(main)
                                   seen = RunWithParameters(main, Sub(p)
                                                                      shown = String.Join("|", p.ParamsGrid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(1).Value)))
                                                                      p.ParamsGrid.Rows(0).Cells(2).Value = "seven"
                                                                      p.OkButton.PerformClick()
                                                                  End Sub)
                               End Sub)
            Assert.Equal("@id", shown)
            ' The same end as for shop.sdf in the test below.
            Assert.Equal({"Parameter values", "Cannot find column [param]."}, seen.Skip(seen.Count - 2))
        Finally
            SettingsAccess.Settings.ParamXML = savedParams
            SettingsAccess.Settings.Save()
        End Try
    End Sub

    <Fact>
    Public Sub Parameters_ValuesEnteredWhenAQueryRuns_AreKeptAndShownAtTheNextRun()
        Dim shownAgain As String = Nothing
        Dim first As List(Of String) = Nothing
        WithParameterQuery("shop.sdf",
                           Sub(main)
                               first = RunWithParameters(main, Sub(p)
                                                                   p.ParamsGrid.Rows(0).Cells(2).Value = "seven"
                                                                   p.OkButton.PerformClick()
                                                               End Sub)
                               RunWithParameters(main, Sub(p)
                                                           shownAgain = String.Join("|", p.ParamsGrid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(1).Value & "=" & r.Cells(2).Value))
                                                           p.CancelParamsButton.PerformClick()
                                                       End Sub)
                           End Sub)
        Assert.Equal("@id=seven", shownAgain)
        Assert.Contains(">seven<", SettingsAccess.Settings.ParamXML)
        ' RunQuery looks the value up in the table AppHelpers.ResetTables names with hidden strings,
        ' which has no column of that name here, so the run ends in its own message.
        Assert.Equal({"Parameter values", "Cannot find column [param]."}, first.Skip(first.Count - 2))
    End Sub

End Class
