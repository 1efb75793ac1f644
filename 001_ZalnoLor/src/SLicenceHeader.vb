' Licence header record holding raw header bytes, descriptive strings and a registered-client
' count.
Imports Microsoft.Win32

Public Structure SLicenceHeader
  Public Header As Byte()
  Public Application As String
  Public ServerMac As String
  Public LicenceMode As String
  Public LicenceRunningTime As String
  Public RegistrationDate As String
  Public RegisteredClients As Integer
End Structure
