' Lets the user choose a locale identifier from a list of installed regions, saves it to the
' settings and can push it to the open database connection. Loading the form starts a background
' worker that builds the region list. When the worker finishes, the list goes into the combo box
' on the UI thread. Picking an entry updates the shared _LCID field, and the apply button persists
' that value and optionally runs it through an ADODB connection.
Imports System.ComponentModel

Public NotInheritable Class RegionSelectorForm
    ''' <summary>
    ''' Starts as the application's current locale, is replaced by each combo selection, and is the
    ''' value the apply button saves.
    ''' </summary>
    Dim _LCID As Integer = AppHelpers.LocaleIdentifier
    Private WithEvents bg As New BackgroundWorker
    ''' <summary>
    ''' Written only by the worker and read only in RunWorkerCompleted, so the UI never sees a
    ''' half-built list.
    ''' </summary>
    Private _cultures As New List(Of RegionItem)

    Private Sub RegionSelectorForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The list fills in asynchronously, so the combo text set below is only an initial display
        ' and not one of the list items.
        bg.RunWorkerAsync()
        LcidLabel.Text = "LCID: " & _LCID
        Dim di As New System.Globalization.RegionInfo(_LCID)
        LanguageCombo.Text = di.NativeName
    End Sub

    Private Sub bg_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bg.DoWork
        Dim regionName As String
        ' The flags are combined with Or, so the result holds cultures that are specific,
        ' installed Win32 cultures, or both.
        Dim specificCultures As List(Of System.Globalization.CultureInfo) = Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.SpecificCultures Or System.Globalization.CultureTypes.InstalledWin32Cultures).ToList()
        Dim regionNames As New List(Of String)
        Dim seenNames As New HashSet(Of String)
        ' Clearing first stops a second run of the worker from duplicating entries.
        _cultures.Clear()

        For Each culture As System.Globalization.CultureInfo In specificCultures
            ' RegionInfo throws for some cultures, and the empty Catch skips just that culture
            ' instead of ending the whole scan.
            Try
                regionName = New System.Globalization.RegionInfo(culture.LCID).NativeName
                ' HashSet.Add returns False for a name already seen, so when several cultures
                ' share one native region name only the first culture's LCID is listed.
                If seenNames.Add(regionName) Then
                    regionNames.Add(regionName)
                    _cultures.Add(New RegionItem(culture.LCID, regionName))
                End If
            Catch
            End Try
        Next
    End Sub

    Private Sub bg_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bg.RunWorkerCompleted
        ' Sorted orders entries by ToString, which is each item's DisplayName.
        LanguageCombo.Items.AddRange(_cultures.ToArray)
        LanguageCombo.Sorted = True
    End Sub

    Private Sub LanguageCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LanguageCombo.SelectedIndexChanged
        Dim CE As RegionItem = LanguageCombo.SelectedItem
        _LCID = CE.Lcid
        LcidLabel.Text = "LCID: " & _LCID
    End Sub

    Private Sub ApplyButton_Click(sender As Object, e As EventArgs) Handles ApplyButton.Click
        ' The setting is saved before the prompt, so it persists even when the user answers No.
        SettingsAccess.Settings.LCID = _LCID
        SettingsAccess.Settings.Save()
        If MessageBox.Show(AppHelpers.Resources.GetString("apLCIDRestartPrompt"), String.Empty, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim objConnection = Nothing
            Dim objCommand = Nothing
            ' The database type picks the assembly that creates the ADODB objects; an unmatched
            ' type leaves both as Nothing, and the late-bound access below then throws into the
            ' Catch.
            Select Case AppHelpers.DatabaseType
                Case "s2008"
                    objConnection = AppHelpers.PrimaryAssembly.CreateInstance("ADODB.Connection")
                    objCommand = AppHelpers.PrimaryAssembly.CreateInstance("ADODB.Command")
                Case "s2000"
                    objConnection = AppHelpers.SecondaryAssembly.CreateInstance("ADODB.Connection")
                    objCommand = AppHelpers.SecondaryAssembly.CreateInstance("ADODB.Command")
                Case "a2007"
                    objConnection = AppHelpers.TertiaryAssembly.CreateInstance("ADODB.Connection")
                    objCommand = AppHelpers.TertiaryAssembly.CreateInstance("ADODB.Command")
            End Select
            Try
                objConnection.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Persist Security Info=False;Data Source=" & AppHelpers.DatabasePath & ";Jet OLEDB:Database Password=" & AppHelpers.DatabasePassword & ";Locale Identifier=" & AppHelpers.LocaleIdentifier & ";Connect TimeOut=15"
                If objConnection.State = ConnectionState.Closed Then objConnection.Open()
                objCommand.ActiveConnection = objConnection
            Catch ex As Exception
                ' On failure, a connection that did open is closed, the error is shown, and Return
                ' keeps the form open.
                If objConnection IsNot Nothing AndAlso objConnection.State <> ConnectionState.Closed Then objConnection.Close()
                MessageBox.Show(ex.Message, AppHelpers.Resources.GetString("apError"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try
            Dim SQL As String = "Provider=Microsoft.ACE.OLEDB.12.0;Persist Security Info=False;Data Source=" & AppHelpers.DatabasePath & ";Jet OLEDB:Database Password=" & AppHelpers.DatabasePassword & ";Mode=Share Exclusive;Locale Identifier=" & AppHelpers.LocaleIdentifier & ";Connect TimeOut=15"
            objCommand.CommandText = SQL

            Try
                ' Both branches differ only in the password part of the string.
                If AppHelpers.DatabasePassword.Length = 0 Then
                    objConnection.Execute("Provider=Microsoft.ACE.OLEDB.12.0;Persist Security Info=False;Data Source=" & AppHelpers.DatabasePath & ";Jet OLEDB:Database Password=;Locale Identifier=" & _LCID & ";Connect TimeOut=15")
                Else
                    objConnection.Execute("Provider=Microsoft.ACE.OLEDB.12.0;Persist Security Info=False;Data Source=" & AppHelpers.DatabasePath & ";Jet OLEDB:Database Password=" & AppHelpers.DatabasePassword & ";Locale Identifier=" & _LCID & ";Connect TimeOut=15")
                End If
                ' The application-wide locale changes only after Execute succeeds.
                AppHelpers.LocaleIdentifier = _LCID
            Catch ex As Exception
                MessageBox.Show(ex.Message, AppHelpers.Resources.GetString("apError"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            Finally
                ' Finally closes the connection on success and also when the Catch returns.
                objConnection.Close()
            End Try

        End If
        ' Reached after a No answer or a successful apply.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Pairs an LCID with its native region name; ToString makes the combo box show the name while
    ''' the item carries the LCID.
    ''' </summary>
    Public NotInheritable Class RegionItem
        Public Lcid As Object
        Public DisplayName As String
        Sub New(val As Object, name As String)
            Me.Lcid = val
            Me.DisplayName = name
        End Sub

        ''' <summary>
        ''' Return Name for list control text 
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function ToString() As String
            Return Me.DisplayName
        End Function
    End Class
End Class
