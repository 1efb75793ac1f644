Namespace LicenceManager
Namespace Exceptions

    ''' <summary>
    ''' Carries a DateTime supplied at construction and exposed through getDate. The message is the
    ''' framework default.
    ''' </summary>
    Public Class AlreadyInstalledException
        Inherits Exception
        Private m_Date As DateTime

        Sub New(ByVal data As DateTime)
            MyBase.New()
            m_Date = data
        End Sub

        Public ReadOnly Property getDate() As DateTime
            Get
                Return m_Date
            End Get
        End Property
    End Class

    Public Class ADSNotFoundException
        Inherits Exception
        Sub New()
            MyBase.New()
        End Sub
    End Class

    Public Class LicenceExpiredException
        Inherits Exception
        Sub New()
            MyBase.New("Lizenz abgelaufen")
        End Sub
    End Class

    ''' <summary>
    ''' Client is not Registered with his Mac
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ClientNotRegisteredException
        Inherits Exception
        Sub New()
            MyBase.New("Client besitzt keine gültige Lizenz")
        End Sub
    End Class

    ''' <summary>
    ''' Raised by CLicenceIO.readHeaderData for files under five bytes or with a wrong signature.
    ''' readHeader rethrows it, while other read errors become a False result.
    ''' </summary>
    Public Class NotALicenceException
        Inherits Exception
        Sub New()
            MyBase.New("File is not a Licence...")
        End Sub
    End Class

    Public Class LicenceHashException
        Inherits Exception
        Sub New()
            MyBase.New("Hash has been manipulated")
        End Sub
    End Class

    ''' <summary>
    ''' The message comes from the msgLicenceNotFound resource. Both readers throw this before they
    ''' open their file.
    ''' </summary>
    Public Class LicenceNotFoundException
        Inherits Exception
        Sub New()
            MyBase.New(My.Resources.msgLicenceNotFound)
        End Sub
    End Class

    Public Class WrongAppLicence
        Inherits Exception
        Sub New()
            MyBase.New("Wrong Licence")

        End Sub
    End Class

    ''' <summary>
    ''' Created with an empty message, so only the exception type tells the caller what happened.
    ''' </summary>
    Public Class DemoModeException
        Inherits Exception
        Sub New()
            MyBase.New("")
        End Sub
    End Class
End Namespace
End Namespace
