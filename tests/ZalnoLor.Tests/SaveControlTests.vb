Imports ZalnoLor.Catia.Control

''' <summary>
''' Stores the mode and path list that the presenter writes, and ignores the presenter assigned to
''' it.
''' </summary>
Friend Class SaveControlViewProbe
    Implements ZalnoLor.Catia.Control.View.ISaveControlView
    Public Property ActiveMode As ESaveControlPath Implements ZalnoLor.Catia.Control.View.ISaveControlView.ActiveMode
    Public Property PathList As Hashtable Implements ZalnoLor.Catia.Control.View.ISaveControlView.PathList
    Public WriteOnly Property Presenter As SaveControlPresenter Implements ZalnoLor.Catia.Control.View.ISaveControlView.Presenter
        Set(value As SaveControlPresenter)
        End Set
    End Property
End Class

Public Class SaveControlTests
    <Fact>
    Public Sub PresenterShowsTheProductFoldersAndMode()
        Dim root = Sample.Load()
        Dim view As New SaveControlViewProbe
        Dim presenter As New SaveControlPresenter With {.View = view}
        ' The mode is set before initiate, and initiate passes it to the view along with every
        ' folder that holds a loaded document.
        presenter.ActiveMode = ESaveControlPath.ALL

        presenter.initiate(root)

        Assert.Equal(ESaveControlPath.ALL, view.ActiveMode)
        ' Keys are sorted before comparing, because the order of Hashtable keys is not defined.
        Dim folders = view.PathList.Keys.Cast(Of String)().OrderBy(Function(s) s).ToArray()
        Assert.Equal({Sample.Full("lib"), Sample.Full("root"), Sample.Full("root/sub")}, folders)
        Assert.Equal(Sample.Full("root"), presenter.RootPath.Path)
    End Sub

    <Fact>
    Public Sub ModesDecideWhichFoldersAreRestricted()
        Dim root = Sample.Load()
        ' getInstance returns a shared control, which is why the test ends by setting the mode
        ' back to ALL.
        Dim control = SaveControl.getInstance()
        control.initiate(root)
        Dim rootDir = Sample.Full("root"), subDir = Sample.Full("root/sub"), libDir = Sample.Full("lib")
        Dim restricted = Function() New Boolean() {control.Restricted(rootDir), control.Restricted(subDir), control.Restricted(libDir)}

        control.ActiveControlMode = ESaveControlPath.ALL
        Assert.Equal({False, False, False}, restricted())
        control.ActiveControlMode = ESaveControlPath.ROOT
        ' ROOT leaves only the root folder free. ROOT_SUBROOT also frees its subfolder, while lib
        ' stays restricted.
        Assert.Equal({False, True, True}, restricted())
        control.ActiveControlMode = ESaveControlPath.ROOT_SUBROOT
        Assert.Equal({False, False, True}, restricted())

        ' CUSTOM keeps the flags and lets single folders be switched; other modes ignore that.
        control.ActiveControlMode = ESaveControlPath.CUSTOM
        control.ActivatePath(subDir, False)
        control.ActivatePath(libDir, True)
        ' In CUSTOM mode, each folder's flag can be set on its own: sub becomes restricted and lib
        ' becomes free.
        Assert.Equal({False, True, False}, restricted())
        control.ActiveControlMode = ESaveControlPath.ROOT
        control.ActivatePath(libDir, True)
        ' In ROOT mode, ActivatePath has no effect, so lib stays restricted.
        Assert.True(control.Restricted(libDir))

        ' A folder the product does not hold is not controlled.
        Assert.False(control.Restricted(Path.GetTempPath()))
        Assert.False(New NoSaveControl().Restricted(libDir))
        control.clear()
        ' clear empties the folder list and drops the root path.
        Assert.Empty(control.PathList)
        Assert.Null(control.RootPath)
        control.ActiveControlMode = ESaveControlPath.ALL
    End Sub
End Class
