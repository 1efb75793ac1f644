Imports System.Net.NetworkInformation
Imports System.Text
Imports System.Security.Cryptography

Namespace LicenceManager

    ''' <summary>
    ''' Holds licence state flags read through properties and collects the MAC addresses of active
    ''' network interfaces.
    ''' </summary>
    Public Module Licence

        Private m_Activated As Boolean
        Private m_TestMode As Boolean

        ''' <summary>
        ''' Same five-byte signature as the one CLicenceIO checks.
        ''' </summary>
        Private Header() As Byte = {&H45, &H4E, &H47, &HAC, &HFF}
        Private m_DemoMode As Boolean = False
        ''' <summary>
        ''' This sets only the initial capacity; the list grows as fillMacAddress adds entries.
        ''' </summary>
        Private m_MacList As New ArrayList(5)
        Private m_Hash As MD5 = MD5.Create()

        Public ReadOnly Property Active() As Boolean
            Get
                Return m_Activated
            End Get
        End Property

        Public ReadOnly Property DemoMode() As Boolean
            Get
                Return m_DemoMode
            End Get
        End Property

        Public ReadOnly Property TestMode() As Boolean
            Get
                Return m_TestMode
            End Get
        End Property

        ''' <summary>
        ''' Adds the physical address of each interface whose status is Up, as
        ''' PhysicalAddress.ToString gives it: hex digits without separators. Nothing clears
        ''' m_MacList, so a second call adds the same addresses again.
        ''' </summary>
        Public Sub fillMacAddress()

            Dim nInterfaces As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
            Dim netInterface As NetworkInterface
            For Each netInterface In nInterfaces
                If netInterface.OperationalStatus = OperationalStatus.Up Then

                    Dim t_String As StringBuilder = New StringBuilder()
                    Dim i As Integer

                    m_MacList.Add(netInterface.GetPhysicalAddress().ToString())

                    Dim t_MacHash() As Byte = m_Hash.ComputeHash(Encoding.Default.GetBytes(netInterface.GetPhysicalAddress().ToString()))

                    For i = 0 To t_MacHash.Length - 1
                        t_String.Append(t_MacHash(i).ToString("x2"))
                    Next

                End If
            Next

        End Sub


    End Module

    ''' <summary>
    ''' Reads a fixed-width licence layout from a different file name than CLicenceIO. The layout is
    ''' five signature bytes, two 32-byte hash strings, a four-byte client count, then one 32-byte
    ''' hash per client. LicHeader and ClientChunks stay unset until read has run.
    ''' </summary>
    Public Class LicenceReader
        Private Shared licFile As String = "dalrino.lic"
        Private header As LicenceHeader
        Private clientList As List(Of ClientChunk)
        Public ReadOnly Property LicHeader() As LicenceHeader
            Get
                Return header
            End Get
        End Property

        Public ReadOnly Property ClientChunks() As List(Of ClientChunk)
            Get
                Return clientList
            End Get
        End Property

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Checks existence first so that a missing file raises LicenceNotFoundException instead of
        ''' the framework's file-not-found error. The path depends on the working directory.
        ''' </summary>
        Private Function OpenLicenceFile() As System.IO.BinaryReader
            Dim s As String = System.Environment.CurrentDirectory & "\"

            If Not System.IO.File.Exists(s & licFile) Then
                Throw New ZalnoLor.LicenceManager.Exceptions.LicenceNotFoundException()
            End If

            Dim stream As System.IO.FileStream = System.IO.File.OpenRead(System.Environment.CurrentDirectory & "\" & licFile)

            Return New System.IO.BinaryReader(stream)
        End Function

        ''' <summary>
        ''' The header must be read before the chunks, because readChunks takes its loop count from
        ''' header.ClientCount.
        ''' </summary>
        Public Sub read()

            Dim reader As System.IO.BinaryReader = OpenLicenceFile()

            readHeader(reader)
            readChunks(reader)

            reader.Close()
        End Sub

        Private Sub readHeader(ByRef reader As System.IO.BinaryReader)
            'Header ID 5
            'ApplicationHas 32
            'MacServerHash 32
            'ClientCount 4

            Dim readData() As Byte = New Byte(3) {}

            header = New LicenceHeader

            Try
                header.Header = reader.ReadBytes(5)
                header.ApplicationHash = Encoding.Default.GetString(reader.ReadBytes(32))
                header.MacServerHash = Encoding.Default.GetString(reader.ReadBytes(32))
                reader.Read(readData, 0, 4)

                ' The four count bytes are decoded as UTF-16, giving two characters that must form
                ' a number. Bytes 0x31 0x00 0x32 0x00 become "12", a count of 12; anything
                ' unparsable makes Integer.Parse throw.
                header.ClientCount = Integer.Parse(Encoding.Unicode.GetString(readData))

            Catch ex As Exception
                Throw ex
            End Try

        End Sub

        ''' <summary>
        ''' With a count of zero or less the list stays empty. At end of file ReadBytes returns
        ''' fewer than 32 bytes, so a short file yields truncated hashes rather than an error.
        ''' </summary>
        Private Sub readChunks(ByRef reader As System.IO.BinaryReader)
            'Client hash

            Dim nClients As Integer = header.ClientCount
            clientList = New List(Of ClientChunk)

            For i As Integer = 0 To nClients - 1
                Dim chunk As New ClientChunk
                chunk.ClientMacHash = Encoding.Default.GetString(reader.ReadBytes(32))
                clientList.Add(chunk)
            Next

        End Sub

    End Class

''' <summary>
''' Hashed forms of the licence data, with hashes kept as strings.
''' </summary>
Public Structure ClientChunk
  Public ClientMacHash As String
End Structure

''' <summary>
''' Filled by LicenceReader.readHeader. The two hash fields hold 32 raw bytes each, decoded with
''' Encoding.Default.
''' </summary>
Public Structure LicenceHeader
  Public Header As Byte()
  Public ApplicationHash As String
  Public MacServerHash As String
  Public ClientCount As Integer
End Structure

End Namespace
