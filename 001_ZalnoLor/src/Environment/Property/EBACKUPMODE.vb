' Setting choices for backup directory, backup naming and spelling, numbered explicitly from zero.
Namespace Environment.Property
Public Enum EBACKUPDIR
  ROOTDIR = 0
  STANDARDDIR = 1
End Enum

Public Enum EBACKUPMODE
  ROOTNAME = 0
  DATETIME = 1
  ROOTNAME_DATETIME = 2
End Enum

Public Enum ESPELLING
  UPPER = 0
  LOWER = 1
  UPPER_LOWER = 2
End Enum
End Namespace
