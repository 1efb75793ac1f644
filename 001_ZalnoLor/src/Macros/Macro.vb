Imports System.IO

Namespace Macros
	Public Class Macro

		Private m_Name As String
		Private m_File As FileInfo
		Private m_Filename As String
		Private m_Type As MacroType
		Private m_Modul As String

		Public ReadOnly Property Name As String
			Get
				Return m_Name
			End Get
		End Property

		Public ReadOnly Property FileName As String
			Get
				Return m_Filename
			End Get
		End Property

		Public ReadOnly Property FileInfo As FileInfo
			Get
				Return m_File
			End Get
		End Property

		Public ReadOnly Property Type As MacroType
			Get
				Return m_Type
			End Get
		End Property

		''' <summary>
		''' Returns the constant "Module1" for every macro.
		''' </summary>
		Public ReadOnly Property Modul As String
			Get
				Return "Module1"
			End Get
		End Property

		''' <summary>
		''' The file name is examined at once, so Type and FileInfo are set by the time the
		''' constructor returns.
		''' </summary>
		Public Sub New(ByRef fileName As String)
			m_Filename = fileName
			analyse()
		End Sub

		Private Sub analyse()
			Try
				m_File = New FileInfo(m_Filename)
				' The extension check ignores case; any other extension leaves Type at its
				' default. An invalid path is swallowed, leaving FileInfo Nothing.
				If (m_File.Extension.ToUpper.Equals(".CATVBA")) Then
					m_Type = MacroType.VBA
				End If
			Catch ex As Exception

			End Try
		End Sub
	End Class
End Namespace
