' Exception thrown by CatComp.SaveAs when the target file already exists. It carries the current
' file name and the rejected new name so a caller can report the clash.
Namespace Command.Exceptions
Public Class FileNameAlreadyExistsException
    Inherits Exception

#Region "Fields"

    Private m_FileName As String
    Private m_NewFileName As String
#End Region

#Region "Public Properties"

    Public ReadOnly Property FileName() As String
        Get
            Return m_FileName
        End Get
    End Property

    Public ReadOnly Property NewFileName() As String
        Get
            Return m_NewFileName
        End Get
    End Property
#End Region

    Public Sub New(ByVal fileName As String, ByVal newFileName As String)
        ' The message puts the new name first ({0}) and the current name second ({1}).
        MyBase.New(String.Format("Datei {0} existiert bereits. {1} konnte nicht umbenannt werden.", newFileName, fileName))
        m_FileName = fileName
        m_NewFileName = newFileName
    End Sub
End Class
End Namespace
