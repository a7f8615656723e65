Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Mono.Data.Sqlite
Imports SDFviewer

' The import from SQL Server (SqlScriptExportForm), opened by the main window's own handler and
' worked against the stand-in server of stubs/SqlServer, started here on two SQLite databases.
Public Class SqlServerImportTests

    <Fact>
    Public Sub ScriptExport_WritesTheTablesRowsIndexesAndKeysOfTheChosenDatabase()
        Dim folder As String = MakeDatabases()
        Dim script As String = Path.Combine(folder, "export.sql")
        Dim databases, tables, indexes, keys As String() ' as the screen lists them
        Try
            Using server As New StandInServer(folder)
                OnUi(Sub()
                         Dim main As MainForm = ShowMainForm()
                         Try
                             Dim dlg As SqlScriptExportForm = Nothing
                             Answering(Sub() RunHandler(main, "OpenImportDialog"),
                                       Sub(f)
                                           If dlg IsNot Nothing AndAlso IsFormOf(dlg.SaveScriptDialog, f) Then
                                               ChooseFile(dlg.SaveScriptDialog, script)
                                               Return
                                           End If
                                           If Not TypeOf f Is SqlScriptExportForm Then f.Close() : Return
                                           dlg = DirectCast(f, SqlScriptExportForm)
                                           WhenSearchEnded(dlg, Sub()
                                                                    SignIn(dlg, server.Port, "StandIn1!")
                                                                    databases = Items(dlg.DatabaseCombo.Items)
                                                                    dlg.DatabaseCombo.SelectedItem = "Shop"
                                                                    tables = Items(dlg.TablesList.Items)
                                                                    indexes = Items(dlg.IndexesList.Items)
                                                                    keys = Items(dlg.ForeignKeysList.Items)
                                                                    dlg.CheckTablesButton.PerformClick()
                                                                    dlg.CheckIndexesButton.PerformClick()
                                                                    dlg.CheckForeignKeysButton.PerformClick()
                                                                    dlg.SaveToFileCheck.Checked = True
                                                                    dlg.ExportButton.PerformClick()
                                                                End Sub)
                                       End Sub)
                         Finally
                             CloseMainForm()
                         End Try
                     End Sub)
            End Using

            Assert.Equal({"Archive", "Shop"}, databases)
            Assert.Equal({"dbo.Customers", "dbo.Orders", "dbo.Returns"}, tables)
            ' Primary keys are left out of the index list.
            Assert.Equal({"IX_Orders_Amount", "IX_Orders_Customer", "UQ_Customers_Email"}, indexes.OrderBy(Function(x) x).ToArray())
            Assert.Equal({"FK_Orders_Customers"}, keys)

            Dim text As String = File.ReadAllText(script)
            Assert.Contains("CREATE TABLE [Customers]" & vbCrLf & "(" & vbCrLf & "[Id] [int] NOT NULL IDENTITY(1,1), [Name] [nvarchar](50) NOT NULL, [Email] [nvarchar](100) NULL, [Joined] [datetime] NULL, [Balance] [numeric](10,2) NULL DEFAULT ((0)), [Photo] [image] NULL" & vbCrLf & ")", text)
            Assert.Contains("CREATE TABLE [Orders]" & vbCrLf & "(" & vbCrLf & "[OrderNo] [int] NOT NULL, [CustomerId] [int] NOT NULL, [Amount] [float] NULL, [Note] [ntext] NULL" & vbCrLf & ")", text)
            ' The rows (the code formats values through hidden strings, so only their order is
            ' checked), the identity column switched on around them and re-seeded after them.
            Assert.Contains("SET IDENTITY_INSERT [Customers] ON", text)
            Assert.Contains("INSERT INTO [Customers] ([Id], [Name], [Email], [Joined], [Balance], [Photo]) VALUES (1,", text)
            Assert.Contains("INSERT INTO [Customers] ([Id], [Name], [Email], [Joined], [Balance], [Photo]) VALUES (2,", text)
            Assert.Contains("INSERT INTO [Orders] ([OrderNo], [CustomerId], [Amount], [Note]) VALUES (10,1,9.5,", text)
            Assert.Contains("INSERT INTO [Orders] ([OrderNo], [CustomerId], [Amount], [Note]) VALUES (11,2,3.25,", text)
            Assert.Contains("SET IDENTITY_INSERT [Customers] OFF" & Environment.NewLine & "ALTER TABLE [Customers] ALTER COLUMN [Id] IDENTITY (3, 1)", text)
            ' A table without rows has no maximum and starts at the increment.
            Assert.Contains("SET IDENTITY_INSERT [Returns] OFF" & Environment.NewLine & "ALTER TABLE [Returns] ALTER COLUMN [Id] IDENTITY (1, 1)", text)
            ' The unique key, the foreign key, then the indexes, each a statement of its own.
            Assert.Contains("ADD CONSTRAINT [UQ_Customers_Email] UNIQUE (Email", text)
            Assert.Matches("ALTER TABLE \S*Orders\S* ADD CONSTRAINT \S*FK_Orders_Customers\S* FOREIGN KEY \(\S*CustomerId\S*\) REFERENCES \S*Customers\S* \(\S*Id\S*\) ON DELETE CASCADE ON UPDATE NO ACTION;", text)
            Assert.Contains("CREATE INDEX [IX_Orders_Amount] ON [Orders]" & vbCrLf & "(" & vbCrLf & "Amount" & vbCrLf & ");" & Environment.NewLine, text)
            Assert.EndsWith("CREATE INDEX [IX_Orders_Customer] ON [Orders]" & vbCrLf & "(" & vbCrLf & "CustomerId" & vbCrLf & ");" & Environment.NewLine, text)
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub WrongPassword_EndsInTheLoginErrorAndListsNoDatabase()
        Dim folder As String = MakeDatabases()
        Dim seen As List(Of String) = Nothing
        Dim listed As Integer = -1
        Try
            Using server As New StandInServer(folder)
                OnUi(Sub()
                         Dim main As MainForm = ShowMainForm()
                         Try
                             seen = Answering(Sub() RunHandler(main, "OpenImportDialog"),
                                              Sub(f)
                                                  Dim dlg = TryCast(f, SqlScriptExportForm)
                                                  If dlg Is Nothing Then f.Close() : Return
                                                  WhenSearchEnded(dlg, Sub()
                                                                           SignIn(dlg, server.Port, "not the password")
                                                                           listed = dlg.DatabaseCombo.Items.Count
                                                                       End Sub)
                                              End Sub)
                         Finally
                             CloseMainForm()
                         End Try
                     End Sub)
            End Using
            Assert.Equal(0, listed)
            Assert.Contains(seen, Function(m) m.StartsWith("Login failed for user 'sa'."))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    ' Two databases for the stand-in: Shop (an identity key, a plain primary key, several types,
    ' a unique key, two indexes, a foreign key, a few rows and an empty identity table) and Archive.
    Private Shared Function MakeDatabases() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "sqlserver-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        RunSqlite(Path.Combine(folder, "Shop.db"),
                  "CREATE TABLE Customers (Id INTEGER PRIMARY KEY, Name NVARCHAR(50) NOT NULL, Email NVARCHAR(100), Joined DATETIME, Balance DECIMAL(10,2) DEFAULT 0, Photo BLOB, CONSTRAINT UQ_Customers_Email UNIQUE (Email));" &
                  "CREATE TABLE Orders (OrderNo INT NOT NULL PRIMARY KEY, CustomerId INT NOT NULL, Amount FLOAT, Note TEXT, CONSTRAINT FK_Orders_Customers FOREIGN KEY (CustomerId) REFERENCES Customers (Id) ON DELETE CASCADE);" &
                  "CREATE INDEX IX_Orders_Customer ON Orders (CustomerId); CREATE INDEX IX_Orders_Amount ON Orders (Amount);" &
                  "CREATE TABLE Returns (Id INTEGER PRIMARY KEY, Reason TEXT);" &
                  "INSERT INTO Customers VALUES (1, 'Ann', 'ann@example.com', '2020-01-02 03:04:05', 12.5, NULL), (2, 'Bob', NULL, NULL, 0, x'0102');" &
                  "INSERT INTO Orders VALUES (10, 1, 9.5, 'first'), (11, 2, 3.25, NULL);")
        RunSqlite(Path.Combine(folder, "Archive.db"), "CREATE TABLE Notes (Id INTEGER PRIMARY KEY, Body TEXT); INSERT INTO Notes VALUES (1, 'kept');")
        Return folder
    End Function

    Private Shared Sub RunSqlite(ByVal file As String, ByVal sql As String)
        Using connection As New SqliteConnection("Data Source=" & file & ";Version=3")
            connection.Open()
            Using command As SqliteCommand = connection.CreateCommand()
                command.CommandText = sql
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' Types the server, the SQL Server login and the password, and lists the databases.
    Private Shared Sub SignIn(ByVal dlg As SqlScriptExportForm, ByVal port As Integer, ByVal password As String)
        dlg.ServerCombo.Text = "127.0.0.1," & port
        dlg.AuthModeCombo.SelectedIndex = 1
        dlg.UserBox.Text = "sa"
        dlg.PasswordBox.Text = password
        dlg.RefreshDatabasesButton.PerformClick()
    End Sub

    Private Shared Function Items(ByVal list As IList) As String()
        Return list.Cast(Of Object).Select(Function(x) x.ToString()).ToArray()
    End Function

    ' The screen starts a server search when shown (it ends in a message here: Mono has no server
    ' enumerator); action runs once that search has ended, then the screen is closed if still open.
    Private Shared Sub WhenSearchEnded(ByVal dlg As SqlScriptExportForm, ByVal action As Action)
        Dim searching As FieldInfo = GetType(SqlScriptExportForm).GetField("_bHasCommenced", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   If dlg.AuthModeCombo.SelectedIndex = 0 AndAlso Not CBool(searching.GetValue(dlg)) Then
                                       timer.Stop()
                                       timer.Dispose()
                                       Try
                                           action()
                                       Finally
                                           If dlg.Visible Then dlg.Close()
                                       End Try
                                   End If
                               End Sub
        timer.Start()
    End Sub

    ' The stand-in server (built next to its project by the ProjectReference of the tests project)
    ' on a free port of 127.0.0.1, stopped on Dispose.
    Private NotInheritable Class StandInServer
        Implements IDisposable
        Public ReadOnly Port As Integer
        Private ReadOnly process As Process

        Public Sub New(ByVal folder As String)
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            ' tests/bin/<configuration>/net48 -> stubs/SqlServer/bin/<configuration>/net48
            Dim here As DirectoryInfo = New FileInfo(GetType(StandInServer).Assembly.Location).Directory
            Dim exe As String = Path.Combine(here.Parent.Parent.Parent.Parent.FullName, "stubs", "SqlServer", "bin", here.Parent.Name, here.Name, "SqlServerStandIn.exe")
            Dim info As New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""", exe, Port, folder)) With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .CreateNoWindow = True}
            process = Process.Start(info)
            AddHandler process.OutputDataReceived, Sub(s, e)
                                                   End Sub
            process.BeginOutputReadLine()
            ' Ready once it accepts a connection.
            For attempt As Integer = 1 To 100
                If process.HasExited Then Exit For
                Try
                    Using client As New TcpClient()
                        client.Connect(IPAddress.Loopback, Port)
                        Return
                    End Using
                Catch ex As SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            Throw New TimeoutException("The stand-in server did not start: " & exe)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If Not process.HasExited Then process.Kill()
            process.WaitForExit()
            process.Dispose()
        End Sub
    End Class
End Class
