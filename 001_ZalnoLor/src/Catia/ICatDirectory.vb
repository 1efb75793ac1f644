' Contract exposing a read-only directory path typed as Object.
Imports System.IO

Namespace Catia
Public Interface ICatDirectory
  ReadOnly Property Path As Object
End Interface
End Namespace
