Imports ZalnoLor.Data

Namespace Catia.Control
    ''' <summary>
    ''' Decides which folders of the loaded product may be changed. PathList maps each folder of the
    ''' product's components to a MyBoolean that is True while the folder may be changed.
    ''' </summary>
    Public Class SaveControl
        Implements IDirectoryProxy

        Private Shared m_Instance As SaveControl

        Private m_PathList As New Hashtable
        Private m_Mode As ESaveControlPath = ESaveControlPath.ALL
        Private m_RootPath As ICatDirectory

        Private Sub New()
        End Sub

        Public Shared Function getInstance() As SaveControl
            If m_Instance Is Nothing Then m_Instance = New SaveControl
            Return m_Instance
        End Function

        Public ReadOnly Property PathList() As Hashtable
            Get
                Return m_PathList
            End Get
        End Property

        Public Property ActiveControlMode() As ESaveControlPath
            Get
                Return m_Mode
            End Get
            Set(ByVal value As ESaveControlPath)
                m_Mode = value
                applyMode()
            End Set
        End Property

        Public Property RootPath() As ICatDirectory
            Get
                Return m_RootPath
            End Get
            Set(ByVal value As ICatDirectory)
                m_RootPath = value
                applyMode()
            End Set
        End Property

        Public Sub clear()
            m_PathList.Clear()
            m_RootPath = Nothing
        End Sub

        ''' <summary>
        ''' Collects the folders of the product's components; the root product's folder is RootPath.
        ''' </summary>
        Public Sub initiate(ByVal product As CatProduct)
            clear()
            m_RootPath = product.CatDirectory
            addPaths(product)
            applyMode()
        End Sub

        Private Sub addPaths(ByVal comp As CatComp)
            If comp.Directory <> "" AndAlso Not m_PathList.ContainsKey(comp.Directory) Then
                m_PathList.Add(comp.Directory, New MyBoolean(True))
            End If
            If TypeOf comp Is CatProduct Then
                For Each child As CatComp In CType(comp, CatProduct)
                    addPaths(child)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Sets every folder's flag from the mode; CUSTOM keeps the flags set by ActivatePath.
        ''' </summary>
        Private Sub applyMode()
            If m_Mode = ESaveControlPath.CUSTOM Then Return
            Dim root As String = ""
            If Not m_RootPath Is Nothing Then root = New IO.DirectoryInfo(CStr(m_RootPath.Path)).FullName
            For Each entry As DictionaryEntry In m_PathList
                Dim dir As String = CStr(entry.Key)
                Dim flag As MyBoolean = CType(entry.Value, MyBoolean)
                Select Case m_Mode
                    Case ESaveControlPath.ALL
                        flag.value = True
                    Case ESaveControlPath.ROOT
                        flag.value = dir.Equals(root)
                    Case ESaveControlPath.ROOT_SUBROOT
                        flag.value = dir.Equals(root) OrElse dir.StartsWith(root & IO.Path.DirectorySeparatorChar)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Switches one folder on or off; only in CUSTOM mode.
        ''' </summary>
        Public Sub ActivatePath(ByRef dir As String, ByVal value As Boolean)
            If m_Mode = ESaveControlPath.CUSTOM AndAlso m_PathList.ContainsKey(dir) Then
                CType(m_PathList(dir), MyBoolean).value = value
            End If
        End Sub

        ''' <summary>
        ''' True for a folder of the product that may not be changed; a folder the product does
        ''' not hold is not controlled.
        ''' </summary>
        Public Function Restricted(ByRef dir As String) As Boolean Implements IDirectoryProxy.Restricted
            If Not m_PathList.ContainsKey(dir) Then Return False
            Return Not CType(m_PathList(dir), MyBoolean).value
        End Function

    End Class
End Namespace
