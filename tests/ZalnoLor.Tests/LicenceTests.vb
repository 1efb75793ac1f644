Imports System.Text
Imports ZalnoLor
Imports ZalnoLor.LicenceManager
Imports ZalnoLor.LicenceManager.Exceptions

''' <summary>
''' Collects every text the licence code passes to setInformation, so a test can check what was
''' reported to the form without showing the form.
''' </summary>
Friend Class LicencedForm
    Inherits Form
    Implements ILicenceForm
    ''' <summary>
    ''' Texts are kept in call order, and the list stays empty if setInformation is never called;
    ''' StartWithManipulatedHashExitsWithoutAnyForm depends on that.
    ''' </summary>
    Public Info As New List(Of String)
    Public Sub setInformation(ByVal text As String) Implements ILicenceForm.setInformation
        Info.Add(text)
    End Sub
End Class

''' <summary>
''' Licence files are written into a temporary working folder through the code's own
''' CLicenceHeader.create and CLicenceIO.Write; none of them passes the check.
''' </summary>
Public Class LicenceTests
    Implements IDisposable

    ''' <summary>
    ''' Used as the header's Application and as the HashString of every CLicenceHash in this class.
    ''' Client MAC hashes and header hashes are therefore all computed with the same key.
    ''' </summary>
    Private Const App As String = "ZalnoLorTest"
    ''' <summary>
    ''' Passed as the registered-client override in the expired-licence tests. The header's
    ''' ClientCount then differs from the empty client list that is actually written.
    ''' </summary>
    Private Const FreeLicence As Integer = &H80000064
    ''' <summary>
    ''' Captured at construction so that Dispose can put the working directory back after the
    ''' constructor moves it into m_Dir.
    ''' </summary>
    Private ReadOnly m_Before As String = System.Environment.CurrentDirectory
    ''' <summary>
    ''' xUnit builds a new instance for each test, and the GUID in "N" format (32 hex digits, no
    ''' hyphens) gives each instance its own folder. Files such as licence.lic, server.xml and
    ''' dalrino.lic are written here, and the code under test is expected to find them as the
    ''' current directory.
    ''' </summary>
    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "zl_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Resource manager handed to ZalnoLorContext, with base name ZalnoLor.Tests.LicenceTest in the
    ''' test assembly.
    ''' </summary>
    Private ReadOnly m_Resources As New Resources.ResourceManager("ZalnoLor.Tests.LicenceTest", GetType(LicenceTests).Assembly)

    ''' <summary>
    ''' The language is preset first, as PresetLanguage requires before any controls are built. The
    ''' folder must exist before it is made the current directory, because setting CurrentDirectory
    ''' to a missing path throws.
    ''' </summary>
    Public Sub New()
        Sample.PresetLanguage()
        Directory.CreateDirectory(m_Dir)
        System.Environment.CurrentDirectory = m_Dir
    End Sub

    ''' <summary>
    ''' Only the working directory is restored here; registry keys and event handlers are cleaned up
    ''' inside the tests that change them.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        System.Environment.CurrentDirectory = m_Before
    End Sub

    ''' <summary>
    ''' Builds a header for App with a fixed server MAC, the given mode and the expiry as MM/dd/yyyy
    ''' (invariant culture). It hashes the header's bytes and writes header, hash and clients
    ''' through CLicenceIO.Write, returning Write's result. A registered value of -1 means the
    ''' clients' count is used; tamper swaps in a hash that cannot match the header.
    ''' </summary>
    Private Shared Function WriteLicence(ByVal mode As ECHUNKS, ByVal expires As Date, ByVal clients As List(Of SClientChunks), Optional ByVal registered As Integer = -1, Optional ByVal tamper As Boolean = False) As Boolean
        Dim hash As New Hash.CLicenceHash With {.HashString = App}
        ' Example: with registered left at -1 and one client, ClientCount is 1. With FreeLicence
        ' and an empty list, ClientCount is FreeLicence while no client chunk is written.
        Dim header As New CLicenceHeader(hash) With {.Application = App, .Server = "00:11:22:33:44:55", .LicenceMode = mode,
                                                  .LicenceTime = expires.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture),
                                                  .ClientCount = If(registered = -1, clients.Count, registered)}
        ' HeaderStruct is read only after create(), the call that
        ' HeaderChecksItsApplicationAndNeedsItsValues shows throwing when the header has only its
        ' Application set.
        header.create()
        ' The struct's bytes are turned into a string with Encoding.Default and hashed with the
        ' same App-keyed hash. A reader that recomputes the hash the same way gets a match.
        Dim headerHash As New SLicenceHeaderHash With {.HeaderHash = hash.calculate(Encoding.Default.GetString(CLicenceHeader.getBytes(header.HeaderStruct)))}
        ' The genuine hash is computed first and then replaced by the hash of an unrelated string,
        ' so only the stored hash is wrong while the header itself stays valid.
        If tamper Then headerHash.HeaderHash = hash.calculate("anders")
        Return DataIO.CLicenceIO.Write(header.HeaderStruct, headerHash, clients)
    End Function

    ''' <summary>
    ''' Stores the App-keyed hash of the MAC rather than the MAC itself. IsClientRegistered and
    ''' readHeader are then compared against hashes computed exactly like this.
    ''' </summary>
    Private Shared Function Client(ByVal mac As String) As SClientChunks
        Return New SClientChunks With {.ClientMac = New Hash.CLicenceHash With {.HashString = App}.calculate(mac)}
    End Function

    ''' <summary>Runs the context as a tool's Sub Main does and closes whatever form it shows.</summary>
    Private Function Start(ByVal form As LicencedForm) As List(Of String)
        Dim shown As New List(Of String)
        Using UiHelper.CloseDialogs(shown, onlyModal:=False)
            ' The context is never used afterwards; constructing it is what runs the licence
            ' check.
            Dim context As New ZalnoLorContext(form, m_Resources, AppDomain.CurrentDomain)
        End Using
        Return shown
    End Function

    <Fact>
    Public Sub StartWithoutLicenceShowsClientNotRegistered()
        Dim form As New LicencedForm
        ' The fresh folder holds no licence file, so exactly one message is shown and the licensed
        ' form is never made visible.
        Assert.Equal({"Client nicht registriert"}, Start(form).ToArray())
        Assert.False(form.Visible)
    End Sub

    <Fact>
    Public Sub StartWithExpiredLicenceShowsLicenceExpired()
        ' The expiry is three days in the past; the assert makes sure the file was really written
        ' before the start is checked.
        Assert.True(WriteLicence(ECHUNKS.CLIENT, Date.Today.AddDays(-3), New List(Of SClientChunks), FreeLicence))
        Assert.Equal({"Lizenz abgelaufen"}, Start(New LicencedForm).ToArray())
    End Sub

    <Fact>
    Public Sub StartWithManipulatedHashExitsWithoutAnyForm()
        ' An expired licence that fails anyway: the hash check comes first.
        WriteLicence(ECHUNKS.CLIENT, Date.Today.AddDays(-3), New List(Of SClientChunks), FreeLicence, tamper:=True)
        Dim form As New LicencedForm
        ' With the tampered hash, nothing is shown and setInformation is never called, even though
        ' the licence has also expired.
        Assert.Empty(Start(form))
        Assert.Empty(form.Info)
    End Sub

    <Fact>
    Public Sub ReadRefusesEachFaultyLicence()
        ' The same instance reads each faulty file in turn, and each WriteLicence call overwrites
        ' the previous licence file.
        Dim licence As New CLicence(App)
        ' Six arbitrary bytes under the licence file name are rejected as not being a licence at
        ' all.
        File.WriteAllBytes(Path.Combine(m_Dir, "licence.lic"), {1, 2, 3, 4, 5, 6})
        Assert.Throws(Of NotALicenceException)(Sub() licence.read("x"))

        WriteLicence(ECHUNKS.CLIENT, Date.Today.AddDays(30), New List(Of SClientChunks) From {Client("00:00:00:00:00:01")})
        ' Reading still fails with ClientNotRegisteredException, but it has already set Mode and
        ' loaded the client list, as the following asserts show.
        Assert.Throws(Of ClientNotRegisteredException)(Sub() licence.read("x"))
        ' Mode is read through the class, not the instance, so its value is shared and persists
        ' between reads and between tests.
        Assert.Equal(ECHUNKS.CLIENT, CLicence.Mode)
        Assert.True(licence.IsClientRegistered("00:00:00:00:00:01"))
        Assert.False(licence.IsClientRegistered("00:00:00:00:00:02"))

        ' The network mode asks the licence server named in server.xml; none answers here.
        WriteLicence(ECHUNKS.NETWORK, Date.Today.AddDays(30), New List(Of SClientChunks))
        ' Network mode with no server.xml in the folder also ends in ClientNotRegisteredException.
        Assert.Throws(Of ClientNotRegisteredException)(Sub() licence.read("x"))
        File.WriteAllText(Path.Combine(m_Dir, "server.xml"), "<?xml version=""1.0""?><Server><Server>localhost</Server><Port>1</Port></Server>")
        ' Adding a server file that points to localhost on port 1 does not change the outcome,
        ' because the unanswered server leads to the same exception.
        Assert.Throws(Of ClientNotRegisteredException)(Sub() licence.read("x"))
    End Sub

    <Fact>
    Public Sub HeaderChecksItsApplicationAndNeedsItsValues()
        Dim hash As New Hash.CLicenceHash With {.HashString = App}
        ' Assert.Throws matches the exact type, so create() must throw a plain Exception, not a
        ' subclass, when only Application is set.
        Assert.Throws(Of Exception)(Sub() Call New CLicenceHeader(hash) With {.Application = App}.create())

        WriteLicence(ECHUNKS.CLIENT, Date.Today, New List(Of SClientChunks) From {Client("AA:BB:CC:DD:EE:FF")})
        Dim header As New SLicenceHeader, headerHash As New SLicenceHeaderHash
        Dim clients As New List(Of SClientChunks), demos As New List(Of SClientDemoChunk)
        ' Adds a demo chunk to the file written just before, so readHeader has to return it
        ' alongside the client chunks.
        DataIO.CLicenceIO.writeClientDemoChunks(New SClientDemoChunk With {.ClientMac = "m", .DateOfFirstUse = "01.12.2026", .elapsed = "3"})
        ' The empty header, hash and lists passed in come back filled, and the call returns True.
        Assert.True(DataIO.CLicenceIO.readHeader(header, headerHash, clients, demos))

        ' WriteLicence was called with registered at -1 and one client, so the count written is 1.
        Assert.Equal(1, header.RegisteredClients)
        ' The stored MAC equals a freshly computed Client hash only because both use the App-keyed
        ' hash.
        Assert.Equal(Client("AA:BB:CC:DD:EE:FF").ClientMac, clients.Single().ClientMac)
        Assert.Equal("01.12.2026", demos.Single().DateOfFirstUse)
        Dim checker As New CLicenceHeader(hash)
        Assert.True(checker.checkLicenceHeader(header, App))
        ' checkLicenceHeader returns True for the header's own application, but throws
        ' WrongAppLicence instead of returning False for any other name.
        Assert.Throws(Of WrongAppLicence)(Sub() checker.checkLicenceHeader(header, "AndereAnwendung"))
    End Sub

    <Fact>
    Public Sub LicenceReaderReadsDalrinoLic()
        ' No dalrino.lic exists yet, so read() reports it as not found.
        Assert.Throws(Of LicenceNotFoundException)(Sub() Call New LicenceReader().read())
        ' The file is written by hand, field by field: the header bytes, two 32-character hashes,
        ' the client count as UTF-16 text, and then one 32-character hash per client.
        Using stream As New BinaryWriter(File.Create(Path.Combine(m_Dir, "dalrino.lic")))
            stream.Write(New Byte() {&H45, &H4E, &H47, &HAC, &HFF})
            stream.Write(Encoding.Default.GetBytes(New String("a"c, 32)))
            stream.Write(Encoding.Default.GetBytes(New String("b"c, 32)))
            stream.Write(Encoding.Unicode.GetBytes("02"))
            stream.Write(Encoding.Default.GetBytes(New String("c"c, 32)))
            stream.Write(Encoding.Default.GetBytes(New String("d"c, 32)))
        End Using

        Dim reader As New LicenceReader()
        reader.read()

        Assert.Equal(New Byte() {&H45, &H4E, &H47, &HAC, &HFF}, reader.LicHeader.Header)
        Assert.Equal(New String("a"c, 32), reader.LicHeader.ApplicationHash)
        Assert.Equal(New String("b"c, 32), reader.LicHeader.MacServerHash)
        ' The count written as the text "02" is read back as the integer 2, and it decides that
        ' two client hashes follow.
        Assert.Equal(2, reader.LicHeader.ClientCount)
        Assert.Equal({New String("c"c, 32), New String("d"c, 32)}, reader.ClientChunks.Select(Function(c) c.ClientMacHash).ToArray())
    End Sub

    <Fact>
    Public Sub CryptRoundTripsWithAFreshIvEachCall()
        Dim a = Crypt.encryptData("\ZalnoLor.ads")
        Dim b = Crypt.encryptData("\ZalnoLor.ads")
        ' Two encryptions of the same text differ, yet each one decrypts back to the input.
        Assert.NotEqual(a, b)
        Assert.Equal("\ZalnoLor.ads", Crypt.decryptData(a))
        Assert.Equal("\ZalnoLor.ads", Crypt.decryptData(b))
        ' Input that is not valid Base64 fails with FormatException rather than returning text.
        Assert.Throws(Of FormatException)(Sub() Crypt.decryptData("kein base64!"))
        ' kernel32 is not to be had: reading the timestamp reports it as not found.
        Assert.Throws(Of ADSNotFoundException)(Sub() Call New CADS().Read(Path.Combine(m_Dir, "zeit")))
    End Sub

    <Fact>
    Public Sub TestModeStoresTheFirstUseAndSignalsTheEnd()
        ' Counters for the shared static events; the handler variables are kept so that Finally
        ' can remove exactly these handlers.
        Dim info = 0, elapsed = 0
        Dim onInfo As Licence.TestMode.CTestMode.onTestModeInfoEventHandler = Sub() info += 1
        Dim onElapsed As Licence.TestMode.CTestMode.onTestModeElapsedEventHandler = Sub() elapsed += 1
        AddHandler Licence.TestMode.CTestMode.onTestModeInfo, onInfo
        AddHandler Licence.TestMode.CTestMode.onTestModeElapsed, onElapsed
        ' Taken from the library's own resources, so the test uses the same registry key and value
        ' that CTestMode reads.
        Dim regKey = Global.ZalnoLor.My.Resources.regKey, regVar = Global.ZalnoLor.My.Resources.regVar
        Try
            ' The installer creates the key; the first start stores today.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(regKey, False)
            ' The key exists but holds no value, so the first write stores today's date, reports
            ' 30 days left, and raises only the info event.
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey(regKey).Close()
            Licence.TestMode.CTestMode.write()
            Assert.Equal(30, Licence.TestMode.CTestMode.DaysLeft)
            Assert.Equal(1, info)
            Assert.Equal(0, elapsed)

            Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(regKey, True)
                ' Stores an encrypted date 40 days back, in the d.M.yyyy form. Against the 30-day
                ' period seen above, this yields 0 days left, not -10, and raises the elapsed
                ' event once.
                key.SetValue(regVar, Crypt.encryptData(Date.Today.AddDays(-40).ToString("d.M.yyyy", Globalization.CultureInfo.InvariantCulture)))
            End Using
            Licence.TestMode.CTestMode.write()
            Assert.Equal(0, Licence.TestMode.CTestMode.DaysLeft)
            Assert.Equal(1, elapsed)
        Finally
            ' Handlers and the key are removed even when an assert fails. With False,
            ' DeleteSubKeyTree does not throw if the key is already gone.
            RemoveHandler Licence.TestMode.CTestMode.onTestModeInfo, onInfo
            RemoveHandler Licence.TestMode.CTestMode.onTestModeElapsed, onElapsed
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(regKey, False)
        End Try
    End Sub

    <Fact>
    Public Sub MacAddressesAreListedAndMatchedByHash()
        Dim macs = Network.CNetInfo.getClientMACAddress()
        For Each mac As String In macs
            ' Each MAC listed must be six uppercase hex pairs joined by colons; an empty list
            ' passes the loop.
            Assert.Matches("^([0-9A-F]{2}:){5}[0-9A-F]{2}$", mac)
        Next
        Dim hash As New Hash.CLicenceHash With {.HashString = App}
        Dim server = hash.calculate("AA:BB:CC:DD:EE:FF")
        ' True when any entry hashes to the server hash. The empty entry before the matching one
        ' does not stop the search, while a list with no matching MAC gives False.
        Assert.True(Network.CNetInfo.IsRegisteredServer(hash, server, New ArrayList From {"", "AA:BB:CC:DD:EE:FF"}))
        Assert.False(Network.CNetInfo.IsRegisteredServer(hash, server, New ArrayList From {"AA:BB:CC:DD:EE:00"}))
    End Sub
End Class
