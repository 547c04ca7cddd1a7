' Stand-in for the Infragistics UltraWinTree node (not served by any registry): plain storage for
' the members that TreeView's node methods name; no control shows these nodes.
Namespace Infragistics.Win.UltraWinTree

    Public Class UltraTreeNode
        Public Sub New(ByVal key As String, ByVal text As String)
            Me.Key = key
            Me.Text = text
            Nodes = New TreeNodesCollection(Me)
        End Sub

        Public Property Key As String
        Public Property Text As String
        Public Property Tag As Object
        Public Property Visible As Boolean = True
        Public Property Parent As UltraTreeNode
        Public ReadOnly Property Nodes As TreeNodesCollection
        Public ReadOnly Property Cells As New List(Of UltraTreeNodeCell)
    End Class

    Public Class TreeNodesCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraTreeNode)

        Private ReadOnly parent As UltraTreeNode
        Friend Sub New(ByVal parent As UltraTreeNode)
            Me.parent = parent
        End Sub

        Public Overloads Function Add(ByVal key As String, ByVal text As String) As UltraTreeNode
            Dim noeud As New UltraTreeNode(key, text) With {.Parent = parent}
            Add(noeud)
            Return noeud
        End Function
    End Class

    Public Class UltraTreeNodeCell
        Public Property Column As UltraTreeNodeColumn
        Public Property Value As Object
    End Class

    Public Class UltraTreeNodeColumn
        Public Property Key As String
        Public Property Visible As Boolean = True

        ''' <summary>
        ''' Does nothing in this stub; in Infragistics it resizes the column to fit its contents.
        ''' </summary>
        Public Sub PerformAutoResize()
        End Sub
    End Class

End Namespace
