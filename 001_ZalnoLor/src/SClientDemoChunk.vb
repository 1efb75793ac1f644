''' <summary>
''' Demo chunk record whose CHUNK equals ECHUNKS.DEMO, with MAC, first-use and elapsed strings.
''' </summary>
Public Structure SClientDemoChunk
  Public Const CHUNK As Byte = &H82
  Public ClientMac As String
  Public DateOfFirstUse As String
  Public elapsed As String
End Structure
