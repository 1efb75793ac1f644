''' <summary>
''' Closes the modal dialogs the code opens on this thread, recording their titles, as a user
''' clicking them away would.
''' </summary>
Public Module UiHelper
    Public Function CloseDialogs(ByVal titles As List(Of String), Optional ByVal result As DialogResult = DialogResult.OK, Optional ByVal answer As Action(Of Form) = Nothing, Optional ByVal onlyModal As Boolean = True) As IDisposable
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                       If f.Modal OrElse (Not onlyModal AndAlso f.Visible) Then
                                           titles.Add(f.Text)
                                           If answer IsNot Nothing Then answer(f)
                                           f.DialogResult = result
                                           f.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function
End Module
