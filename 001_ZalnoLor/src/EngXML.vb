' Writes objects into an XML document as "Language" elements, and reads such elements back into
' the shared Locale.LanguageCollection. The constructor reflects over a type once and keeps its
' public field names. write then emits one child element per name for each object, and Save stores
' the document. Reading needs no instance: read scans a file for Language elements and hands each
' subtree to readElement.
Imports System.IO
Imports System.Xml
Public Class EngXML
	
	Private m_Root As XmlDocument
	Private m_Declaration As XmlDeclaration
	Private m_Tree As XmlElement
	Private m_Elements As Generic.List(Of XmlElement)
	Private m_FieldList As ArrayList
	Private m_FileName As String
	Private m_DataStruct As Type
	
	''' <summary>
	''' Builds the document with an ISO-8859-1 standalone declaration followed by the root element,
	''' so every later write appends beneath that single root.
	''' </summary>
	Public Sub New(ByVal rootNode As String, ByRef type As Type)
		m_DataStruct = type
		m_Root = New XmlDocument
		m_Declaration = m_Root.CreateXmlDeclaration("1.0", "ISO-8859-1", "yes")
		m_Tree = m_Root.CreateElement(rootNode)
		m_Root.AppendChild(m_Declaration)		
		m_Root.AppendChild(m_Tree)
		m_Elements = New Generic.List(Of XmlElement)()
		
		analyseStruct()
	End Sub
	
	Public Sub addElementName(element As String)
		m_Elements.Add(m_Root.CreateElement(element))
	End Sub
	
	''' <summary>
	''' Each item becomes a Language element whose Name attribute is subGroup. Field values are read
	''' by reflection, and a field that cannot be read is left out without stopping the others.
	''' </summary>
	Public Sub write(ByVal subGroup As String, ByRef data As ArrayList)
		Try
			For Each item As Object In data
				Dim type As Type = item.GetType
				' Parent Element anlegen
				Dim root As XmlElement = m_Root.CreateElement("Language")
				root.SetAttribute("Name", subGroup)
				' Felder durchiterieren
				For Each field As String In m_FieldList
					Try
						' Element anlegen
						Dim element As XmlElement = m_Root.CreateElement(field)
						Dim value As String = type.InvokeMember(field, Reflection.BindingFlags.GetField, Nothing, item, Nothing)
						Dim textNode As XmlText = m_Root.CreateTextNode(value)
						element.AppendChild(textNode)
						root.AppendChild(element)
					Catch ex As Exception
					End Try
				Next
				m_Tree.AppendChild(root)
			Next
		Catch e As Exception
		End Try
	End Sub
	
	Public Shared Sub read(ByVal file As String)
		Dim reader As XmlReader = XmlReader.Create(file)
		Try
			While reader.Read()
				If reader.IsStartElement Then
					If reader.IsEmptyElement Then
						Continue While
					End If
					If reader.IsStartElement AndAlso reader.Name.EndsWith("Language") Then
						' The subtree reader limits readElement to this one element; matching on
						' the suffix also accepts any element whose name merely ends in
						' "Language".
						Dim nodeXml As XmlReader = reader.ReadSubtree()
						' Knoten übergeben
						readElement(nodeXml)
						
                    End If							
                End If
			End While
		Catch e As Exception
		End Try
		reader.Close()
	End Sub
	
	Private Shared Sub readElement( ByRef xml As XmlReader )
		Dim lang As Locale.Language = New Locale.Language()
		Dim langName As String = ""
		' For <Language Name="EN"><ID>a</ID><Value>b</Value></Language> this registers EN and
		' fills one entry with ID a and Value b. A repeated ID or Value overwrites the earlier
		' one, so each subtree yields a single entry.
		While xml.Read()
			If xml.IsStartElement Then
				If xml.Name.Equals("Language") Then
					langName = xml.GetAttribute("Name")
					Locale.LanguageCollection.addLanguage(langName)
				End If
				If xml.IsEmptyElement Then
					Continue While
				End If
				If xml.IsStartElement Then
					Select Case xml.Name
						Case "ID"
							lang.ID = xml.ReadString()
						Case "Value"
							lang.Value = xml.ReadString()
					End Select					
				End If
			End If
			
		End While
		
		Locale.LanguageCollection.addItem(langName, lang)
		
	End Sub
	
	Public Sub Save(ByVal file As String)
		m_Root.Save(file)
	End Sub
	
	''' <summary>
	''' GetMembers without flags returns only public members, so private fields are never written.
	''' </summary>
	Private Sub analyseStruct()
		Dim fieldMembers() As System.Reflection.MemberInfo
		fieldMembers = m_DataStruct.GetMembers
		m_FieldList = New ArrayList(fieldMembers.Length)
		Dim aMember As System.Reflection.MemberInfo
		For Each aMember In fieldMembers
			If aMember.MemberType = Reflection.MemberTypes.Field Then
				m_FieldList.Add(aMember.Name)
			End If
		Next
	End Sub
	
End Class
