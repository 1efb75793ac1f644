' Styles a tree node to reflect the catalog item it shows. Filter sets the node's text colour and
' image from whether the item is a product or a part, its background from the item's selection
' state, and its state image from whether the item's file is read-only. Image changes go through
' ChangeImageIndex, which moves the call onto the tree's thread when needed.
Imports System.Windows.Forms.TreeNode
Imports System.Windows.Forms.TreeView

Namespace UI.Filter
    Public Class StyleFilter
        Inherits ProductFilter

        ''' <summary>
        ''' Used only for the thread check and Invoke, so ProductTree must be set before Filter
        ''' needs to change an image index.
        ''' </summary>
        Private m_Tree As TreeView

        Private m_BackgroundColor As Color = Color.White
        ''' <summary>
        ''' Taken from the shared style property when the filter is created, and can be replaced
        ''' later through SelectedBackgroundColor.
        ''' </summary>
        Private m_SelectedBackgroundColor As Color = ZalnoLor.Environment.[Property].StyleProperty.BackgroundColor
        Private m_PartColor As Color = Color.Black
        Private m_ProductColor As Color = Color.Blue

#Region " Property "

        Public WriteOnly Property ProductTree() As TreeView
            Set(ByVal value As TreeView)
                m_Tree = value
            End Set
        End Property

        Public Property BackgroundColor() As Color
            Get
                Return m_BackgroundColor
            End Get
            Set(ByVal value As Color)
                m_BackgroundColor = value
            End Set
        End Property

        Public Property SelectedBackgroundColor() As Color
            Get
                Return m_SelectedBackgroundColor
            End Get
            Set(ByVal value As Color)
                m_SelectedBackgroundColor = value
            End Set
        End Property

        Public Property PartColor() As Color
            Get
                Return m_PartColor
            End Get
            Set(ByVal value As Color)
                m_PartColor = value
            End Set
        End Property

        Public Property ProductColor() As Color
            Get
                Return m_ProductColor
            End Get
            Set(ByVal value As Color)
                m_ProductColor = value
            End Set
        End Property

#End Region

#Region " Method "

        Private Delegate Sub ChangeImageIndexDelegate(ByRef node As TreeNode, ByVal index As Integer)
        ''' <summary>
        ''' Off the tree's thread, this calls itself again on the UI thread through the delegate and
        ''' waits for it, so the assignment always runs on the tree's thread.
        ''' </summary>
        Private Sub ChangeImageIndex(ByRef node As TreeNode, ByVal index As Integer)
            If m_Tree.InvokeRequired Then
                m_Tree.Invoke(New ChangeImageIndexDelegate(AddressOf ChangeImageIndex), node, index)
            Else
                node.ImageIndex = index
            End If
        End Sub

        Public Overrides Sub Filter(ByRef node As TreeNode, ByVal item As ZalnoLor.Data.CatComp)
            If TypeOf item Is ZalnoLor.Data.CatProduct Then

                node.ForeColor = ProductColor
                ' Only differing indexes are written, so no thread hop occurs when the image is
                ' already correct; a product node showing image 1 is switched to 0.
                If node.ImageIndex <> 0 Then ChangeImageIndex(node, 0)

            Else

                node.ForeColor = PartColor
                If node.ImageIndex <> 1 Then ChangeImageIndex(node, 1)

            End If

            If item.Selected Then
                node.BackColor = SelectedBackgroundColor
            Else
                node.BackColor = BackgroundColor
            End If

            Dim file As IO.FileInfo = item.File

            ' Without a file, the node keeps its previous state image.
            If file IsNot Nothing Then
                ' Masking keeps only the read-only bit, so ReadOnly combined with Archive still
                ' selects state image 0.
                If (file.Attributes And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
                    node.StateImageIndex = 0
                Else
                    node.StateImageIndex = 1
                End If
            End If

        End Sub

#End Region

    End Class
End Namespace
