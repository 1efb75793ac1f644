' Validates a licence when read is called. It loads the header and chunks and checks the header
' hash. Depending on the mode, it then checks server or client MAC registration and expiry. Last,
' it compares a stored last-run timestamp with the clock. Mode, remaining days and the demo flag
' are Shared, so every instance and event subscriber sees the last result. The constructor must
' run first because it seeds the hash with the application name and precomputes the mode hashes
' that read compares against.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Runtime.Remoting.Channels
Imports System.IO
Imports System.Text
Imports ZalnoLor.Licence
Imports ZalnoLor.Network
Imports System.Net.NetworkInformation

Namespace LicenceManager
Public Class CLicence

    ''' <summary>
    ''' Set by LicenceExpired and shared across all instances.
    ''' </summary>
    Private Shared m_DaysLeft As Integer
    Private Shared m_Mode As ECHUNKS
    Private Const FREELICENCE As Int32 = &H80000064 'freeLicence
    Private Shared ReadOnly LicenceName As String = "licence.lic"
    ''' <summary>
    ''' Mode hashes in fixed order 0 to 4, matching the indices used in the Select Case of read.
    ''' </summary>
    Private m_ModeHash As ArrayList = New ArrayList(6)
    Dim fileHeader As CLicenceHeader
    Dim m_SFileHeader As SLicenceHeader
    Dim clientChunks As List(Of SClientChunks)
    Dim demoChunks As List(Of SClientDemoChunk)
    Public Shared DemoMode As Boolean = False
    Private m_Hash As Hash.CLicenceHash = New Hash.CLicenceHash

    Private m_AppName As String

    Public Sub New(ByVal appName As String)
        m_AppName = appName
        ' Set before the mode hashes are computed, so each of them is tied to this application
        ' name.
        m_Hash.HashString = appName

        m_ModeHash.Add(m_Hash.calculate(CByte(&H72).ToString))  'network
        m_ModeHash.Add(m_Hash.calculate(CByte(&H11).ToString))  'client
        m_ModeHash.Add(m_Hash.calculate(CByte(&H82).ToString)) ' --> notDefined
        m_ModeHash.Add(m_Hash.calculate(CByte(&H3B).ToString)) ' --> clientDemo
        m_ModeHash.Add(m_Hash.calculate(CByte(&H8F).ToString)) ' --> appDemo

    End Sub

    Public Shared Event LicenceInfo(ByVal days As Integer)
    Public Shared Event onDemoMode()
    Public Shared ReadOnly Property DaysLeft() As Integer
        Get
            Return m_DaysLeft
        End Get
    End Property


    Public Shared Property Mode() As ECHUNKS
        Get
            Return m_Mode
        End Get
        Set(ByVal value As ECHUNKS)
            m_Mode = value
        End Set
    End Property

    Public Sub read(ByRef value As String)
        Dim licenceheaderHash As SLicenceHeaderHash = New SLicenceHeaderHash
        Dim fileHeader As CLicenceHeader = New CLicenceHeader(m_Hash)
        m_SFileHeader = New SLicenceHeader
        clientChunks = New List(Of SClientChunks)
        demoChunks = New List(Of SClientDemoChunk)
        Try
            ' Fills the header, its stored hash and both chunk lists. A DemoModeException switches
            ' to demo mode and returns, skipping every later check, including the timestamp.
            DataIO.CLicenceIO.readHeader(m_SFileHeader, licenceheaderHash, clientChunks, demoChunks)
        Catch ex As LicenceManager.Exceptions.DemoModeException
            DemoMode = True
            RaiseEvent onDemoMode()
            Exit Sub
        End Try

        ' The header is turned back into bytes with getBytes and compared with the stored hash, so
        ' any changed field fails here.
        If Not m_Hash.verifyHash(Encoding.Default.GetString(CLicenceHeader.getBytes(m_SFileHeader)), licenceheaderHash.HeaderHash) Then
            Throw New LicenceManager.Exceptions.LicenceHashException
        End If


        'simple check on mode:
        If m_Hash.calculate(CByte(&H8F).ToString) = m_SFileHeader.LicenceMode Or _
            m_Hash.calculate(CByte(&H72).ToString) = m_SFileHeader.LicenceMode Then
            ' For network and app-demo licences, the server MAC must be known either locally or,
            ' failing that, to the remote server named in server.xml.
            If Not CNetInfo.IsRegisteredServer(m_Hash, m_SFileHeader.ServerMac) Then
                Dim MyServer As ZalnoLor.Licence.Server
                Dim ServerChannel As TcpChannel


                Try
                    Dim ServerSerializer As New XmlSerializer(GetType(ZalnoLor.Licence.Server))
                    Dim ServerXMLFile As FileStream = File.OpenRead("server.xml")
                    Dim ServerReader As XmlReader = XmlReader.Create(ServerXMLFile, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit})
                    MyServer = ServerSerializer.Deserialize(ServerReader)
                    ServerXMLFile.Close()

                    Dim properties As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
                    ' A new GUID as the channel name lets a fresh channel be registered on each
                    ' call without a name clash. Both timeouts are 5000 ms.
                    properties.Add("name", System.Guid.NewGuid().ToString())
                    properties.Add("timeout", 5000)
                    properties.Add("connectionTimeout", 5000)
                    ServerChannel = New TcpChannel(properties, Nothing, Nothing)
                    ChannelServices.RegisterChannel(ServerChannel, False)

                    Dim pinger As New Ping
                    Dim PingR As PingReply = pinger.Send(MyServer.Server)
                    ' A failed ping ends the check before any remote call is made.
                    If PingR.Status = IPStatus.Success Then
                        Dim LimServerRemote As IFunction = CType(Activator.GetObject(GetType(IFunction), String.Format("tcp://{0}:{1}/ZalnoLor", MyServer.Server, MyServer.Port)), IFunction)
                        Dim networklist As ArrayList = LimServerRemote.Network
                        If Not CNetInfo.IsRegisteredServer(m_Hash, m_SFileHeader.ServerMac, networklist) Then
                            Throw New Exceptions.ClientNotRegisteredException
                        End If


                    Else
                        Throw New Exceptions.ClientNotRegisteredException
                    End If

                Catch ex As Exception
                    ' Any error in this block, including the ClientNotRegisteredException thrown
                    ' above, leaves as ClientNotRegisteredException.
                    Throw New Exceptions.ClientNotRegisteredException
                End Try
            End If
        End If


        ' The two demo cases set no mode and skip the expiry check.
        Select Case m_SFileHeader.LicenceMode
            Case Is = m_ModeHash(0) 'network
                'read summary chunk
                m_Mode = ECHUNKS.NETWORK
                LicenceExpired(Date.Today)
            Case Is = m_ModeHash(1) 'client
                Logger.Log("Found client licence")
                m_Mode = ECHUNKS.CLIENT
                ' Client licences need a registered local MAC before expiry is checked.
                IsClientRegistered()
                LicenceExpired(Date.Today)
            Case Is = m_ModeHash(2) 'not defined
                m_Mode = ECHUNKS.NOTDEF
                LicenceExpired(Date.Today)
            Case Is = m_ModeHash(3) 'client Demo
            Case Is = m_ModeHash(4) 'app demo



        End Select

        'check time
        Dim ADS As New CADS
        Try


            ' value decrypts to a path suffix appended to the local application data folder. The
            ' record there holds the time of the last run.
            Dim data As String = ADS.Read(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & decryptData(value))
            Dim readTime As DateTime
            ' An unparsable record counts as tampering, not as a first run.
            If DateTime.TryParse(data, readTime) Then
                'wenn vorheriger Start zeitlich später als der jetzige Start,
                '--> Systemzeit verändert
                If readTime > DateTime.Now Then
                    Throw New Exceptions.LicenceHashException()
                End If
            Else
                Throw New Exceptions.LicenceHashException
            End If

            ' After a passing check, the current time replaces the old one, so the marker moves
            ' forward with each run.
            ADS.Write(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & decryptData(value))
        Catch ex As Exceptions.ADSNotFoundException
            ' A missing or unreadable record is treated as a first run and written fresh.
            ADS.Write(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & decryptData(value))
        End Try
    End Sub


    Private Sub LicenceExpired(ByRef _date As DateTime)
        Dim sArray As String = decryptData(m_SFileHeader.LicenceRunningTime)
        ' The separator is whatever character sits at index 2, so the text must begin with two
        ' digits, as in MM/dd/yyyy. The parts are then read as month, day and year.
        Dim seperator As Char = sArray.Chars(2)
        Dim ExpDateArray() As String = sArray.Split(seperator)
        Dim expDate As DateTime = New DateTime(Integer.Parse(ExpDateArray(2)), Integer.Parse(ExpDateArray(0)), Integer.Parse(ExpDateArray(1)))
        ' DateDiff counts days from _date to expiry. Ten days ahead gives 10. The expiry day
        ' itself gives 0 and still passes, and the day after gives -1 and throws.
        Dim days As Long = Microsoft.VisualBasic.DateAndTime.DateDiff(DateInterval.Day, _date, expDate)
        m_DaysLeft = days
        If days < 0 Then
            Throw New Exceptions.LicenceExpiredException
        End If
        RaiseEvent LicenceInfo(days)
    End Sub

    Private Function DemoClientExpired(ByRef _encrypted As String) As Boolean
        Dim decrypted As String = decryptData(_encrypted)
        Dim _date As Date
        ' If parsing fails, _date stays Date.MinValue and days becomes large and positive. The
        ' function throws only for a date after today; otherwise it returns False.
        DateTime.TryParse(decrypted, _date)
        Dim days As Long = DateDiff(DateInterval.Day, _date, Date.Today)
        If days < 0 Then
            Throw New Exceptions.LicenceExpiredException
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Tries each local MAC address and stops at the first registered one. If none matches, it
    ''' throws.
    ''' </summary>
    Private Sub IsClientRegistered()
        Dim client As ArrayList = CNetInfo.getClientMACAddress()
        For Each i As Object In client
            If IsClientRegistered(CType(i, String)) Then Exit Sub
        Next
        Throw New Exceptions.ClientNotRegisteredException
    End Sub

    Public Function IsClientRegistered(ByVal client As String) As Boolean
        ' The free-licence marker in RegisteredClients accepts any client without looking at the
        ' chunks.
        If m_SFileHeader.RegisteredClients = FREELICENCE Then
            Return True
        End If
        If clientChunks Is Nothing Then Throw New Exception("Es wurden keine Clients gefunden...")

        For Each ch As SClientChunks In clientChunks
            ' Client MACs are stored as hashes, so each candidate is checked with verifyHash
            ' rather than compared directly.
            If m_Hash.verifyHash(client, ch.ClientMac) Then
                Return True
            End If
        Next
        Return False
    End Function

End Class
End Namespace
