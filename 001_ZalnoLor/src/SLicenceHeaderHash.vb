' Header hash record whose CHUNK byte equals ECHUNKS.LICENCEHASH, with the hash text.
Imports Microsoft.Win32

Public Structure SLicenceHeaderHash
  Public Const CHUNK As Byte = &HC8
  Public HeaderHash As String
End Structure
