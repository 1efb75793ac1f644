Imports ZalnoLor.Environment.Property

Namespace Environment
	Public Module RenamerEnv

		''' <summary>
		''' Filled once when the module is first used; PropertyManager, by contrast, stays Nothing
		''' until initialize runs.
		''' </summary>
		Private m_CatiaApplication As Catia = Catia.GetInstance
		Private m_PropertyManager As PropertyManager

		Public ReadOnly Property PropertyManager As PropertyManager
			Get
				Return m_PropertyManager
			End Get
		End Property

		Public ReadOnly Property CatiaApplication As Catia
			Get
				Return m_CatiaApplication
			End Get
		End Property

		''' <summary>
		''' Must be called before PropertyManager is read; on failure the error is logged and
		''' PropertyManager is left unchanged.
		''' </summary>
		Public Sub initialize()
			Try
				m_PropertyManager = PropertyManager.getInstance
			Catch ex As Exception
				Logger.Error(ex.Message, ex)
			End Try
		End Sub
	End Module
End Namespace
