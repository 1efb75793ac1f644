Namespace Catia.Factory
    ''' <summary>
    ''' Makes the directory object for a document's folder: a CatDLNameDirectory for a path in
    ''' DLName form (CATDLN://NAME/), a plain CatDirectory otherwise.
    ''' </summary>
    Public Class DirectoryFactory

        Private Shared m_Instance As DirectoryFactory
        Private Const DLNPREFIX As String = "CATDLN://"

        Private Sub New()
        End Sub

        Public Shared Function getInstance() As DirectoryFactory
            If m_Instance Is Nothing Then m_Instance = New DirectoryFactory
            Return m_Instance
        End Function

        ''' <summary>
        ''' An empty path (a document never saved) throws, as DirectoryInfo does.
        ''' </summary>
        Public Function createDirectoryObject(ByVal path As String) As ICatDirectory
            If path.StartsWith(DLNPREFIX) Then
                Dim dlName As String = path.Substring(DLNPREFIX.Length).TrimEnd("/"c)
                Return New CatDLNameDirectory(dlName)
            End If
            Return New CatDirectory(New IO.DirectoryInfo(path).FullName)
        End Function

    End Class
End Namespace
