Namespace LicenceManager
''' <summary>
''' Hashed forms of the licence data, with hashes kept as strings.
''' </summary>
Public Structure ClientChunk
  Public ClientMacHash As String
End Structure

Public Structure LicenceHeader
  Public Header As Byte()
  Public ApplicationHash As String
  Public MacServerHash As String
  Public ClientCount As Integer
End Structure
End Namespace
