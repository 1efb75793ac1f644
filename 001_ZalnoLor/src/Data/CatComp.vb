Imports System.IO
Namespace Data

Public MustInherit Class CatComp

#Region "Static Members"
    ''' <summary>
    ''' Shared registry keyed by document name: every CatComp built on the same file goes into one
    ''' list. It lives until Reset.
    ''' </summary>
    Protected Shared m_Products As New Dictionary(Of String, List(Of CatComp))
    Protected Shared m_ProdCollection As New ArrayList()


#End Region


#Region "Members"
    ''' <summary>
    ''' Counts every construction since load; Reset does not clear it.
    ''' </summary>
    Private Shared m_TotalCount As Integer

    Protected m_ProductRef As ProductStructureTypeLib.Product
    Protected m_Document As INFITF.Document

    Protected m_SaveAble As Boolean = True

#End Region


    ''' <summary>
    ''' Holds each object whose StructureError is True, once each.
    ''' </summary>
    Public Shared StructureErrors As List(Of CatComp) = New List(Of CatComp)
#Region "Private Members"
    Private m_File As FileInfo
    Private m_CatDirectory As Catia.ICatDirectory

    Protected m_PartName As String
    Protected m_InstanceName As String
    Protected m_NomenClature As String
    Protected m_Definition As String

    Private m_StructureError As Boolean = False
    Private m_IsReference As Boolean = False
    Private m_Selected As Boolean = False
    Private m_Parent As CatProduct
#End Region

#Region "Public Properties"
    Public Property Parent() As CatProduct
        Get
            Return m_Parent
        End Get
        Protected Set(value As CatProduct)
            m_Parent = value
        End Set
    End Property
    Public Property StructureError() As Boolean
        Get
            Return m_StructureError
        End Get
        Set(ByVal value As Boolean)
            'Element zur Liste der Fehlerhaften Katia Objekte hinzufügen
            If value Then
                ' The check stops repeated True settings from adding duplicates.
                If Not StructureErrors.Contains(Me) Then
                    StructureErrors.Add(Me)
                End If
            Else
                'falls das das Element bereits als Fehlerhaft markiert war
                'aus der Liste Entfernen
                If StructureErrors.Contains(Me) Then StructureErrors.Remove(Me)
            End If
            m_StructureError = value
        End Set
    End Property
#End Region

#Region "Constructors And Destructor"
    Protected Sub New(ByRef product As ProductStructureTypeLib.Product, ByRef doc As INFITF.Document)
        'Gesamtanzahl der CatComp Instances hochzählen
        m_TotalCount = m_TotalCount + 1
        'Initialiseierung
        initialize(product, doc)
    End Sub
#End Region
#Region "Public Properties"
    ''' <summary>
    ''' Liste aller Generierten Objekte die von CatComp abgeleitet sind
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property Products() As ArrayList
        Get
            Return m_ProdCollection
        End Get
    End Property

    ''' <summary>
    ''' Catia Verzeichnis Objekt - i.A. ein Unterprojekt
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CatDirectory() As Catia.ICatDirectory
        Get
            Return m_CatDirectory
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Clears both registries and the application's document dictionary. Without it, a new
    ''' structure with the same document names would mark its objects as references.
    ''' </summary>
    Public Shared Sub Reset()
        m_ProdCollection.Clear()
        m_Products.Clear()
        Environment.RenamerEnv.CatiaApplication.ResetDocumentsDict()
    End Sub


    Protected Overridable Sub initialize(ByRef product As ProductStructureTypeLib.Product, ByRef doc As INFITF.Document)
        ' Both arguments are required here; the broken-link subclasses override this method and
        ' skip the check.
        If product Is Nothing Or doc Is Nothing Then Throw New Exception(String.Format("Product or Document cannot be null"))
        m_ProductRef = product
        m_Document = doc
        ' These names are copied once and only refreshed by Update, so after a rename they keep
        ' the old values until then.
        m_PartName = m_ProductRef.PartNumber
        m_Definition = m_ProductRef.Definition
        m_InstanceName = m_ProductRef.Name

        m_CatDirectory = Catia.Factory.DirectoryFactory.getInstance().createDirectoryObject(m_Document.Path)
        ' Example: directory path C:\Proj and document Bracket.CATPart give
        ' C:\Proj\Bracket.CATPart.
        m_File = New FileInfo(m_CatDirectory.Path & "\" & m_Document.Name)

        ' The first object for a document name owns the entry, and later instances of the same
        ' file are marked IsReference. Only the name is compared, so equal names in different
        ' folders also count as references.
        If m_Products.ContainsKey(m_Document.Name) Then
            m_IsReference = True
            CType(m_Products(m_Document.Name), List(Of CatComp)).Add(Me)
        Else
            Dim list As List(Of CatComp) = New List(Of CatComp)
            list.Add(Me)
            m_Products.Add(m_Document.Name, list)
        End If
        ' Every initialized object is also kept in Products in creation order, and UpdateAll walks
        ' that list.
        m_ProdCollection.Add(Me)
    End Sub

#Region "Public Properties"
    Public ReadOnly Property Document() As INFITF.Document
        Get
            Return m_Document
        End Get
    End Property

    Public ReadOnly Property PartName() As String
        Get
            Return m_PartName
        End Get
    End Property

    Public ReadOnly Property InstanceName() As String
        Get
            Return m_InstanceName
        End Get
    End Property


    ''' <summary>
    ''' Vollqualifizierter Pfadname zur Katia Datei
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Directory() As String
        Get
            ' Empty when no file was resolved, as for broken links.
            If m_File Is Nothing Then Return ""
            Return m_File.Directory.FullName
        End Get
    End Property

    Public ReadOnly Property File() As FileInfo
        Get
            Return m_File
        End Get
    End Property


    ''' <summary>
    ''' Dateiname der Katia Datei inklusive Dateiendung
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FileName() As String
        Get
            If m_File Is Nothing Then Return ""
            Return m_File.Name
        End Get
        Set(value As String)
            ' Assigning renames through SaveAs, so it may save the document or throw
            ' FileNameAlreadyExistsException.
            SaveAs(value)
        End Set
    End Property

    Public Property FileNameWithoutExtension() As String
        Get
            If m_File Is Nothing Then Return ""
            Dim ext As String = m_File.Extension
            Dim nameext As String = m_File.Name
            ' Cuts at the first occurrence of the extension: Bracket.CATPart gives Bracket.
            Dim name As String = nameext.Remove(nameext.IndexOf(ext))
            Return name
        End Get
        Set(value As String)
            ' Without a file, as for broken links, there is nothing to rename.
            If m_File Is Nothing Then Return
            ' Keeps the current extension: setting Bracket2 saves as Bracket2.CATPart.
            SaveAs(value + m_File.Extension)
        End Set
    End Property


    Public ReadOnly Property Definition() As String
        Get
            Return m_Definition
        End Get
    End Property


    Public ReadOnly Property NomenClature() As String
        Get
            Return m_ProductRef.Nomenclature
        End Get
    End Property


    Public ReadOnly Property Revision() As String
        Get
            Return m_ProductRef.Revision
        End Get
    End Property


    Public ReadOnly Property ProductReference() As ProductStructureTypeLib.Product
        Get
            Return m_ProductRef
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return m_ProductRef.DescriptionRef
        End Get
    End Property
    Public Property IsReference() As Boolean
        Get
            Return m_IsReference
        End Get
        Protected Set(Value As Boolean)
            m_IsReference = Value
        End Set
    End Property
    Public ReadOnly Property IsComponent() As Boolean
        Get
            If Me.Parent Is Nothing Then Return False
            ' True when the component lives inside its parent's own document rather than a file of
            ' its own.
            Return Document.Equals(Parent.Document)
        End Get
    End Property

    ''' <summary>
    ''' Liegt vor, wenn entweder das CATProduct Objekt das das prouct der Instanz darstellng ausgewählt ist, 
    ''' oder eine Instanz selbst ausgewählt und noch nicht abgespeichert worden ist
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Selected() As Boolean
        Get
            Return m_Selected
        End Get
        Set(ByVal value As Boolean)
            SelectReference = value
        End Set
    End Property

    Private Property SelectReference() As Boolean
        Get
            Return Selected
        End Get
        Set(value As Boolean)
            m_Selected = value
        End Set
    End Property

    ''' <summary>
    ''' Abfragle der Gesamtzahl aller CatComp Instanzen
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property TotalCount() As Integer
        Get
            Return m_TotalCount
        End Get
    End Property

#End Region

    Public Overrides Function ToString() As String
        Return PartName
    End Function
#Region "Public Methods"
    ''' <summary>
    ''' Update informations from Catia connecting instance
    ''' after resaving document.
    ''' </summary>
    ''' <remarks>Override to add update information of new information</remarks>
    Public Overridable Sub Update()
        m_PartName = m_ProductRef.PartNumber
        m_InstanceName = m_ProductRef.Name
        m_Definition = m_ProductRef.Definition
        ' Rebuilt from the document's current name so FileName follows the file the document now
        ' points to.
        m_File = New FileInfo(m_CatDirectory.Path & "\" & m_Document.Name)
    End Sub

    ''' <summary>
    ''' Saves Catia Part
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub Save()
        ' Skips documents without pending changes and those marked unsaveable, such as parts
        ' sharing the parent's file.
        If m_SaveAble AndAlso Document.Saved = False Then Document.Save()
    End Sub

    ''' <summary>
    ''' Renames the instance file.
    ''' </summary>
    ''' <exception cref="Command.Exceptions.FileNameAlreadyExistsException"/>
    ''' <param name="newFileName">New File Name</param>
    ''' <remarks></remarks>
    Public Sub SaveAs(ByRef newFileName As String)
        ' Unsaveable components are left untouched without an error.
        If Not m_SaveAble Then Return
        ' Only lower-case umlauts are replaced, e.g. Bügel.CATPart becomes Buegel.CATPart. Because
        ' the parameter is ByRef, the caller's variable receives the changed name.
        newFileName = newFileName.Replace("ä", "ae")
        newFileName = newFileName.Replace("ö", "oe")
        newFileName = newFileName.Replace("ü", "ue")
        If (m_File.Attributes And FileAttributes.ReadOnly) = 0 Then
            ' The same name only saves in place.
            If newFileName.Equals(FileName) Then
                Save()
            Else
                Dim dirpath As String
                If TypeOf m_CatDirectory Is Catia.CatDLNameDirectory Then
                    dirpath = "CATDLN://" & CType(m_CatDirectory, Catia.CatDLNameDirectory).DLName & "/"

                Else
                    dirpath = Directory & "\"
                End If


                ' Existence is checked in the directory's file-system path. Pending changes
                ' are saved under the old name before the exception is thrown.
                If System.IO.File.Exists(m_CatDirectory.Path & "\" & newFileName) Then
                    Save()
                    Throw New Command.Exceptions.FileNameAlreadyExistsException(FileName, newFileName)
                Else
                    Document.SaveAs(dirpath & newFileName)
                    Save()
                    ' Refreshed from the document name so FileName reports the newly saved
                    ' file.
                    m_File = New FileInfo(m_CatDirectory.Path & "\" & m_Document.Name)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Renames the File name of the file that is represented 
    ''' by this object
    ''' </summary>
    ''' <param name="dir">Directory of the File</param>
    ''' <param name="name">New Filename of the File</param>
    ''' <remarks>If the file to rename already exists, an exception is thrown</remarks>
    Public Sub SaveAs(ByRef dir As String, ByRef name As String)
        ' Uses dir as given and does not refresh m_File, so FileName keeps the old name until
        ' Update runs.
        If Not m_SaveAble Then Return
        If (m_File.Attributes And FileAttributes.ReadOnly) = 0 Then
            If IO.File.Exists(dir & "\" & name) Then
                Save()
                Throw New Command.Exceptions.FileNameAlreadyExistsException(FileName, name)
            Else
                Document.SaveAs(dir & "\" & name)
                Document.Save()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Updates all ZalnoLor.Data Objects that have been created.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub UpdateAll()
        ' Products also update their own children, so nested objects receive Update more than
        ' once.
        For Each c As CatComp In m_ProdCollection
            c.Update()
        Next
    End Sub

#End Region
End Class
End Namespace
