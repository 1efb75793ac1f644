''' <summary>
''' Shows an about box filled from the assembly's application info when the form loads. The OK
''' button closes it, and clicking the logo starts a web address through the shell.
''' </summary>
Public NotInheritable Class InfoDialog

#Region "EventHandler"
    Private Sub InfoDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strAppName As String
        ' If the title is empty, the assembly name without its extension is used for the caption
        ' instead. For example, "Tool.exe" would give "About Tool".
        If My.Application.Info.Title <> "" Then
            strAppName = My.Application.Info.Title
        Else
            strAppName = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", strAppName)

        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    ' Event-Handler
    Private Sub LogoPictureBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogoPictureBox.Click
        Process.Start("http://www.vendor.example")
    End Sub
#End Region

End Class
