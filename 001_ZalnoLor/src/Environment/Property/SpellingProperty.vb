' Holds the spelling mode setting under the name SpellingProperty, starting at ESPELLING.UPPER.
' The copy constructor duplicates both name and mode. Equals first requires equal names through
' the base class, then compares only the mode.
Namespace Environment.Property
    <Serializable()> _
    <Reflection.Obfuscation(Exclude:=True, ApplyToMembers:=True)> _
    Public Class SpellingProperty
        Inherits ZalnoLor.Environment.Property.BaseProperty

        Public Sub New()
            MyBase.New("SpellingProperty")
        End Sub
        Public Sub New(ByRef prop As SpellingProperty)
            MyBase.New(prop.Name)
            Me.Spelling = prop.Spelling
        End Sub

        Private m_Spelling As ESPELLING = ESPELLING.UPPER
        Property Spelling() As ESPELLING
            Get
                Return Me.m_Spelling
            End Get
            Set(ByVal value As ESPELLING)
                Me.m_Spelling = value
            End Set
        End Property

        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            If (Not MyBase.Equals(obj)) Then Return False

            ' The cast throws when obj carries a matching name but is not a SpellingProperty.
            Dim prop As SpellingProperty = CType(obj, SpellingProperty)
            'Note!!!!!!     =No m_Name  
            If (Me.Spelling = prop.Spelling) Then Return True
            Return False
        End Function
    End Class
End Namespace
