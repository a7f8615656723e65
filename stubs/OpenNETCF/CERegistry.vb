' Stand-in for the device registry classes (CERegistry, CERegistryKey) of
' OpenNETCF.Desktop.Communication, the library that reaches a mobile device. No device exists on
' this machine; the emulated device is the folder named by SDFVIEWER_DEVICE_DIR, and its registry
' is the text file registry.ini in that folder, one section per key path under the hive, e.g.
'
'   [Software\Microsoft\Device Communication]
'   PartnerName=Pocket Device
'
' Keys and value names are matched without regard to case. Values are read as strings. A missing
' folder, file, key or value reads as absent (Nothing), as an absent registry entry does.

Imports System.Collections.Generic
Imports System.IO

Namespace OpenNETCF.Desktop.Communication

    Public NotInheritable Class CERegistry

        Private Sub New()
        End Sub

        ''' <summary>The HKEY_LOCAL_MACHINE hive of the device.</summary>
        Public Shared ReadOnly Property LocalMachine As CERegistryKey
            Get
                Return New CERegistryKey(String.Empty)
            End Get
        End Property

    End Class

    Public NotInheritable Class CERegistryKey

        Friend Const FileName As String = "registry.ini"

        ' The key's path below the hive, "\"-separated, without leading or trailing "\".
        Private ReadOnly keyPath As String

        Friend Sub New(ByVal keyPath As String)
            Me.keyPath = keyPath
        End Sub

        ''' <summary>The named subkey, or Nothing when the device has no such key.</summary>
        Public Function OpenSubKey(ByVal name As String) As CERegistryKey
            If name Is Nothing Then Throw New ArgumentNullException(NameOf(name))
            Dim child As String = Normalize(name)
            Dim full As String = If(keyPath.Length = 0, child, If(child.Length = 0, keyPath, keyPath & "\" & child))
            Dim sections = ReadSections()
            If sections Is Nothing Then Return Nothing
            For Each section As String In sections.Keys
                If String.Equals(section, full, StringComparison.OrdinalIgnoreCase) OrElse
                   section.StartsWith(full & "\", StringComparison.OrdinalIgnoreCase) Then
                    Return New CERegistryKey(full)
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>The named value as a string, or Nothing when it is absent.</summary>
        Public Function GetValue(ByVal name As String) As Object
            Dim sections = ReadSections()
            If sections Is Nothing Then Return Nothing
            Dim values As Dictionary(Of String, String) = Nothing
            If Not sections.TryGetValue(keyPath, values) Then Return Nothing
            Dim value As String = Nothing
            If values.TryGetValue(If(name, String.Empty), value) Then Return value
            Return Nothing
        End Function

        Private Shared Function Normalize(ByVal path As String) As String
            Return path.Replace("/"c, "\"c).Trim("\"c, " "c)
        End Function

        ' Reads registry.ini from the device folder: section -> (value name -> value). Nothing
        ' when there is no device folder or no file.
        Private Shared Function ReadSections() As Dictionary(Of String, Dictionary(Of String, String))
            Dim root As String = DeviceFolder.Locate()
            If root Is Nothing Then Return Nothing
            Dim iniPath As String = Path.Combine(root, FileName)
            If Not File.Exists(iniPath) Then Return Nothing

            Dim sections As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
            Dim current As Dictionary(Of String, String) = Nothing
            For Each rawLine As String In File.ReadAllLines(iniPath)
                Dim line As String = rawLine.Trim()
                If line.Length = 0 OrElse line.StartsWith(";", StringComparison.Ordinal) OrElse
                   line.StartsWith("#", StringComparison.Ordinal) Then Continue For
                If line.StartsWith("[", StringComparison.Ordinal) AndAlso line.EndsWith("]", StringComparison.Ordinal) Then
                    Dim section As String = Normalize(line.Substring(1, line.Length - 2))
                    If Not sections.TryGetValue(section, current) Then
                        current = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                        sections.Add(section, current)
                    End If
                    Continue For
                End If
                Dim equals As Integer = line.IndexOf("="c)
                If current Is Nothing OrElse equals < 0 Then Continue For
                Dim valueName As String = line.Substring(0, equals).Trim()
                Dim value As String = line.Substring(equals + 1).Trim()
                If value.Length >= 2 AndAlso value.StartsWith("""", StringComparison.Ordinal) AndAlso
                   value.EndsWith("""", StringComparison.Ordinal) Then
                    value = value.Substring(1, value.Length - 2)
                End If
                current(valueName) = value
            Next
            Return sections
        End Function

    End Class

End Namespace
