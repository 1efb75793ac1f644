' Builds the SLicenceHeader for a licence file and checks a loaded header against an application
' name. Callers set Application and Server, plus mode, running time and client count, then call
' create. create hashes or encrypts each value into HeaderStruct, using the CLicenceHash given to
' the constructor. getBytes turns a header into the byte sequence that CLicence hashes to detect
' changes, so its field order must stay as it is.
Namespace LicenceManager
Public Class CLicenceHeader
    ''' <summary>
    ''' Fixed marker bytes placed at the start of every header built here.
    ''' </summary>
    Private LicenceHeader As Byte() = New Byte() {&H45, &H4E, &H47, &HAC, &HFF}
    Private m_Application As String
    Private m_MacServer As String
    Private m_LicenceMode As ECHUNKS
    Private m_LicenceRunningTime As String
    Private m_RegisteredDate As String
    Private m_ClientCount As Int32
    Private m_Headerhash As Byte()
    Private m_Structure As SLicenceHeader
    Private m_Hash As Hash.CLicenceHash

    Public ReadOnly Property HeaderStruct() As SLicenceHeader
        Get
            Return m_Structure
        End Get
    End Property

    Public Property Application() As String
        Get
            Return m_Application
        End Get
        Set(ByVal value As String)
            m_Application = value
        End Set
    End Property

    Public Property Server() As String
        Get
            Return m_MacServer
        End Get
        Set(ByVal value As String)
            m_MacServer = value
        End Set
    End Property

    Public Property LicenceMode() As ECHUNKS
        Get
            Return m_LicenceMode
        End Get
        Set(ByVal value As ECHUNKS)
            m_LicenceMode = value
        End Set
    End Property

    Public Property LicenceTime() As String
        Get
            Return m_LicenceRunningTime
        End Get
        Set(ByVal value As String)
            m_LicenceRunningTime = value
        End Set
    End Property

    Public Property ClientCount() As Int32
        Get
            Return m_ClientCount
        End Get
        Set(ByVal value As Int32)
            m_ClientCount = value
        End Set
    End Property

    Public Sub New(ByRef licHash As Hash.CLicenceHash)
        m_Hash = licHash
    End Sub

    Private Function IsInitialized() As Boolean

        ' Mode, running time and client count are not checked here, so they may still hold their
        ' defaults when create runs.
        If String.IsNullOrEmpty(m_Application) Or _
            String.IsNullOrEmpty(m_MacServer) Then
            Return False
        End If
        Return True
    End Function

    Public Sub create()
        If Not IsInitialized() Then
            Throw New Exception("Nicht alle Werte wurden initialisiert...")
        Else
            initiateStructure()
        End If      'end if ninitialized
    End Sub

    Private Sub initiateStructure()
        m_Structure = New SLicenceHeader
        m_Structure.Header = LicenceHeader
        m_Structure.Application = m_Hash.calculate(m_Application)
        m_Structure.ServerMac = m_Hash.calculate(m_MacServer)
        ' The mode is hashed as the decimal text of its byte value. That is the same form CLicence
        ' uses when it precomputes its mode hashes.
        m_Structure.LicenceMode = m_Hash.calculate(CByte(m_LicenceMode).ToString)
        ' The running time is encrypted rather than hashed because LicenceExpired must decrypt and
        ' parse it back.
        m_Structure.LicenceRunningTime = encryptData(m_LicenceRunningTime)
        ' Day and year are joined with no separator and no month. Day 5 gives "5" followed by the
        ' four year digits.
        m_Structure.RegistrationDate = CStr(Date.Today.Day) + CStr(Date.Today.Year)
        m_Structure.RegisteredClients = m_ClientCount
    End Sub

    Public Function checkLicenceHeader(ByRef lHeader As SLicenceHeader, ByRef appName As String) As Boolean
        Dim valid As Boolean = True
        ' Setting Application here changes this object's state as a side effect.
        Application = appName
        Dim applicationHash As String = m_Hash.calculate(m_Application)
        ' Only the application hash is compared. A mismatch throws WrongAppLicence, so the
        ' function never returns False.
        If Not applicationHash.Equals(lHeader.Application) Then
            Throw New Exceptions.WrongAppLicence
        End If
        Return valid
    End Function
    ''' <summary>
    ''' Returns structure as binary byte array to write to file.
    ''' </summary>
    ''' <param name="lHeader">header struct</param>
    ''' <returns>binary data as byte array</returns>
    ''' <remarks></remarks>
    Public Shared Function getBytes(ByVal lHeader As SLicenceHeader) As Byte()
        Dim BytesList As List(Of Byte) = New List(Of Byte)
        Dim lBytes As Byte()

        ' Fields are joined with no separators, so the result serves for hashing, not for
        ' splitting back into fields. Every string field must be non-null, or GetBytes throws.
        BytesList.AddRange(lHeader.Header)
        BytesList.AddRange(System.Text.Encoding.Default.GetBytes(lHeader.Application))
        BytesList.AddRange(System.Text.Encoding.Default.GetBytes(lHeader.ServerMac))
        BytesList.AddRange(System.Text.Encoding.Default.GetBytes(lHeader.LicenceMode))
        BytesList.AddRange(System.Text.Encoding.Default.GetBytes(lHeader.LicenceRunningTime))
        BytesList.AddRange(System.Text.Encoding.Default.GetBytes(lHeader.RegistrationDate))
        ' The client count is added as decimal text, not as binary.
        BytesList.AddRange(System.Text.Encoding.Default.GetBytes(CStr(lHeader.RegisteredClients)))

        ' ReDim takes the upper bound, so Count - 1 gives exactly Count bytes.
        ReDim lBytes(BytesList.Count - 1)
        For i As Integer = 0 To BytesList.Count - 1
            lBytes(i) = BytesList.Item(i)
        Next
        Return lBytes
    End Function

End Class

End Namespace
