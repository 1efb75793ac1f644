' Gives every stored setting a name and a PropertyChanged event that subclasses raise through
' FirePropertyChanged. The name is fixed at construction, either given directly or copied from
' another property. Equals compares only the names, so different kinds of property that share a
' name count as equal.
Namespace Environment.Property
    ''' <summary>
    ''' Each property has to inherite from this class, otherwise the <see cref="PropertyManager"/>
    ''' cant store the property.
    ''' </summary> 
    <Serializable()> _
    <Xml.Serialization.XmlInclude(GetType(ZalnoLor.LanguageProperty))> _
    Public MustInherit Class BaseProperty
        Public Event PropertyChanged()
        Protected m_Name As String
        Protected Sub New(ByVal name As String)
            Me.m_Name = name
        End Sub
        Protected Sub New(ByRef prop As BaseProperty)
            Me.m_Name = prop.Name
        End Sub

        ''' <summary>
        ''' Left out of the XML, so after loading a property's name comes from its subclass's
        ''' parameterless constructor.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        ReadOnly Property Name() As String
            Get
                Return Me.m_Name
            End Get
        End Property

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Me.m_Name.Equals(obj.Name)
        End Function
        Protected Sub FirePropertyChanged()
            RaiseEvent PropertyChanged()
        End Sub
    End Class
End Namespace
