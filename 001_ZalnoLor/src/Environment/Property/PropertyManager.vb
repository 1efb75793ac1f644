Namespace Environment.Property
    ''' <summary>
    ''' This singleton class helps by saving, loadind and changing the environment propertites.
    ''' As first call, in order to register properties, you have to add properties with the
    ''' <see cref="addProperty"/> method.
    ''' (see implementation of <see cref="loadDefaultProperties"/>)
    ''' </summary>
    ''' <remarks>
    ''' The used serializer makes direct access to the properties voer the <see cref="m_PropertyList"/> possible. 
    ''' Its important to start the access by getting this instance (see <see cref="PropertyManager.getInstance"/>).
    ''' </remarks>
    ''' <example>The following example shows how to modify existing properties:
    ''' <code>PropertyManager.addProperty(New LanguageProperty)
    ''' Dim lp As LanguageProperty=Environment.PropertyManager.getInstance().getProperty("LanguageProperty")
    ''' </code></example>
    ''' <example>This example shows how to register a new property (for all ZalnoLor libraries):
    ''' <code>PropertyManager.addProperty(New MyProperty)
    ''' </code></example>
    ''' <example>The following examples shows how to save properties:
    ''' <code>PropertyManger.save()             ' this will save all properties
    ''' PropertyManager.save(m_LPrp)      ' this will save the desired property
    ''' </code></example>
    <Reflection.Obfuscation(Feature:="renaming", ApplyToMembers:=False)> _
    Public Class PropertyManager
        ''' <summary>This hashtable contains all <see cref="BaseProperty"/>. Each key is the
        ''' name of the property which has to be unique </summary>
        Private m_PropertyList As Hashtable
        Private Shared m_Instance As PropertyManager

        Public Delegate Sub OnPropertyChangedEventEventHandler(ByVal name As String)
        ''' <summary> Occurs when a property was changed </summary> 
        Public Shared Event OnPropertyChangedEvent As OnPropertyChangedEventEventHandler

        Private m_Location As String = System.Environment.CurrentDirectory + "\"
        Private Const m_File As String = "user.xml"

        ''' <summary>
        ''' This constructor loads the by default existing properties
        ''' </summary> 
        Private Sub New(Optional ByVal bFirst As Boolean = False)
            Me.m_PropertyList = New Hashtable
            loadDefaultProperties()
        End Sub
        ''' <summary>
        ''' String defining the directory of the property file to load and safe
        ''' </summary>
        ''' <value>Should have no trailing \</value>
        Property Location() As String
            Get
                Return Me.m_Location
            End Get
            Set(ByVal value As String)
                If (Not value.EndsWith("\")) Then value += "\"
                Me.m_Location = value
            End Set
        End Property

        ''' <summary> 
        ''' This method returns the instance.
        ''' </summary> 
        Public Shared Function getInstance() As PropertyManager
            ' Created on first call. The constructor registers the defaults, so they exist before
            ' any load.
            If (m_Instance Is Nothing) Then
                m_Instance = New PropertyManager
            End If
            Return m_Instance
        End Function
        ''' <summary> 
        ''' Loads the default properties
        ''' </summary> 
        Private Sub loadDefaultProperties()
            ' Only registered types are handed to the serializer, so a property type has to be
            ' added here or through addProperty before save or load.
            Me.addProperty(New BackupProperty)
            Me.addProperty(New SpellingProperty)
            Me.addProperty(New StyleProperty)
            Me.addProperty(New LanguageProperty)
        End Sub

        ''' <summary>
        ''' Only if there is no property having the same name, is being considered.
        ''' </summary> 
        Public Sub addProperty(ByRef prop As BaseProperty)
            ' The first registration wins. A later property with the same name is ignored and the
            ' existing instance is kept.
            If (m_PropertyList.ContainsKey(prop.Name)) Then
                Return
            End If
            m_PropertyList.Add(prop.Name, prop)
        End Sub

        ''' <summary>
        ''' Returns a property formed by its ID (name)
        ''' </summary> 
        Public Function getProperty(ByRef name As String) As BaseProperty
            ' Returns Nothing for an unknown name.
            Return Me.m_PropertyList.Item(name)
        End Function

        ''' <summary> 
        ''' Save a property
        ''' </summary> 
        Public Sub saveProperty(ByRef prop As BaseProperty)
            ' Adds the property if the name is new. The event fires even when nothing changed, and
            ' nothing is written to disk until save is called.
            m_PropertyList.Item(prop.Name) = prop
            RaiseEvent OnPropertyChangedEvent(prop.Name)
        End Sub
        ''' <summary> 
        ''' save all properties
        ''' </summary> 
        Public Sub save()
            Dim propCol As New PropertyCollection
            Dim propArr As New ArrayList
            ' Hashtable order is not defined, so the order of entries in the file can vary.
            For Each prop As Object In m_PropertyList.Values
                propArr.Add(prop)
            Next
            propCol.Properties = propArr

            ' Without every concrete type, the serializer cannot write items typed as
            ' BaseProperty.
            Dim types As New List(Of Type)
            For Each prop As Object In m_PropertyList.Values
                types.Add(prop.GetType)
            Next
            Dim Serializer As New Xml.Serialization.XmlSerializer(GetType(PropertyCollection), types.ToArray)
            Dim writer As New IO.StreamWriter(m_Location & m_File)

            Serializer.Serialize(writer, propCol)
            writer.Close()
        End Sub
        ''' <summary> 
        ''' Load properties, the types of properties are alreade eingepackt must be registered
        ''' </summary> 
        Public Sub load()
            ' With no file, the defaults stay in place and no error is raised.
            If (Not IO.File.Exists(m_Location & m_File)) Then Return

            Dim types As New List(Of Type)
            For Each prop As Object In m_PropertyList.Values
                types.Add(prop.GetType)
            Next
            Dim reader As New IO.StreamReader(m_Location & m_File)
            Dim Serializer As New Xml.Serialization.XmlSerializer(GetType(PropertyCollection), types.ToArray)
            Dim propCol As PropertyCollection
            ' Any read or format error leaves all current values unchanged.
            Try
                propCol = Serializer.Deserialize(reader)
            Catch ex As Exception
                reader.Close()
                Return
            End Try


            ' Loaded instances replace the registered ones by name. Objects fetched earlier with
            ' getProperty keep their old values, and no change event is raised.
            For Each prop As BaseProperty In propCol.Properties
                m_PropertyList.Item(prop.Name) = prop
            Next
            reader.Close()

        End Sub


    End Class
End Namespace
