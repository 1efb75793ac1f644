' Connects a save-control view to the object returned by SaveControl.getInstance. The presenter
' reads and writes the root path, active mode and path list through that object, then pushes the
' results into the view. Assigning View also sets the view's Presenter back to this instance. View
' must therefore be set before initiate or the ActiveMode setter, since both write to m_View.
' MyBoolean wraps a single mutable Boolean field in a reference type.
Namespace Catia.Control

    Public Class MyBoolean

        Public value As Boolean = False

        Public Sub New(ByVal val As Boolean)

            value = val

        End Sub

    End Class

    Public Class SaveControlPresenter

        Private m_View As ZalnoLor.Catia.Control.View.ISaveControlView
        Private m_SaveControl As ZalnoLor.Catia.Control.SaveControl

        Public Property View() As ZalnoLor.Catia.Control.View.ISaveControlView
            Set(ByVal value As ZalnoLor.Catia.Control.View.ISaveControlView)
                m_View = value
                ' The view gets a back reference to this presenter; assigning Nothing to View
                ' throws here, because Presenter is set on the new value.
                m_View.Presenter = Me
            End Set
            Get
                Return m_View
            End Get
        End Property

        Public Sub New()
            m_SaveControl = ZalnoLor.Catia.Control.SaveControl.getInstance()
        End Sub

        Public Sub clearItems()
            m_SaveControl.clear()
        End Sub

        Public Sub initiate(ByRef product As ZalnoLor.Data.CatProduct)
            ' The view's list is reset to an empty table before SaveControl.initiate runs, and
            ' afterwards it is replaced with the table SaveControl then holds.
            m_View.PathList = New Hashtable()
            m_SaveControl.initiate(product)
            m_View.PathList = m_SaveControl.PathList
            m_View.ActiveMode = m_SaveControl.ActiveControlMode
        End Sub

        Public Property RootPath() As ICatDirectory
            Set(ByVal value As ICatDirectory)
                m_SaveControl.RootPath = value
            End Set
            Get
                Return m_SaveControl.RootPath
            End Get
        End Property

        Public Property ActiveMode() As ESaveControlPath
            Set(ByVal value As ESaveControlPath)
                m_SaveControl.ActiveControlMode = value
                ' After the mode changes, the view receives PathList again as read from
                ' SaveControl under the new mode.
                m_View.PathList = m_SaveControl.PathList
            End Set
            Get
                Return m_SaveControl.ActiveControlMode
            End Get
        End Property

        Public ReadOnly Property PathList() As Hashtable
            Get
                Return m_SaveControl.PathList
            End Get
        End Property

        Public Sub ActivatePath(ByRef dir As String, ByVal value As Boolean)
            ' The directory key and flag are forwarded unchanged; this method does not reassign
            ' dir even though it is passed ByRef.
            m_SaveControl.ActivatePath(dir, value)
        End Sub

    End Class

End Namespace
