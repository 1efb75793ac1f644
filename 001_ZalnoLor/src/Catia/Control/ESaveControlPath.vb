' Modes that ISaveControlView exposes through its ActiveMode property.
Namespace Catia.Control
Public Enum ESaveControlPath
  ALL
  ROOT
  ROOT_SUBROOT
  CUSTOM
End Enum
End Namespace
