Namespace LicenceManager
Namespace DataIO
Public Module CLicenceIO

    ''' <summary>
    ''' Every routine in the module shares these streams. Write, writeClientDemoChunks and
    ''' readHeader open and close them, and the private helpers use whichever stream is open, so
    ''' calls must not overlap.
    ''' </summary>
    Private m_fStream As IO.FileStream
    Private m_wStream As IO.BinaryWriter
    Private m_rStream As IO.BinaryReader

    ''' <summary>
    ''' Appended to Environment.CurrentDirectory, so the file's location follows the process working
    ''' directory rather than the executable's folder.
    ''' </summary>
    Private Const LicenceFile As String = "\licence.lic"
    ''' <summary>
    ''' Five-byte signature written first in the file and compared byte by byte by IsLicenceFile.
    ''' </summary>
    Private LicenceHeader() As Byte = {&H45, &H4E, &H47, &HAC, &HFF}


    ''' <summary>
    ''' Writes a fresh licence file: header fields, hash, random padding, then one tagged chunk per
    ''' client. It returns False instead of throwing when any write fails.
    ''' </summary>
    Public Function Write(ByRef lHeader As SLicenceHeader, ByRef lHash As SLicenceHeaderHash, ByRef lClient As List(Of SClientChunks)) As Boolean

        Dim bSuccessful As Boolean = True

        ' FileMode.Create truncates an existing licence file, so a failure after this point leaves
        ' only what was written before the exception.
        m_fStream = New IO.FileStream(System.Environment.CurrentDirectory & LicenceFile, IO.FileMode.Create)
        m_wStream = New IO.BinaryWriter(m_fStream)

        Try
            writeHeader(lHeader, lHash)
            writeClientChunks(lClient)
        Catch ex As Exception
            bSuccessful = False
        Finally
            m_wStream.Close()
            m_fStream.Close()
            ' Clearing the writer makes a later writeClientDemoChunks reopen the file and append
            ' at its end.
            m_wStream = Nothing
        End Try

        Return bSuccessful

    End Function

    ''' <summary>
    ''' Field order here must match readHeaderData exactly. Strings go out length-prefixed through
    ''' BinaryWriter, while Header is written as raw bytes with no prefix, which is why the reader
    ''' takes it with ReadBytes of the signature length.
    ''' </summary>
    Private Sub writeHeader(ByRef lHeader As SLicenceHeader, ByRef lHash As SLicenceHeaderHash)

        m_wStream.Write(lHeader.Header)
        m_wStream.Write(lHeader.Application)
        m_wStream.Write(lHeader.ServerMac)
        m_wStream.Write(lHeader.LicenceMode)
        m_wStream.Write(lHeader.LicenceRunningTime)
        m_wStream.Write(lHeader.RegistrationDate)
        m_wStream.Write(lHeader.RegisteredClients)
        m_wStream.Write(lHash.HeaderHash)

        writeDump(lHash)

    End Sub

    ''' <summary>
    ''' Writes random bytes as a hex string after the header hash. The byte count is the first two
    ''' bytes of the hash text ANDed together, shifted left by two and cut to a byte. Characters '7'
    ''' (0x37) and '5' (0x35) give 0x35 = 53, shifted to 212, so 212 random bytes become a
    ''' 424-character string. 0x41 and 0x61 give 65, shifted to 260, of which only 4 remains. A hash
    ''' shorter than two bytes throws.
    ''' </summary>
    Private Sub writeDump(ByRef lHash As SLicenceHeaderHash)
        Dim random As New Random(System.Environment.TickCount)
        Dim buffer() As Byte = System.Text.Encoding.Default.GetBytes(lHash.HeaderHash)

        Dim dA As Integer
        Dim tmp() As Byte = New Byte(2) {}

        tmp(0) = buffer(0)
        tmp(1) = buffer(1)

        tmp(0) = ((tmp(1) And tmp(0)) << 2)
        dA = tmp(0)

        ' When dA is zero this declares an empty array, and an empty string is written.
        Dim writeData(dA - 1) As Byte

        random.NextBytes(writeData)

        Dim writesig As New System.Text.StringBuilder

        For i As Integer = 0 To writeData.Length - 1
            writesig.Append(writeData(i).ToString("x2"))
        Next

        m_wStream.Write(writesig.ToString)

    End Sub

    ''' <summary>
    ''' Each client becomes tag byte 17 followed by the length-prefixed MAC string. readClientData
    ''' skips the tag without checking it.
    ''' </summary>
    Private Sub writeClientChunks(ByRef lClient As List(Of SClientChunks))
        'Client hashes 
        For Each chunk As SClientChunks In lClient
            m_wStream.Write(CByte(17))
            m_wStream.Write(chunk.ClientMac)
        Next
    End Sub


    ''' <summary>
    ''' Appends one demo chunk, tagged 130, to the end of an existing licence file and closes the
    ''' file again, so each call reopens it. FileMode.Open throws when the file is missing.
    ''' </summary>
    Public Sub writeClientDemoChunks(ByRef lClient As SClientDemoChunk)

        If m_wStream Is Nothing Then
            m_fStream = New IO.FileStream(System.Environment.CurrentDirectory & LicenceFile, IO.FileMode.Open)
            m_wStream = New IO.BinaryWriter(m_fStream)
            m_fStream.Seek(0, IO.SeekOrigin.End)
        End If

        m_wStream.Write(CByte(130))
        m_wStream.Write(lClient.ClientMac)
        m_wStream.Write(lClient.DateOfFirstUse)
        m_wStream.Write(lClient.elapsed)

        m_wStream.Close()
        m_fStream.Close()
        m_wStream = Nothing

    End Sub


    ''' <summary>
    ''' Reads the whole file into the passed structures and lists, which must already exist because
    ''' entries are added to them. NotALicenceException propagates, while any other read failure
    ''' yields False with the outputs partly filled.
    ''' </summary>
    Public Function readHeader(ByRef lHeader As SLicenceHeader, ByRef lHash As SLicenceHeaderHash, ByRef clList As List(Of SClientChunks), ByRef demoList As List(Of SClientDemoChunk)) As Boolean

        Dim bSuccessful As Boolean = True

        ' A missing file is reported by exception before any stream is opened, unlike the False
        ' return used for read errors.
        If Not IO.File.Exists(System.Environment.CurrentDirectory & LicenceFile) Then
            Throw New Exceptions.LicenceNotFoundException
        End If

        m_fStream = New IO.FileStream(System.Environment.CurrentDirectory & LicenceFile, IO.FileMode.Open)
        m_rStream = New IO.BinaryReader(m_fStream)

        Try
            'Header lesen
            readHeaderData(lHeader, lHash)
            readClientData(clList, lHeader.RegisteredClients, lHash)
            readClientDemoData(demoList)
        Catch ex As Exceptions.NotALicenceException
            bSuccessful = False
            Throw ex
        Catch ex As Exception
            bSuccessful = False
        Finally
            m_rStream.Close()
            m_fStream.Close()
        End Try

        Return bSuccessful

    End Function

    Private Sub readHeaderData(ByRef lHeader As SLicenceHeader, ByRef lHash As SLicenceHeaderHash)
        ' Guards the signature read so that a file shorter than five bytes is rejected as not a
        ' licence.
        If m_fStream.Length < 5 Then
            Throw New Exceptions.NotALicenceException
        End If

        lHeader.Header = m_rStream.ReadBytes(LicenceHeader.Length) 'E N G 0xAC 0xFF

        If Not IsLicenceFile(lHeader.Header) Then
            Throw New Exceptions.NotALicenceException
        End If

        lHeader.Application = m_rStream.ReadString
        lHeader.ServerMac = m_rStream.ReadString
        lHeader.LicenceMode = m_rStream.ReadString
        lHeader.LicenceRunningTime = m_rStream.ReadString
        lHeader.RegistrationDate = m_rStream.ReadString
        lHeader.RegisteredClients = m_rStream.ReadInt32
        lHash.HeaderHash = m_rStream.ReadString

    End Sub

    ''' <summary>
    ''' count comes from the file header. A negative value returns before the padding is skipped, so
    ''' the demo scan then starts at the padding string's bytes.
    ''' </summary>
    Private Sub readClientData(ByRef list As List(Of SClientChunks), ByVal count As Integer, ByRef lHash As SLicenceHeaderHash)

        If count < 0 Then
            Exit Sub
        End If

        Dim dA As Integer
        Dim tmp() As Byte = New Byte(2) {}

        Dim buffer() As Byte = System.Text.Encoding.Default.GetBytes(lHash.HeaderHash)

        tmp(0) = buffer(0)
        tmp(1) = buffer(1)

        tmp(0) = ((tmp(1) And tmp(0)) << 2)
        dA = tmp(0)

        ' Skips the padding string from writeDump in one call, since BinaryWriter stored it with
        ' its own length prefix.
        m_rStream.ReadString()
        For i As Integer = 0 To count - 1
            Dim chunk As SClientChunks = New SClientChunks

            ' Tag byte 17 written by writeClientChunks.
            m_rStream.ReadByte()

            chunk.ClientMac = m_rStream.ReadString()

            list.Add(chunk)

        Next

    End Sub

    ''' <summary>
    ''' Scans byte by byte to the end of the file, collecting every chunk whose tag is 130 and
    ''' stepping over any other byte. Reading past the end throws, which the catch treats as the
    ''' normal finish.
    ''' </summary>
    Private Sub readClientDemoData(ByRef list As List(Of SClientDemoChunk))

        Try
            While True
                If m_rStream.ReadByte = 130 Then
                    'Client Demo Chunk
                    Dim clientDemoChunk As New SClientDemoChunk
                    clientDemoChunk.ClientMac = m_rStream.ReadString()
                    clientDemoChunk.DateOfFirstUse = m_rStream.ReadString()
                    clientDemoChunk.elapsed = m_rStream.ReadString()
                    list.Add(clientDemoChunk)
                End If
            End While
        Catch ex As Exception
            'Ende der Datei erreicht
        End Try

    End Sub

    ''' <summary>
    ''' Compares only the first LicenceHeader.Length bytes. readHeaderData passes the array it just
    ''' read with ReadBytes of that same length.
    ''' </summary>
    Private Function IsLicenceFile(ByRef bHeader() As Byte)

        For i As Integer = 0 To LicenceHeader.Length - 1
            If LicenceHeader(i) <> bHeader(i) Then
                Return False
            End If
        Next

        Return True

    End Function

End Module

End Namespace
End Namespace
