' Filters that label a TreeNode with one field of a CatComp item. The base Filter first runs an
' optional chained StyleFilter, then colours the node: light blue for broken parts or products,
' red for structure errors. Each subclass calls the base first and then overwrites node.Text, so
' any text the chained filter set is replaced. ExtendedFilter joins the texts of several filters
' into one label.
#Region "imports"

Imports System.Windows.Forms

#End Region

Namespace UI.Filter
    Public MustInherit Class ProductFilter

        Private m_StyleFilter As StyleFilter

        Protected Sub New()

        End Sub

        Public Property StyleFilter() As ProductFilter
            Get
                Return m_StyleFilter
            End Get
            Set(ByVal value As ProductFilter)
                m_StyleFilter = value
            End Set
        End Property

        Public Overridable Sub Filter(ByRef node As TreeNode, ByVal item As Data.CatComp)
            ' The chained filter is optional; with no filter set, only the colour rules below
            ' apply.
            If Not (m_StyleFilter Is Nothing) Then
                StyleFilter.Filter(node, item)
            End If
            If TypeOf item Is Data.CatBrokenPart Or TypeOf item Is Data.CatBrokenProduct Then
                node.BackColor = Drawing.Color.LightBlue
            End If

            ' This runs after the light blue rule, so a broken item that also has a structure
            ' error ends up red.
            If item.StructureError Then
                node.BackColor = Drawing.Color.Red
            End If

        End Sub
    End Class

    Public Class PartNameFilter
        Inherits ProductFilter

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Filter(ByRef node As TreeNode, ByVal item As Data.CatComp)
            ' Calling the base first keeps the colouring and lets this line's text win over any
            ' text the chained filter set.
            MyBase.Filter(node, item)
            node.Text = item.PartName
        End Sub

    End Class

    Public Class InstanceNameFilter
        Inherits ProductFilter

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Filter(ByRef node As TreeNode, ByVal item As Data.CatComp)
            MyBase.Filter(node, item)
            node.Text = item.InstanceName
        End Sub

    End Class

    Public Class FileNameFilter
        Inherits ProductFilter

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Filter(ByRef node As TreeNode, ByVal item As Data.CatComp)
            MyBase.Filter(node, item)
            node.Text = item.FileName
        End Sub

    End Class

    Public Class NomenClatureFilter
        Inherits ProductFilter

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Filter(ByRef node As TreeNode, ByVal item As Data.CatComp)
            MyBase.Filter(node, item)
            node.Text = item.NomenClature
        End Sub


    End Class

    Public Class DescriptionFilter
        Inherits ProductFilter

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Filter(ByRef node As TreeNode, ByVal item As Data.CatComp)
            MyBase.Filter(node, item)
            node.Text = item.Description
        End Sub
    End Class

    Public Class DefinitionFilter
        Inherits ProductFilter

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Filter(ByRef node As TreeNode, ByVal item As Data.CatComp)
            MyBase.Filter(node, item)
            node.Text = item.Definition
        End Sub
    End Class

    Public Class RevisionFilter
        Inherits ProductFilter

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Filter(ByRef node As TreeNode, ByVal item As Data.CatComp)
            MyBase.Filter(node, item)
            node.Text = item.Revision
        End Sub
    End Class

    Public Class LengthFilter
        Inherits ProductFilter

        Private m_PartNameFilter As PartNameFilter

        Public Sub New()
            MyBase.New()
            m_PartNameFilter = New PartNameFilter
        End Sub

        Public Overrides Sub Filter(ByRef node As TreeNode, ByVal item As Data.CatComp)

            MyBase.Filter(node, item)
            ' Shows only the length of the part name, e.g. PartName "ABC123" gives "[6]".
            node.Text = "[" + CStr(item.PartName.Length) + "]"

        End Sub

    End Class

    Public Class ExtendedFilter
        Inherits ProductFilter

        Private m_FilterList As ArrayList

        Public Sub New()
            m_FilterList = New ArrayList
        End Sub

        Public Overrides Sub Filter(ByRef node As TreeNode, ByVal item As Data.CatComp)
            MyBase.Filter(node, item)

            ' An empty filter list leaves the node text empty.
            Dim text As String = ""
            For Each _filter As ProductFilter In m_FilterList
                Dim _tmpNode As New TreeNode
                _filter.Filter(_tmpNode, item)
                ' Each text is followed by the separator, including the last. For example,
                ' PartName "P1" and Revision "A" give "P1  ---  A  ---  ".
                text += _tmpNode.Text + "  ---  "
            Next

            node.Text = text

        End Sub

        ''' <summary>
        ''' Duplicates are kept, so adding the same filter twice repeats its text in the label.
        ''' </summary>
        Public Overloads Sub add(ByRef filter As ProductFilter)
            m_FilterList.Add(filter)
        End Sub

        ''' <summary>
        ''' Returns the live list, not a copy, so changes made through it affect later Filter calls.
        ''' </summary>
        Public Function Filters() As ArrayList
            Return m_FilterList
        End Function

    End Class

End Namespace
