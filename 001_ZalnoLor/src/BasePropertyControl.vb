''' <summary>
''' A settings page of the PropertyDialog. PropertyTag is the text of its menu button, and save
''' stores the page's values.
''' </summary>
Public MustInherit Class BasePropertyControl
    Inherits System.Windows.Forms.UserControl

    Private m_PropertyTag As String = ""

    Public Property PropertyTag() As String
        Get
            Return m_PropertyTag
        End Get
        Set(ByVal value As String)
            m_PropertyTag = value
        End Set
    End Property

    Public MustOverride Sub save()
End Class
