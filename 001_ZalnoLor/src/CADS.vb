' Keeps one encrypted timestamp in a file so the licence check can tell whether the clock has been
' set back. Both methods open the path through the native CreateFileW and wrap the returned handle
' in a FileStream. Write stores the current time encrypted by Crypt, and Read returns the first
' line decrypted again. CLicence.read calls Read first and then Write on the same path.
Imports System.IO
Imports Microsoft.Win32
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices

Public Class CADS
    Const GENERIC_WRITE As Long = &H40000000
    Const GENERIC_READ As Long = &H80000000
    Const FILE_SHARE_READ As Integer = &H1
    Const FILE_SHARE_WRITE As Integer = &H2
    Const CREATE_NEW As Integer = &H1
    Const CREATE_ALWAYS As Integer = &H2
    Const OPEN_EXISTING As Integer = &H3
    Const OPEN_ALWAYS As Integer = &H4

    <System.Runtime.InteropServices.DllImport("KERNEL32.DLL", EntryPoint:="CreateFileW", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True, CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall)> _
    Public Shared Function CreateFile(ByVal lpFileName As String, ByVal dwDesiredAccess As Int32, ByVal dwShareMode As System.UInt32, ByVal lpSecurityAttributes As System.IntPtr, ByVal dwCreationDisposition As System.UInt32, ByVal dwFlagsAndAttributes As System.UInt32, ByVal hTemplateFile As System.IntPtr) As SafeFileHandle
    End Function

    <System.Runtime.InteropServices.DllImport("Kernel32", EntryPoint:="GetFileSize", ExactSpelling:=True, charset:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function GetFileSize(ByVal handle As IntPtr, ByVal size As IntPtr) As Long
    End Function

    <System.Runtime.InteropServices.DllImport("Kernel32", EntryPoint:="ReadFile", ExactSpelling:=True, charset:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function ReadFile(ByVal handle As Long, ByVal buffer As Byte(), ByVal byteToRead As Integer, ByRef bytesRead As Integer, ByRef lpOverlapped As IntPtr) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("Kernel32", EntryPoint:="WriteFile", ExactSpelling:=True, charset:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function WriteFile(ByVal hFile As Long, ByVal buffer As Byte(), ByVal nNumberOfBytesToWrite As Int32, ByRef lpNumberOfBytesWritten As Int32, ByRef lpOverlapped As IntPtr) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("Kernel32", EntryPoint:="CloseHandle", ExactSpelling:=True, charset:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function CloseHandle(ByVal hFile As Long) As Integer
    End Function

    Public Function Read(ByVal file As String) As String
        Try
            Dim fs As FileStream
            Dim sr As StreamReader
            Dim sh As SafeFileHandle

            ' Nothing for share mode and flags converts to zero, so the file is opened without
            ' sharing. FileMode.Open has the same value as OPEN_EXISTING, so a missing file fails
            ' here.
            sh = CreateFile(file, GENERIC_READ, Nothing, Nothing, FileMode.Open, Nothing, Nothing)
            If sh.IsInvalid Then
                Marshal.ThrowExceptionForHR(Marshal.GetHRForLastWin32Error())
            End If

            fs = New FileStream(sh, FileAccess.Read)
            sr = New StreamReader(fs)
            ' Only the first line is read. Write stores one Base64 string with no line break, so
            ' that line is the whole record.
            Dim data As String = sr.ReadLine
            sr.Close()
            sh.Close()
            ' A corrupt or wrongly keyed record fails inside decryptData and ends in the catch
            ' below, just like a missing file.
            Return decryptData(data)

        Catch ex As Exception
            ' Every failure, whether opening, reading or decrypting, becomes ADSNotFoundException.
            ' The caller treats that as a first run and writes a new timestamp.
            Throw New LicenceManager.Exceptions.ADSNotFoundException
        End Try
    End Function

    Public Sub Write(ByVal file As String)
        Try
            Dim bData As Byte()
            Dim fs As FileStream
            Dim sh As SafeFileHandle
            ' OPEN_ALWAYS creates the file when it is absent and opens it otherwise, so first and
            ' later runs take the same path.
            sh = CreateFile(file, GENERIC_WRITE, FILE_SHARE_WRITE, Nothing, OPEN_ALWAYS, Nothing, Nothing)
            If sh.IsInvalid Then
                Marshal.ThrowExceptionForHR(Marshal.GetHRForLastWin32Error())
            End If

            fs = New FileStream(sh, FileAccess.Write)
            ' CStr formats with the current culture, and CLicence parses the value back with
            ' DateTime.TryParse under that culture.
            Dim _date As String = CStr(DateTime.Now)
            bData = System.Text.Encoding.Default.GetBytes(encryptData(_date))
            fs.Write(bData, 0, bData.Length)
            fs.Close()
            sh.Close()
        Catch ex As Exception
            ' Errors are shown to the user and swallowed, so the caller carries on even if no
            ' timestamp was stored.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
