''' <summary>
''' Dialog in which Button1 starts the shell's mail handler for a fixed mailto address and Button2
''' closes the dialog.
''' </summary>
Public Class LicenceExpiredDialog
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Process.Start("mailto: info@vendor.example")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
