Option Strict On
Option Explicit On

Friend NotInheritable Class FnvHash

  ''' <summary>
  ''' 	Produces a 32-bit hash value.
  ''' 
  ''' 	This is Fowler/Noll/Vo type 1a hash.
  ''' </summary>
  ''' <param name="s">Ciąg wejściowy, dla którego ma być obliczona wartość hash.</param>
  ''' <returns>Obliczona wartość hash.</returns>
  Friend Shared Function ComputeHash(ByVal s As String) As UInt32
    Dim hash As UInt32 = Convert.ToUInt32(2166136261)
    ' Nothing hashes the same as an empty string.
    If s IsNot Nothing Then
      For i As Int32 = 0 To s.Length - 1
        ' XORs whole UTF-16 units, not bytes, so non-ASCII results differ from byte-wise FNV-1a.
        hash = (CUInt(AscW(s.Chars(i))) Xor hash) * Convert.ToUInt32(16777619)
      Next
    End If
    Return hash
  End Function

End Class
