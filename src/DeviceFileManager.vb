' Manages files on a device reached over an OpenNETCF RAPI connection, which the constructor opens
' and Dispose releases. All device calls go through the Device property. The listing methods walk
' directories recursively and append each path that passes the filter to the shared
' AppHelpers.MatchingFiles buffer, so results build up across calls. Filter holds a suffix that
' MatchesFilter applies for listing and for RemoveFilesRecursive, so set it before either is
' called. The timestamp getters read the first entry returned for a path.
Imports System.IO

Imports OpenNETCF.Desktop.Communication

Public NotInheritable Class DeviceFileManager
    Implements IDisposable

    ''' <summary>
    ''' This instance owns the connection: it is assigned only in the constructor and disposed only
    ''' by ReleaseDevice.
    ''' </summary>
    Private ReadOnly deviceConnection As RAPI = Nothing
    Private filterValue As String = String.Empty

    Public Sub New()
        ' If Connect throws, the partly built RAPI object is disposed before a new exception
        ' replaces the original, so no half-connected instance is returned.
        Try
            Me.deviceConnection = New RAPI
            Me.deviceConnection.Connect()
        Catch ex As Exception
            If Not Me.deviceConnection Is Nothing Then Me.deviceConnection.Dispose()
            Throw New Exception("MsgRapiError")
        End Try
    End Sub

    ''' <summary>
    ''' Only the disposing path releases the connection, and no finalizer is declared here, so
    ''' passing False does nothing.
    ''' </summary>
    Protected Sub ReleaseDevice(ByVal disposing As Boolean)
        If disposing Then
            Me.deviceConnection.Dispose()
        End If
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ReleaseDevice(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Property Filter() As String
        Get
            Return filterValue
        End Get
        Set(ByVal Extension As String)
            filterValue = Extension
        End Set
    End Property

    Public ReadOnly Property Device() As RAPI
        Get
            Return Me.deviceConnection
        End Get
    End Property

    ''' <summary>
    ''' Deletes the files under targetPath that match the filter, descending into subdirectories
    ''' only when overwrite is True. It throws FileNotFoundException when targetPath itself does not
    ''' enumerate as a single entry.
    ''' </summary>
    Public Sub RemoveFilesRecursive(ByVal targetPath As String, ByVal sourcePath As String, _
                         ByVal overwrite As Boolean)

        Dim sourceFileList As FileList = Device.EnumFiles(targetPath)

        ' Enumerating the bare path returns the directory's own entry, so a count of exactly one
        ' shows that the directory exists. Its contents are then listed with the "\*" pattern.
        If (Not sourceFileList Is Nothing AndAlso sourceFileList.Count = 1) Then

            Dim fileList As FileList = Device.EnumFiles(targetPath & "\*")

            If fileList Is Nothing Then Return

            For Each fileInfo As OpenNETCF.Desktop.Communication.FileInformation In fileList

                ' This is an equality test, so only entries whose attribute value is exactly the
                ' directory flag are recursed. An entry that also has other bits set goes down the
                ' file branch.
                If (fileInfo.FileAttributes = Convert.ToInt32( _
                    FileAttribute.Directory)) Then

                    If (overwrite = True) Then

                        Dim subTargetPath As String = _
                            Path.Combine(targetPath, fileInfo.FileName)

                        RemoveFilesRecursive(subTargetPath, sourcePath, overwrite)

                    End If

                Else

                    ' The filter is checked against the bare name, but the full combined path is
                    ' what gets deleted.
                    If (Me.MatchesFilter( _
                        fileInfo.FileName) = True) Then

                        Dim sourceFilePath As String = _
                            Path.Combine(targetPath, fileInfo.FileName)

                        DeleteIfExists(sourceFilePath)

                    End If

                End If

            Next

        Else

            Throw New FileNotFoundException( _
                "MsgSourceDirNotFound", targetPath)

        End If

    End Sub

    Public Sub ListDeviceFiles(ByVal directoryPath As String)

        Dim fileList As FileList = Device.EnumFiles(directoryPath)

        If fileList Is Nothing Then Return

        For Each fileInfo As _
            OpenNETCF.Desktop.Communication.FileInformation In fileList

            If (IsDirectory(fileInfo) = True) Then

                ' Only the entry's name is passed here, so every path that ListDirectory builds
                ' and logs starts from that name and not from directoryPath.
                ListDirectory(fileInfo.FileName)

            Else

                LogMatchingFile(fileInfo.FileName)

            End If

        Next

    End Sub

    Public Function FileExists(ByVal fileName As String) As Boolean
        Return Device.DeviceFileExists(fileName)
    End Function

    Public Sub ListDirectory(ByVal directoryPath As String)
        Dim fileList As FileList = Device.EnumFiles(String.Format("{0}\*", directoryPath))

        If Not fileList Is Nothing Then

            For Each fileInfo As _
                OpenNETCF.Desktop.Communication.FileInformation In fileList

                Dim filePath As String = _
                    String.Format("{0}\{1}", directoryPath, fileInfo.FileName)

                If (IsDirectory(fileInfo) = True) Then

                    Me.ListDirectory(filePath)

                Else

                    Me.LogMatchingFile(filePath)

                End If

            Next

        End If
    End Sub

    Public Sub LogMatchingFile(ByVal filePath As String)
        If Me.MatchesFilter(filePath) = True Then

            ' Appends to a shared buffer that nothing here clears, so results from earlier
            ' listings remain.
            AppHelpers.MatchingFiles.AppendLine(filePath)

        End If

    End Sub

    ''' <summary>
    ''' An empty filter matches everything. Otherwise the match is a case-insensitive suffix test;
    ''' for example, filter ".sdf" matches "Data\a.SDF".
    ''' </summary>
    Public Function MatchesFilter(ByVal filePath As String) As Boolean

        If String.IsNullOrEmpty(filterValue) = True Then

            Return True

        Else

            Return (filePath.EndsWith(filterValue, StringComparison.OrdinalIgnoreCase))

        End If

    End Function

    Public Sub CopyFromDevice(ByVal sourceFileName As String, _
        ByVal targetFileName As String, ByVal overwrite As Boolean)
        Device.CopyFileFromDevice(sourceFileName, targetFileName, overwrite)
    End Sub

    Public Sub CopyToDevice(ByVal Source As String, ByVal Target As String, ByVal Overwrite As Boolean)

        Dim TargetFileList As FileList = Device.EnumFiles(Target)

        ' When Overwrite is False, an existing single target entry raises an exception. When
        ' Overwrite is True, the existing file is deleted first. If nothing exists at the target,
        ' the copy goes ahead directly.
        If (Not TargetFileList Is Nothing AndAlso Overwrite = False) Then
            If (TargetFileList.Count = 1) Then
                Throw New Exception("MsgFileExists" & Target)
            End If
        Else
            If (Not TargetFileList Is Nothing AndAlso TargetFileList.Count = 1) Then
                Device.DeleteDeviceFile(Target)
            End If
        End If

        Device.CopyFileToDevice(Source, Target)

    End Sub

    Public Sub DeleteIfExists(ByVal fileName As String)

        If (Device.DeviceFileExists(fileName)) Then
            Device.DeleteDeviceFile(fileName)
        End If

    End Sub

    Public Function GetCreateTime(ByVal filePath As String) As DateTime

        Dim fileList As FileList = Device.EnumFiles(filePath)

        If (fileList Is Nothing) Then

            ' A Nothing list is the only not-found case handled here. Otherwise the timestamp
            ' comes from element 0, the same approach GetLastWriteTime and GetLastAccessTime use.
            Throw New FileNotFoundException("MsgFileNotFoundError", filePath)

        End If

        Return fileList(0).CreateTime

    End Function

    Public Function GetLastWriteTime(ByVal filePath As String) As DateTime

        Dim fileList As FileList = Device.EnumFiles(filePath)

        If (fileList Is Nothing) Then

            Throw New FileNotFoundException("MsgFileNotFoundError", filePath)

        End If

        Return fileList(0).LastWriteTime

    End Function

    Public Function GetLastAccessTime(ByVal filePath As String) As DateTime

        Dim fileList As FileList = Device.EnumFiles(filePath)

        If (fileList Is Nothing) Then

            Throw New FileNotFoundException("MsgFileNotFoundError", filePath)

        End If

        Return fileList(0).LastAccessTime

    End Function

    Private Function IsDirectory(ByVal fileInfo As OpenNETCF.Desktop.Communication.FileInformation) As Boolean

        ' This is a bitwise test, so other attributes can be set alongside the flag. For example,
        ' Directory (16) plus Hidden (2) gives 18, and 18 And 16 = 16, which is greater than 0.
        Return (fileInfo.FileAttributes And Convert.ToInt32(FileAttribute.Directory)) > 0

    End Function

End Class
