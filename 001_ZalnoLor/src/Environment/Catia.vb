Imports ZalnoLor.Data

Namespace Environment
    ''' <summary>
    ''' The one session with CATIA, attached on first use through its ProgId.
    ''' </summary>
    Public Class Catia

        ''' <summary>
        ''' Created by the first GetInstance call. Every later call returns the same session.
        ''' </summary>
        Private Shared m_Instance As Catia
        Private m_Application As INFITF.Application
        Private m_CatProduct As CatProduct
        Private m_DocumentsDict As New Dictionary(Of String, INFITF.Document)

        Private Sub New()
            ' A running CATIA is taken first; otherwise a new session is started.
            Try
                ' GetObject with no path attaches to a running instance registered under the
                ' ProgId. It throws when none runs, which sends control to the Catch.
                m_Application = GetObject(, "CATIA.Application")
            Catch ex As Exception
                ' If starting a new session also fails, the exception leaves the constructor and
                ' m_Instance stays Nothing, so the next GetInstance tries again.
                m_Application = CreateObject("CATIA.Application")
            End Try
        End Sub

        Public Shared Function GetInstance() As Catia
            If m_Instance Is Nothing Then m_Instance = New Catia
            Return m_Instance
        End Function

        Public ReadOnly Property Documents() As INFITF.Documents
            Get
                Return m_Application.Documents
            End Get
        End Property

        Public ReadOnly Property ActiveDocument() As INFITF.Document
            Get
                Return m_Application.ActiveDocument
            End Get
        End Property

        ''' <summary>
        ''' The structure LoadProductCommand built last.
        ''' </summary>
        Public Property CatProduct() As CatProduct
            Get
                Return m_CatProduct
            End Get
            Set(ByVal value As CatProduct)
                m_CatProduct = value
            End Set
        End Property

        Public Sub LockWindowUpdate()
            ' The display stays frozen until UnlockWindowUpdate sets RefreshDisplay back, so each
            ' lock needs a matching unlock.
            m_Application.RefreshDisplay = False
        End Sub

        Public Sub UnlockWindowUpdate()
            m_Application.RefreshDisplay = True
        End Sub

        Public Sub ResetDocumentsDict()
            ' Only empties the dictionary; the CATIA session itself is untouched.
            m_DocumentsDict.Clear()
        End Sub

    End Class
End Namespace
