' Macro library kinds, numbered 0 to 2 to match the library-type constants noted inline.
Namespace Macros
Public Enum MacroType
  VBA = 2 'catScriptLibraryTypeVBAProject
  DIRECTORY = 1 'catScriptLibraryTypeDirectory 
  DOCUMENT = 0 'catScriptLibraryTypeDocument
End Enum
End Namespace
