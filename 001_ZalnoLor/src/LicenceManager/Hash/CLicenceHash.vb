Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Text

Namespace LicenceManager.Hash

    ''' <summary>
    ''' Produces MD5 digests as 32-character lowercase hex strings, with the HashString value
    ''' appended to every input before hashing.
    ''' </summary>
    Public Class CLicenceHash

        Private m_Md5 As MD5
        Private m_HashString As String

        ''' <summary>
        ''' Write-only. It must hold the same value when a hash is produced and when it is verified,
        ''' since it becomes part of the hashed text.
        ''' </summary>
        Public WriteOnly Property HashString() As String
            Set(ByVal value As String)
                m_HashString = value
            End Set
        End Property

        Public Sub New()
            m_Md5 = MD5.Create()
        End Sub

        Public Function calculate(ByVal input As String) As String

            Dim output() As Byte = New Byte() {}
            Dim sbuilder As StringBuilder = New StringBuilder()

            input &= m_HashString

            ' Encoding.Default is the system code page, so the same text can hash differently on
            ' machines with different code pages.
            output = m_Md5.ComputeHash(Encoding.Default.GetBytes(input))

            For i As Integer = 0 To output.Length - 1
                sbuilder.Append(output(i).ToString("x2"))
            Next

            Return sbuilder.ToString()

        End Function

        Public Function calculate(ByVal input() As Byte) As String

            ' The bytes are first decoded to text and then re-encoded, so byte values the code
            ' page cannot represent may change before hashing.
            Dim sInput As String = Encoding.Default.GetString(input)

            Dim output() As Byte = New Byte() {}
            Dim sbuilder As StringBuilder = New StringBuilder()

            sInput &= m_HashString

            output = m_Md5.ComputeHash(Encoding.Default.GetBytes(sInput))

            For i As Integer = 0 To output.Length - 1
                sbuilder.Append(output(i).ToString("x2"))
            Next

            Return sbuilder.ToString()

        End Function

        Public Function verifyHash(ByVal input As String, ByVal hash As String) As Boolean

            Dim strHash As String = calculate(input)

            ' Ordinal, case-sensitive comparison against the lowercase hex from calculate, so an
            ' uppercase hash never matches.
            If strHash.Equals(hash) Then
                Return True
            End If

            Return False

        End Function

        Public Function verifyHash(ByVal input() As Byte, ByVal hash As String) As Boolean
            Dim sInput As String = Encoding.Default.GetString(input)
            Return verifyHash(sInput, hash)
        End Function

        Public Function verifyStructure(ByRef obj As Object, ByVal hash As String) As Boolean

            ' VB array bounds are inclusive, so this buffer is one byte longer than the marshalled
            ' structure, and that trailing zero byte is included in the hash.
            Dim rawData(Marshal.SizeOf(obj)) As Byte

            ' Pinning keeps the array from moving while StructureToPtr copies obj's fields into
            ' it. obj must be a type the marshaller can lay out.
            Dim handle As GCHandle = GCHandle.Alloc(rawData, GCHandleType.Pinned)
            Marshal.StructureToPtr(obj, handle.AddrOfPinnedObject(), False)
            handle.Free()

            Dim structHash As String = calculate(Encoding.Default.GetString(rawData))
            If structHash.Equals(hash) Then
                Return True
            Else
                Return False
            End If

        End Function

    End Class

End Namespace
