' Holds one localized text as an identifier and its value.
Namespace Locale
Public Class Language
		Public  ID As String
		Public  Value As String
End Class
End Namespace
