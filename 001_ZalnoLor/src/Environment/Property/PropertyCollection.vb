' Serves as the root object that the XML serializer writes and reads. It holds the properties in
' an ArrayList written as a Settings element with BaseProperty items, while concrete subclass
' types come from the serializer's extra types.
Namespace Environment.Property
    <Serializable()> _
    Public Class PropertyCollection
        ''' <summary>
        ''' contains <see cref="BaseProperty"/>
        ''' </summary> 
        Private m_Properties As New ArrayList
        <Xml.Serialization.XmlArray("Settings")> _
        <Xml.Serialization.XmlArrayItem(Type:=GetType(BaseProperty))> _
        Property Properties() As ArrayList
            Get
                Return Me.m_Properties
            End Get
            Set(ByVal Value As ArrayList)
                Me.m_Properties = Value
            End Set
        End Property
    End Class
End Namespace
