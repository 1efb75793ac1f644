Imports MECMOD
Imports ZalnoLor.Command
Imports ZalnoLor.Environment

Namespace Data
''' <summary>
''' Represents an Catia Part
''' </summary>
''' <remarks></remarks>
Public Class CatPart
    Inherits CatComp

    Private m_Bodies As List(Of MECMOD.Body)
    Private m_Axis As List(Of AxisSystem)

#Region "Public Properties"

    ''' <summary>
    ''' Returns a list of all bodies in the current part
    ''' </summary>
    ''' <returns>List(Of MECMOD.Body)</returns>
    Public ReadOnly Property Bodies() As List(Of MECMOD.Body)
        Get
            ' Rebuilt from the document only when the body count changes; a body replaced without
            ' changing the count keeps the cached list.
            If m_Bodies Is Nothing Then
                m_Bodies = New List(Of MECMOD.Body)
                For Each b As MECMOD.Body In Document.Part.Bodies
                    m_Bodies.Add(b)
                Next
            ElseIf Not m_Bodies.Count = Document.Part.Bodies.Count Then
                m_Bodies.Clear()
                For Each b As MECMOD.Body In Document.Part.Bodies
                    m_Bodies.Add(b)
                Next
            End If
            Return m_Bodies
        End Get
    End Property

    Public ReadOnly Property Axis() As List(Of AxisSystem)
        Get
            ' Filled once on first access and never refreshed.
            If m_Axis Is Nothing Then
                m_Axis = New List(Of AxisSystem)
                For Each a As AxisSystem In Document.Part.AxisSystems
                    m_Axis.Add(a)
                Next
            End If
            Return m_Axis
        End Get
    End Property

    Public Shadows ReadOnly Property Document() As MECMOD.PartDocument
        Get
            Return MyBase.Document
        End Get
    End Property
#End Region

#Region "Constructors And Destructor"

    Sub New(ByRef product As ProductStructureTypeLib.Product, ByRef doc As INFITF.Document, ByRef parent As CatProduct)
        MyBase.New(product, doc)
        'Parentelement festlegen

        MyBase.Parent = parent
        init()
    End Sub

#End Region

    Public Sub CreateAdd()
    End Sub
    ''' <summary>
    ''' Initiale Einstellungen setzen
    ''' </summary>
    Private Sub init()
        'wenn der Dateiname nicht mit dem des Parents übereinstimmt, darf das Part gespeichert werden
        Try
            ' A part stored in its parent's file cannot be saved on its own. Any exception here,
            ' such as a missing parent, leaves the part saveable.
            If FileName.Equals(Parent.FileName) Then m_SaveAble = False
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
