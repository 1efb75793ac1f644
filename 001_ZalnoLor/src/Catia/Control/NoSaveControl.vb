' Implements the directory proxy so that Restricted returns False for any string passed in.
Namespace Catia.Control
    Public Class NoSaveControl
        Implements IDirectoryProxy

        Public Function Restricted(ByRef value As String) As Boolean Implements IDirectoryProxy.Restricted
            Return False
        End Function
    End Class
End Namespace
