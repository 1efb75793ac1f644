''' <summary>
''' Byte tags. CLIENT, DEMO and LICENCEHASH equal the CHUNK constants of the chunk structures.
''' </summary>
Public Enum ECHUNKS As Byte
  [NOTDEF] = &H5
  [LICENCEHASH] = &HC8
  [FREENETWORK] = &H8F
  [FREECLIENT] = &H3B
  [NETWORK] = &H72
  [CLIENT] = &H11
  [DEMO] = &H82
End Enum
