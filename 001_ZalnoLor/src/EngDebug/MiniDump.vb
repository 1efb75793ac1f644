Imports System.Runtime.InteropServices

Namespace EngDebug
    ''' <summary>
    ''' Writes a minidump of this process through dbghelp (Windows only).
    ''' </summary>
    Public Module MiniDump

        ''' <summary>
        ''' Zero is the normal dump type, passed as dumpType below.
        ''' </summary>
        Private Const MiniDumpNormal As Integer = 0

        ''' <summary>
        ''' SetLastError lets a caller read the Win32 error through Marshal.GetLastWin32Error after
        ''' a failed call.
        ''' </summary>
        <DllImport("dbghelp.dll", SetLastError:=True)> _
        Private Function MiniDumpWriteDump(ByVal hProcess As IntPtr, ByVal processId As Integer, ByVal hFile As Microsoft.Win32.SafeHandles.SafeFileHandle, ByVal dumpType As Integer, ByVal exceptionParam As IntPtr, ByVal userStreamParam As IntPtr, ByVal callbackParam As IntPtr) As Boolean
        End Function

        Public Sub MiniDumpToFile(ByVal file As String)
            ' FileMode.Create empties an existing file at that path. The dump bytes go in through
            ' the stream's handle.
            Using fs As New IO.FileStream(file, IO.FileMode.Create, IO.FileAccess.ReadWrite, IO.FileShare.Write)
                Dim proc As Process = Process.GetCurrentProcess()
                ' Exception, user-stream and callback parameters are all zero, so the dump carries
                ' no exception context.
                MiniDumpWriteDump(proc.Handle, proc.Id, fs.SafeFileHandle, MiniDumpNormal, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero)
            End Using
        End Sub

    End Module
End Namespace
