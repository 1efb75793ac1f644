''' <summary>
''' Client chunk record whose CHUNK byte equals ECHUNKS.CLIENT, with a MAC string.
''' </summary>
Public Structure SClientChunks
  Public Const CHUNK As Byte = &H11
  Public ClientMac As String
End Structure
