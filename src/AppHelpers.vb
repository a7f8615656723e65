Imports System.Text.RegularExpressions
Imports System.Reflection
Imports System.Globalization
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Holds the application's shared state and the helpers that work on it: the open database's engine
''' objects, settings, license status, compiled name patterns and a schema dataset are public module
''' fields that any code in the program can read and write. ConnectToDatabase gets a version label
''' for the file from GetDatabaseVersion, creates the matching connection, command, adapter and
''' builder objects from one of three loaded assemblies, and then hands over to the main form. Later
''' helpers such as TableExists, HasEnabledProperty and SyncTableSchema drive those objects through
''' late-bound CallByName calls, so they require ConnectToDatabase to have run first. CheckLicense
''' sets LicenseState and StatusMessage from a registration key or from a trial start value kept
''' both in the settings and in the registry. The remaining functions turn values and names into SQL
''' text, build column definitions from schema rows, compare column types, and edit arrays and
''' string builders in place.
''' </summary>
Module AppHelpers
    ''' <summary>
    ''' Holds the label GetDatabaseVersion returned for the open file; ConnectToDatabase chooses its
    ''' engine assembly from it, and SyncTableSchema and the error handler in ConnectToDatabase
    ''' compare against the same labels.
    ''' </summary>
    Public DatabaseType As String
    Public DatabasePath As String
    ''' <summary>
    ''' Declared as Object like the other engine fields below, so every member access on it is
    ''' late-bound and resolved at run time.
    ''' </summary>
    Public RapiConnection As Object
    Public ConfigPath As String
    Public BackupPath As String
    Public ExportFolder As String
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so code can compare or append to it before
    ''' anything is assigned.
    ''' </summary>
    Public PendingSql As String = String.Empty
    Public ServerName As String
    Public OrderEditorSql As String
    Public Password As String
    Public StatusMessage As String
    ''' <summary>
    ''' CheckLicense sets this to 0 when expired, blocked or on any error, 1 while the trial is
    ''' running, and 2 for a registration key that matches the name.
    ''' </summary>
    Public LicenseState As Integer
    Public CachedDataSet As DataSet
    Public TableNames As String()
    Public RowNames As String()
    Public LocaleIdentifier As String
    ''' <summary>
    ''' Filled by CheckLicense; during the trial it holds 14 minus the days since the stored start
    ''' date, so it can be negative once the trial has ended.
    ''' </summary>
    Public DaysRemaining As Integer
    Public NewTableName As String
    Public RegisteredName As String
    Public RegistrationKey As String
    Public HighlightEnabled As Boolean
    Public AutosizeGrid As Boolean
    Public AutoBackupOption As String
    Public ExistingTableAction As String
    ''' <summary>
    ''' Created by ConnectToDatabase from the assembly picked for the file's version; helpers that
    ''' use it return early or fall to their Catch when it is Nothing.
    ''' </summary>
    Public Connection As Object
    Public SqlServerMajorVersion As String
    ''' <summary>
    ''' The three assemblies must be loaded before ConnectToDatabase runs, because each Select
    ''' branch calls CreateInstance on one of them and a Nothing reference fails inside its Try.
    ''' </summary>
    Public PrimaryAssembly As Assembly
    Public SecondaryAssembly As Assembly
    Public TertiaryAssembly As Assembly
    ''' <summary>
    ''' Set only by UseInvariantCulture; RestoreCulture writes it back, so calling RestoreCulture
    ''' first would assign Nothing as the thread culture.
    ''' </summary>
    Public OriginalCulture As CultureInfo
    Public SavedPath As String
    Public SavedName As String
    Public ReportColumns As String()
    Public ReportRows As String()
    Public StatementToCopy As String
    ''' <summary>
    ''' The shared command used by TableExists; ConnectToDatabase binds it to Connection and sets
    ''' its command type to text when it creates it.
    ''' </summary>
    Public Command As Object
    Public QueryCommand As Object
    Public QueryAdapter As Object
    Public QueryCommandBuilder As Object
    Public ColumnInfoCommand As Object
    Public ColumnInfoAdapter As Object
    Public ColumnInfoCommandBuilder As Object
    Public IndexKeyCommand As Object
    Public IndexKeyAdapter As Object
    Public IndexKeyCommandBuilder As Object
    Public SelectedTables As String()
    Public PendingQuery As String = String.Empty
    Public MatchingFiles As New StringBuilder()

    ''' <summary>
    ''' Win32 GetShortPathName: it writes the short form of longPath into shortPath and returns a
    ''' non-zero value, or 0 on failure; CharSet.Auto selects the Unicode entry point.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="GetShortPathName", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function GetShortPathName(ByVal longPath As String, ByVal shortPath As StringBuilder, ByVal bufferSize As Integer) As Integer
    End Function

    ''' <summary>
    ''' Initialized to an empty string so comparisons and concatenation work before a password is
    ''' set.
    ''' </summary>
    Public DatabasePassword As String = String.Empty
    Public OutputText As New StringBuilder()
    Public ShowWarnings As Boolean = True
    ''' <summary>
    ''' Each pattern field is built and compiled once, when the module is first used, and is then
    ''' shared by all callers.
    ''' </summary>
    Public ErrorMessagePattern As New Regex(CallerValidator.brl(319870853), RegexOptions.IgnoreCase Or RegexOptions.Compiled)
    Public BreakRequested As Boolean = False
    Public IsBatchRunning As Boolean = False
    ''' <summary>
    ''' Declared with upper bound 0, so the array starts with one element that is Nothing.
    ''' </summary>
    Public StoredPasswords(0) As String
    Public DateTimeDisplayFormat As String = String.Empty
    Public LimitGridLines As Boolean = False
    Public FormatOnCutCopy As Boolean = True
    ''' <summary>
    ''' This pattern and the four keyword and name patterns below are the ones QuoteIdentifier
    ''' tests; a match on any of them makes the name bracketed.
    ''' </summary>
    Public ReservedNamePattern As New Regex(CallerValidator.brl(319870269), RegexOptions.IgnoreCase Or RegexOptions.Compiled)
    Public IdentifierPattern As New Regex(CallerValidator.brl(319870223), RegexOptions.Compiled)
    Public SeparatorPattern As New Regex(CallerValidator.brl(319870437), RegexOptions.Compiled)
    Public LinePattern As New Regex(CallerValidator.brl(319870424), RegexOptions.Multiline Or RegexOptions.Compiled)
    Public BlockPattern As New Regex(CallerValidator.brl(319870420), RegexOptions.Compiled Or RegexOptions.Singleline)
    ''' <summary>
    ''' RightToLeft makes the engine scan from the end of the input, so the first Match found is the
    ''' last occurrence in the text.
    ''' </summary>
    Public TrailingPattern As New Regex(CallerValidator.brl(319870398), RegexOptions.Compiled Or RegexOptions.Singleline Or RegexOptions.RightToLeft)
    Public NumberPattern As New Regex(CallerValidator.brl(319870360), RegexOptions.Compiled)
    Public KeywordNamePattern As New Regex(CallerValidator.brl(319871598), RegexOptions.IgnoreCase Or RegexOptions.Compiled)
    Public ObjectNamePattern As New Regex(CallerValidator.brl(319871635), RegexOptions.IgnoreCase Or RegexOptions.Compiled)
    Public DelimiterNamePattern As New Regex(CallerValidator.brl(319871889), RegexOptions.IgnoreCase Or RegexOptions.Compiled)
    Public ReservedKeywordPattern As New Regex(CallerValidator.brl(319871438), RegexOptions.IgnoreCase Or RegexOptions.Compiled)
    Public IsTrialExpired As Boolean = False
    ''' <summary>
    ''' Looks up localized strings in the executing assembly under a base name; the message boxes in
    ''' this module take their texts and captions from it.
    ''' </summary>
    Public Resources As New System.Resources.ResourceManager(CallerValidator.brl(319824473), Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Starts with one default element; TableInfo is a structure, so reading an element yields a
    ''' copy and changes to that copy do not reach the array.
    ''' </summary>
    Public TableInfos(0) As TableInfo
    ''' <summary>
    ''' ResetTables empties this dataset and gives it a single table with three string columns.
    ''' </summary>
    Public SchemaSet As New DataSet

    ''' <summary>
    ''' Returns a version label for the file, an empty string for an empty or missing name, a
    ''' sharing label when the file is locked, and a default label for an unknown stamp.
    ''' </summary>
    Function GetDatabaseVersion(ByVal fileName As String) As String
        ' Reads the version stamp of the database file
        If fileName = String.Empty Then Return String.Empty
        ' The existence check comes before opening, so a missing file gives an empty string rather
        ' than passing through the Catch.
        If Not System.IO.File.Exists(fileName) Then Return String.Empty
        Dim stamp As UInteger = 0
        ' Two different stamps map to the same label, so ConnectToDatabase treats both files
        ' alike; a stamp not in this table falls through to the default label below.
        Dim versions As New Dictionary(Of UInteger, String) From {
            {4000000UI, CallerValidator.brl(319862708)},
            {3505053UI, CallerValidator.brl(319862671)},
            {3505625UI, CallerValidator.brl(319862671)},
            {3004180UI, CallerValidator.brl(319861262)},
            {1935762017UI, CallerValidator.brl(319873762)}
        }
        Try
            ' FileShare.ReadWrite lets the stamp be read while another process has the file open
            ' for writing.
            Using fs As New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                Using br As New System.IO.BinaryReader(fs)
                    ' The stamp is the four bytes starting at offset 16, which BinaryReader reads
                    ' as a little-endian unsigned integer; a file shorter than 20 bytes makes
                    ' ReadUInt32 throw EndOfStreamException, which the Catch turns into an empty
                    ' string.
                    fs.Seek(16, System.IO.SeekOrigin.Begin)
                    stamp = br.ReadUInt32()
                End Using
            End Using
            If versions.ContainsKey(stamp) Then
                Return versions(stamp)
            End If

            ' Reached for a readable file whose stamp is not a key in the table; ConnectToDatabase
            ' sends this label to its Case Else message.
            Return CallerValidator.brl(319873758)
        Catch ex As Exception
            ' Only an IOException can be a sharing violation; every other exception, including an
            ' access denial, yields an empty string.
            Dim ioError As System.IO.IOException = TryCast(ex, System.IO.IOException)
            If ioError IsNot Nothing AndAlso IsSharingViolation(ioError) Then
                Return CallerValidator.brl(319862682)
            End If
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' True only when the IOException wraps a Win32Exception whose native code is 32 or 33, the
    ''' Windows sharing-violation and lock-violation codes.
    ''' </summary>
    Private Function IsSharingViolation(ByVal ex As System.IO.IOException) As Boolean
        If TypeOf ex.InnerException Is ComponentModel.Win32Exception Then
            Dim inner = DirectCast(ex.InnerException, ComponentModel.Win32Exception)
            Return inner.NativeErrorCode = 32 OrElse inner.NativeErrorCode = 33
        End If
        Return False
    End Function

    ''' <summary>
    ''' NoInlining and NoOptimization keep this method as a separate, unoptimized call.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Public Function CheckLicense() As Integer
        ' Any exception inside sets LicenseState to 0 and clears StatusMessage; the return value
        ' is 0 on every path except a matching registration, which returns 2.
        Try
            RegisteredName = SettingsAccess.Settings.Name
            RegistrationKey = SettingsAccess.Settings.KeyString
            ' A stored key equal to any of these ten values is cleared from the settings, the user
            ' is told, the main form is closed and End stops the process, so nothing after this
            ' block runs for such a key.
            If RegistrationKey = CallerValidator.brl(319824429) OrElse RegistrationKey = CallerValidator.brl(319824396) OrElse RegistrationKey = CallerValidator.brl(319824619) OrElse RegistrationKey = CallerValidator.brl(319824578) OrElse RegistrationKey = CallerValidator.brl(319824545) OrElse RegistrationKey = CallerValidator.brl(319824512) OrElse RegistrationKey = CallerValidator.brl(319824751) OrElse RegistrationKey = CallerValidator.brl(319824718) OrElse RegistrationKey = CallerValidator.brl(319824721) OrElse RegistrationKey = CallerValidator.brl(319824688) Then
                SettingsAccess.Settings.Name = String.Empty
                SettingsAccess.Settings.KeyString = String.Empty
                SettingsAccess.Settings.Save()
                MessageBox.Show(Resources.GetString(CallerValidator.brl(319824671)) & Environment.NewLine & Resources.GetString(CallerValidator.brl(319824876)), Resources.GetString(CallerValidator.brl(319824889)), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                LicenseState = 0
                My.Forms.MainForm.Close()
                End
            End If
            ' ResetTables runs on every path that gets past the blocked-key check, so SchemaSet is
            ' rebuilt each time the license is checked.
            ResetTables()
            If RegisteredName <> String.Empty AndAlso RegistrationKey <> String.Empty Then
                ' DecodeKey returns an empty string for any key it cannot decode, and
                ' RegisteredName is known to be non-empty here, so an unreadable key never passes
                ' this test.
                If DecodeKey(RegistrationKey) = RegisteredName Then
                    StatusMessage = Resources.GetString(CallerValidator.brl(319824886)) & RegisteredName
                    LicenseState = 2
                    Return 2
                End If
                ' The name and key are cleared in memory only, with no Save; the recursive call
                ' then reads the empty values, skips this block and runs the trial branch, which
                ' sets LicenseState and StatusMessage, while this call still returns 0.
                SettingsAccess.Settings.Name = String.Empty
                SettingsAccess.Settings.KeyString = String.Empty
                MessageBox.Show(Resources.GetString(CallerValidator.brl(319824835)), Resources.GetString(CallerValidator.brl(319824848)), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                CheckLicense()
                Return 0
            End If
            ' The trial start is kept as a whole-day value in the settings and mirrored in the
            ' registry through SaveSetting; either copy can seed the other when one is missing.
            Dim lastRun As String = SettingsAccess.Settings.LastErr
            Dim startDate As DateTime
            If lastRun = String.Empty Then
                Dim stored As String = GetSetting(CallerValidator.brl(319824813), CallerValidator.brl(319824829), CallerValidator.brl(319824779), String.Empty)
                ' With no value in either store, the current date becomes the start: its OLE
                ' Automation date minus 20123, truncated by Int to whole days, is written to both
                ' stores.
                If stored = String.Empty Then
                    lastRun = CStr(CDbl(Now.ToOADate().ToString()) - 20123)
                    SettingsAccess.Settings.LastErr = CStr(Int(lastRun))
                    SettingsAccess.Settings.Save()
                    SaveSetting(CallerValidator.brl(319824813), CallerValidator.brl(319824829), CallerValidator.brl(319824779), CStr(Int(lastRun)))
                Else
                    ' The registry value is taken when the settings copy is empty; adding 20123
                    ' back gives the start date, and DaysRemaining here is just the days elapsed
                    ' since then.
                    lastRun = stored
                    Dim firstRun As DateTime = DateTime.FromOADate(Val(stored) + 20123)
                    DaysRemaining = CInt(DateDiff(DateInterval.Day, firstRun, Now))
                    ' Elapsed days below -120 mean a start more than 120 days in the future; the
                    ' start is then reset to today in both stores.
                    If DaysRemaining < -120 Then
                        lastRun = CStr(CDbl(Now.ToOADate().ToString()) - 20123)
                        SettingsAccess.Settings.LastErr = CStr(Int(lastRun))
                        SettingsAccess.Settings.Save()
                        SaveSetting(CallerValidator.brl(319824813), CallerValidator.brl(319824829), CallerValidator.brl(319824779), CStr(Int(lastRun)))
                    End If
                End If
            End If
            startDate = DateTime.FromOADate(Val(lastRun) + 20123)
            ' Example: a start 3 days ago gives 14 - 3 = 11 days left and the running-trial
            ' branch; a start 20 days ago gives -6 and the expired branch.
            DaysRemaining = CInt(14 - DateDiff(DateInterval.Day, startDate, Now))
            ' A start more than 134 days in the past, or one far in the future, drops below -120;
            ' the start is rewritten as today and the count restarts at 14.
            If DaysRemaining < -120 Then
                lastRun = CStr(CDbl(Now.ToOADate().ToString()) - 20123)
                SettingsAccess.Settings.LastErr = CStr(Int(lastRun))
                SettingsAccess.Settings.Save()
                SaveSetting(CallerValidator.brl(319824813), CallerValidator.brl(319824829), CallerValidator.brl(319824779), CStr(Int(lastRun)))
                DaysRemaining = 14
            End If
            ' Values above 15 occur only when the start lies more than one day ahead of now, and
            ' they are handled like an expired trial.
            If DaysRemaining < 0 OrElse DaysRemaining > 15 Then
                StatusMessage = CallerValidator.brl(319824795)
                ' This date is one day before the stored start and is shown, formatted, in the
                ' dialog caption.
                Dim expiry As DateTime = DateTime.FromOADate(Convert.ToDouble(lastRun) + 20122)
                ' Only OK launches the shell-executed target below; Cancel simply leaves
                ' LicenseState at 0.
                If MessageBox.Show(Resources.GetString(CallerValidator.brl(319823972)), CallerValidator.brl(319823985) & Format(expiry, CallerValidator.brl(319823963)), MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk) = DialogResult.OK Then
                    Try
                        Dim buyProcess As New Process
                        buyProcess.StartInfo.UseShellExecute = True
                        buyProcess.StartInfo.FileName = CallerValidator.brl(319823916)
                        buyProcess.Start()
                    Catch startError As Exception
                        ' A failed launch is reported in a message box and does not change the
                        ' license result.
                        MessageBox.Show(startError.Message)
                    End Try
                End If
                LicenseState = 0
            Else
                ' Example: DaysRemaining 11 puts 11 between the two text parts of the status
                ' message.
                StatusMessage = CallerValidator.brl(319823889) & CStr(DaysRemaining) & Resources.GetString(CallerValidator.brl(319824099))
                LicenseState = 1
            End If
        Catch ex As Exception
            StatusMessage = String.Empty
            LicenseState = 0
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Clears every table from SchemaSet before adding the one table, so repeated calls never
    ''' duplicate tables or columns.
    ''' </summary>
    Sub ResetTables()
        ' Resets the documentation table
        SchemaSet.Tables.Clear()
        SchemaSet.Tables.Add(CallerValidator.brl(319867660))
        SchemaSet.Tables(CallerValidator.brl(319867660)).Columns.Add(CallerValidator.brl(319824112), GetType(String))
        SchemaSet.Tables(CallerValidator.brl(319867660)).Columns.Add(CallerValidator.brl(319824079), GetType(String))
        SchemaSet.Tables(CallerValidator.brl(319867660)).Columns.Add(CallerValidator.brl(319824095), GetType(String))
    End Sub

    ''' <summary>
    ''' Base64-decodes the key, decrypts it with DES in the library's default mode using a key
    ''' derived from UTF-8 bytes, and returns the UTF-8 text; bad Base64, a wrong key length or bad
    ''' padding all reach the Catch and return an empty string.
    ''' </summary>
    Private Function DecodeKey(ByVal encodedKey As String) As String
        Dim inputBytes() As Byte
        Dim output As System.IO.MemoryStream
        ' The same eight-byte IV is used on every call, so decrypting a given key always produces
        ' the same text.
        Dim iv() As Byte = {0, 0, 0, 0, 0, 0, 0, 0}
        Try
            Dim key() As Byte = Encoding.UTF8.GetBytes(CallerValidator.brl(319824032))
            Dim des As New DESCryptoServiceProvider()
            ' Convert the input string to a byte[].
            inputBytes = Convert.FromBase64String(encodedKey)

            ' Create the stream.
            output = New System.IO.MemoryStream()
            ' Create the decoder to write to the stream.
            With New CryptoStream(output, des.CreateDecryptor(key, iv), CryptoStreamMode.Write)
                ' Use the crypto stream to write the byte[] to the stream.
                .Write(inputBytes, 0, inputBytes.Length)
                ' Flush the data through the crypto stream into the memory stream
                .FlushFinalBlock()
            End With
            ' Return string from the byte[]
            Return Encoding.UTF8.GetString(output.ToArray())
        Catch
            ' The empty result matters to CheckLicense: its comparison with a non-empty registered
            ' name fails, which sends it to the reset path.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Chooses the text by the runtime type of value; Select Case True runs the first Case whose
    ''' test is True, so the order of the cases decides which branch a value takes.
    ''' </summary>
    Function FormatSqlValue(ByVal value As Object) As String
        ' Convert to SQL Format
        Select Case True
            ' DBNull becomes a fixed literal; Nothing is not a DBNull and matches no TypeOf test,
            ' so it reaches Case Else, where Convert.ToString turns it into an empty string.
            Case TypeOf value Is DBNull
                Return CallerValidator.brl(319878457)

            Case TypeOf value Is String
                ' Every occurrence of one marker text inside the value is replaced with another
                ' before the value is wrapped in a prefix and suffix.
                Return CallerValidator.brl(319824063) & value.ToString.Replace(CallerValidator.brl(319861375), CallerValidator.brl(319862332)) & CallerValidator.brl(319861375)

            ' Numbers use ToString without a format provider, so the thread's current culture
            ' decides the decimal separator; UseInvariantCulture changes that culture before such
            ' calls.
            Case TypeOf value Is Byte, TypeOf value Is Short, TypeOf value Is Integer, TypeOf value Is Long, TypeOf value Is Double, TypeOf value Is Single, TypeOf value Is Decimal
                Return value.ToString

            Case TypeOf value Is Byte()
                'Binary
                Dim bytes() As Byte = DirectCast(value, Byte())
                ' BitConverter.ToString yields uppercase hex pairs joined by hyphens, for example
                ' bytes 1 and 171 give 01-AB; the Replace removes a text from that result and a
                ' prefix is added in front.
                Return CallerValidator.brl(319862272) & BitConverter.ToString(bytes).Replace(CallerValidator.brl(319824008), String.Empty)

            Case TypeOf value Is DateTime
                Return String.Format(CallerValidator.brl(319824000), DirectCast(value, DateTime))

            Case TypeOf value Is TimeSpan
                ' TimeSpan and Guid share this format string with Case Else; only the Guid and
                ' Case Else branches apply the marker replacement first.
                Return String.Format(CallerValidator.brl(319849820), DirectCast(value, TimeSpan))

            Case TypeOf value Is Boolean
                ' Booleans become one of two fixed literals rather than the True and False that
                ' ToString would give.
                Return If(CBool(value), CallerValidator.brl(319860998), CallerValidator.brl(319862308))

            Case TypeOf value Is Guid
                Return String.Format(CallerValidator.brl(319849820), value.ToString.Replace(CallerValidator.brl(319861375), CallerValidator.brl(319862332)))

            Case Else
                'Other types, treat as strings
                Return String.Format(CallerValidator.brl(319849820), Convert.ToString(value, CultureInfo.InvariantCulture).Replace(CallerValidator.brl(319861375), CallerValidator.brl(319862332)))
        End Select
    End Function

    ''' <summary>
    ''' Only when the name contains the test text is it split on periods and its parts joined with a
    ''' separator inside the same wrapping QuoteIdentifier uses; otherwise the name is returned
    ''' unchanged.
    ''' </summary>
    Function QuoteNameParts(ByVal name As String) As String
        ' Wraps each part of a name that has several levels
        If name.Contains(CallerValidator.brl(319857886)) Then
            ' Split keeps empty parts, so a name such as a..b yields three parts with an empty one
            ' in the middle.
            Dim parts() As String = name.Split("."c)
            Return CallerValidator.brl(319857712) & String.Join(CallerValidator.brl(319824231), parts) & CallerValidator.brl(319858072)
        Else
            Return name
        End If
    End Function

    ''' <summary>
    ''' Trim runs first, so a Nothing name throws NullReferenceException; a name longer than 128
    ''' characters is cut to its first 128 before any test.
    ''' </summary>
    Function QuoteIdentifier(ByVal name As String) As String
        ' Wraps the name in brackets if it is not a valid identifier
        ' or matches any of the keyword patterns.
        name = name.Trim()
        If name.Length > 128 Then name = name.Substring(0, 128)
        ' A name that fails the identifier pattern is wrapped at once, so the keyword patterns are
        ' tried only on names that are valid identifiers.
        If Not IsValidIdentifier(name) Then Return CallerValidator.brl(319857712) & name & CallerValidator.brl(319858072)
        If ReservedNamePattern.IsMatch(name) OrElse ReservedKeywordPattern.IsMatch(name) OrElse KeywordNamePattern.IsMatch(name) OrElse ObjectNamePattern.IsMatch(name) OrElse DelimiterNamePattern.IsMatch(name) Then Return CallerValidator.brl(319857712) & name & CallerValidator.brl(319858072)
        Return name
    End Function

    Function IsValidIdentifier(ByVal name As String) As Boolean
        ' Uses the static Regex.IsMatch, so the pattern comes from the regex cache instead of a
        ' compiled field like the patterns above.
        Return Regex.IsMatch(name, CallerValidator.brl(319824241))
    End Function

    ''' <summary>
    ''' Opens the connection when its state is not Open, reads a list of key-value property pairs,
    ''' closes it, and returns True when a pair with the looked-for key holds a value that CBool
    ''' reads as True.
    ''' </summary>
    Function HasEnabledProperty() As Boolean
        ' Returning here before the Try means the Finally block never runs against a Nothing
        ' connection.
        If Connection Is Nothing Then Return False
        Try
            If CallByName(Connection, CallerValidator.brl(319856587), CallType.Get) <> ConnectionState.Open Then CallByName(Connection, CallerValidator.brl(319876959), CallType.Method)
            Dim properties As List(Of KeyValuePair(Of String, String)) = CType(CallByName(Connection, CallerValidator.brl(319824208), CallType.Get), List(Of KeyValuePair(Of String, String)))
            CallByName(Connection, CallerValidator.brl(319856563), CallType.Method)

            ' CBool throws on text it cannot read as a Boolean; the Catch then returns False, the
            ' same result as a missing key.
            Return properties.Any(Function(kv) String.Equals(kv.Key, CallerValidator.brl(319870896), StringComparison.OrdinalIgnoreCase) AndAlso CBool(kv.Value))

        Catch
            Return False
        Finally
            ' Finally also runs after both Return statements, so the connection is closed again
            ' whenever the call leaves it in any state but Closed.
            If CallByName(Connection, CallerValidator.brl(319876873), CallType.Get) <> ConnectionState.Closed Then CallByName(Connection, CallerValidator.brl(319856563), CallType.Method)
        End Try
    End Function

    ''' <summary>
    ''' Same open, read and close pattern as HasEnabledProperty, but returns the first matching
    ''' property value as an Int32; -1 stands for no connection, no matching key or any error.
    ''' </summary>
    Function ReadIntProperty() As Integer
        If Connection Is Nothing Then Return -1
        Try

            If CallByName(Connection, CallerValidator.brl(319876873), CallType.Get) <> ConnectionState.Open Then CallByName(Connection, CallerValidator.brl(319876959), CallType.Method)
            Dim properties As List(Of KeyValuePair(Of String, String)) = CType(CallByName(Connection, CallerValidator.brl(319824208), CallType.Get), List(Of KeyValuePair(Of String, String)))

            For Each kv As KeyValuePair(Of String, String) In properties
                If String.Equals(kv.Key, CallerValidator.brl(319824166), StringComparison.OrdinalIgnoreCase) Then
                    ' Convert.ToInt32 throws FormatException on text that is not a whole number,
                    ' which the Catch turns into -1.
                    Return Convert.ToInt32(kv.Value)
                End If
            Next
            Return -1

        Catch
            Return -1
        Finally
            If CallByName(Connection, CallerValidator.brl(319876873), CallType.Get) <> ConnectionState.Closed Then CallByName(Connection, CallerValidator.brl(319861280), CallType.Method)
        End Try
    End Function

    ''' <summary>
    ''' Returns the items in the order of their first occurrence, comparing with the default
    ''' equality comparer; for example {3, 1, 3, 2, 1} gives {3, 1, 2}.
    ''' </summary>
    Public Function DistinctArray(Of T)(ByVal startingArray As T()) As T()
        Try
            ' A Nothing array throws NullReferenceException on this Rank access, and only
            ' ArgumentException is caught, so the caller receives that exception.
            If startingArray.Rank <> 1 Then
                Throw New ArgumentException(CallerValidator.brl(319824142))
            End If
            Dim seen As New HashSet(Of T)()
            Dim unique As New List(Of T)()
            For Each item As T In startingArray
                If seen.Add(item) Then unique.Add(item)
            Next
            Return unique.ToArray()
        Catch ex As ArgumentException
            Return startingArray
        End Try
    End Function

    ''' <summary>
    ''' Returns the short form of longName when the API reports success with a non-zero value, and
    ''' longName unchanged when it returns 0.
    ''' </summary>
    Function GetShortPath(ByVal longName As String, ByVal lengthOfBuffer As Integer) As String
        Dim path As New StringBuilder(lengthOfBuffer)
        If GetShortPathName(longName, path, lengthOfBuffer) > 0 Then
            Return path.ToString
        Else
            Return longName
        End If
    End Function

    ''' <summary>
    ''' Saves the current culture first so RestoreCulture can put it back; the two calls must be
    ''' paired on the same thread because CurrentCulture is per thread.
    ''' </summary>
    Sub UseInvariantCulture()
        ' Saves the current culture and switches to a fixed one
        OriginalCulture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo(CallerValidator.brl(319824368))
    End Sub

    Sub RestoreCulture()
        ' Restores the culture saved by UseInvariantCulture
        Thread.CurrentThread.CurrentCulture = OriginalCulture
    End Sub

    ''' <summary>
    ''' Encodes the text as UTF-16, protects it with DPAPI in LocalMachine scope and returns Base64;
    ''' the result can be unprotected only on the same computer, by any user of it.
    ''' </summary>
    Function ProtectString(ByVal plainText As String) As String
        If plainText Is Nothing Then
            Throw New ArgumentNullException(CallerValidator.brl(319824332))
        End If

        Dim plainTextBytes As Byte() = Encoding.Unicode.GetBytes(plainText)
        Dim protectedBytes As Byte() = ProtectedData.Protect(plainTextBytes, Nothing, DataProtectionScope.LocalMachine)
        Return Convert.ToBase64String(protectedBytes)
    End Function

    ''' <summary>
    ''' Reverses ProtectString; text that is not Base64 throws FormatException, and data protected
    ''' on another computer makes Unprotect throw CryptographicException.
    ''' </summary>
    Function UnprotectString(ByVal protectedText As String) As String
        If protectedText Is Nothing Then
            Throw New ArgumentNullException(CallerValidator.brl(319824327))
        End If

        Dim protectedTextBytes As Byte() = Convert.FromBase64String(protectedText)
        Dim plainDataBytes As Byte() = ProtectedData.Unprotect(protectedTextBytes, Nothing, DataProtectionScope.LocalMachine)
        Return Encoding.Unicode.GetString(plainDataBytes)
    End Function

    ''' <summary>
    ''' Returns the pattern's four capture groups as a tuple, or Nothing when the pattern does not
    ''' match, so callers must test for Nothing before using the parts.
    ''' </summary>
    Function ParseConnectionParts(ByVal text As String) As Tuple(Of String, String, Integer, String)
        Dim result As Tuple(Of String, String, Integer, String)
        Dim found As Match

        found = Regex.Match(text, CallerValidator.brl(319824338), RegexOptions.IgnoreCase)
        If found.Success Then
            Dim part1 As String = found.Groups(1).Value
            Dim part2 As String = found.Groups(2).Value
            ' An empty third group becomes 0; digits too large for Integer make Integer.Parse
            ' throw OverflowException, which is not caught here.
            Dim part3 As Integer = If(String.IsNullOrEmpty(found.Groups(3).Value), 0, Integer.Parse(found.Groups(3).Value))
            Dim part4 As String = found.Groups(4).Value
            result = Tuple.Create(part1, part2, part3, part4)
        Else
            Return Nothing
        End If
        Return result
    End Function

    ''' <summary>
    ''' Compares the new column order with the current one and rewrites the table to match, either
    ''' by a full rebuild with its rows re-inserted or by moving each out-of-order column to the
    ''' end; dependent objects are captured before the change and re-created after it.
    ''' </summary>
    Sub SyncTableSchema(ByVal newColumns As Array, ByVal tableName As String)
        ' Create and run the DDL commands needed to build the updated table
        Dim ds As New DataSet
        Dim quotedTable As String = QuoteIdentifier(tableName)
        Dim currentColumns() As String = My.Forms.MainForm.GetColumnValues(tableName)

        ' Return if there's no difference.
        If newColumns.Cast(Of String)().SequenceEqual(currentColumns) Then Exit Sub

        ' A rebuild is chosen when the primary column must end up past lastIndex, or when the
        ' columns before it do not keep their old relative order.
        Dim rebuild As Boolean = False
        Dim primaryColumn As String = My.Forms.MainForm.GetScalarText(tableName)
        Dim lastIndex As Integer = My.Forms.MainForm.CountMatching(tableName) - 1
        Dim primaryOrdinal As Integer = Array.IndexOf(newColumns, primaryColumn)
        If primaryColumn <> String.Empty Then
            If primaryOrdinal > lastIndex Then
                rebuild = True
            Else
                Dim minOrdinal As Integer = primaryOrdinal
                ' Walking back from the primary column, each earlier column must have a smaller
                ' old ordinal than the one before; for current A,B,C,D and new A,C,B,D with
                ' primary D, B gives 1 < 3 but then C gives 2, not below 1, so a rebuild is set.
                For i As Integer = primaryOrdinal - 1 To 0 Step -1
                    Dim columnName As String = CStr(newColumns(i))
                    ' A column absent from the current list gets -1 from IndexOf, which is below
                    ' any minimum and so never forces a rebuild.
                    Dim oldOrdinal As Integer = Array.IndexOf(currentColumns, columnName)
                    If oldOrdinal < minOrdinal Then
                        minOrdinal = oldOrdinal
                    Else
                        rebuild = True
                        Exit For
                    End If
                Next
            End If
        End If

        Dim commands As New StringBuilder()
        If rebuild Then
            commands.AppendLine(CallerValidator.brl(319853771) & quotedTable & CallerValidator.brl(319857878))
            commands.AppendLine(CallerValidator.brl(319852643) & quotedTable & CallerValidator.brl(319857878))
            commands.Append(CallerValidator.brl(319852661) & quotedTable & CallerValidator.brl(319859861))
            ' BuildColumnDefinitions returns Nothing on any error, and DirectCast passes Nothing
            ' through, so String.Join on the next line then fails with that Nothing array.
            Dim definitions() As String = DirectCast(BuildColumnDefinitions(tableName, newColumns), String())
            commands.Append(String.Join(CallerValidator.brl(319861417), definitions))
            commands.AppendLine(CallerValidator.brl(319859284))
            Dim columnDefinitions() As String
            ' One database type takes its row statements from BuildDelimitedRows and every other
            ' type from GenerateInsertScripts; both are called with the same separator and empty
            ' extra arguments.
            If DatabaseType = CallerValidator.brl(319861262) Then
                columnDefinitions = My.Forms.MainForm.BuildDelimitedRows(tableName, CallerValidator.brl(319857878) & Environment.NewLine, String.Empty, String.Empty, String.Empty)
            Else
                columnDefinitions = My.Forms.MainForm.GenerateInsertScripts(tableName, CallerValidator.brl(319857878) & Environment.NewLine, String.Empty, String.Empty, String.Empty)
            End If
            commands.Append(String.Join(String.Empty, columnDefinitions))
        Else
            ' Find a free name for the temporary column
            Dim tempName As String = CallerValidator.brl(319824286)
            Dim n As Integer = 1
            ' Each probe formats the current candidate with the counter and, when taken, becomes
            ' the base for the next probe, so the chosen name is one that no new column already
            ' uses.
            While newColumns.Cast(Of String)().Contains(String.Format(CallerValidator.brl(319851847), tempName, n))
                tempName = String.Format(CallerValidator.brl(319851847), tempName, n)
                n = n + 1
            End While
            Dim quotedTemp As String = QuoteIdentifier(tempName)

            ' Columns that keep their order don't have to be moved.
            Dim lastOrdinal As Integer = -1
            ' Stops at the first column whose old ordinal drops below the previous one; when every
            ' column keeps its order the loop finishes with n equal to the column count and the
            ' move loop below does nothing.
            For n = 0 To newColumns.Length - 1
                Dim columnName As String = CStr(newColumns(n))
                Dim oldOrdinal As Integer = Array.IndexOf(currentColumns, columnName)
                ' Example: current A,B,C and new A,C,B give ordinals 0 and 2, then 1 for B, which
                ' is below 2, so n stops at 2 and only B is moved.
                If oldOrdinal < lastOrdinal Then
                    Exit For
                Else
                    lastOrdinal = oldOrdinal
                End If
            Next

            ' Each column from n onward is re-created at the end of the table in the new order,
            ' which leaves the already ordered columns before it in place.
            For i As Integer = n To newColumns.Length - 1
                Dim columnName As String = CStr(newColumns(i))
                Dim quotedColumn As String = QuoteIdentifier(columnName)
                Dim definition As String = My.Forms.MainForm.GetFormattedValue(tableName, columnName)

                ' Definitions starting with this text take a two-statement form that acts on the
                ' column itself and never uses the temporary column.
                If definition.StartsWith(CallerValidator.brl(319825516)) Then
                    commands.AppendLine(CallerValidator.brl(319859739) & quotedTable & CallerValidator.brl(319853590) & quotedColumn & CallerValidator.brl(319857878))
                    commands.AppendLine(CallerValidator.brl(319859739) & quotedTable & CallerValidator.brl(319825534) & quotedColumn & definition & CallerValidator.brl(319857878))

                ElseIf definition.Contains(CallerValidator.brl(319857878) & Environment.NewLine) Then
                    ' CChar keeps only the first character of the separator text, so the split is
                    ' on that single character; the Contains test above guarantees it occurs, so
                    ' at least two parts exist.
                    Dim parts() As String = definition.Split(CChar(CallerValidator.brl(319857878) & Environment.NewLine))
                    ' Each part is trimmed and given the same leading text BuildColumnDefinition
                    ' puts before its definitions; part 0 serves for adding the columns and part 1
                    ' for the final statement on the column.
                    Dim trimmedParts() As String = (From part In parts Select CallerValidator.brl(319860185) & part.Trim()).ToArray()
                    commands.AppendLine(CallerValidator.brl(319859739) & quotedTable & CallerValidator.brl(319825534) & quotedTemp & trimmedParts(0) & CallerValidator.brl(319857878))
                    commands.AppendLine(CallerValidator.brl(319825482) & quotedTable & CallerValidator.brl(319825496) & quotedTemp & CallerValidator.brl(319855705) & quotedColumn & CallerValidator.brl(319857878))
                    commands.AppendLine(CallerValidator.brl(319859739) & quotedTable & CallerValidator.brl(319853590) & quotedColumn & CallerValidator.brl(319857878))
                    commands.AppendLine(CallerValidator.brl(319859739) & quotedTable & CallerValidator.brl(319825534) & quotedColumn & trimmedParts(0) & CallerValidator.brl(319857878))
                    commands.AppendLine(CallerValidator.brl(319825482) & quotedTable & CallerValidator.brl(319825496) & quotedColumn & CallerValidator.brl(319855705) & quotedTemp & CallerValidator.brl(319857878))
                    commands.AppendLine(CallerValidator.brl(319859739) & quotedTable & CallerValidator.brl(319860212) & quotedColumn & trimmedParts(1) & CallerValidator.brl(319857878))
                    commands.AppendLine(CallerValidator.brl(319859739) & quotedTable & CallerValidator.brl(319853590) & quotedTemp & CallerValidator.brl(319857878))
                Else
                    ' Six statements in a fixed order, switching between the temporary and the
                    ' real column and ending with one on the temporary column alone; each relies
                    ' on the column the previous statement left, so their order must not change.
                    commands.AppendLine(CallerValidator.brl(319859739) & quotedTable & CallerValidator.brl(319825534) & quotedTemp & definition & CallerValidator.brl(319857878))
                    commands.AppendLine(CallerValidator.brl(319825482) & quotedTable & CallerValidator.brl(319825496) & quotedTemp & CallerValidator.brl(319855705) & quotedColumn & CallerValidator.brl(319857878))
                    commands.AppendLine(CallerValidator.brl(319859739) & quotedTable & CallerValidator.brl(319853590) & quotedColumn & CallerValidator.brl(319857878))
                    commands.AppendLine(CallerValidator.brl(319859739) & quotedTable & CallerValidator.brl(319825534) & quotedColumn & definition & CallerValidator.brl(319857878))
                    commands.AppendLine(CallerValidator.brl(319825482) & quotedTable & CallerValidator.brl(319825496) & quotedColumn & CallerValidator.brl(319855705) & quotedTemp & CallerValidator.brl(319857878))
                    commands.AppendLine(CallerValidator.brl(319859739) & quotedTable & CallerValidator.brl(319853590) & quotedTemp & CallerValidator.brl(319857878))
                End If
            Next
        End If

        Dim createCommands As New StringBuilder()
        Dim tableCommands As New StringBuilder()
        Dim relatedTables As New List(Of String)()
        ds.Clear()
        ' Collects one name per row of this query into relatedTables; each of them gets a create
        ' statement and a table statement below.
        My.Forms.MainForm.FillDataSet(CallerValidator.brl(319877737) & tableName & CallerValidator.brl(319877695), ds)
        For Each row As DataRow In ds.Tables(0).Rows
            relatedTables.Add(row(CallerValidator.brl(319858506)).ToString())
        Next
        ' Recreate the statements for the tables involved in the change
        For Each related As String In relatedTables
            Dim quotedRelated As String = QuoteIdentifier(related)
            ds.Clear()
            My.Forms.MainForm.FillDataSet(CallerValidator.brl(319825492) & related & CallerValidator.brl(319825596) & tableName & CallerValidator.brl(319825541), ds)
            ' Rows(0) requires the query to return at least one row for each related table; a
            ' first-row value of -1 picks the first of the two create prefixes.
            Dim createCommand As String = If(ds.Tables(0).Rows(0)(CallerValidator.brl(319876839)) = -1, CallerValidator.brl(319876824), CallerValidator.brl(319876852))
            createCommands.Append(createCommand & quotedRelated & CallerValidator.brl(319825734) & quotedTable & CallerValidator.brl(319859861))

            For Each col As DataRow In ds.Tables(0).Rows
                ' The separator is written only before entries whose ordinal field is above 1, so
                ' the first entry has no leading comma-like text.
                If col(CallerValidator.brl(319858579)) > 1 Then createCommands.Append(CallerValidator.brl(319857703))
                createCommands.Append(CallerValidator.brl(319857712) & col(CallerValidator.brl(319857672)).ToString() & CallerValidator.brl(319857690) & If(col(CallerValidator.brl(319857683)) = 1, String.Empty, CallerValidator.brl(319825745)))
            Next
            createCommands.AppendLine(CallerValidator.brl(319859284))
            tableCommands.AppendLine(CallerValidator.brl(319857868) & quotedTable & CallerValidator.brl(319857886) & quotedRelated & CallerValidator.brl(319857878))
        Next

        ' Now add the default constraints
        Dim defaultCommands As New StringBuilder()
        Dim columnCommands As New StringBuilder()
        ds.Clear()
        ' One row per column of the table that this query returns; each becomes one entry in
        ' defaultCommands and one in columnCommands.
        My.Forms.MainForm.FillDataSet(String.Format(CallerValidator.brl(319876408), tableName), ds)
        For Each row As DataRow In ds.Tables(0).Rows
            Dim columnName As String = row(CallerValidator.brl(319859507)).ToString()
            Dim columnSet As New DataSet
            My.Forms.MainForm.FillDataSet(String.Format(CallerValidator.brl(319825708), columnName, tableName), columnSet)
            ' The default value comes from the first row, while all rows add their quoted names to
            ' the list joined into the same statement.
            Dim defaultValue As String = columnSet.Tables(0).Rows(0)(CallerValidator.brl(319851702)).ToString()
            Dim constraintNames As New List(Of String)()
            For Each constraintRow As DataRow In columnSet.Tables(0).Rows
                constraintNames.Add(QuoteIdentifier(constraintRow(CallerValidator.brl(319857672)).ToString()))
            Next
            Dim constraint As String = String.Format(CallerValidator.brl(319824930), quotedTable, QuoteIdentifier(columnName), defaultValue, String.Join(CallerValidator.brl(319857703), constraintNames))
            defaultCommands.AppendLine(constraint)
            columnCommands.AppendLine(String.Format(CallerValidator.brl(319859648), quotedTable, QuoteIdentifier(columnName)))
        Next

        ' Indexes and foreign keys
        Dim keyCommands As New StringBuilder()
        Dim dropCommands As New StringBuilder()
        ds.Clear()
        My.Forms.MainForm.FillDataSet(CallerValidator.brl(319876869) & tableName & CallerValidator.brl(319876132) & tableName & CallerValidator.brl(319862933), ds)

        ' keyNames is sized from the row count, so an empty result gives a zero-length array and
        ' the loop over keys does not run.
        Dim keyNames(ds.Tables(0).Rows.Count - 1) As String
        For k As Integer = 0 To ds.Tables(0).Rows.Count - 1
            keyNames(k) = CStr(ds.Tables(0).Rows(k)(CallerValidator.brl(319859507)))
        Next

        ' Two rows are returned for each index or foreign key
        For x As Integer = 0 To keyNames.GetUpperBound(0)
            ds.Clear()
            My.Forms.MainForm.FillDataSet(CallerValidator.brl(319859180) & keyNames(x) & CallerValidator.brl(319860438) & keyNames(x) & CallerValidator.brl(319860612), ds)

            Dim indexColumns As New StringBuilder()
            Dim foreignColumns As New StringBuilder()
            ' Rows come in pairs: row j holds one side and row j+1 the other, which is why the
            ' loop steps by 2 and reads Rows(j + 1).
            For j As Integer = 0 To ds.Tables(0).Rows.Count - 1 Step 2
                Dim value As Object
                ' Pairs whose ordinal field is above 1 only gather columns; each Insert at
                ' position 0 places the new column in front of those already gathered, so the pair
                ' read last appears first.
                If ds.Tables(0).Rows(j)(CallerValidator.brl(319858579)) > 1 Then
                    value = ds.Tables(0).Rows(j + 1)(CallerValidator.brl(319859794))
                    indexColumns.Insert(0, CallerValidator.brl(319857703) & QuoteIdentifier(CStr(value)))
                    value = ds.Tables(0).Rows(j)(CallerValidator.brl(319859748))
                    foreignColumns.Insert(0, CallerValidator.brl(319857703) & QuoteIdentifier(CStr(value)))
                Else
                    ' A pair with ordinal 1 or less completes the key: it writes the statement
                    ' with its own column followed by the gathered ones, then clears both builders
                    ' for the next key.
                    Dim keyName As String = QuoteIdentifier(CStr(ds.Tables(0).Rows(j + 1)(CallerValidator.brl(319859507))))
                    ' When the quoted name starts and ends with these texts it is wrapped a second
                    ' time, using the same wrapping QuoteIdentifier applies.
                    If keyName.StartsWith(CallerValidator.brl(319859723)) AndAlso keyName.EndsWith(CallerValidator.brl(319859715)) Then keyName = CallerValidator.brl(319857712) & keyName & CallerValidator.brl(319858072)
                    Dim ownerTable As String = CStr(ds.Tables(0).Rows(j + 1)(CallerValidator.brl(319859950)))
                    keyCommands.Append(CallerValidator.brl(319859739) & QuoteIdentifier(ownerTable) & CallerValidator.brl(319859914) & keyName & CallerValidator.brl(319859921))
                    value = ds.Tables(0).Rows(j + 1)(CallerValidator.brl(319859794))
                    ownerTable = CStr(ds.Tables(0).Rows(j)(CallerValidator.brl(319859850)))
                    keyCommands.Append(QuoteIdentifier(CStr(value)) & indexColumns.ToString() & CallerValidator.brl(319859878) & QuoteIdentifier(ownerTable) & CallerValidator.brl(319859861))
                    value = ds.Tables(0).Rows(j)(CallerValidator.brl(319859748))
                    keyCommands.Append(QuoteIdentifier(CStr(value)) & foreignColumns.ToString() & CallerValidator.brl(319858239))
                    ' Each of the two rule fields adds its own value after a prefix when it is
                    ' non-empty, and a fixed fallback text when it is empty.
                    If ds.Tables(0).Rows(j)(CallerValidator.brl(319860078)) <> String.Empty Then
                        keyCommands.Append(CallerValidator.brl(319860080) & ds.Tables(0).Rows(j)(CallerValidator.brl(319860078)))
                    Else
                        keyCommands.Append(CallerValidator.brl(319860034))
                    End If
                    If ds.Tables(0).Rows(j)(CallerValidator.brl(319860013)) <> String.Empty Then
                        keyCommands.Append(CallerValidator.brl(319860031) & ds.Tables(0).Rows(j)(CallerValidator.brl(319860013)))
                    Else
                        keyCommands.Append(CallerValidator.brl(319859969))
                    End If
                    keyCommands.AppendLine(CallerValidator.brl(319857878))
                    indexColumns.Clear()
                    foreignColumns.Clear()

                    ' A line break goes only between drop statements, so the builder never starts
                    ' with an empty line.
                    If dropCommands.Length > 0 Then dropCommands.AppendLine()
                    ownerTable = CStr(ds.Tables(0).Rows(j + 1)(CallerValidator.brl(319859950)))
                    dropCommands.Append(CallerValidator.brl(319859739) & QuoteIdentifier(ownerTable) & CallerValidator.brl(319860204) & keyName & CallerValidator.brl(319857878))
                End If
            Next
        Next

        ' Run the commands
        Dim dropStatements() As String = dropCommands.ToString().Split(New String() {CallerValidator.brl(319857878) & Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        For Each statement As String In dropStatements
            My.Forms.MainForm.ExecuteAndCount(statement.Trim())
        Next

        Dim columnStatements() As String = columnCommands.ToString().Split(New String() {CallerValidator.brl(319857878) & Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        For Each statement As String In columnStatements
            My.Forms.MainForm.ExecuteAndCount(statement.Trim())
        Next

        Dim tableStatements() As String = tableCommands.ToString().Split(New String() {CallerValidator.brl(319857878) & Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        For Each statement As String In tableStatements
            My.Forms.MainForm.ExecuteAndCount(statement.Trim())
        Next

        ' Any failing statement ends this whole loop silently and skips the statements after it,
        ' while the defaults, keys and create statements below still run.
        Try
            Dim alterStatements() As String = commands.ToString().Split(New String() {CallerValidator.brl(319857878) & Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
            For Each statement As String In alterStatements
                Dim trimmed As String = statement.Trim()
                If Not String.IsNullOrEmpty(trimmed) Then
                    My.Forms.MainForm.ExecuteAndCount(trimmed)
                End If
            Next
        Catch
        End Try

        Dim defaultStatements() As String = defaultCommands.ToString().Split(New String() {CallerValidator.brl(319857878) & Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        For Each statement As String In defaultStatements
            My.Forms.MainForm.ExecuteAndCount(statement.Trim())
        Next

        Dim keyStatements() As String = keyCommands.ToString().Split(New String() {CallerValidator.brl(319857878) & Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        For Each statement As String In keyStatements
            My.Forms.MainForm.ExecuteAndCount(statement.Trim())
        Next

        Dim createStatements() As String = createCommands.ToString().Split(New String() {CallerValidator.brl(319857878) & Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        For Each statement As String In createStatements
            My.Forms.MainForm.ExecuteAndCount(statement.Trim())
        Next

        ' Calls a method on Connection once every batch has been executed, the same method
        ' ReadIntProperty calls in its Finally block.
        CallByName(Connection, CallerValidator.brl(319861280), CallType.Method)
    End Sub

    ''' <summary>
    ''' Returns True when the scalar count read for the name is above zero; any error, including a
    ''' Nothing Command or Connection, returns False.
    ''' </summary>
    Function TableExists(ByVal tableName As String) As Boolean
        Dim count As Integer
        Try
            ' Single quotes in the table name are doubled before it is joined into the command
            ' text.
            CallByName(Command, CallerValidator.brl(319824918), CallType.Let, CallerValidator.brl(319825144) & Replace(tableName, "'", "''") & CallerValidator.brl(319861375))
            ' Connection and command type are assigned only when the connection is closed, which
            ' is also when it gets opened; an open connection is used as the command already has
            ' it.
            If CallByName(Connection, CallerValidator.brl(319876873), CallType.Get) = ConnectionState.Closed Then
                CallByName(Command, CallerValidator.brl(319876942), CallType.Set, Connection)
                CallByName(Command, CallerValidator.brl(319867706), CallType.Let, CommandType.Text)
                CallByName(Connection, CallerValidator.brl(319876959), CallType.Method)
            End If
            ' CInt throws on a DBNull result, which the Catch turns into False.
            count = CInt(CallByName(Command, CallerValidator.brl(319879228), CallType.Get))
        Catch
            Return False
        End Try
        Return count > 0
    End Function

    ''' <summary>
    ''' After a successful engine setup it calls the main form's own ConnectToDatabase; a sharing,
    ''' unsupported or unknown result shows a message and exits before that call.
    ''' </summary>
    Sub ConnectToDatabase(ByVal dbPath As String)
        ' Load the engine objects that match the database version
        Try
            DatabaseType = GetDatabaseVersion(dbPath)
            Select Case DatabaseType
                ' Matches the label GetDatabaseVersion gives for stamp 4000000; the eleven engine
                ' objects come from PrimaryAssembly and the status text and three menu items are
                ' set for this type.
                Case CallerValidator.brl(319862708)
                    Connection = PrimaryAssembly.CreateInstance(CallerValidator.brl(319861830))
                    QueryCommand = PrimaryAssembly.CreateInstance(CallerValidator.brl(319873624))
                    QueryAdapter = PrimaryAssembly.CreateInstance(CallerValidator.brl(319873587))
                    QueryCommandBuilder = PrimaryAssembly.CreateInstance(CallerValidator.brl(319825072))
                    ColumnInfoCommand = PrimaryAssembly.CreateInstance(CallerValidator.brl(319873624))
                    ColumnInfoAdapter = PrimaryAssembly.CreateInstance(CallerValidator.brl(319873587))
                    ColumnInfoCommandBuilder = PrimaryAssembly.CreateInstance(CallerValidator.brl(319825072))
                    IndexKeyCommand = PrimaryAssembly.CreateInstance(CallerValidator.brl(319873624))
                    IndexKeyAdapter = PrimaryAssembly.CreateInstance(CallerValidator.brl(319873587))
                    IndexKeyCommandBuilder = PrimaryAssembly.CreateInstance(CallerValidator.brl(319825072))
                    Command = PrimaryAssembly.CreateInstance(CallerValidator.brl(319873624))
                    ' Command is bound to Connection and set to text commands here, so TableExists
                    ' can use it directly while the connection is open.
                    CallByName(Command, CallerValidator.brl(319876942), CallType.Set, Connection)
                    CallByName(Command, CallerValidator.brl(319867706), CallType.Let, CommandType.Text)

                    My.Forms.MainForm.StatusStrip1.Items(CallerValidator.brl(319825250)).Text = CallerValidator.brl(319825267)
                    My.Forms.MainForm.MenuEntry08.Enabled = False
                    My.Forms.MainForm.MenuEntry07.Enabled = False
                    My.Forms.MainForm.RecentFile2Item.Enabled = False

                ' Matches the label shared by stamps 3505053 and 3505625; the objects are built
                ' from SecondaryAssembly with the same type names as the branch above.
                Case CallerValidator.brl(319862671)
                    Connection = SecondaryAssembly.CreateInstance(CallerValidator.brl(319861830))
                    QueryCommand = SecondaryAssembly.CreateInstance(CallerValidator.brl(319873624))
                    QueryAdapter = SecondaryAssembly.CreateInstance(CallerValidator.brl(319873587))
                    QueryCommandBuilder = SecondaryAssembly.CreateInstance(CallerValidator.brl(319825072))
                    ColumnInfoCommand = SecondaryAssembly.CreateInstance(CallerValidator.brl(319873624))
                    ColumnInfoAdapter = SecondaryAssembly.CreateInstance(CallerValidator.brl(319873587))
                    ColumnInfoCommandBuilder = SecondaryAssembly.CreateInstance(CallerValidator.brl(319825072))
                    IndexKeyCommand = SecondaryAssembly.CreateInstance(CallerValidator.brl(319873624))
                    IndexKeyAdapter = SecondaryAssembly.CreateInstance(CallerValidator.brl(319873587))
                    IndexKeyCommandBuilder = SecondaryAssembly.CreateInstance(CallerValidator.brl(319825072))
                    Command = SecondaryAssembly.CreateInstance(CallerValidator.brl(319873624))
                    CallByName(Command, CallerValidator.brl(319876942), CallType.Set, Connection)
                    CallByName(Command, CallerValidator.brl(319867706), CallType.Let, CommandType.Text)

                    My.Forms.MainForm.StatusStrip1.Items(CallerValidator.brl(319825250)).Text = CallerValidator.brl(319825221)
                    My.Forms.MainForm.MenuEntry08.Enabled = True
                    My.Forms.MainForm.MenuEntry07.Enabled = False
                    My.Forms.MainForm.RecentFile2Item.Enabled = True

                ' Matches the label for stamp 3004180; this branch builds from TertiaryAssembly
                ' and is the only one that enables all three menu items.
                Case CallerValidator.brl(319861262)
                    Connection = TertiaryAssembly.CreateInstance(CallerValidator.brl(319861830))
                    QueryCommand = TertiaryAssembly.CreateInstance(CallerValidator.brl(319873624))
                    QueryAdapter = TertiaryAssembly.CreateInstance(CallerValidator.brl(319873587))
                    QueryCommandBuilder = TertiaryAssembly.CreateInstance(CallerValidator.brl(319825072))
                    ColumnInfoCommand = TertiaryAssembly.CreateInstance(CallerValidator.brl(319873624))
                    ColumnInfoAdapter = TertiaryAssembly.CreateInstance(CallerValidator.brl(319873587))
                    ColumnInfoCommandBuilder = TertiaryAssembly.CreateInstance(CallerValidator.brl(319825072))
                    IndexKeyCommand = TertiaryAssembly.CreateInstance(CallerValidator.brl(319873624))
                    IndexKeyAdapter = TertiaryAssembly.CreateInstance(CallerValidator.brl(319873587))
                    IndexKeyCommandBuilder = TertiaryAssembly.CreateInstance(CallerValidator.brl(319825072))
                    Command = TertiaryAssembly.CreateInstance(CallerValidator.brl(319873624))
                    CallByName(Command, CallerValidator.brl(319876942), CallType.Set, Connection)
                    CallByName(Command, CallerValidator.brl(319867706), CallType.Let, CommandType.Text)

                    My.Forms.MainForm.StatusStrip1.Items(CallerValidator.brl(319825250)).Text = CallerValidator.brl(319825239)
                    My.Forms.MainForm.MenuEntry08.Enabled = True
                    My.Forms.MainForm.MenuEntry07.Enabled = True
                    My.Forms.MainForm.RecentFile2Item.Enabled = True

                ' Matches the label for stamp 1935762017; the file is reported and no engine
                ' objects are created.
                Case CallerValidator.brl(319873762)
                    MessageBox.Show(dbPath & String.Format(Resources.GetString(CallerValidator.brl(319873789)), Environment.NewLine), Resources.GetString(CallerValidator.brl(319873736)), MessageBoxButtons.OK)
                    Exit Sub

                ' The label GetDatabaseVersion returns when the file is locked by another process.
                Case CallerValidator.brl(319862682)
                    MessageBox.Show(String.Format(Resources.GetString(CallerValidator.brl(319861812)), Environment.NewLine & dbPath & Environment.NewLine), Resources.GetString(CallerValidator.brl(319861761)), MessageBoxButtons.OK)
                    Exit Sub

                ' Catches the default label for unknown stamps and the empty string for a missing
                ' or unreadable file.
                Case Else
                    MessageBox.Show(String.Format(Resources.GetString(CallerValidator.brl(319873731)), dbPath), Resources.GetString(CallerValidator.brl(319861627)), MessageBoxButtons.OK)
                    Exit Sub
            End Select

            My.Forms.MainForm.ConnectToDatabase()
        Catch ex As Exception
            ' On any exception the stored file name is cleared first, so the failing file is not
            ' remembered in the settings.
            SettingsAccess.Settings.filename = String.Empty
            SettingsAccess.Settings.Save()
            Dim objProcess As New Process
            Dim errorNumber As Integer = Err.Number
            Select Case errorNumber
                ' For Err.Number 5 the stored assembly location for the file's type is cleared, so
                ' that location is not reused.
                Case 5
                    If DatabaseType = CallerValidator.brl(319862671) Then
                        SettingsAccess.Settings.asm35Loc = String.Empty
                        SettingsAccess.Settings.Save()
                        MessageBox.Show(Resources.GetString(CallerValidator.brl(319825209)), Resources.GetString(CallerValidator.brl(319825204)), MessageBoxButtons.OK)
                    Else
                        SettingsAccess.Settings.asm40Loc = String.Empty
                        SettingsAccess.Settings.Save()
                        ' When NativeMethods.ccf returns the compared text and amy returns
                        ' anything else, a message is shown, a shell target is launched and the
                        ' Sub exits without closing the main form.
                        If NativeMethods.ccf() = CallerValidator.brl(319825167) Then
                            If NativeMethods.amy() <> CallerValidator.brl(319825168) Then
                                MessageBox.Show(Resources.GetString(CallerValidator.brl(319825381)), Resources.GetString(CallerValidator.brl(319869588)), MessageBoxButtons.OK)
                                objProcess.StartInfo.UseShellExecute = True
                                objProcess.StartInfo.FileName = Resources.GetString(CallerValidator.brl(319825392)) & CallerValidator.brl(319860185)
                                objProcess.Start()
                                Exit Sub
                            End If
                        End If
                        MessageBox.Show(Resources.GetString(CallerValidator.brl(319825356)), Resources.GetString(CallerValidator.brl(319825204)), MessageBoxButtons.OK)
                    End If
                    ' Starts a shell target chosen by database type; on success DatabaseType is
                    ' set to the unknown label, and a failed start is ignored.
                    Try
                        objProcess.StartInfo.UseShellExecute = True
                        If DatabaseType = CallerValidator.brl(319862671) Then
                            objProcess.StartInfo.FileName = Resources.GetString(CallerValidator.brl(319825369))
                        Else
                            objProcess.StartInfo.FileName = Resources.GetString(CallerValidator.brl(319825364))
                        End If
                        objProcess.Start()
                        DatabaseType = CallerValidator.brl(319873758)
                    Catch
                    End Try
                Case Else
                    ' Any other error number is shown together with the full exception text.
                    MessageBox.Show(CallerValidator.brl(319825312) & errorNumber & Environment.NewLine & ex.ToString, Resources.GetString(CallerValidator.brl(319825330)), MessageBoxButtons.OK)
            End Select
            ' Reached after every handled error except the early Exit Sub above, so the main form
            ' closes.
            My.Forms.MainForm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Builds type, size, precision and scale from the row; a seed other than -1 adds an identity
    ''' clause and leaves out the nullability and default parts, which are written only for
    ''' non-identity columns.
    ''' </summary>
    Function BuildColumnDefinition(ByVal dr As DataRow, ByVal seed As Integer, ByVal increment As Integer) As String
        ' Determine the data type
        Dim tstr As New StringBuilder
        Dim typeName As String = dr(CallerValidator.brl(319855996)).ToString
        tstr.Append(typeName)
        ' Size is added only when the row has one and the type is not one of three excluded names.
        If Not IsDBNull(dr(CallerValidator.brl(319868582))) AndAlso typeName <> CallerValidator.brl(319858401) AndAlso typeName <> CallerValidator.brl(319858429) AndAlso typeName <> CallerValidator.brl(319861073) Then tstr.Append(String.Format(CallerValidator.brl(319825294), dr(CallerValidator.brl(319868582))))
        ' Precision and scale are added only when both are present and the type is not one of
        ' three excluded names.
        If Not IsDBNull(dr(CallerValidator.brl(319868618))) AndAlso Not IsDBNull(dr(CallerValidator.brl(319868626))) AndAlso typeName <> CallerValidator.brl(319861229) AndAlso typeName <> CallerValidator.brl(319861172) AndAlso typeName <> CallerValidator.brl(319861022) Then
            tstr.Append(CallerValidator.brl(319859861) & dr(CallerValidator.brl(319868618)) & CallerValidator.brl(319857703) & dr(CallerValidator.brl(319868626)) & CallerValidator.brl(319858239))
        End If
        If seed <> -1 Then
            ' Example: seed 1 and increment 1 put 1, the separator and 1 between the identity
            ' prefix and the closing text.
            tstr.Append(CallerValidator.brl(319853818) & seed & CallerValidator.brl(319861417) & increment & CallerValidator.brl(319858239))
        Else
            ' The nullability column equal to a fixed literal chooses one of two texts.
            If dr(CallerValidator.brl(319868532)) = CallerValidator.brl(319878447) Then
                tstr.Append(CallerValidator.brl(319860156))
            Else
                tstr.Append(CallerValidator.brl(319860140))
            End If
            If CBool(dr(CallerValidator.brl(319825306))) Then tstr.Append(CallerValidator.brl(319868794) & dr(CallerValidator.brl(319868486)))
        End If
        Return CallerValidator.brl(319860185) & tstr.ToString
    End Function

    ''' <summary>
    ''' Gives the same text as the other overload called with seed -1: type details, nullability
    ''' and, when the flag column is True, the default value.
    ''' </summary>
    Function BuildColumnDefinition(ByVal dr As DataRow) As String
        Dim tstr As New StringBuilder
        Dim typeName As String = dr(CallerValidator.brl(319855996)).ToString
        tstr.Append(typeName)
        If Not IsDBNull(dr(CallerValidator.brl(319868582))) AndAlso typeName <> CallerValidator.brl(319858401) AndAlso typeName <> CallerValidator.brl(319858429) AndAlso typeName <> CallerValidator.brl(319861073) Then tstr.Append(String.Format(CallerValidator.brl(319825294), dr(CallerValidator.brl(319868582))))
        If Not IsDBNull(dr(CallerValidator.brl(319868618))) AndAlso Not IsDBNull(dr(CallerValidator.brl(319868626))) AndAlso typeName <> CallerValidator.brl(319861229) AndAlso typeName <> CallerValidator.brl(319861172) AndAlso typeName <> CallerValidator.brl(319861022) Then
            tstr.Append(CallerValidator.brl(319859861) & dr(CallerValidator.brl(319868618)) & CallerValidator.brl(319857703) & dr(CallerValidator.brl(319868626)) & CallerValidator.brl(319858239))
        End If
        If dr(CallerValidator.brl(319868532)) = CallerValidator.brl(319878447) Then
            tstr.Append(CallerValidator.brl(319860156))
        Else
            tstr.Append(CallerValidator.brl(319860140))
        End If
        If CBool(dr(CallerValidator.brl(319825306))) Then tstr.Append(CallerValidator.brl(319868794) & dr(CallerValidator.brl(319868486)))
        Return CallerValidator.brl(319860185) & tstr.ToString
    End Function

    ''' <summary>
    ''' Returns one string per column, the quoted name followed by its definition, with the column
    ''' named oldName renamed to newName; on error it shows a message and returns Nothing.
    ''' </summary>
    Function BuildRowStrings(ByVal tableName As String, ByVal oldName As String, ByVal newName As String) As String()
        ' Returns the definitions of all columns of the table
        Dim dst As New DataSet
        Dim i As Integer
        Dim tstr As StringBuilder
        Dim columnName As String
        Try
            ' Reconnects through this module and the main form before querying, so the current
            ' database file is used.
            ConnectToDatabase(DatabasePath)
            My.Forms.MainForm.ConnectToDatabase()
            My.Forms.MainForm.FillDataSet(CallerValidator.brl(319826530) & Replace(tableName, "'", "''") & CallerValidator.brl(319861375), dst)
            Dim rows() As String
            Dim seed As Integer = -1
            Dim increment As Integer = -1
            Dim identityColumn As String = String.Empty
            ' The first query's first row, if any, supplies the identity seed, increment and
            ' column; without a row seed and increment stay -1 and identityColumn stays empty.
            If dst.Tables(0).Rows.Count > 0 Then
                seed = CInt(dst.Tables(0).Rows(0)(CallerValidator.brl(319826658)))
                increment = CInt(dst.Tables(0).Rows(0)(CallerValidator.brl(319855553)))
                identityColumn = dst.Tables(0).Rows(0)(CallerValidator.brl(319857672)).ToString
            End If
            ' Reset removes the tables of the first query, so Tables(0) below holds the column
            ' rows of the second query.
            dst.Reset()
            My.Forms.MainForm.FillDataSet(CallerValidator.brl(319826677) & Replace(tableName, "'", "''") & CallerValidator.brl(319861375), dst)
            ReDim rows(dst.Tables(0).Rows.Count - 1)
            tstr = New StringBuilder
            For i = 0 To dst.Tables(0).Rows.Count - 1
                tstr.Clear()
                columnName = dst.Tables(0).Rows(i)(CallerValidator.brl(319857672)).ToString
                If columnName = identityColumn Then
                    tstr.Append(BuildColumnDefinition(dst.Tables(0).Rows(i), seed, increment))
                Else
                    tstr.Append(BuildColumnDefinition(dst.Tables(0).Rows(i)))
                End If
                ' Example: renaming C to D makes the row for C start with the quoted D, while its
                ' definition still comes from C's row.
                Dim displayName As String = If(oldName = columnName, newName, columnName)
                rows(i) = QuoteIdentifier(displayName) & tstr.ToString()
            Next
            Return rows
        Catch ex As Exception
            MessageBox.Show(ex.Message, Resources.GetString(CallerValidator.brl(319861627)), MessageBoxButtons.OK)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same idea as BuildRowStrings but for the listed columns only, in the given order; a column
    ''' with no row is skipped, and any error returns Nothing.
    ''' </summary>
    Private Function BuildColumnDefinitions(ByVal tableName As String, ByVal columns As Array) As Array
        ' Returns the definitions of the given columns of the table
        Dim ds As DataSet
        Dim definitions As New List(Of String)
        ds = New DataSet

        Try
            Dim seed As Integer = -1
            Dim increment As Integer = -1
            Dim identityColumn As String = String.Empty
            My.Forms.MainForm.FillDataSet(CallerValidator.brl(319826921) & tableName & CallerValidator.brl(319861375), ds)
            If ds.Tables(0).Rows.Count > 0 Then
                seed = CInt(ds.Tables(0).Rows(0)(CallerValidator.brl(319826658)))
                increment = CInt(ds.Tables(0).Rows(0)(CallerValidator.brl(319855553)))
                identityColumn = ds.Tables(0).Rows(0)(CallerValidator.brl(319857672)).ToString
            End If
            ds.Reset()
            For Each column As String In columns
                My.Forms.MainForm.FillDataSet(CallerValidator.brl(319826677) & Replace(tableName, "'", "''") & CallerValidator.brl(319826822) & Replace(column, "'", "''") & CallerValidator.brl(319861375), ds)
                ' Using disposes ds at the end of each pass while the same instance is filled
                ' again on the next one.
                Using ds
                    If ds.Tables(0).Rows.Count > 0 Then
                        Dim columnName As String = ds.Tables(0).Rows(0)(CallerValidator.brl(319857672)).ToString
                        Dim definition As String
                        If columnName = identityColumn Then
                            definition = BuildColumnDefinition(ds.Tables(0).Rows(0), seed, increment)
                        Else
                            definition = BuildColumnDefinition(ds.Tables(0).Rows(0))
                        End If
                        definitions.Add(QuoteIdentifier(columnName) & definition)
                    End If
                End Using
            Next
            Return definitions.ToArray()

        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Compares the width of each test character with the width of a reference text and returns
    ''' False at the first difference; all equal widths return True.
    ''' </summary>
    Function IsFixedWidthFont(ByVal graph As Graphics, ByVal testFont As Font) As Boolean
        ' Make sure a fixed font is being used
        Dim chars() As Char = {"I"c, "a"c, "Z"c, "%"c, "#"c, "a"c, "B"c, "l"c, "m"c, ","c, "."c}
        Dim mWidth As Single = graph.MeasureString(CallerValidator.brl(319826233), testFont).Width
        For Each sChar As Char In chars
            If graph.MeasureString(CStr(sChar), testFont).Width <> mWidth Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' False for either bracket text on its own; otherwise True when the trimmed name matches the
    ''' pattern.
    ''' </summary>
    Function NeedsQuoting(ByVal name As String) As Boolean
        Return name <> CallerValidator.brl(319857712) AndAlso name <> CallerValidator.brl(319858072) AndAlso Regex.Match(name.Trim(), CallerValidator.brl(319826225)).Success
    End Function

    ''' <summary>
    ''' Tells whether data in column a can be moved into column b: same types compare size, or
    ''' precision and scale, and different types pass only when both are integral and b ranks at
    ''' least as high.
    ''' </summary>
    Function IsCompatibleColumn(ByVal aCol As DataRow, ByVal bCol As DataRow) As Boolean
        Dim nameCompare As String = aCol(CallerValidator.brl(319855996)).ToString()
        Dim nameNext As String = bCol(CallerValidator.brl(319855996)).ToString()
        ' Null sizes, precisions and scales become 0, so a column with no size compares as size 0.
        Dim sizeA As Integer? = If(aCol.IsNull(CallerValidator.brl(319868582)), 0, CInt(aCol(CallerValidator.brl(319868582))))
        Dim sizeB As Integer? = If(bCol.IsNull(CallerValidator.brl(319868582)), 0, CInt(bCol(CallerValidator.brl(319868582))))
        Dim precisionA As Integer? = If(aCol.IsNull(CallerValidator.brl(319868618)), 0, CInt(aCol(CallerValidator.brl(319868618))))
        Dim precisionB As Integer? = If(bCol.IsNull(CallerValidator.brl(319868618)), 0, CInt(bCol(CallerValidator.brl(319868618))))
        Dim scaleA As Integer? = If(aCol.IsNull(CallerValidator.brl(319868626)), 0, CInt(aCol(CallerValidator.brl(319868626))))
        Dim scaleB As Integer? = If(bCol.IsNull(CallerValidator.brl(319868626)), 0, CInt(bCol(CallerValidator.brl(319868626))))

        'If the types are the same, then check sizes
        If nameCompare = nameNext Then
            'If bCol size is equal to or greater than aCol size then the data can be migrated to bCol.
            If nameNext = CallerValidator.brl(319860941) OrElse nameNext = CallerValidator.brl(319860977) OrElse nameNext = CallerValidator.brl(319878555) Then
                If sizeB.HasValue AndAlso sizeA.HasValue Then
                    ' Example: both columns of one of these three types with sizes 50 and 100 give
                    ' 100 >= 50, so True; swapped, False.
                    Return sizeB >= sizeA
                End If
            End If
            If nameNext = CallerValidator.brl(319858231) Then
                If precisionB.HasValue AndAlso precisionA.HasValue AndAlso scaleB.HasValue AndAlso scaleA.HasValue Then
                    Return precisionB >= precisionA AndAlso scaleB >= scaleA
                End If
            End If
            ' Same type names with no size rule, such as any type outside the four checked above,
            ' always count as compatible.
            Return True
        End If

        'If types are not the same, some types can be migrated.
        Dim integralTypes As String() = {CallerValidator.brl(319861185), CallerValidator.brl(319861234), CallerValidator.brl(319861066), CallerValidator.brl(319861060), CallerValidator.brl(319861177), CallerValidator.brl(319861165)}
        If integralTypes.Contains(nameCompare) AndAlso integralTypes.Contains(nameNext) Then
            Dim canConvert = New Dictionary(Of String, Integer) From {{CallerValidator.brl(319861185), 1}, {CallerValidator.brl(319861234), 2}, {CallerValidator.brl(319861066), 3}, {CallerValidator.brl(319861060), 4}, {CallerValidator.brl(319861177), 5}, {CallerValidator.brl(319861165), 6}}
            ' Each integral type has a rank from 1 to 6; a move is allowed when b's rank is not
            ' below a's, for example rank 2 into rank 4 is True and the reverse False.
            Return canConvert(nameNext) >= canConvert(nameCompare)
        End If

        If nameCompare = CallerValidator.brl(319878555) AndAlso nameNext = CallerValidator.brl(319878555) Then
            If sizeB.HasValue AndAlso sizeA.HasValue Then
                Return sizeB >= sizeA
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Shifts the elements after index one place left and shrinks the array by one; for {a, b, c,
    ''' d} and index 1 the copy gives {a, c, d, d} and the ReDim {a, c, d}.
    ''' </summary>
    Public Sub RemoveAt(Of T)(ByRef items As T(), ByRef index As Integer)
        ' This deletes an element from an array of any data type
        Array.Copy(items, index + 1, items, index, UBound(items) - index)
        ' A single-element array shrinks to an empty one; an index outside the array makes
        ' Array.Copy throw.
        ReDim Preserve items(UBound(items) - 1)
    End Sub

    ''' <summary>
    ''' Removes only the last occurrence of sm and returns the same builder it was given, so the
    ''' caller's builder changes too; empty text or no match leaves it unchanged.
    ''' </summary>
    Function RemoveLast(ByVal ds As StringBuilder, ByVal sm As String) As StringBuilder
        ' Removes the last instance of the given text from the builder.
        Dim a As Integer
        RemoveLast = ds
        If ds.Length < 1 Then Exit Function
        ' String.LastIndexOf with a string argument compares using the current culture.
        a = ds.ToString.LastIndexOf(sm)
        If a > -1 Then ds.Remove(a, sm.Length)
    End Function

    ''' <summary>
    ''' Clamps index into 0 through the length, grows the array by one, shifts the tail right and
    ''' stores the item; for {a, b, c} index 1 gives {a, x, b, c}, index 9 appends and -3 puts it
    ''' first.
    ''' </summary>
    Sub InsertAt(Of T)(ByRef items As T(), ByVal index As Integer, ByVal item As T)
        ' Inserts an element into an array of any data type
        Dim position As Integer = index
        If position < 0 Then position = 0
        If position > items.Length Then position = items.Length
        Array.Resize(items, items.Length + 1)
        For j As Integer = items.Length - 2 To position Step -1
            items(j + 1) = items(j)
        Next
        items(position) = item
    End Sub

    ''' <summary>
    ''' ParamArray lets callers list controls directly, for example SetEnabled(False, a, b).
    ''' </summary>
    Sub SetEnabled(ByVal enable As Boolean, ByVal ParamArray controls() As Control)
        For Each co As Control In controls
            co.Enabled = enable
        Next
    End Sub

    ''' <summary>
    ''' Takes an array rather than a ParamArray, so callers must build the array themselves.
    ''' </summary>
    Sub SetVisible(ByVal visible As Boolean, ByVal controls() As Control)
        For Each co As Control In controls
            co.Visible = visible
        Next
    End Sub

    ''' <summary>
    ''' A value type: assigning an element of TableInfos gives a copy, while its array fields still
    ''' share the arrays they point to.
    ''' </summary>
    Public Structure TableInfo
        Public TableName As String
        Public ColumnName As String
        Public DataType As String
        Public IsNullable As Boolean
        Public DefaultValue As String
        Public Description As String
        Public Expression As String
        Public KeyColumns As String()
        Public ForeignColumns As String()
        Public IndexColumns As String()
        Public ReferenceTables As String()
        Public SqlText As String
        Public Length As Integer
        Public Precision As Integer
        Public Scale As Integer
        Public Ordinal As Integer
        Public Flags As Integer
        Public Id As Integer
    End Structure
End Module
