' Registers a style setting named StyleProperty. Its CatiaBackgroundColor reads and writes the
' shared BackgroundColor field, so a change made through any instance is seen by every instance
' and by code using the field directly.
Namespace Environment.Property
    <Reflection.Obfuscation(Exclude:=True, ApplyToMembers:=True)> _
    <Serializable()> _
    Public Class StyleProperty
        Inherits ZalnoLor.Environment.Property.BaseProperty
        Public Shared DalriNoBlueColor As Color = Color.FromArgb(97, 89, 148)
        Public Shared DalriNoOrangeColor As Color = Color.FromArgb(251, 180, 92)
        Public Shared BackgroundColor As Color = Color.FromArgb(255, 240, 189)


        Public Sub New()
            MyBase.New("StyleProperty")
        End Sub
        Private m_DefaultColor As Color = Color.Coral, m_Color As Color = m_DefaultColor
        ''' <summary>
        ''' Kept out of the XML, so the background color is neither saved to nor restored from the
        ''' settings file.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property CatiaBackgroundColor() As Color
            Get
                Return BackgroundColor
            End Get
            Set(ByVal value As Color)
                BackgroundColor = value
            End Set
        End Property
    End Class
End Namespace
