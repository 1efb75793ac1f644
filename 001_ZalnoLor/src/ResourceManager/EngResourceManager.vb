' Extracts an embedded manifest resource to a file under the current working directory.
' createLocalResource delegates to exportFile, which skips files that already exist, chooses the
' assembly that holds the resource and copies its stream in chunks.
Imports System.IO
Imports System.Windows.Forms

Namespace ResourceManager
Public Class EngResourceManager

  Public Sub createLocalResource(ByVal path As String, ByVal name As String, ByVal assemblyName As String)
    exportFile(path, name, assemblyName)
  End Sub
  Private Sub exportFile(ByRef path As String, ByRef name As String, ByRef assemblyName As String)

    ' An existing target file is never overwritten, so a changed resource is not extracted again.
    If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CurrentDirectory + "\" + path + "\" + name) = True Then
      Return
    End If
    Dim assembly As System.Reflection.Assembly
    Dim dir As String = My.Computer.FileSystem.CurrentDirectory + "\" + path

    ' The entry assembly wins when it carries a resource with exactly this name. Otherwise the
    ' executing assembly is read.
    If moduleExists(System.Reflection.Assembly.GetEntryAssembly, assemblyName) Then
      assembly = System.Reflection.Assembly.GetEntryAssembly()
    Else
      assembly = Reflection.Assembly.GetExecutingAssembly
    End If

    Dim reader As BinaryReader = New BinaryReader(assembly.GetManifestResourceStream(assemblyName))
    Dim buffer As Byte()
    Dim filer As FileStream = Nothing
    Try
      If Not System.IO.Directory.Exists(dir) Then
        System.IO.Directory.CreateDirectory(dir)
      End If

      filer = File.Create(dir & "\" & name)
      Do While reader.BaseStream.Position < reader.BaseStream.Length
        ' ReadBytes returns fewer bytes at the end of the stream, so a 600-byte resource is
        ' written as 255, 255 and 90 bytes.
        buffer = reader.ReadBytes(255)
        filer.Write(buffer, 0, buffer.Length)
      Loop

    Catch ex As Exception
      MessageBox.Show(ex.Message)
    Finally
      If filer IsNot Nothing Then
        filer.Close()
      End If
      reader.Close()
    End Try
  End Sub

  Private Function moduleExists(ByRef assembly As System.Reflection.Assembly, name As String) As Boolean
    For Each resource As String In assembly.GetManifestResourceNames()
      If resource.Equals(name) Then
        Return True
      End If
    Next

    Return False
  End Function

End Class
End Namespace
