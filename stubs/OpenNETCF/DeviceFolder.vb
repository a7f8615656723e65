' Part of the stand-in for OpenNETCF.Desktop.Communication (the RAPI library that reaches a mobile
' device). No device link exists on this machine, so the device's file system is a local folder
' named by the environment variable SDFVIEWER_DEVICE_DIR. This module maps device paths such as
' "\My Documents\x.sdf" (either slash, repeated slashes allowed) to files under that folder.
' Device names are matched without regard to case, as the device's file system does.

Imports System.Collections.Generic
Imports System.IO
Imports System.Text.RegularExpressions

Namespace OpenNETCF.Desktop.Communication

    Friend Module DeviceFolder

        Public Const VariableName As String = "SDFVIEWER_DEVICE_DIR"

        ''' <summary>The emulated device's root folder, or Nothing when the variable is unset
        ''' or does not name an existing folder.</summary>
        Public Function Locate() As String
            Dim folder As String = Environment.GetEnvironmentVariable(VariableName)
            If String.IsNullOrWhiteSpace(folder) Then Return Nothing
            folder = Path.GetFullPath(folder)
            If Not Directory.Exists(folder) Then Return Nothing
            Return folder
        End Function

        ''' <summary>A device path split into its names. Trailing is True when the path ends
        ''' with a separator ("\Temp\" or "//"), which means "the folder's contents".</summary>
        Public Structure DevicePath
            Public Names As List(Of String)
            Public Trailing As Boolean
        End Structure

        Public Function Parse(ByVal devicePath As String) As DevicePath
            If devicePath Is Nothing Then Throw New ArgumentNullException(NameOf(devicePath))
            Dim text As String = devicePath.Replace("\"c, "/"c)
            Dim result As New DevicePath With {.Names = New List(Of String)(), .Trailing = text.EndsWith("/", StringComparison.Ordinal)}
            For Each name As String In text.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
                If name = "." OrElse name = ".." Then
                    Throw New ArgumentException("Invalid device path: " & devicePath, NameOf(devicePath))
                End If
                result.Names.Add(name)
            Next
            Return result
        End Function

        ''' <summary>The local entry (file or folder) in localFolder whose name equals name,
        ''' ignoring case; Nothing when there is none.</summary>
        Public Function FindEntry(ByVal localFolder As String, ByVal name As String) As String
            Dim exact As String = Path.Combine(localFolder, name)
            If File.Exists(exact) OrElse Directory.Exists(exact) Then Return exact
            For Each entry As String In Directory.EnumerateFileSystemEntries(localFolder)
                If String.Equals(Path.GetFileName(entry), name, StringComparison.OrdinalIgnoreCase) Then
                    Return entry
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>The local folder reached by following names from root; Nothing when one
        ''' of them is missing or is a file.</summary>
        Public Function FindFolder(ByVal root As String, ByVal names As IEnumerable(Of String)) As String
            Dim current As String = root
            For Each name As String In names
                Dim entry As String = FindEntry(current, name)
                If entry Is Nothing OrElse Not Directory.Exists(entry) Then Return Nothing
                current = entry
            Next
            Return current
        End Function

        ''' <summary>Splits a device file path into its local parent folder and its name.
        ''' The parent is Nothing when it does not exist on the device.</summary>
        Public Sub SplitFilePath(ByVal root As String, ByVal devicePath As String,
                                 ByRef localParent As String, ByRef name As String)
            Dim parsed As DevicePath = Parse(devicePath)
            If parsed.Names.Count = 0 OrElse parsed.Trailing Then
                Throw New ArgumentException("Not a file path: " & devicePath, NameOf(devicePath))
            End If
            name = parsed.Names(parsed.Names.Count - 1)
            localParent = FindFolder(root, parsed.Names.GetRange(0, parsed.Names.Count - 1))
        End Sub

        ''' <summary>The local file for a device file path; Nothing when no such file exists.</summary>
        Public Function FindFile(ByVal root As String, ByVal devicePath As String) As String
            Dim parent As String = Nothing
            Dim name As String = Nothing
            SplitFilePath(root, devicePath, parent, name)
            If parent Is Nothing Then Return Nothing
            Dim entry As String = FindEntry(parent, name)
            If entry Is Nothing OrElse Not File.Exists(entry) Then Return Nothing
            Return entry
        End Function

        ''' <summary>A test for names against a pattern with * (any run) and ? (one character),
        ''' ignoring case. "*.*" matches every name, with or without a dot.</summary>
        Public Function WildcardTest(ByVal pattern As String) As Regex
            If pattern = "*.*" Then pattern = "*"
            Dim expression As String = "^" & Regex.Escape(pattern).Replace("\*", ".*").Replace("\?", ".") & "$"
            Return New Regex(expression, RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant Or RegexOptions.Singleline)
        End Function

    End Module

End Namespace
