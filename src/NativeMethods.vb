' Reports facts about the machine and the process as strings, mostly taken from the managed
' runtime, next to Win32 declarations for version, product, system and module lookups. GetOSName,
' GetOSVersion and GetServicePack share one OsState built lazily in cachedState, so the runtime's
' OS data is read on first use and reused while that snapshot is held. The bitness and
' installation-mode functions ask the runtime again on each call and turn the answer into a fixed
' word. The structures mirror native layouts so the declared kernel32 calls can fill them by
' reference.
Imports System.Runtime.InteropServices

Partial Public Module NativeMethods
    ''' <summary>
    ''' Nothing until ReadOsState first runs; after that it holds the snapshot that the three OS
    ''' string getters each return one part of.
    ''' </summary>
    Dim cachedState As OsState
    '// Represents the OSVERSIONINFOEX structure.
    <StructLayout(LayoutKind.Sequential)> Private Structure OsVersionInfo
        ''' <summary>
        ''' Must hold the byte size of this structure before GetVersionEx is called, because the
        ''' native side reads it to tell which layout it was given.
        ''' </summary>
        Public InfoSize As Integer
        Public MajorVersion As Integer
        Public MinorVersion As Integer
        Public BuildNumber As Integer
        Public PlatformId As Integer
        ''' <summary>
        ''' Marshaled as a fixed inline buffer of 128 characters, so the structure keeps the fixed
        ''' size the native call expects.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)> Public ServicePackText As String
        Public ServicePackMajor As Short
        Public ServicePackMinor As Short
        Public SuiteMask As Short
        Public ProductType As Byte
        Public Reserved As Byte
    End Structure


    '// Represents the SYSTEM_INFO structure.
    <StructLayout(LayoutKind.Sequential)> Public Structure SystemInfoData
        ''' <summary>
        ''' Overlays the 32-bit OEM identifier with the 16-bit architecture code, as the native
        ''' union does.
        ''' </summary>
        Public ProcessorInfo As ProcessorIdUnion
        Public PageSize As UInteger
        Public MinimumApplicationAddress As IntPtr
        Public MaximumApplicationAddress As IntPtr
        Public ActiveProcessorMask As IntPtr
        Public NumberOfProcessors As UInteger
        Public ProcessorType As UInteger
        Public AllocationGranularity As UInteger
        Public ProcessorLevel As UShort
        Public ProcessorRevision As UShort
    End Structure


    ''' <summary>
    ''' Specifies a bitness
    ''' </summary>
    Public Enum ProcessorArchitecture
        ''' <summary>
        ''' Unknown bitness (equivalent to 32 bit)
        ''' </summary>
        Unknown = 0
        ''' <summary>
        ''' Bitness is 32 bit
        ''' </summary>
        Bit32 = 1
        ''' <summary>
        ''' Bitness is 64 bit
        ''' </summary>
        Bit64 = 2
        ''' <summary>
        ''' Bitness is Itanium64
        ''' </summary>
        Itanium64 = 3
    End Enum


    ''' <summary>
    ''' Explicit offsets make OemId share its four bytes with ProcessorArchitectureCode (the first
    ''' two) and Reserved (the next two), so writing one field changes the others.
    ''' </summary>
    <StructLayout(LayoutKind.Explicit)> Public Structure ProcessorIdUnion

        <FieldOffset(0)> Public OemId As UInteger
        <FieldOffset(0)> Public ProcessorArchitectureCode As UShort
        <FieldOffset(2)> Public Reserved As UShort
    End Structure


    Private Delegate Function BoolCallback(process As IntPtr, ByRef wow64Process As Boolean) As Boolean

    <DllImport("Kernel32.dll", EntryPoint:="GetProductInfo")>
    Private Function GetProductInfo(ByVal dwOSMajorVersion As Integer, ByVal dwOSMinorVersion As Integer, ByVal dwSpMajorVersion As Integer, ByVal dwSpMinorVersion As Integer, ByRef pdwReturnedProductType As Integer) As Boolean
    End Function

    <DllImport("kernel32", EntryPoint:="GetVersionEx")>
    Private Function GetVersionEx(ByRef osvi As OsVersionInfo) As Boolean
    End Function

    <DllImport("user32", EntryPoint:="GetSystemMetrics")>
    Public Function GetSystemMetrics(index As Integer) As Integer
    End Function

    <DllImport("kernel32.dll", EntryPoint:="GetSystemInfo")>
    Public Sub GetSystemInfo(<MarshalAs(UnmanagedType.Struct)> ByRef lpSystemInfo As SystemInfoData)
    End Sub

    ''' <summary>
    ''' Unlike GetSystemInfo, this reports the machine's own architecture even when a 32-bit process
    ''' runs on a 64-bit system.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="GetNativeSystemInfo")>
    Private Sub GetNativeSystemInfo(<MarshalAs(UnmanagedType.Struct)> ByRef lpSystemInfo As SystemInfoData)
    End Sub

    ''' <summary>
    ''' SetLastError lets a caller read the Win32 error code through Marshal.GetLastWin32Error when
    ''' the returned handle is zero.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="LoadLibraryA", SetLastError:=True)>
    Public Function LoadLibraryA(p0 As String) As IntPtr
    End Function

    ''' <summary>
    ''' ExactSpelling stops the marshaler from trying A or W suffixed names, since GetProcAddress
    ''' exists only under this name and takes an ANSI procedure name.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="GetProcAddress", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Private Function GetProcAddress(hModule As IntPtr, procName As String) As IntPtr
    End Function

    ''' <summary>
    ''' What GetOSName, GetOSVersion and GetServicePack report, read once from the managed runtime,
    ''' which answers on every platform where the Win32 calls above do not.
    ''' </summary>
    Private Class OsState
        Public Name As String
        Public Version As String
        Public ServicePack As String
    End Class

    ''' <summary>
    ''' Builds the snapshot on first use from Environment.OSVersion: Name is the platform enum's
    ''' member name, such as Win32NT, Version is the version's text, and ServicePack is the
    ''' runtime's service pack string. Later calls hand back the same object.
    ''' </summary>
    Private Function ReadOsState() As OsState
        If cachedState Is Nothing Then
            Dim os As OperatingSystem = Environment.OSVersion
            cachedState = New OsState With {.Name = os.Platform.ToString(), .Version = os.Version.ToString(), .ServicePack = os.ServicePack}
        End If
        Return cachedState
    End Function

    Public Function GetOSName() As String
        Return ReadOsState().Name
    End Function

    Public Function GetOSVersion() As String
        Return ReadOsState().Version
    End Function

    Public Function GetServicePack() As String
        Return ReadOsState().ServicePack
    End Function

    Public Function GetFrameworkVersion() As String
        ' Reports the version of the common language runtime running this code, not the version of
        ' the operating system.
        Return Environment.Version.ToString()
    End Function

    ''' <summary>
    ''' The bitness of the operating system.
    ''' </summary>
    Public Function GetProcessorType() As String
        ' The If yields a ProcessorArchitecture value, so ToString gives its member name: "Bit64"
        ' on a 64-bit operating system and "Bit32" otherwise. Unknown and Itanium64 never come
        ' from here.
        Return If(Environment.Is64BitOperatingSystem, ProcessorArchitecture.Bit64, ProcessorArchitecture.Bit32).ToString()
    End Function

    Public Function ccf() As String
        ' Returns exactly what GetProcessorType returns, the operating system's bitness word.
        Return GetProcessorType()
    End Function

    ''' <summary>
    ''' The bitness of this process.
    ''' </summary>
    Public Function amy() As String
        ' Uses the same mapping as GetProcessorType but asks about the process, so a 32-bit
        ' process on a 64-bit operating system gets "Bit32" here while GetProcessorType gives
        ' "Bit64".
        Return If(Environment.Is64BitProcess, ProcessorArchitecture.Bit64, ProcessorArchitecture.Bit32).ToString()
    End Function

    ''' <summary>
    ''' A copy started from a network deployment reports Network; any other copy runs Standalone.
    ''' </summary>
    Public Function GetInstallationMode() As String
        ' Only the presence of an activation context is checked; its contents are never inspected.
        Return If(AppDomain.CurrentDomain.ActivationContext Is Nothing, "Standalone", "Network")
    End Function

    Public Function GetDomainName() As String
        ' Passes through the runtime's domain name for the current user on each call, with no
        ' caching, unlike the OS strings.
        Return Environment.UserDomainName
    End Function
End Module
