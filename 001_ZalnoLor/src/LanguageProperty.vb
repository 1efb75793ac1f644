''' <summary>
''' Stores the chosen language as a string under the name LanguageProperty, starting as Deutsch
''' until a loaded or assigned value replaces it. BaseProperty lists it for XML inclusion.
''' </summary>
<Serializable()> _
<Reflection.Obfuscation(Exclude:=True, ApplyToMembers:=True)> _
Public Class LanguageProperty
    Inherits ZalnoLor.Environment.Property.BaseProperty

    Private m_Language As String

    Public Sub New()
        MyBase.New("LanguageProperty")
        Me.m_Language = "Deutsch"
    End Sub

    Public Property Language() As String
        Get
            Return Me.m_Language
        End Get
        Set(ByVal value As String)
            Me.m_Language = value
        End Set
    End Property
End Class
