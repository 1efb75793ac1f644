' Wraps user32 and Iphlpapi entry points so the program can find another application's windows by
' exact title, list their child controls and press buttons by sending messages. GetChildWindows is
' the shared core: it hands a GCHandle to its own result list through EnumChildWindows, and the
' EnumWindow callback appends every handle it receives. FindChildWindow, FindChildWindow2 and
' FindAllcatPartDialog search that array and compare each child's text with a case-sensitive
' Equals. No state is kept between calls, so each search enumerates again.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms
Imports System.Diagnostics

Namespace InterOpWin32
Public Module Win32

  ' finds a window with the given window title name 
  Public Function FindWindow(ByVal name As String) As IntPtr
    ' The title is a fixed prefix followed by the name in square brackets, so name "Part1"
    ' searches for "... - [Part1]". This call resolves to the two-string FindWindowA declaration
    ' and returns IntPtr.Zero when no window matches.
    Return Win32.FindWindow(vbNullString, String.Format("CATIA V5 - [{0}]", name))
  End Function

  'finds the child window with the given window text
  Public Function FindChildWindow(ByVal hWnd As IntPtr, ByVal name As String) As IntPtr
    ' EnumChildWindows also walks the children of children, so a match can be a nested control at
    ' any depth below hWnd.
    Dim child_handles As IntPtr() = GetChildWindows(hWnd)
    Dim child_title As StringBuilder

    Dim result As IntPtr = IntPtr.Zero

    For Each Ptr As IntPtr In child_handles
      ' Each child gets a fresh 256-character buffer. GetWindowText copies at most 255 characters,
      ' so a longer title is cut short and cannot equal a longer name.
      child_title = New StringBuilder(256)
      Win32.GetWindowText(Ptr, child_title, child_title.Capacity)
      If child_title.ToString.Equals(name) Then
        ' The first exact match decides. A disabled match gives IntPtr.Zero without searching
        ' further, so a zero result means either no match or a disabled one.
        If Not Win32.IsWindowEnabled(Ptr) Then Return IntPtr.Zero
        Return Ptr
      End If
    Next
    Return result
  End Function

  ''' <summary>
  ''' finds the child window but does not check the state of windows is enabeled or disabled
  ''' </summary>
  ''' <returns>window handle is finded , otherwise nothing</returns>
  ''' <remarks></remarks>
  Public Function FindChildWindow2(ByVal hWnd As IntPtr, ByVal name As String) As IntPtr
    Dim child_handles As IntPtr() = GetChildWindows(hWnd)
    Dim child_title As StringBuilder

    Dim result As IntPtr = IntPtr.Zero

    For Each Ptr As IntPtr In child_handles
      child_title = New StringBuilder(256)
      Win32.GetWindowText(Ptr, child_title, child_title.Capacity)
      If child_title.ToString.Equals(name) Then
        Return Ptr
      End If
    Next
    Return result
  End Function
  ''' <summary>
  ''' Brings the target to the foreground, then sends message &amp;HF5 through the UInteger/IntPtr
  ''' SendMessage overload. SendMessage returns only after the window has processed the message.
  ''' </summary>
  Public Sub SendClickEvent(ByVal handle As IntPtr)
    Win32.SetForegroundWindow(handle)
    Win32.SendMessage(handle, CUInt(&HF5), IntPtr.Zero, IntPtr.Zero)

  End Sub

  ''' <summary>
  ''' Clicks OK in the top-level window with this exact title. Returns True only when an enabled OK
  ''' child was clicked, and False when no OK child exists or the first one found is disabled.
  ''' </summary>
  Public Function FindAllcatPartDialog() As Boolean
    Dim name As String = "Generate CATPart from Product"

    Dim result As Boolean = False
    Dim hWnd As IntPtr = Win32.FindWindow(vbNullString, name)

    '-- getting all child window from the assigned parent window 
    '-- in this case from the menu window handle 
    Dim child_handles As IntPtr() = GetChildWindows(hWnd)
    Dim child_title As StringBuilder

    '-- checking for button, like this 'OK' or 'CANCEL' and
    '-- sending corresponding click event to this button.
    For Each Ptr As IntPtr In child_handles
      ' StringBuilder() starts with capacity 16, so at most 15 characters are read. That is enough
      ' to match "OK", but longer titles are truncated.
      child_title = New StringBuilder()
      Win32.GetWindowText(Ptr, child_title, child_title.Capacity)
      If child_title.ToString.Equals("OK") Then
        If Not Win32.IsWindowEnabled(Ptr) Then Return False
        SendClickEvent(Ptr)

        result = True
        ' Only the first OK child found is clicked.
        Exit For
      End If
    Next
    Return result
  End Function

  Public Delegate Function EnumWindowProcess(ByVal Handle As IntPtr, ByVal Parameter As IntPtr) As Boolean

  ''' <summary>
  ''' Callback for EnumChildWindows. Parameter carries the GCHandle made in GetChildWindows, whose
  ''' target is the result list, and returning True keeps the enumeration going so every child is
  ''' collected.
  ''' </summary>
  Private Function EnumWindow(ByVal Handle As IntPtr, ByVal Parameter As IntPtr) As Boolean

    Dim ChildList As List(Of IntPtr) = DirectCast(GCHandle.FromIntPtr(Parameter).Target, List(Of IntPtr))

    ' DirectCast yields Nothing only when the handle's target is Nothing. A target of another type
    ' throws InvalidCastException before this check is reached.
    If ChildList Is Nothing Then
      Throw New Exception("GCHandle Target could not be cast as List(Of IntPtr)")
    Else
      ChildList.Add(Handle)
      Return True

    End If

  End Function

  Public Function GetChildWindows(ByVal ParentHandle As IntPtr) As IntPtr()

    Dim Result As New List(Of IntPtr)

    ' A normal GCHandle keeps the list reachable and lets it pass through native code as an
    ' IntPtr. The handle must be freed, which the Finally block guarantees even when enumeration
    ' throws.
    Dim ListHandle As GCHandle = GCHandle.Alloc(Result)

    Try

      ' EnumChildWindows runs synchronously, so the delegate and the list only need to live for
      ' this call. Its Boolean result is not checked, so an empty array comes back when nothing is
      ' enumerated.
      EnumChildWindows(ParentHandle, AddressOf EnumWindow, GCHandle.ToIntPtr(ListHandle))

    Finally

      If ListHandle.IsAllocated Then

        ListHandle.Free()

      End If

    End Try

    ' Handles are returned in enumeration order, and the array is empty when the window has no
    ' children.
    Return Result.ToArray

  End Function

  <DllImport("User32.dll")> _
  Public Function EnumChildWindows(ByVal WindowHandle As IntPtr, ByVal Callback As EnumWindowProcess, ByVal lParam As IntPtr) As Boolean

  End Function 'EnumChildWindows

  Public Declare Function EnumWindows Lib "user32" (ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As IntPtr) As Boolean

  Public Delegate Function EnumWindowsProc(ByVal hWnd As IntPtr, ByVal lParam As IntPtr) As Boolean


  Public Declare Function SendARP Lib "Iphlpapi.dll" ( _
     ByVal DestIP As Integer, _
     ByVal SrcIP As Integer, _
     ByVal pMacAddr() As Byte, _
     ByRef PhyAddrLen As Integer) As Integer

  Public Declare Function FindWindowEx Lib "user32.dll" Alias "FindWindowExW" (ByVal hwndParent As IntPtr, _
              ByVal hwndChildAfter As IntPtr, _
              ByVal className As String, _
              ByVal windowName As String) As IntPtr


  Public Declare Function InvalidateRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal rect As IntPtr, ByVal bErase As Boolean) As Boolean
  Public Declare Function UpdateWindow Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean
  Public Declare Function SetForegroundWindow Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean


  '===== get win32 stuff under process ==================================
  Declare Function GetTopWindow Lib "user32" (ByVal hwnd As IntPtr) As IntPtr
  Declare Function GetLastActivePopup Lib "user32" (ByVal hWnd As IntPtr) As IntPtr
  Declare Function GetWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal uCmd As UInteger) As IntPtr
  Declare Function InternalGetWindowText Lib "user32" (ByVal hWnd As IntPtr, _
      ByVal lpString As System.Text.StringBuilder, _
      ByVal nMaxCount As Integer) As Integer
  ''' <summary>
  ''' Auto charset binds to the ANSI or wide GetWindowText to match how the StringBuilder is
  ''' marshalled. cch caps the characters copied, including the terminator.
  ''' </summary>
  Declare Auto Function GetWindowText Lib "user32.dll" Alias _
      "GetWindowText" (ByVal hwnd As IntPtr, _
      ByVal lpString As System.Text.StringBuilder, _
      ByVal cch As Integer) As Integer

  ''' <summary>
  ''' Two SendMessage declarations coexist. Overload resolution picks this one for UInteger and
  ''' IntPtr arguments, and the SendMessageA one for Integer and String arguments.
  ''' </summary>
  <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
  Public Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As UInteger, _
              ByVal wParam As IntPtr, _
              ByVal lParam As IntPtr) As IntPtr
  End Function

  Public Declare Function IsWindowEnabled Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean
  Public Declare Function IsWindowVisible Lib "user32" (ByVal hWnd As IntPtr) As Boolean

  <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
  Public Function PostMessage(ByVal hWnd As IntPtr, _
  ByVal Msg As UInteger, _
  ByVal wParam As IntPtr, _
  ByVal lParam As IntPtr) As Boolean

  End Function

  Public Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hWnd As IntPtr, _
             ByVal uMsg As Integer, _
             ByVal wParam As Integer, _
             ByVal lParam As String) As Integer

  <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
  Public Function SetWindowText(ByVal hwnd As IntPtr, _
  ByVal lpString As String) As Boolean
  End Function

  <DllImport("user32.dll", CharSet:=CharSet.Auto)> Public Sub GetClassName(ByVal hWnd As IntPtr, _
                                                            ByVal lpClassName As StringBuilder, _
                                                            ByVal nMaxCount As Integer)
  End Sub

  ''' <summary>
  ''' FindWindowA takes ANSI strings, and passing vbNullString as the class lets a window of any
  ''' class match the caption.
  ''' </summary>
  Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal szClass As String, _
              ByVal szCaption As String) As IntPtr
  Public Declare Function GetDesktopWindow Lib "user32" () As IntPtr


  Public Sub refreshWindow(ByRef name As String)

  End Sub

  Public Sub ShowCatiaWindow()
    ' SetForegroundWindow is called for every process with this name in turn, so the last process
    ' in the array ends up in front. A process without a main window passes IntPtr.Zero.
    Dim arr As Diagnostics.Process() = Diagnostics.Process.GetProcessesByName("CNEXT")
    If arr.Length = 0 Then Return
    For Each proc As Process In arr
      SetForegroundWindow(proc.MainWindowHandle)
    Next
  End Sub

End Module
End Namespace
