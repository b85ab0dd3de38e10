' Stand-in for the outside tree grid control library (namespace AdvancedDataGridView): a
' DataGridView whose rows are tree nodes, with the members that ABS calls and its designer sets.
Imports System.ComponentModel

Namespace AdvancedDataGridView

    Public Class ExpandingEventArgs
        Inherits CancelEventArgs

        Public ReadOnly Property Node As TreeGridNode

        Public Sub New(ByVal Node As TreeGridNode)
            Me.Node = Node
        End Sub
    End Class

    ''' <summary>
    ''' The children of a node, or the top nodes of a grid. Added nodes show as rows while their
    ''' parent is expanded.
    ''' </summary>
    Public Class TreeGridNodeCollection
        Inherits System.Collections.ObjectModel.Collection(Of TreeGridNode)

        Private ReadOnly Owner As TreeGridNode

        Friend Sub New(ByVal Owner As TreeGridNode)
            Me.Owner = Owner
        End Sub

        Private ReadOnly Property View As TreeGridView
            Get
                Return Owner.Grid
            End Get
        End Property

        ''' <summary>
        ''' A new node with one value per column.
        ''' </summary>
        Public Overloads Function Add(ParamArray Values() As Object) As TreeGridNode
            Dim Node As New TreeGridNode
            Node.CreateCells(View, Values)
            Add(Node)
            Return Node
        End Function

        Protected Overrides Sub InsertItem(ByVal Index As Integer, ByVal Node As TreeGridNode)
            Node.ParentNode = Owner
            Node.Grid = View
            If Node.Cells.Count = 0 Then Node.CreateCells(View)
            MyBase.InsertItem(Index, Node)
            If Owner.IsRoot Then
                View.Rows.Add(Node)
            ElseIf Owner.IsExpanded AndAlso Owner.Index >= 0 Then
                View.Rows.Insert(Owner.LastShownRowIndex(Node) + 1, Node)
            End If
        End Sub

        Protected Overrides Sub ClearItems()
            For Each Node As TreeGridNode In Me
                Node.HideDescendants()
                If Node.Index >= 0 Then View.Rows.Remove(Node)
            Next
            MyBase.ClearItems()
        End Sub
    End Class

    Public Class TreeGridNode
        Inherits DataGridViewRow

        Private _Nodes As TreeGridNodeCollection
        Friend ParentNode As TreeGridNode
        Friend Grid As TreeGridView
        ''' <summary>The hidden node above the grid's top nodes, which is their Parent.</summary>
        Friend IsRoot As Boolean
        Public Property Image As Image
        Public Property IsExpanded As Boolean

        Public ReadOnly Property Nodes As TreeGridNodeCollection
            Get
                If _Nodes Is Nothing Then _Nodes = New TreeGridNodeCollection(Me)
                Return _Nodes
            End Get
        End Property

        Public ReadOnly Property Parent As TreeGridNode
            Get
                Return ParentNode
            End Get
        End Property

        Public ReadOnly Property RowIndex As Integer
            Get
                Return Index
            End Get
        End Property

        Public ReadOnly Property HasChildren As Boolean
            Get
                Return _Nodes IsNot Nothing AndAlso _Nodes.Count > 0
            End Get
        End Property

        Public ReadOnly Property Level As Integer
            Get
                Return If(ParentNode Is Nothing, -1, ParentNode.Level + 1)
            End Get
        End Property

        ''' <summary>
        ''' Raises the grid's NodeExpanding first, then shows the children under this row.
        ''' </summary>
        Public Function Expand() As Boolean
            If IsExpanded Then Return True
            Dim e As New ExpandingEventArgs(Me)
            ' Only NodeExpanding is raised here. The public TreeGridView also raises NodeExpanded
            ' once the children are shown, and this stub never raises that event.
            Grid.RaiseNodeExpanding(e)
            If e.Cancel Then Return False
            IsExpanded = True
            ShowDescendants()
            Grid.InvalidateRow(Index)
            Return True
        End Function

        ''' <summary>
        ''' This stub collapses without raising any event, so no handler can cancel it. The public
        ''' TreeGridView raises NodeCollapsing, which can cancel the collapse, and then
        ''' NodeCollapsed.
        ''' </summary>
        Public Function Collapse() As Boolean
            If Not IsExpanded Then Return True
            HideDescendants()
            IsExpanded = False
            Grid.InvalidateRow(Index)
            Return True
        End Function

        Private Sub ShowDescendants()
            Dim RowIndex As Integer = Index
            For Each Child As TreeGridNode In Nodes
                RowIndex += 1
                Grid.Rows.Insert(RowIndex, Child)
                If Child.IsExpanded Then
                    Child.ShowDescendants()
                    RowIndex = Child.LastShownRowIndex(Nothing)
                End If
            Next
        End Sub

        Friend Sub HideDescendants()
            If _Nodes Is Nothing Then Return
            For Each Child As TreeGridNode In _Nodes
                If Child.IsExpanded Then Child.HideDescendants()
                If Child.Index >= 0 Then Grid.Rows.Remove(Child)
            Next
        End Sub

        ''' <summary>
        ''' The row index of the last shown row of this node's subtree, leaving out Skip.
        ''' </summary>
        Friend Function LastShownRowIndex(ByVal Skip As TreeGridNode) As Integer
            Dim Last As Integer = Index
            If IsExpanded Then
                For Each Child As TreeGridNode In Nodes
                    If Child IsNot Skip AndAlso Child.Index >= 0 Then Last = Math.Max(Last, Child.LastShownRowIndex(Skip))
                Next
            End If
            Return Last
        End Function
    End Class

    ''' <summary>
    ''' Draws a node's indent, its +/- glyph and its image before the text.
    ''' </summary>
    Public Class TreeGridCell
        Inherits DataGridViewTextBoxCell

        Private Const IndentWidth As Integer = 16
        Private Const GlyphSize As Integer = 9

        Private ReadOnly Property Node As TreeGridNode
            Get
                Return TryCast(OwningRow, TreeGridNode)
            End Get
        End Property

        Private Function GlyphBounds(ByVal CellBounds As Rectangle) As Rectangle
            Dim Left As Integer = CellBounds.X + Node.Level * IndentWidth + (IndentWidth - GlyphSize) \ 2
            Return New Rectangle(Left, CellBounds.Y + (CellBounds.Height - GlyphSize) \ 2, GlyphSize, GlyphSize)
        End Function

        Private Function NodeImage() As Image
            If Node.Image IsNot Nothing Then Return Node.Image
            Return CType(OwningColumn, TreeGridColumn).DefaultNodeImage
        End Function

        ''' <summary>
        ''' The room before the text: the indent with the glyph, then the node's image.
        ''' </summary>
        Private Function TextLeft(ByVal Image As Image) As Integer
            Return (Node.Level + 1) * IndentWidth + If(Image Is Nothing, 0, Image.Width + 2)
        End Function

        ''' <summary>
        ''' Wide enough for the text after its indent, glyph and image, so that a column sized to
        ''' its cells shows each name whole.
        ''' </summary>
        Protected Overrides Function GetPreferredSize(ByVal graphics As Graphics, ByVal cellStyle As DataGridViewCellStyle, ByVal rowIndex As Integer, ByVal constraintSize As Size) As Size
            Dim Preferred As Size = MyBase.GetPreferredSize(graphics, cellStyle, rowIndex, constraintSize)
            If Node Is Nothing Then Return Preferred
            Return New Size(Preferred.Width + TextLeft(NodeImage()), Preferred.Height)
        End Function

        Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
            If Node Is Nothing Then
                MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
                Return
            End If
            Dim Image As Image = NodeImage()
            Dim Style As DataGridViewCellStyle = cellStyle.Clone()
            Style.Padding = New Padding(TextLeft(Image), Style.Padding.Top, Style.Padding.Right, Style.Padding.Bottom)
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, Style, advancedBorderStyle, paintParts)

            ' The stub draws only the +/- box and the image. The public TreeGridCell also draws
            ' the tree lines that join a node to its parent and siblings when the grid's ShowLines
            ' is on.
            Dim Glyph As Rectangle = GlyphBounds(cellBounds)
            If Node.HasChildren Then
                graphics.FillRectangle(Brushes.White, Glyph)
                graphics.DrawRectangle(Pens.Gray, Glyph)
                Dim Middle As Integer = Glyph.Y + GlyphSize \ 2
                graphics.DrawLine(Pens.Black, Glyph.X + 2, Middle, Glyph.Right - 2, Middle)
                If Not Node.IsExpanded Then graphics.DrawLine(Pens.Black, Glyph.X + GlyphSize \ 2, Glyph.Y + 2, Glyph.X + GlyphSize \ 2, Glyph.Bottom - 2)
            End If
            If Image IsNot Nothing Then
                graphics.DrawImage(Image, cellBounds.X + (Node.Level + 1) * IndentWidth, cellBounds.Y + (cellBounds.Height - Image.Height) \ 2, Image.Width, Image.Height)
            End If
        End Sub

        ''' <summary>
        ''' A click on the glyph expands or collapses the node.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As DataGridViewCellMouseEventArgs)
            MyBase.OnMouseDown(e)
            If Node Is Nothing OrElse Not Node.HasChildren Then Return
            Dim Glyph As Rectangle = GlyphBounds(New Rectangle(0, 0, OwningColumn.Width, OwningRow.Height))
            If e.X >= Glyph.Left - 2 AndAlso e.X <= Glyph.Right + 2 Then
                If Node.IsExpanded Then Node.Collapse() Else Node.Expand()
            End If
        End Sub
    End Class

    Public Class TreeGridColumn
        Inherits DataGridViewTextBoxColumn

        Public Property DefaultNodeImage As Image

        ''' <summary>
        ''' The tree column shows the nodes' names and can't be edited.
        ''' </summary>
        Public Sub New()
            CellTemplate = New TreeGridCell
            [ReadOnly] = True
        End Sub

        Public Overrides Function Clone() As Object
            Dim Copy As TreeGridColumn = CType(MyBase.Clone(), TreeGridColumn)
            Copy.DefaultNodeImage = DefaultNodeImage
            Return Copy
        End Function
    End Class

    Public Class TreeGridView
        Inherits DataGridView

        Public Event NodeExpanding(ByVal sender As Object, ByVal e As ExpandingEventArgs)
        Private ReadOnly Root As New TreeGridNode With {.Grid = Me, .IsRoot = True, .IsExpanded = True}
        Public Property ImageList As ImageList

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property Nodes As TreeGridNodeCollection
            Get
                If Root.Cells.Count = 0 Then Root.CreateCells(Me)
                Return Root.Nodes
            End Get
        End Property

        Public Function GetNodeForRow(ByVal RowIndex As Integer) As TreeGridNode
            Return CType(Rows(RowIndex), TreeGridNode)
        End Function

        Public ReadOnly Property CurrentNode As TreeGridNode
            Get
                Return TryCast(CurrentRow, TreeGridNode)
            End Get
        End Property

        Friend Sub RaiseNodeExpanding(ByVal e As ExpandingEventArgs)
            RaiseEvent NodeExpanding(Me, e)
        End Sub

        ''' <summary>
        ''' A double-click on a row expands or collapses its node.
        ''' </summary>
        Protected Overrides Sub OnCellDoubleClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellDoubleClick(e)
            If e.RowIndex < 0 Then Return
            Dim Node As TreeGridNode = GetNodeForRow(e.RowIndex)
            If Not Node.HasChildren Then Return
            If Node.IsExpanded Then Node.Collapse() Else Node.Expand()
        End Sub
    End Class

End Namespace
