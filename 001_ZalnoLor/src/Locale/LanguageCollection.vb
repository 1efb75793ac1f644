' Keeps each language's table of ID to text in module-wide state, and Preset chooses which
' language getItem reads from. The first language added becomes the preset unless one is already
' set. The chosen table is cached on first lookup, and the cache is dropped whenever Preset
' changes.
Option Strict on 
Namespace Locale
Public Module LanguageCollection
    Private m_Languages As Hashtable
    Private m_Preselect As String
    Private m_PreList As Hashtable
	
    Sub New()
        m_Languages = New Hashtable()
    End Sub
	
    Public Sub addLanguage(lang As String)
        If (m_Languages.ContainsKey(lang)) Then
            Return
        Else
            If (String.IsNullOrEmpty(Preset)) Then
                Preset = lang
            End If
            m_Languages.Add(lang, New Hashtable())
        End If
    End Sub
	
    ''' <summary>
    ''' Items for a language not yet added are ignored, and Hashtable.Add throws when the same ID is
    ''' added twice to one language.
    ''' </summary>
    Public Sub addItem(lang As String, ByRef item As Language)
        If (m_Languages.ContainsKey(lang)) Then
            Dim table As Hashtable = CType (m_Languages.Item(lang), Hashtable)
            table.Add(item.ID, item.Value)
        End If
    End Sub
	
    ''' <summary>
    ''' Returns "Error" while no preset is set. Returns an empty string when the lookup throws, for
    ''' example when the preset names a language that was never added.
    ''' </summary>
    Public Function getItem(ByRef id As String) As String
        If String.IsNullOrEmpty(m_Preselect) Then
            Return "Error"
        Else
            If (m_PreList Is Nothing) Then
                m_PreList = CType (m_Languages.Item(m_Preselect), Hashtable)
            End If
        End If

        Try 
            Return (CStr (m_PreList.Item(id)))
        Catch ex As Exception
        End Try
        Return ""

    End function
	
    Public ReadOnly Property Languages() As Hashtable
        Get
            return m_Languages
        End Get
    End Property
	
    Public Property Preset() As String
	Get 
	Return m_Preselect
	End Get
	Set(ByVal value As String)
	    m_Preselect = value 
	    m_PreList = Nothing
	End Set
    End Property
	
End Module
End Namespace
