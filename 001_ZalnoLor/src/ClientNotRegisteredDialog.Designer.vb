<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClientNotRegisteredDialog
    Inherits ZalnoLor.LicenceExpiredDialog


    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'ClientNotRegisteredDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(435, 174)
        Me.InfoText = "Ihr Client besitzt keine gültige Lizenz." & Global.Microsoft.VisualBasic.ChrW(10) & "Bitte wenden Sie sich an info@vendor" & _
            ".example" & Global.Microsoft.VisualBasic.ChrW(10) & "um eine Lizenz zu beantragen"
        Me.Name = "ClientNotRegisteredDialog"
        Me.Text = "Client nicht registriert"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
