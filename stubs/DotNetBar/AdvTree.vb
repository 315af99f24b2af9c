' Stand-in for DotNetBar's AdvTree (DevComponents.AdvTree): an owner-drawn tree whose rows show each node's cells
' under the visible columns, with expand signs, checkboxes, images and in-place editing of the node's name.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports DevComponents.DotNetBar

Namespace AdvTree
    Public Class AdvTree
        Inherits ScrollableControl
        Implements ISupportInitialize
        Private Const Indent As Integer = 16
        Private nSelected As Node
        Private iRowHeight As Integer
        Private WithEvents tbEdit As TextBox
        Public ReadOnly Property Nodes As New NodeCollection(Me, Nothing)
        Public ReadOnly Property Columns As New ColumnHeaderCollection(Me)
        ''' <summary>
        ''' Styles, BackgroundStyle and NodeStyle are never read by this stub's painting, which uses
        ''' BackColor, ForeColor and a node's own Style.TextColor, unlike DotNetBar's AdvTree, which
        ''' draws with these styles.
        ''' </summary>
        Public ReadOnly Property Styles As New List(Of ElementStyle)
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property NodeSpacing As Integer
        Public Property NodeStyle As ElementStyle
        ''' <summary>
        ''' Only stored: no connector lines are drawn between nodes, unlike DotNetBar's AdvTree,
        ''' which draws them in the connector's LineColor.
        ''' </summary>
        Public Property NodesConnector As NodeConnector
        ''' <summary>
        ''' Only stored, as is DragDropNodeCopyEnabled: nodes cannot be dragged in this stub, unlike
        ''' DotNetBar's AdvTree, where setting it lets the user move nodes by drag and drop.
        ''' </summary>
        Public Property DragDropEnabled As Boolean
        Public Property DragDropNodeCopyEnabled As Boolean
        Public Property LicenseKey As String
        Public Property PathSeparator As String
        Public Event SelectedIndexChanged As EventHandler
        Public Event NodeClick(sender As Object, e As TreeNodeMouseEventArgs)
        Public Event AfterCheck(sender As Object, e As AdvTreeCellEventArgs)
        Public Event AfterCellEditComplete(sender As Object, e As CellEditEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            AutoScroll = True
        End Sub

        Public Property SelectedNode As Node
            Get
                Return nSelected
            End Get
            Set(value As Node)
                If value Is nSelected Then Return
                nSelected = value : Invalidate()
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Sub ExpandAll()
            SetExpanded(Nodes, True)
        End Sub

        Public Sub CollapseAll()
            SetExpanded(Nodes, False)
        End Sub

        Private Sub SetExpanded(nc As NodeCollection, blnExpanded As Boolean)
            For Each nNext As Node In nc
                nNext.Expanded = blnExpanded
                SetExpanded(nNext.Nodes, blnExpanded)
            Next
        End Sub

        ' The rows on show: every root node and the children of expanded nodes, in order. Also sets the row height
        ' (the taller of the font and the images, plus NodeSpacing) and the scrolled area.
        Private Function VisibleRows() As List(Of Node)
            Dim lRows As New List(Of Node)
            AddRows(Nodes, lRows)
            iRowHeight = Math.Max(Font.Height, lRows.Select(Function(n) If(n.Image Is Nothing, 16, n.Image.Height)).DefaultIfEmpty(16).Max()) + NodeSpacing
            Dim szArea As New Size(ColumnLeft(Columns.Count), (lRows.Count + 1) * iRowHeight)
            If AutoScrollMinSize <> szArea Then AutoScrollMinSize = szArea
            Return lRows
        End Function

        Private Sub AddRows(nc As NodeCollection, lRows As List(Of Node))
            For Each nNext As Node In nc
                lRows.Add(nNext)
                If nNext.Expanded Then AddRows(nNext.Nodes, lRows)
            Next
        End Sub

        Private Function ColumnLeft(iColumn As Integer) As Integer
            Return Columns.Take(iColumn).Where(Function(ch) ch.Visible).Sum(Function(ch) ch.Width.Absolute)
        End Function

        Private Function Level(n As Node) As Integer
            Return If(n.Parent Is Nothing, 0, Level(n.Parent) + 1)
        End Function

        ' Where a node's name starts within the first column: after its indent, checkbox and image.
        Private Function TextOffset(n As Node) As Integer
            Return (Level(n) + 1) * Indent + If(n.CheckBoxVisible, 18, 0) + If(n.Image Is Nothing, 0, n.Image.Width + 2)
        End Function

        ' The first cell spans the checkbox, image and name, from the end of the indent to the column's edge.
        Private Function CellBounds(n As Node, iCell As Integer, iRow As Integer) As Rectangle
            Dim rCell As New Rectangle(ColumnLeft(iCell) + AutoScrollPosition.X, (iRow + 1) * iRowHeight + AutoScrollPosition.Y, Columns(iCell).Width.Absolute, iRowHeight)
            If iCell = 0 Then rCell.X += (Level(n) + 1) * Indent : rCell.Width -= (Level(n) + 1) * Indent
            Return rCell
        End Function

        Friend Function GetCellBounds(c As Cell) As Rectangle
            Dim lRows As List(Of Node) = VisibleRows()
            Return CellBounds(c.Parent, c.Parent.Cells.IndexOf(c), lRows.IndexOf(c.Parent))
        End Function

        Friend Function MeasureColumn(iColumn As Integer) As Integer
            Dim iHeader As Integer = TextRenderer.MeasureText(Columns(iColumn).Text, Font).Width
            Return VisibleRows().Where(Function(n) n.Cells.Count > iColumn).Select(Function(n) If(iColumn = 0, TextOffset(n), 0) + TextRenderer.MeasureText(n.Cells(iColumn).Text, Font).Width).Concat({iHeader}).Max() + 8
        End Function

        Friend Sub ScrollTo(n As Node)
            Dim lRows As List(Of Node) = VisibleRows()
            Dim y As Integer = (lRows.IndexOf(n) + 1) * iRowHeight + AutoScrollPosition.Y
            If y < iRowHeight OrElse y + iRowHeight > ClientSize.Height Then AutoScrollPosition = New Point(-AutoScrollPosition.X, y - AutoScrollPosition.Y - iRowHeight)
        End Sub

        Friend Sub OnAfterCheck()
            Invalidate()
            ' The arguments carry no cell or action, unlike DotNetBar's AdvTreeCellEventArgs,
            ' which name the cell whose check changed and what caused the change.
            RaiseEvent AfterCheck(Me, New AdvTreeCellEventArgs)
        End Sub

        ' Scrolling moves the drawn rows and the header with them: all is drawn again.
        Protected Overrides Sub OnScroll(se As ScrollEventArgs)
            MyBase.OnScroll(se)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics, lRows As List(Of Node) = VisibleRows()
            g.Clear(BackColor)
            For iRow As Integer = 0 To lRows.Count - 1
                Dim n As Node = lRows(iRow), rCell As Rectangle = CellBounds(n, 0, iRow)
                If rCell.Bottom <= iRowHeight OrElse rCell.Top > ClientSize.Height Then Continue For
                If n Is nSelected Then g.FillRectangle(Brushes.LightSteelBlue, 0, rCell.Y, ClientSize.Width, iRowHeight)
                If n.HasChildNodes Then TextRenderer.DrawText(g, If(n.Expanded, "-", "+"), Font, New Rectangle(rCell.X - Indent, rCell.Y, Indent, iRowHeight), Color.Gray, TextFormatFlags.VerticalCenter)
                Dim x As Integer = rCell.X
                If n.CheckBoxVisible Then ControlPaint.DrawCheckBox(g, x, rCell.Y + (iRowHeight - 14) \ 2, 14, 14, If(n.Checked, ButtonState.Checked, ButtonState.Normal)) : x += 18
                If n.Image IsNot Nothing Then g.DrawImage(n.Image, x, rCell.Y + (iRowHeight - n.Image.Height) \ 2)
                Dim cText As Color = If(n.Style Is Nothing, ForeColor, n.Style.TextColor)
                For iCell As Integer = 0 To Math.Min(n.Cells.Count, Columns.Count) - 1
                    If Not Columns(iCell).Visible Then Continue For
                    Dim rText As Rectangle = CellBounds(n, iCell, iRow)
                    If iCell = 0 Then rText.X = ColumnLeft(0) + AutoScrollPosition.X + TextOffset(n) : rText.Width = rCell.Right - rText.X
                    TextRenderer.DrawText(g, n.Cells(iCell).Text, Font, rText, cText, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                Next
            Next
            For iColumn As Integer = 0 To Columns.Count - 1
                If Not Columns(iColumn).Visible Then Continue For
                Dim rHeader As New Rectangle(ColumnLeft(iColumn) + AutoScrollPosition.X, 0, Columns(iColumn).Width.Absolute, iRowHeight)
                g.FillRectangle(SystemBrushes.Control, rHeader) : g.DrawRectangle(SystemPens.ControlDark, rHeader)
                TextRenderer.DrawText(g, Columns(iColumn).Text, Font, rHeader, ForeColor, TextFormatFlags.VerticalCenter)
            Next
        End Sub

        ' A click on the sign left of a node opens or closes it; any other click selects the node, and a left click
        ' then ticks or clears its checkbox when it hits one and raises NodeClick.
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            ' Only the mouse selects here: this stub handles no keys, so arrow keys do not move
            ' the selection or open nodes as they do in DotNetBar's AdvTree.
            Focus()
            Dim lRows As List(Of Node) = VisibleRows()
            Dim iRow As Integer = (e.Y - AutoScrollPosition.Y) \ iRowHeight - 1
            If e.Y >= iRowHeight AndAlso iRow < lRows.Count Then
                Dim n As Node = lRows(iRow), rCell As Rectangle = CellBounds(n, 0, iRow)
                If e.X < rCell.X AndAlso e.X >= rCell.X - Indent Then
                    n.Expanded = Not n.Expanded
                Else
                    SelectedNode = n
                    If e.Button = MouseButtons.Left Then
                        If n.CheckBoxVisible AndAlso e.X >= rCell.X AndAlso e.X < rCell.X + 16 Then n.Checked = Not n.Checked
                        RaiseEvent NodeClick(Me, New TreeNodeMouseEventArgs(n, e.X))
                    End If
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Friend Sub BeginEdit(n As Node)
            Dim rCell As Rectangle = n.Cells(0).Bounds
            Dim x As Integer = ColumnLeft(0) + AutoScrollPosition.X + TextOffset(n)
            tbEdit = New TextBox With {.Text = n.Text, .Tag = n, .Bounds = New Rectangle(x, rCell.Y, rCell.Right - x, rCell.Height)}
            Controls.Add(tbEdit) : tbEdit.Focus()
        End Sub

        ' Enter or leaving the box commits the new name; Escape drops it.
        Private Sub tbEdit_KeyDown(sender As Object, e As KeyEventArgs) Handles tbEdit.KeyDown
            If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then EndEdit(e.KeyCode = Keys.Enter)
        End Sub

        Private Sub tbEdit_LostFocus(sender As Object, e As EventArgs) Handles tbEdit.LostFocus
            EndEdit(True)
        End Sub

        Private Sub EndEdit(blnCommit As Boolean)
            Dim tbDone As TextBox = tbEdit
            If tbDone Is Nothing Then Return
            tbEdit = Nothing
            Controls.Remove(tbDone) : tbDone.Dispose()
            Dim n As Node = tbDone.Tag
            If blnCommit AndAlso tbDone.Text <> n.Text Then
                n.Text = tbDone.Text
                RaiseEvent AfterCellEditComplete(Me, New CellEditEventArgs(n.Cells(0)))
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ColumnHeader
        Friend atOwner As AdvTree
        Public Property Name As String
        Public Property Text As String
        Public ReadOnly Property Width As New ColumnWidth

        Public Property Visible As Boolean = True

        ''' <summary>Fits the column to its widest text on show.</summary>
        Public Sub AutoSize()
            Width.Absolute = atOwner.MeasureColumn(atOwner.Columns.IndexOf(Me))
            atOwner.Invalidate()
        End Sub
    End Class

    Public Class ColumnWidth
        Public Property Absolute As Integer
    End Class

    Public Class ColumnHeaderCollection
        Inherits Collection(Of ColumnHeader)
        Private ReadOnly atOwner As AdvTree

        Friend Sub New(tree As AdvTree)
            atOwner = tree
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As ColumnHeader)
            item.atOwner = atOwner
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class NodeConnector
        Public Property LineColor As Color
    End Class

    Public Class TreeNodeMouseEventArgs
        Inherits EventArgs
        Public ReadOnly Property Node As Node
        Public ReadOnly Property X As Integer

        Public Sub New(node As Node, x As Integer)
            Me.Node = node : Me.X = x
        End Sub
    End Class

    Public Class AdvTreeCellEventArgs
        Inherits EventArgs
    End Class

    Public Class CellEditEventArgs
        Inherits EventArgs
        Public ReadOnly Property Cell As Cell

        Public Sub New(cell As Cell)
            Me.Cell = cell
        End Sub
    End Class
End Namespace
