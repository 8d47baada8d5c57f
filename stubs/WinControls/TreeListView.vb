' Stand-in for the third-party tree list control WinControls.ListView that no registry serves: a
' ListView in Details view that shows each node whose parents are expanded as one row, indented by
' its depth. Only the members the library calls are here.

Namespace ListView.Enums
    Public Enum BorderStyleType
        None = 0
        FixedSingle = 1
        Fixed3D = 2
    End Enum
End Namespace

Namespace ListView.EventArgClasses
    Public Class ContainerListViewEventArgs
        Inherits EventArgs
    End Class
End Namespace

Namespace ListView
    Public Class ContainerColumnHeader
        Inherits ColumnHeader

        ''' <summary>
        ''' This Font is only stored: nothing in this stub applies it to the header, which keeps the
        ''' list's font.
        ''' </summary>
        Public Property Font As Font
    End Class

    Public Class ContainerListView
        Inherits Global.System.Windows.Forms.ListView

        <Flags()>
        Public Enum GridLineSelections
            None = 0
            Horizontal = 1
            Vertical = 2
        End Enum

        Private _GridLines As GridLineSelections

        Public Event AfterSelect(ByVal sender As Object, ByVal e As EventArgClasses.ContainerListViewEventArgs)

        Public Property AllowHiddenColumns As Boolean
        Public Property DefaultFolderImages As Boolean
        Public Property DefaultImageIndex As Integer = -1
        Public Property DefaultSelectedImageIndex As Integer = -1
        Public Property EditBackColor As Color
        ''' <summary>
        ''' IndentSize is never read here. Rows are indented through ListViewItem.IndentCount, which
        ''' WinForms measures in small-image widths.
        ''' </summary>
        Public Property IndentSize As Integer = 16
        Public Property RightMouseSelects As Boolean

        Public Sub New()
            View = Global.System.Windows.Forms.View.Details
            FullRowSelect = True
            HideSelection = False
        End Sub

        Public Shadows Property BorderStyle As Enums.BorderStyleType
            Get
                Return CType(MyBase.BorderStyle, Enums.BorderStyleType)
            End Get
            Set(ByVal Value As Enums.BorderStyleType)
                MyBase.BorderStyle = CType(Value, BorderStyle)
            End Set
        End Property

        Public Shadows Property GridLines As GridLineSelections
            Get
                Return _GridLines
            End Get
            Set(ByVal Value As GridLineSelections)
                _GridLines = Value
                ' WinForms has a single on/off grid setting. So Horizontal or Vertical alone draws
                ' both kinds of lines here, unlike a control that keeps the two flags apart.
                MyBase.GridLines = Value <> GridLineSelections.None
            End Set
        End Property

        Public Property ColumnHeaderStyles As ColumnHeaderStyle
            Get
                Return HeaderStyle
            End Get
            Set(ByVal Value As ColumnHeaderStyle)
                HeaderStyle = Value
            End Set
        End Property

        Public Property ImageList As ImageList
            Get
                Return SmallImageList
            End Get
            Set(ByVal Value As ImageList)
                SmallImageList = Value
            End Set
        End Property

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent AfterSelect(Me, New EventArgClasses.ContainerListViewEventArgs)
        End Sub
    End Class

    Public Class TreeListView
        Inherits ContainerListView

        Private ReadOnly _Nodes As New TreeListNodeCollection(Nothing, Me)
        Private _EnsureVisible As Boolean

        Public ReadOnly Property Nodes As TreeListNodeCollection
            Get
                Return _Nodes
            End Get
        End Property

        ''' <summary>
        ''' While set, the first selected row is scrolled into view whenever the rows are shown anew.
        ''' </summary>
        Public Shadows Property EnsureVisible As Boolean
            Get
                Return _EnsureVisible
            End Get
            Set(ByVal Value As Boolean)
                _EnsureVisible = Value
                If Value AndAlso SelectedIndices.Count > 0 Then MyBase.EnsureVisible(SelectedIndices(0))
            End Set
        End Property

        Public Sub ExpandAll()
            SetExpanded(_Nodes)
            ShowNodes()
        End Sub

        Private Sub SetExpanded(ByVal Nodes As TreeListNodeCollection)
            For Each Node As TreeListNode In Nodes
                Node.IsExpanded = True
                SetExpanded(Node.Nodes)
            Next
        End Sub

        ''' <summary>
        ''' Lays out the rows again from the nodes and keeps the selection of the rows still shown.
        ''' </summary>
        Friend Sub ShowNodes()
            Dim Selected As New List(Of ListViewItem)
            For Each Item As ListViewItem In SelectedItems
                Selected.Add(Item)
            Next
            BeginUpdate()
            Items.Clear()
            AddRows(_Nodes, 0)
            EndUpdate()
            For Each Item As ListViewItem In Selected
                If Item.ListView Is Me Then Item.Selected = True
            Next
            If _EnsureVisible AndAlso SelectedIndices.Count > 0 Then MyBase.EnsureVisible(SelectedIndices(0))
        End Sub

        Private Sub AddRows(ByVal Nodes As TreeListNodeCollection, ByVal Depth As Integer)
            For Each Node As TreeListNode In Nodes
                Node.IndentCount = Depth
                Items.Add(Node)
                If Node.IsExpanded Then AddRows(Node.Nodes, Depth + 1)
            Next
        End Sub
    End Class

    Public Class TreeListNode
        Inherits ListViewItem

        Private ReadOnly _Nodes As TreeListNodeCollection
        Private _Expanded As Boolean
        Friend Owner As TreeListNodeCollection

        ''' <summary>
        ''' This is stored but never used for drawing. A selected row in the WinForms ListView still
        ''' shows ImageIndex.
        ''' </summary>
        Public Property SelectedImageIndex As Integer = -1

        Public Sub New()
            _Nodes = New TreeListNodeCollection(Me, Nothing)
        End Sub

        Public ReadOnly Property Nodes As TreeListNodeCollection
            Get
                Return _Nodes
            End Get
        End Property

        Public ReadOnly Property ParentNode As TreeListNode
            Get
                If Owner Is Nothing Then Return Nothing
                Return Owner.OwnerNode
            End Get
        End Property

        ''' <summary>
        ''' The position within the parent's nodes (or the tree's top nodes), not the row number.
        ''' </summary>
        Public Shadows ReadOnly Property Index As Integer
            Get
                If Owner Is Nothing Then Return -1
                Return Owner.IndexOf(Me)
            End Get
        End Property

        Public Property IsExpanded As Boolean
            Get
                Return _Expanded
            End Get
            Friend Set(ByVal Value As Boolean)
                _Expanded = Value
            End Set
        End Property

        Public Sub Expand()
            _Expanded = True
            If Owner IsNot Nothing Then Owner.Changed()
        End Sub

        Public Shadows Sub Remove()
            If Owner IsNot Nothing Then Owner.Remove(Me)
        End Sub
    End Class

    Public Class TreeListNodeCollection
        Inherits System.Collections.ObjectModel.Collection(Of TreeListNode)

        Friend ReadOnly OwnerNode As TreeListNode
        Private ReadOnly _OwnerView As TreeListView

        Friend Sub New(ByVal Node As TreeListNode, ByVal View As TreeListView)
            OwnerNode = Node
            _OwnerView = View
        End Sub

        Public Overloads Function Add(ByVal Text As String, ByVal ImageIndex As Integer, ByVal SelectedImageIndex As Integer) As TreeListNode
            Dim Node As New TreeListNode
            Node.Text = Text
            Node.ImageIndex = ImageIndex
            Node.SelectedImageIndex = SelectedImageIndex
            Add(Node)
            Return Node
        End Function

        Protected Overrides Sub InsertItem(ByVal Index As Integer, ByVal Item As TreeListNode)
            Item.Owner = Me
            MyBase.InsertItem(Index, Item)
            Changed()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal Index As Integer)
            Me(Index).Owner = Nothing
            MyBase.RemoveItem(Index)
            Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each Node As TreeListNode In Me
                Node.Owner = Nothing
            Next
            MyBase.ClearItems()
            Changed()
        End Sub

        ''' <summary>
        ''' Shows the rows anew when this collection hangs in a tree.
        ''' </summary>
        Friend Sub Changed()
            Dim Collection As TreeListNodeCollection = Me
            Do While Collection.OwnerNode IsNot Nothing
                Collection = Collection.OwnerNode.Owner
                If Collection Is Nothing Then Exit Sub
            Loop
            If Collection._OwnerView IsNot Nothing Then Collection._OwnerView.ShowNodes()
        End Sub
    End Class
End Namespace
