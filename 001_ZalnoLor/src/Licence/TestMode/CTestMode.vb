Imports ZalnoLor.LicenceManager
Imports ZalnoLor.LicenceManager.Exceptions

Namespace Licence.TestMode
	Public Module CTestMode

		Public Delegate Sub onTestModeInfoEventHandler()
		Public Delegate Sub onTestModeElapsedEventHandler()

		Public Event onTestModeInfo As onTestModeInfoEventHandler
		Public Event onTestModeElapsed As onTestModeElapsedEventHandler

		''' <summary>
		''' Set before decryption is tried, so it is True after any call to write, even a failed
		''' one.
		''' </summary>
		Private m_Checked As Boolean
		Private m_DaysLeft As Integer

		Public ReadOnly Property Checked As Boolean
			Get
				Return m_Checked
			End Get
		End Property

		Public ReadOnly Property DaysLeft As Integer
			Get
				Return m_DaysLeft
			End Get
		End Property
		Public Const m_DemoParts As Integer = 20

		Public Sub alreadyInstalled()
			Dim daysLeftMessage As String
			Dim c_ads As New CADS
			' AlreadyInstalledException goes on to the caller; ADSNotFoundException and any other
			' exception are swallowed.
			Try
				Throw New AlreadyInstalledException(DateTime.Parse(daysLeftMessage))
			Catch ex As AlreadyInstalledException
				Throw ex
			Catch ex As ADSNotFoundException

			Catch _ex As Exception

			End Try

		End Sub

		Public Sub write()
			' The first-run date is kept in the current user's registry, under the subkey and
			' value named by resources.
			Dim reg As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(My.Resources.regKey, True)
			Dim date_value As Object = reg.GetValue(My.Resources.regVar)
			' Only the first run stores today's date, as day.month.year without leading zeros to
			' match the d.M.yyyy format OutOfDay parses.
			If date_value Is Nothing Then
				With Date.Today.Date
					Dim plain As String = .Day & "." & .Month & "." & .Year
					Dim encrypted As String = encryptData(plain)
					reg.SetValue(My.Resources.regVar, encrypted)
					date_value = encrypted
				End With
			End If
			reg.Close()

			Dim plain_value As String
			' Any failure (bad Base64, wrong key, unparsable date) is swallowed, so onTestModeInfo
			' is raised only when the stored date decodes and parses.
			Try
				m_Checked = True
				plain_value = decryptData(date_value)
				OutOfDay(plain_value)
				RaiseEvent onTestModeInfo()
			Catch ex As Exception

			End Try

		End Sub
		Private Sub OutOfDay(ByVal check As String)
			Dim k As New DateTime
			If DateTime.TryParseExact(check, "d.M.yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, k) = False Then
				Throw New Exception(My.Resources.msgTestMode)
			End If

			' For example, a date stored 12 days ago gives 30 - 12 = 18; at 35 days it gives -5,
			' and handlers of onTestModeElapsed still see -5 before it is clamped to 0.
			Dim d As Long = DateDiff(DateInterval.Day, k, Date.Today)
			m_DaysLeft = 30 - d
			If (m_DaysLeft <= 0) Then
				Call testModeExpired()
				m_DaysLeft = 0
			End If
		End Sub

		Private Sub testModeExpired()
			RaiseEvent onTestModeElapsed()
		End Sub

		''' <summary>
		''' Rijndael with default CBC and PKCS7 padding, keyed by the hash resource's bytes, which
		''' must total 16, 24 or 32. The output is Base64 of a random 16-byte IV plus ciphertext, so
		''' one date encrypts differently each time; a 10-byte date gives 32 bytes, or 44
		''' characters.
		''' </summary>
		Private Function encryptData(ByRef _data As String) As String
			Dim raijnCSP As System.Security.Cryptography.RijndaelManaged = New System.Security.Cryptography.RijndaelManaged()
			Dim md5CSP As System.Security.Cryptography.MD5CryptoServiceProvider = New System.Security.Cryptography.MD5CryptoServiceProvider()

			Dim md5Key() As Byte = System.Text.ASCIIEncoding.Default.GetBytes(My.Resources.hash)

			md5CSP.Clear()

			' load key from resources
			raijnCSP.Key = md5Key
			' create init vector
			raijnCSP.GenerateIV()

			Dim cIV As Byte() = raijnCSP.IV
			Dim memoryStream As System.IO.MemoryStream = New System.IO.MemoryStream()
			' write iv into stream
			memoryStream.Write(cIV, 0, cIV.Length)
			Dim encrytor As System.Security.Cryptography.ICryptoTransform = raijnCSP.CreateEncryptor()
			Dim encryptionStream As System.Security.Cryptography.CryptoStream = New System.Security.Cryptography.CryptoStream(memoryStream, encrytor, System.Security.Cryptography.CryptoStreamMode.Write)

			Dim byteUnencryptedData() As Byte = System.Text.UTF8Encoding.UTF8.GetBytes(_data)
			encryptionStream.Write(byteUnencryptedData, 0, byteUnencryptedData.Length)
			encryptionStream.FlushFinalBlock()

			Dim byteEncryptedData() As Byte = memoryStream.ToArray()
			Dim _return As String = System.Convert.ToBase64String(byteEncryptedData)

			encryptionStream.Close()
			raijnCSP.Clear()

			Return _return
		End Function

		''' <summary>
		''' Reverses encryptData: the first 16 decoded bytes are the IV, and the rest is decrypted
		''' with the same key.
		''' </summary>
		Private Function decryptData(ByRef bData As String) As String
			Dim raijnCSP As System.Security.Cryptography.RijndaelManaged = New System.Security.Cryptography.RijndaelManaged()
			Dim iIVLength As Integer = 16
			Dim md5CSP As System.Security.Cryptography.MD5CryptoServiceProvider = New System.Security.Cryptography.MD5CryptoServiceProvider()

			Dim md5Key() As Byte = System.Text.ASCIIEncoding.Default.GetBytes(My.Resources.hash)

			md5CSP.Clear()

			Dim encrytedData() As Byte = System.Convert.FromBase64String(bData)
			Dim memoryStream As System.IO.MemoryStream = New System.IO.MemoryStream(encrytedData)
			Dim ivBytes() As Byte = New Byte(15) {}
			memoryStream.Read(ivBytes, 0, iIVLength)
			Dim dncrytor As System.Security.Cryptography.ICryptoTransform
			raijnCSP.IV = ivBytes
			' load key from resources
			raijnCSP.Key = md5Key
			dncrytor = raijnCSP.CreateDecryptor()

			Dim decryptionStream As System.Security.Cryptography.CryptoStream = New System.Security.Cryptography.CryptoStream(memoryStream, dncrytor, System.Security.Cryptography.CryptoStreamMode.Read)

			' Bounds are inclusive, so the buffer is one byte longer than the ciphertext; read
			' trims it to the real plaintext length.
			Dim fromEncrypt() As Byte = New Byte(memoryStream.Length - iIVLength) {}
			Dim read As Integer = decryptionStream.Read(fromEncrypt, 0, fromEncrypt.Length)

			Dim _return As String = System.Text.UTF8Encoding.UTF8.GetString(fromEncrypt, 0, read)

			decryptionStream.Close()
			raijnCSP.Clear()

			Return _return
		End Function
	End Module
End Namespace
