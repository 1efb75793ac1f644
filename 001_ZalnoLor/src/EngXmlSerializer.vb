' Maps an object's public fields and properties to XML elements and back by reflection.
' analyseStruct builds a table from member name to member type for the current object's type.
' write, both read overloads and getElementType depend on that table, so each of them rebuilds it
' first. write appends one element per member under an element named subGroup, and Save writes the
' document. read walks a file's text nodes and assigns each converted value to the member named by
' the nearest preceding element.
Imports System.Xml
Public Class EngXmlSerializer
	
	Private m_Root As XmlDocument
	Private m_Declaration As XmlDeclaration
	Private m_Tree As XmlElement
	Private m_Elements As Generic.List(Of XmlElement)
	Private m_FieldList As Hashtable
	Private m_FileName As String
	Private m_DataStruct As Type
	
	Public Sub New(ByVal rootNode As String)
		m_Root = New XmlDocument
		m_Declaration = m_Root.CreateXmlDeclaration("1.0", "ISO-8859-1", "yes")
		m_Tree = m_Root.CreateElement(rootNode)
		m_Root.AppendChild(m_Declaration)		
		m_Root.AppendChild(m_Tree)
		m_Elements = New Generic.List(Of XmlElement)()
	End Sub
	
	''' <summary>
	''' Each value is converted to the member's declared type, and enum values are written by name
	''' rather than by number. A member whose read or conversion throws is left out.
	''' </summary>
	Public Sub write(ByVal subGroup As String, ByRef obj As Object)
		Try
			m_DataStruct = obj.GetType
			analyseStruct()
			Dim root As XmlElement = m_Root.CreateElement(subGroup)
            Dim entry As Collections.DictionaryEntry
			Dim dataList As Collections.IDictionaryEnumerator = m_FieldList.GetEnumerator()
			While dataList.MoveNext			
				entry = dataList.Current
				Try
					' Element anlegen
					Dim element As XmlElement = m_Root.CreateElement(entry.Key)
					' Combining GetField and GetProperty lets one call read either kind of member.
					Dim value As Object = m_DataStruct.InvokeMember(entry.Key, Reflection.BindingFlags.GetField Or Reflection.BindingFlags.GetProperty, Nothing, obj, Nothing)
					value = Convert.ChangeType(value, getElementType(entry.Key))
					If TypeOf (value) Is System.Enum Then
						value = [Enum].GetName(value.GetType(), value)
					End If
					Dim data AS XmlText = m_Root.CreateTextNode(value)
					element.AppendChild(data)
					root.AppendChild(element)
				Catch ex As Exception
				End Try
			End While
			m_Tree.AppendChild(root)
		Catch e As Exception
		End Try
	End Sub
	
	''' <summary>
	''' Only Element and Text nodes matter: the last element name picks the member. Text such as "3"
	''' under &lt;Count&gt; is parsed by name if Count is an enum, and otherwise converted to
	''' Count's type before it is set. The first failure silently ends the whole read, and members
	''' assigned earlier keep their values.
	''' </summary>
	Public Function read(ByVal file As String, ByRef obj As Object)
		Dim reader As XmlReader = XmlReader.Create(file)
		m_DataStruct = obj.GetType
		analyseStruct()
		
		Try
			Dim elementName As String = ""
			Dim value As Object
			Do While reader.Read()
				Select Case reader.NodeType
					Case XmlNodeType.Element
						elementName = reader.Name
					Case XmlNodeType.EndElement
					Case XmlNodeType.Text
                        value = reader.ReadContentAsObject()

                        If getElementType(elementName).IsEnum Then                            
                            value = [Enum].Parse(getElementType(elementName), value)
                        Else
                            value = Convert.ChangeType(value, getElementType(elementName))
                        End If 
						m_DataStruct.InvokeMember(elementName, Reflection.BindingFlags.SetField Or Reflection.BindingFlags.SetProperty, Nothing, obj, New Object(0) {value})
				End Select
			Loop
		Catch e As Exception
		End Try		
		reader.Close()
	End Function
	
	''' <summary>
	''' Fills the list's objects in order from one reader. An end tag at depth 1 moves on to the
	''' next object, so the file's second-level elements must come in the same order as the list. A
	''' failure ends only the current object's loop, and the next object continues from the reader's
	''' current position.
	''' </summary>
	Public Function read(ByVal file As String, ByRef list As ArrayList)
		Dim reader As XmlReader = XmlReader.Create(file)
		For Each obj As Object In list
			m_DataStruct = obj.GetType
			analyseStruct()
			Try
				Dim elementName As String = ""
				Dim value As Object
				Do While reader.Read()
					Select Case reader.NodeType
						Case XmlNodeType.Element
							elementName = reader.Name
						Case XmlNodeType.EndElement
							If reader.Depth = 1 Then
								Continue For
							End If
						Case XmlNodeType.Text
                            value = reader.ReadContentAsObject()
                            
                            If getElementType(elementName).IsEnum Then
                            	value = [Enum].Parse(getElementType(elementName), value)
                        	Else
                            	value = Convert.ChangeType(value, getElementType(elementName))
                        	End If 
							m_DataStruct.InvokeMember(elementName, Reflection.BindingFlags.SetField Or Reflection.BindingFlags.SetProperty, Nothing, obj, New Object(0) {value})
					End Select
				Loop
			Catch e As Exception
			End Try	
		Next
		reader.Close()
	End Function
	
	''' <summary>
	''' A name absent from the table returns Nothing, so the caller's IsEnum or ChangeType call
	''' throws and ends in the surrounding Catch.
	''' </summary>
	Private Function getElementType(ByVal name As String) As Type
		Return m_FieldList.Item(name)
	End Function
	
	Private Shared Sub readElement( ByRef xml As XmlReader )
	
	End Sub
	
	''' <summary>
	''' A failure to save is shown in a message box instead of being thrown.
	''' </summary>
	Public Sub Save(ByVal file As String)
		Try
			m_Root.Save(file)
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
	End Sub
	
	''' <summary>
	''' Public fields are always included, and public properties are included unless they carry
	''' XmlIgnore.
	''' </summary>
	Private Sub analyseStruct()
		Dim fieldMembers() As System.Reflection.MemberInfo
		fieldMembers = m_DataStruct.GetMembers
		m_FieldList = New Hashtable(fieldMembers.Length)
		Dim aMember As System.Reflection.MemberInfo
		For Each aMember In fieldMembers
			If aMember.MemberType = Reflection.MemberTypes.Field Then
				Dim aField As System.Reflection.FieldInfo = CType(aMember, System.Reflection.FieldInfo)
				m_FieldList.Add(aMember.Name, aField.FieldType)
			End If
			If aMember.MemberType = Reflection.MemberTypes.Property Then

				If Attribute.GetCustomAttribute(aMember, GetType(Xml.Serialization.XmlIgnoreAttribute)) Is Nothing Then
					Dim aProperty As System.Reflection.PropertyInfo = CType(aMember, System.Reflection.PropertyInfo)
					m_FieldList.Add(aMember.Name, aProperty.PropertyType)
				End If
			End If
		Next
	End Sub
	
End Class
