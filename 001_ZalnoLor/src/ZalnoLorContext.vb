' Checks the licence before the main form is shown and decides which form runs. The constructor
' sets the given form as MainForm, hooks its FormClosed event and the domain's unhandled
' exceptions, and calls initLicence. It then runs the message loop on whatever MainForm is left at
' that point. A missing or unregistered licence swaps in ClientNotRegisteredDialog, an expired one
' swaps in LicenceExpiredDialog, and a hash failure clears the form so that nothing runs. Because
' Application.Run is called inside New, the constructor does not return until the loop ends.
Imports ZalnoLor.LicenceManager
Imports ZalnoLor.LicenceManager.Exceptions

Public Class ZalnoLorContext
    Inherits System.Windows.Forms.ApplicationContext

    Private m_Licence As CLicence
    Private m_Resource As Resources.ResourceManager

    Private m_MainForm As ILicenceForm

    Sub New(ByRef mainForm As ILicenceForm, ByRef rm As Resources.ResourceManager, ByRef domain As AppDomain)
        MyBase.MainForm = mainForm
        m_MainForm = mainForm
        m_Resource = rm

        AddHandler DirectCast(mainForm, Form).FormClosed, AddressOf OnMainFormClosed
        AddHandler domain.UnhandledException, AddressOf UnhandledException

        ' Must run before Application.Run, since the catch handlers replace MainForm and Run shows
        ' whatever form is set then; a hash failure or the demo mode leaves no form to run.
        initLicence()
        If MyBase.MainForm IsNot Nothing Then Application.Run(MyBase.MainForm)
    End Sub

    Private Sub UnhandledException()
        ' Writes the dump to a relative path, so it lands in the current working directory.
        ZalnoLor.EngDebug.MiniDump.MiniDumpToFile("app.dmp")
    End Sub


    Public Function initLicence() As Boolean
        ' Returns True only when read succeeds; the constructor ignores the result.
        initLicence = False
        ' Each call adds these shared handlers again, so a second call would run OnLicenceInfo and
        ' OnDemoMode twice per event.
        AddHandler CLicence.LicenceInfo, AddressOf OnLicenceInfo
        AddHandler CLicence.onDemoMode, AddressOf OnDemoMode
        m_Licence = New CLicence(m_Resource.GetString("Application"))

        Try
            ' Exceptions other than the four caught below propagate out of the constructor.
            m_Licence.read(m_Resource.GetString("data"))
            initLicence = True
        Catch ex As LicenceNotFoundException
            LicenceNotFound()
        Catch ex As LicenceExpiredException
            LicenceExpired()
        Catch ex As ClientNotRegisteredException
            ClientNotRegistered()
        Catch ex As LicenceHashException
            ' Clearing MainForm makes the constructor skip Application.Run.
            MyBase.MainForm = Nothing
            ExitThread()
        End Try
    End Function
    Private Sub LicenceNotFound()
        Dim dialog As ClientNotRegisteredDialog = New ClientNotRegisteredDialog()
        MyBase.MainForm = dialog
    End Sub
    Private Sub LicenceExpired()
        Dim dialog As LicenceExpiredDialog = New LicenceExpiredDialog()
        MyBase.MainForm = dialog
    End Sub
    Private Sub ClientNotRegistered()
        ' Shows the same dialog as a missing licence.
        LicenceNotFound()
    End Sub

    Private Sub OnLicenceInfo(ByVal daysleft As Integer)
        ' For example, a daysleft of 12 shows "12 days left".
        m_MainForm.setInformation(String.Format("{0} days left", daysleft))
    End Sub
    Private Sub OnDemoMode()
        ' When this is raised before Application.Run, Close clears MainForm, so the constructor
        ' skips Run.
        Close()
    End Sub

    Private Sub Close()
        MyBase.MainForm = Nothing
        MyBase.ExitThreadCore()
        ' After ExitThreadCore, Application.Exit closes all forms and stops every message loop.
        Application.Exit()
    End Sub

    Protected Overrides Sub OnMainFormClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.OnMainFormClosed(sender, e)
    End Sub
    Private Sub OnApplicationExit()

    End Sub
End Class
