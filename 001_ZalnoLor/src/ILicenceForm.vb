' Contracts for a form that receives text, and a source of IP address information.
Imports System.Net.NetworkInformation

Public Interface ILicenceForm
  Sub setInformation(ByVal text As String)
End Interface

Public Interface INetworkInformation
  ReadOnly Property Result As IPAddressInformationCollection
End Interface
