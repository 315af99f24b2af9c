' Stand-in for DotNetBar's AdvTree nodes (DevComponents.AdvTree): a node with its cells and child nodes.
Imports System.Collections.ObjectModel
Imports DevComponents.DotNetBar

Namespace AdvTree
    Public Class Node
        Friend atRoot As AdvTree
        Private blnChecked, blnExpanded As Boolean
        ''' <summary>
        ''' A plain list: only the first cell gets its Parent set, so cells added later have no
        ''' Bounds until the caller sets Parent, unlike DotNetBar's cell collection, which links
        ''' each added cell to its node.
        ''' </summary>
        Public ReadOnly Property Cells As New List(Of Cell)
        Public ReadOnly Property Nodes As New NodeCollection(Nothing, Me)
        Public Property Tag As Object
        Public Property Image As Image
        Public Property CheckBoxVisible As Boolean
        Public Property Style As ElementStyle

        Public Sub New(text As String)
            Cells.Add(New Cell(text) With {.Parent = Me})
        End Sub

        Public Property Text As String
            Get
                Return Cells(0).Text
            End Get
            Set(value As String)
                Cells(0).Text = value
            End Set
        End Property

        Public Property Parent As Node

        Friend ReadOnly Property TreeControl As AdvTree
            Get
                Return If(Parent Is Nothing, atRoot, Parent.TreeControl)
            End Get
        End Property

        Public ReadOnly Property HasChildNodes As Boolean
            Get
                Return Nodes.Count > 0
            End Get
        End Property

        Public Property Checked As Boolean
            Get
                Return blnChecked
            End Get
            Set(value As Boolean)
                If value = blnChecked Then Return
                blnChecked = value
                If TreeControl IsNot Nothing Then TreeControl.OnAfterCheck()
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return blnExpanded
            End Get
            Set(value As Boolean)
                blnExpanded = value
                If TreeControl IsNot Nothing Then TreeControl.Invalidate()
            End Set
        End Property

        Public Sub Expand()
            Expanded = True
        End Sub

        Public Sub Collapse()
            Expanded = False
        End Sub

        Public Sub BeginEdit()
            TreeControl.BeginEdit(Me)
        End Sub

        ''' <summary>Expands every parent of the node and scrolls the tree to it.</summary>
        Public Sub EnsureVisible()
            If Parent IsNot Nothing Then Parent.Expand() : Parent.EnsureVisible()
            If TreeControl IsNot Nothing Then TreeControl.ScrollTo(Me)
        End Sub
    End Class

    Public Class Cell
        Public Property Text As String
        Public Property Parent As Node

        Public Sub New(text As String)
            Me.Text = text
        End Sub

        Public ReadOnly Property Bounds As Rectangle
            Get
                Return Parent.TreeControl.GetCellBounds(Me)
            End Get
        End Property
    End Class

    Public Class NodeCollection
        Inherits Collection(Of Node)
        Private ReadOnly atOwner As AdvTree
        Private ReadOnly nOwner As Node

        Friend Sub New(tree As AdvTree, owner As Node)
            atOwner = tree : nOwner = owner
        End Sub

        ''' <summary>
        ''' Only insertion and clearing are handled: a removed node keeps its Parent and tree link,
        ''' whereas DotNetBar's collection detaches it.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As Node)
            item.atRoot = atOwner : item.Parent = nOwner
            MyBase.InsertItem(index, item)
            If item.TreeControl IsNot Nothing Then item.TreeControl.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If atOwner IsNot Nothing Then atOwner.SelectedNode = Nothing : atOwner.Invalidate()
        End Sub
    End Class
End Namespace
