Public Class LicenceAbleForm
    Dim m_AppName As String
    Dim m_Licence As LicenceManager.CLicence

    Public Sub New()

        ' This call is required by the windows form designer.
        InitializeComponent()

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Methode Überschreiben um spezielles Verhalten zu implementieren 
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Overridable Sub LicenceNotFound()
    End Sub

    Public Overridable Sub LicenceExpired()
    End Sub

    Public Overridable Sub ClientNotRegistered()
    End Sub

    Public Overridable Sub OnLicenceInfo(ByVal daysLeft As Integer)
    End Sub

    Public Overridable Sub OnDemoMode()

    End Sub

End Class
