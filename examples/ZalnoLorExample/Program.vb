''' <summary>
''' The start of a ZalnoLor tool: settings, a language, then the licence-guarded context that
''' runs the main form only with a valid licence.lic in the working folder.
''' </summary>
Public Module Program
    <STAThread()>
    Public Sub Main()
        Application.EnableVisualStyles()
        ZalnoLor.Environment.RenamerEnv.initialize()
        ZalnoLor.Locale.LanguageCollection.addLanguage("Deutsch")
        Dim resources As New Resources.ResourceManager("ZalnoLorExample.Example", GetType(Program).Assembly)
        Dim context As New ZalnoLor.ZalnoLorContext(New MainForm(), resources, AppDomain.CurrentDomain)
    End Sub
End Module

Public Class MainForm
    Inherits Form
    Implements ZalnoLor.ILicenceForm

    Private m_Info As New Label With {.Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "ZalnoLor"
        Size = New Drawing.Size(400, 500)
        Controls.Add(New ZalnoLor.UI.ProductTree With {.Dock = DockStyle.Fill})
        Controls.Add(m_Info)
    End Sub

    Public Sub setInformation(ByVal text As String) Implements ZalnoLor.ILicenceForm.setInformation
        m_Info.Text = text
    End Sub
End Class
