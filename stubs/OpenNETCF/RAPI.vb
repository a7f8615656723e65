' Stand-in for the RAPI class of OpenNETCF.Desktop.Communication, the library through which the
' program reaches a mobile device over the desktop's device link. Neither the library nor a device
' link can be had on this machine, so the device is a local folder named by the environment
' variable SDFVIEWER_DEVICE_DIR: device path "\My Documents\x.sdf" is
' <folder>/My Documents/x.sdf. Without that folder the constructor fails, as the real one does
' when the device link software is missing, and the callers show their own "no device" message.

Imports System.Collections.Generic
Imports System.IO
Imports System.Threading

Namespace OpenNETCF.Desktop.Communication

    Public Class RAPI
        Implements IDisposable

        Private ReadOnly root As String
        Private connected As Boolean
        Private disposed As Boolean

        Public Sub New()
            root = DeviceFolder.Locate()
            If root Is Nothing Then
                Throw New InvalidOperationException(
                    "No device connection is available: the environment variable " &
                    DeviceFolder.VariableName & " does not name an existing folder.")
            End If
        End Sub

        ''' <summary>True while the device (its folder) can be reached.</summary>
        Public ReadOnly Property DevicePresent As Boolean
            Get
                Return Not disposed AndAlso Directory.Exists(root)
            End Get
        End Property

        ''' <summary>Connects and returns once the device answers; fails when it does not.</summary>
        Public Sub Connect()
            Connect(True, 0)
        End Sub

        ''' <summary>Starts the connection. With waitForInit False it returns at once and the
        ''' caller watches DevicePresent; with True it waits up to timeoutSeconds (0: checks once,
        ''' below 0: no limit) for the device and fails with TimeoutException.</summary>
        Public Sub Connect(ByVal waitForInit As Boolean, ByVal timeoutSeconds As Integer)
            ThrowIfDisposed()
            connected = True
            If Not waitForInit OrElse DevicePresent Then Return
            Dim deadline As DateTime = DateTime.UtcNow.AddSeconds(Math.Max(timeoutSeconds, 0))
            While timeoutSeconds < 0 OrElse DateTime.UtcNow < deadline
                Thread.Sleep(250)
                If DevicePresent Then Return
            End While
            connected = False
            Throw New TimeoutException("The device did not answer: folder " & root & " is missing.")
        End Sub

        ''' <summary>The device browser calls this with the same (wait, timeout) pair that Connect
        ''' takes, just before it polls DevicePresent; an emulated device runs no programs, so it
        ''' starts the connection with those values.</summary>
        Public Sub CreateProcess(ByVal waitForInit As Boolean, ByVal timeoutSeconds As Integer)
            Connect(waitForInit, timeoutSeconds)
        End Sub

        Public Sub Disconnect()
            connected = False
        End Sub

        ''' <summary>Drops the device link altogether; for the emulated device this is the same
        ''' as Disconnect.</summary>
        Public Sub DisconnectActiveSync()
            Disconnect()
        End Sub

        ''' <summary>Lists the entries matching a device path whose last name may hold * and ?
        ''' wildcards. A path ending in a separator lists the folder's contents; a bare folder
        ''' path gives the folder's own entry. Nothing when no entry matches.</summary>
        Public Function EnumFiles(ByVal fileName As String) As FileList
            RequireDevice()
            Dim parsed As DeviceFolder.DevicePath = DeviceFolder.Parse(fileName)
            Dim folderNames As List(Of String) = parsed.Names
            Dim pattern As String = "*"
            If Not parsed.Trailing Then
                If parsed.Names.Count = 0 Then Return Nothing
                pattern = parsed.Names(parsed.Names.Count - 1)
                folderNames = parsed.Names.GetRange(0, parsed.Names.Count - 1)
            End If

            Dim folder As String = DeviceFolder.FindFolder(root, folderNames)
            If folder Is Nothing Then Return Nothing

            Dim test = DeviceFolder.WildcardTest(pattern)
            Dim found As New List(Of FileSystemInfo)()
            For Each entry As FileSystemInfo In New DirectoryInfo(folder).EnumerateFileSystemInfos()
                If test.IsMatch(entry.Name) Then found.Add(entry)
            Next
            If found.Count = 0 Then Return Nothing

            found.Sort(Function(a, b) StringComparer.OrdinalIgnoreCase.Compare(a.Name, b.Name))
            Return New FileList(found.ConvertAll(Function(entry) New FileInformation(entry)))
        End Function

        ''' <summary>True when the device path names an existing file; False for any other path,
        ''' a folder path such as "\" included.</summary>
        Public Function DeviceFileExists(ByVal remoteFileName As String) As Boolean
            RequireDevice()
            Try
                Return DeviceFolder.FindFile(root, remoteFileName) IsNot Nothing
            Catch ex As ArgumentException
                Return False
            End Try
        End Function

        Public Sub DeleteDeviceFile(ByVal remoteFileName As String)
            RequireDevice()
            Dim local As String = DeviceFolder.FindFile(root, remoteFileName)
            If local Is Nothing Then
                Throw New FileNotFoundException("The file was not found on the device.", remoteFileName)
            End If
            File.Delete(local)
        End Sub

        ''' <summary>Copies a desktop file to a new file on the device. The device folder must
        ''' exist and the device file must not.</summary>
        Public Sub CopyFileToDevice(ByVal localFileName As String, ByVal remoteFileName As String)
            RequireDevice()
            If Not File.Exists(localFileName) Then
                Throw New FileNotFoundException("The desktop file was not found.", localFileName)
            End If
            Dim parent As String = Nothing
            Dim name As String = Nothing
            DeviceFolder.SplitFilePath(root, remoteFileName, parent, name)
            If parent Is Nothing Then
                Throw New DirectoryNotFoundException("The folder was not found on the device: " & remoteFileName)
            End If
            Dim existing As String = DeviceFolder.FindEntry(parent, name)
            If existing IsNot Nothing Then
                Throw New IOException("The file already exists on the device: " & remoteFileName)
            End If
            File.Copy(localFileName, Path.Combine(parent, name), False)
        End Sub

        ''' <summary>Copies a device file to the desktop, replacing the desktop file only when
        ''' overwrite is True.</summary>
        Public Sub CopyFileFromDevice(ByVal localFileName As String, ByVal remoteFileName As String,
                                      ByVal overwrite As Boolean)
            RequireDevice()
            Dim local As String = DeviceFolder.FindFile(root, remoteFileName)
            If local Is Nothing Then
                Throw New FileNotFoundException("The file was not found on the device.", remoteFileName)
            End If
            File.Copy(local, localFileName, overwrite)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Disconnect()
            disposed = True
            GC.SuppressFinalize(Me)
        End Sub

        Private Sub ThrowIfDisposed()
            If disposed Then Throw New ObjectDisposedException(NameOf(RAPI))
        End Sub

        Private Sub RequireDevice()
            ThrowIfDisposed()
            If Not connected Then
                Throw New InvalidOperationException("Not connected to the device. Call Connect first.")
            End If
            If Not Directory.Exists(root) Then
                Throw New IOException("The device is not present: folder " & root & " is missing.")
            End If
        End Sub

    End Class

End Namespace
