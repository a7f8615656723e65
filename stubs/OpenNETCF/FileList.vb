' Part of the stand-in for OpenNETCF.Desktop.Communication (the RAPI library that reaches a mobile
' device; no device link exists on this machine). FileList is what RAPI.EnumFiles returns and
' FileInformation one entry of it; here both describe entries of the local folder that plays the
' device (see DeviceFolder.vb).

Imports System.Collections
Imports System.Collections.Generic
Imports System.IO

Namespace OpenNETCF.Desktop.Communication

    ''' <summary>One file or folder found on the device.</summary>
    Public NotInheritable Class FileInformation

        Private ReadOnly nameValue As String
        Private ReadOnly attributesValue As Integer
        Private ReadOnly createdValue As DateTime
        Private ReadOnly writtenValue As DateTime
        Private ReadOnly accessedValue As DateTime

        Friend Sub New(ByVal entry As FileSystemInfo)
            nameValue = entry.Name
            attributesValue = CInt(entry.Attributes)
            createdValue = entry.CreationTime
            writtenValue = entry.LastWriteTime
            accessedValue = entry.LastAccessTime
        End Sub

        ''' <summary>The entry's name, without its folder.</summary>
        Public ReadOnly Property FileName As String
            Get
                Return nameValue
            End Get
        End Property

        ''' <summary>The attribute bits (System.IO.FileAttributes values; 16 = folder).</summary>
        Public ReadOnly Property FileAttributes As Integer
            Get
                Return attributesValue
            End Get
        End Property

        Public ReadOnly Property CreateTime As DateTime
            Get
                Return createdValue
            End Get
        End Property

        Public ReadOnly Property LastWriteTime As DateTime
            Get
                Return writtenValue
            End Get
        End Property

        Public ReadOnly Property LastAccessTime As DateTime
            Get
                Return accessedValue
            End Get
        End Property

    End Class

    ''' <summary>The entries that matched one EnumFiles pattern, in name order.</summary>
    Public NotInheritable Class FileList
        Implements IEnumerable(Of FileInformation)

        Private ReadOnly entries As List(Of FileInformation)

        Friend Sub New(ByVal entries As List(Of FileInformation))
            Me.entries = entries
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return entries.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As FileInformation
            Get
                Return entries(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of FileInformation) Implements IEnumerable(Of FileInformation).GetEnumerator
            Return entries.GetEnumerator()
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return entries.GetEnumerator()
        End Function

    End Class

End Namespace
