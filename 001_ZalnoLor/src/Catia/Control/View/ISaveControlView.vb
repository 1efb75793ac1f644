' View contract that takes a SaveControlPresenter and exchanges the active path mode and the path
' table.
Imports ZalnoLor.View
Imports ZalnoLor.Data
Namespace Catia.Control.View
Public Interface ISaveControlView
  WriteOnly Property Presenter As ZalnoLor.Catia.Control.SaveControlPresenter
  Property ActiveMode As ZalnoLor.Catia.Control.ESaveControlPath

  Property PathList As Hashtable

End Interface
End Namespace
