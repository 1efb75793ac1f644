Namespace Catia
    ''' <summary>
    ''' A plain folder of the file system.
    ''' </summary>
    Public Class CatDirectory
        Implements ICatDirectory

        Private m_Path As String

        Public Sub New(ByVal path As String)
            m_Path = path
        End Sub

        Public ReadOnly Property Path() As Object Implements ICatDirectory.Path
            Get
                Return m_Path
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A folder CATIA knows by a DLName. The DLName's folder is read from the environment
    ''' variable of the same name.
    ''' </summary>
    Public Class CatDLNameDirectory
        Inherits CatDirectory

        Private m_DLName As String

        Public Sub New(ByVal dlName As String)
            MyBase.New(New IO.DirectoryInfo(System.Environment.GetEnvironmentVariable(dlName)).FullName)
            m_DLName = dlName
        End Sub

        Public ReadOnly Property DLName() As String
            Get
                Return m_DLName
            End Get
        End Property
    End Class
End Namespace
