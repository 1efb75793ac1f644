Imports System.Net.NetworkInformation
Imports log4net

Namespace Network
    Public Class CNetInfo
		
		''' <summary>
		''' Returns one colon-separated string per interface that has a physical address; interfaces
		''' with an empty address are skipped.
		''' </summary>
		Public Shared Function getClientMACAddress() As ArrayList
			Dim nics As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces
	    	Dim nic As NetworkInterface = Nothing
	        Dim currentAddressString As String
	 		Dim addresses As New ArrayList
	 
	    	For i As Integer = 0 To nics.Length - 1
		        nic = nics(i)
		        currentAddressString = nic.GetPhysicalAddress.ToString
		        If String.IsNullOrEmpty(currentAddressString) = False Then
			        ' Each insert shifts later positions by one, hence steps of three:
			        ' "001122334455" becomes "00:11:22:33:44:55".
			        currentAddressString = currentAddressString.Insert(2, ":")
			        currentAddressString = currentAddressString.Insert(5, ":")
			        currentAddressString = currentAddressString.Insert(8, ":")
			        currentAddressString = currentAddressString.Insert(11, ":")
			        currentAddressString = currentAddressString.Insert(14, ":")
			        addresses.Add(currentAddressString)
		        End If
		    Next i
		    Return addresses
		End Function
		
		''' <summary>
		''' Declared without As, so it returns a boxed Boolean; True on the first non-empty entry
		''' whose hash verifies, and False for an empty list.
		''' </summary>
		Public Shared Function IsRegisteredServer(ByRef c_hash As LicenceManager.Hash.CLicenceHash, ByVal hash As String, ByRef list As ArrayList)
			For Each macAddress As Object In list
				If String.IsNullOrEmpty(macAddress) = False Then
					If True = (c_hash.verifyHash(macAddress, hash)) Then
						Return True
					End If
				End If
			Next
			
			Return False
		End Function
		
		
		''' <summary>
		''' Looks up the hardware address of each remote TCP peer through DNS and ARP and checks it
		''' against the hash. It then compares the local addresses via calculate; that check runs
		''' inside the connection loop, so with no active connections it never runs.
		''' </summary>
		Public Shared Function IsRegisteredServer(ByRef c_hash As LicenceManager.Hash.CLicenceHash, ByVal hash As String) 
			Dim properties As IPGlobalProperties = IPGlobalProperties.GetIPGlobalProperties()
			Dim connections() As TcpConnectionInformation = properties.GetActiveTcpConnections()
			Dim currentAddressString As String
			Dim macArray As Byte() = New Byte(5) { }
			
			For Each connection As TcpConnectionInformation In connections
				Dim ipEntry As System.Net.IPHostEntry
				Try
					' A failed reverse lookup skips only this connection.
					ipEntry = System.Net.Dns.GetHostEntry(connection.RemoteEndPoint.Address)
				Catch ex As Exception
					Continue For
				End Try
				
				For Each addr As System.Net.IPAddress In ipEntry.AddressList
					' The first four address bytes form the ARP target; BitConverter gives
					' "AA-BB-…" for the six-byte buffer, rewritten with colons to match
					' getClientMACAddress.
					InterOpWin32.Win32.SendARP(BitConverter.ToInt32(addr.GetAddressBytes, 0), 0, macArray, macArray.Length)
					currentAddressString = BitConverter.ToString(macArray, 0, macArray.Length)
					If String.IsNullOrEmpty(currentAddressString) = False Then
						currentAddressString = currentAddressString.Replace("-", ":")
						If True = (c_hash.verifyHash(currentAddressString, hash)) Then
							Return True
						End If
					End If
				Next
				
				Dim addresses As ArrayList = getClientMACAddress()
				For Each macAddress As Object In addresses
					Dim mac As String = c_hash.calculate(macAddress)
					If (mac = hash) Then
						Return True
					End If
				Next
				
			Next
			Return False
		End Function
		
    End Class
End Namespace
