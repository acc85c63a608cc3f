' Stand-in for the front end's tree library (com.sap.bi.et.common.BExTree): a small Windows
' Forms control, a TreeView under a strip of column headings, with only the members that the
' open and save dialogs call.
Imports System.Collections

Namespace com.sap.bi.et.common.BExTree

    Public Class BExTreeConst
        Public Enum TreeAddType
            TreeAddChildLevelLast
            TreeAddChildLastSorted
            Root
            Child
            TVI_ROOT
            TVI_CHILD
        End Enum
        Public Enum TreeNodeType
            FolderNode
            ItemNode
            FOLDER
            NODE
            TREE_FOLDER_CLOSED
            TREE_LEAVE
        End Enum
        Public Enum BuildupMode
            Database
            BuildupModeOutline
        End Enum
        Public Enum SelectionMode
            SingleSelect
            TREE_SELECT_SINGLE
        End Enum
    End Class

    Public Class IBExTreeNodeEventArgs
        Inherits EventArgs
        Public ReadOnly Node As IBExTreeNode
        Public ReadOnly MousePt As Point
        Public Sub New(ByVal iNode As IBExTreeNode, ByVal iPt As Point)
            Node = iNode
            MousePt = iPt
        End Sub
    End Class

    Public Class IBExTreeItemEventArgs
        Inherits EventArgs
        Public ReadOnly Node As IBExTreeNode
        Public ReadOnly ItemIndex As Integer
        Public Sub New(ByVal iNode As IBExTreeNode, ByVal iItemIndex As Integer)
            Node = iNode
            ItemIndex = iItemIndex
        End Sub
    End Class

    Public Class IBExTreeColumnEventArgs
        Inherits EventArgs
        Public ReadOnly ColumnIndex As Integer
        Public ReadOnly ColumnName As String
        Public Sub New(ByVal iColumnIndex As Integer, ByVal iColumnName As String)
            ColumnIndex = iColumnIndex
            ColumnName = iColumnName
        End Sub
    End Class

    Public Interface IBExTreeNode
        ReadOnly Property Key() As String
        Property Text() As String
        Property IsFolder() As Boolean
        ReadOnly Property ObjType() As String
        ReadOnly Property Items() As NBExTreeItems
        ReadOnly Property Parent() As IBExTreeNode
        ReadOnly Property Children() As IList(Of IBExTreeNode)
        Property Selected() As Boolean
        Property Expanded() As Boolean
        Property ForceExpander() As Boolean
        Sub EnsureVisible()
        Sub Remove()
    End Interface

    ''' <summary>One cell of a node; a name never written reads "".</summary>
    Public Class NBExTreeItem
        Public Text As String = ""
    End Class

    Public Class NBExTreeItems
        Private pItems As New Dictionary(Of String, NBExTreeItem)
        Default Public ReadOnly Property Item(ByVal iName As String) As NBExTreeItem
            Get
                If Not pItems.ContainsKey(iName) Then pItems(iName) = New NBExTreeItem
                Return pItems(iName)
            End Get
        End Property
    End Class

    Public Class NBExTreeColumn
        Private pTree As NBExTableTree
        Public ReadOnly Name As String
        Private pHidden As Boolean
        Private pHeading As String
        Private pWidth As Integer = 100
        Public MinWidth As Integer
        Public MaxWidth As Integer = 1000

        Friend Sub New(ByVal iTree As NBExTableTree, ByVal iName As String)
            pTree = iTree
            Name = iName
            pHeading = iName
        End Sub

        Public Property Hidden() As Boolean
            Get
                Return pHidden
            End Get
            Set(ByVal value As Boolean)
                pHidden = value
                pTree.BuildHeader()
            End Set
        End Property

        Public Property Heading() As String
            Get
                Return pHeading
            End Get
            Set(ByVal value As String)
                pHeading = value
                pTree.BuildHeader()
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return pWidth
            End Get
            Set(ByVal value As Integer)
                pWidth = Math.Max(MinWidth, Math.Min(MaxWidth, value))
                pTree.BuildHeader()
            End Set
        End Property
    End Class

    ''' <summary>Columns, Structures and Headers all answer with this list.</summary>
    Public Class NBExTreeColumns
        Private pTree As NBExTableTree
        Private pList As New List(Of NBExTreeColumn)

        Friend Sub New(ByVal iTree As NBExTableTree)
            pTree = iTree
        End Sub

        Public Sub AddColumns(ByVal iNames As String())
            For Each lName As String In iNames
                pList.Add(New NBExTreeColumn(pTree, lName))
            Next
            pTree.BuildHeader()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return pList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As NBExTreeColumn
            Get
                Return pList(iIndex)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal iName As String) As NBExTreeColumn
            Get
                Return pList.Find(Function(c) c.Name = iName)
            End Get
        End Property

        Friend Function Shown() As List(Of NBExTreeColumn)
            Return pList.FindAll(Function(c) Not c.Hidden)
        End Function
    End Class

    ''' <summary>The header row at index 0, then every node in the order added.</summary>
    Public Class NBExTreeNodeList
        Inherits List(Of IBExTreeNode)
        Private pTree As NBExTableTree
        Friend Sub New(ByVal iTree As NBExTableTree)
            pTree = iTree
        End Sub
        ''' <summary>
        ''' This Clear keeps the header row at index 0 and also empties the TreeView and the key
        ''' table, while List(Of T).Clear removes every element. Because it shadows rather than
        ''' overrides, a call made through a List(Of IBExTreeNode) reference still runs the base
        ''' Clear.
        ''' </summary>
        Public Shadows Sub Clear()
            pTree.ClearButHeader()
        End Sub
    End Class

    Public Class NBExTreeNode
        Implements IBExTreeNode

        Friend ReadOnly TreeNode As TreeNode
        Private pTree As NBExTableTree
        Private pKey As String
        Private pIsFolder As Boolean
        Private pItems As New NBExTreeItems
        Private pForceExpander As Boolean
        Private pExpanded As Boolean

        Friend Sub New(ByVal iTree As NBExTableTree, ByVal iKey As String, ByVal iTreeNode As TreeNode)
            pTree = iTree
            pKey = iKey
            TreeNode = iTreeNode
            If TreeNode IsNot Nothing Then TreeNode.Tag = Me
        End Sub

        Public ReadOnly Property Key() As String Implements IBExTreeNode.Key
            Get
                Return pKey
            End Get
        End Property

        Public Property Text() As String Implements IBExTreeNode.Text
            Get
                If TreeNode Is Nothing Then Return ""
                Return TreeNode.Text
            End Get
            Set(ByVal value As String)
                If TreeNode IsNot Nothing Then TreeNode.Text = value
            End Set
        End Property

        Public Property IsFolder() As Boolean Implements IBExTreeNode.IsFolder
            Get
                Return pIsFolder
            End Get
            Set(ByVal value As Boolean)
                pIsFolder = value
            End Set
        End Property

        Public ReadOnly Property ObjType() As String Implements IBExTreeNode.ObjType
            Get
                Return pItems("ObjType").Text
            End Get
        End Property

        Public ReadOnly Property Items() As NBExTreeItems Implements IBExTreeNode.Items
            Get
                Return pItems
            End Get
        End Property

        Public ReadOnly Property Parent() As IBExTreeNode Implements IBExTreeNode.Parent
            Get
                If TreeNode Is Nothing OrElse TreeNode.Parent Is Nothing Then Return Nothing
                Return CType(TreeNode.Parent.Tag, IBExTreeNode)
            End Get
        End Property

        Public ReadOnly Property Children() As IList(Of IBExTreeNode) Implements IBExTreeNode.Children
            Get
                Dim lList As New List(Of IBExTreeNode)
                If TreeNode IsNot Nothing Then
                    For Each lChild As TreeNode In TreeNode.Nodes
                        If lChild.Tag IsNot Nothing Then lList.Add(CType(lChild.Tag, IBExTreeNode))
                    Next
                End If
                Return lList
            End Get
        End Property

        Public Property Selected() As Boolean Implements IBExTreeNode.Selected
            Get
                Return TreeNode IsNot Nothing AndAlso pTree.TreeView.SelectedNode Is TreeNode
            End Get
            Set(ByVal value As Boolean)
                If TreeNode Is Nothing Then Exit Property
                If value Then
                    pTree.TreeView.SelectedNode = TreeNode
                ElseIf Selected Then
                    pTree.TreeView.SelectedNode = Nothing
                End If
            End Set
        End Property

        Public Property Expanded() As Boolean Implements IBExTreeNode.Expanded
            Get
                Return pExpanded
            End Get
            Set(ByVal value As Boolean)
                pExpanded = value
                If TreeNode Is Nothing Then Exit Property
                If value And Children.Count > 0 Then
                    TreeNode.Expand()
                ElseIf Not value Then
                    TreeNode.Collapse()
                End If
            End Set
        End Property

        ''' <summary>Shows an expand sign through a dummy child while the node has no children.</summary>
        Public Property ForceExpander() As Boolean Implements IBExTreeNode.ForceExpander
            Get
                Return pForceExpander
            End Get
            Set(ByVal value As Boolean)
                pForceExpander = value
                If TreeNode Is Nothing Then Exit Property
                RemoveDummy()
                If value And TreeNode.Nodes.Count = 0 Then TreeNode.Nodes.Add(New TreeNode(""))
            End Set
        End Property

        Friend Function RemoveDummy() As Boolean
            For Each lChild As TreeNode In TreeNode.Nodes
                If lChild.Tag Is Nothing Then
                    lChild.Remove()
                    Return True
                End If
            Next
            Return False
        End Function

        Public Sub EnsureVisible() Implements IBExTreeNode.EnsureVisible
            If TreeNode IsNot Nothing Then TreeNode.EnsureVisible()
        End Sub

        Public Sub Remove() Implements IBExTreeNode.Remove
            pTree.Forget(Me)
            If TreeNode IsNot Nothing Then TreeNode.Remove()
        End Sub
    End Class

    Public Class NBExTableTree
        Inherits UserControl

        Protected oAllNodes As NBExTreeNodeList
        Protected oAllNodesByKey As New Hashtable
        Friend ReadOnly TreeView As New TreeView
        Private pHeader As New FlowLayoutPanel
        Private pColumns As NBExTreeColumns
        Private pWithHeader As Boolean
        Private pScreenUpdate As Boolean = True

        Public Event NodeClick(ByVal sender As Object, ByVal e As IBExTreeNodeEventArgs)
        Public Event NodeDblClick(ByVal sender As Object, ByVal e As IBExTreeNodeEventArgs)
        Public Event ContextMenuNode(ByVal sender As Object, ByVal e As IBExTreeNodeEventArgs)
        Public Event ExpandNoChildren(ByVal sender As Object, ByVal e As IBExTreeNodeEventArgs)
        Public Event SelChange(ByVal sender As Object, ByVal e As IBExTreeItemEventArgs)
        Public Event HeaderClick(ByVal sender As Object, ByVal e As IBExTreeColumnEventArgs)

        Public HasHeader As Boolean
        Public HierarchyColumnIndex As Integer
        Public HierarchyColumnName As String
        Public HierarchyHeaderWidth As Integer
        Public ExtendLastCol As Boolean
        Public SetColNumber As Integer
        Public SortColName As String
        Public BuildUpMode As BExTreeConst.BuildupMode
        Public SelectionMode As BExTreeConst.SelectionMode

        Public Sub New()
            pColumns = New NBExTreeColumns(Me)
            oAllNodes = New NBExTreeNodeList(Me)
            oAllNodes.Add(New NBExTreeNode(Me, "", Nothing))
            TreeView.Dock = DockStyle.Fill
            TreeView.HideSelection = False
            pHeader.Dock = DockStyle.Top
            pHeader.Height = 20
            pHeader.Visible = False
            pHeader.BackColor = SystemColors.Control
            Controls.Add(TreeView)
            Controls.Add(pHeader)
            AddHandler TreeView.NodeMouseClick, AddressOf OnNodeMouseClick
            AddHandler TreeView.NodeMouseDoubleClick, AddressOf OnNodeMouseDoubleClick
            AddHandler TreeView.BeforeExpand, AddressOf OnBeforeExpand
        End Sub

        Public ReadOnly Property Columns() As NBExTreeColumns
            Get
                Return pColumns
            End Get
        End Property

        Public ReadOnly Property Structures() As NBExTreeColumns
            Get
                Return pColumns
            End Get
        End Property

        Public ReadOnly Property Headers() As NBExTreeColumns
            Get
                Return pColumns
            End Get
        End Property

        Public ReadOnly Property Nodes() As NBExTreeNodeList
            Get
                Return oAllNodes
            End Get
        End Property

        Public Property WithHeader() As Boolean
            Get
                Return pWithHeader
            End Get
            Set(ByVal value As Boolean)
                pWithHeader = value
                BuildHeader()
            End Set
        End Property

        Public Property AllowEditing() As Boolean
            Get
                Return TreeView.LabelEdit
            End Get
            Set(ByVal value As Boolean)
                TreeView.LabelEdit = value
            End Set
        End Property

        Public Property LabelEdit() As Boolean
            Get
                Return TreeView.LabelEdit
            End Get
            Set(ByVal value As Boolean)
                TreeView.LabelEdit = value
            End Set
        End Property

        Public Property ImageList() As ImageList
            Get
                Return TreeView.ImageList
            End Get
            Set(ByVal value As ImageList)
                TreeView.ImageList = value
            End Set
        End Property

        Public Property ImageIndex() As Integer
            Get
                Return TreeView.ImageIndex
            End Get
            Set(ByVal value As Integer)
                TreeView.ImageIndex = value
            End Set
        End Property

        Public Property SelectedImageIndex() As Integer
            Get
                Return TreeView.SelectedImageIndex
            End Get
            Set(ByVal value As Integer)
                TreeView.SelectedImageIndex = value
            End Set
        End Property

        Public Property Sorted() As Boolean
            Get
                Return TreeView.Sorted
            End Get
            Set(ByVal value As Boolean)
                TreeView.Sorted = value
                If value Then TreeView.Sort()
            End Set
        End Property

        Public Property ScreenUpdate() As Boolean
            Get
                Return pScreenUpdate
            End Get
            Set(ByVal value As Boolean)
                If value = pScreenUpdate Then Exit Property
                pScreenUpdate = value
                If value Then TreeView.EndUpdate() Else TreeView.BeginUpdate()
            End Set
        End Property

        Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
            MyBase.OnBackColorChanged(e)
            TreeView.BackColor = BackColor
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            TreeView.Focus()
        End Sub

        ''' <summary>The selected node, as an array; empty when none is selected.</summary>
        Public ReadOnly Property SelectedNodes() As IBExTreeNode()
            Get
                If TreeView.SelectedNode Is Nothing OrElse TreeView.SelectedNode.Tag Is Nothing Then Return New IBExTreeNode() {}
                Return New IBExTreeNode() {CType(TreeView.SelectedNode.Tag, IBExTreeNode)}
            End Get
        End Property

        Public Function NodesAddEx(ByVal iParent As IBExTreeNode, ByVal iAddType As BExTreeConst.TreeAddType, ByVal iKey As String, ByVal iText As Object, ByVal iImage As Integer, ByVal iSelectedImage As Integer, ByVal iNodeType As BExTreeConst.TreeNodeType) As IBExTreeNode
            Dim lTreeNode As New TreeNode(CStr(iText), iImage, iSelectedImage)
            Dim lNode As New NBExTreeNode(Me, iKey, lTreeNode)
            lNode.IsFolder = (iNodeType = BExTreeConst.TreeNodeType.FolderNode Or iNodeType = BExTreeConst.TreeNodeType.FOLDER Or iNodeType = BExTreeConst.TreeNodeType.TREE_FOLDER_CLOSED)
            Dim lSiblings As TreeNodeCollection = TreeView.Nodes
            Dim lParent As NBExTreeNode = CType(iParent, NBExTreeNode)
            If lParent IsNot Nothing Then
                lParent.RemoveDummy()
                lSiblings = lParent.TreeNode.Nodes
            End If
            Dim lIndex As Integer = lSiblings.Count
            If iAddType = BExTreeConst.TreeAddType.TreeAddChildLastSorted Then
                While lIndex > 0 AndAlso String.Compare(lSiblings(lIndex - 1).Text, lTreeNode.Text, StringComparison.CurrentCultureIgnoreCase) > 0
                    lIndex -= 1
                End While
            End If
            lSiblings.Insert(lIndex, lTreeNode)
            If lParent IsNot Nothing AndAlso lParent.Expanded Then lParent.TreeNode.Expand()
            oAllNodes.Add(lNode)
            oAllNodesByKey(iKey) = lNode
            Return lNode
        End Function

        Public Function GetNodeByKey(ByVal iKey As String) As IBExTreeNode
            Return CType(oAllNodesByKey(iKey), IBExTreeNode)
        End Function

        Public Function isKey(ByVal iKey As String) As Boolean
            Return oAllNodesByKey.ContainsKey(iKey)
        End Function

        Public Sub ClearButHeader()
            TreeView.Nodes.Clear()
            oAllNodes.RemoveRange(1, oAllNodes.Count - 1)
            oAllNodesByKey.Clear()
        End Sub

        ''' <summary>Drops a node and its subtree from oAllNodes and oAllNodesByKey.</summary>
        Friend Sub Forget(ByVal iNode As NBExTreeNode)
            For Each lChild As IBExTreeNode In iNode.Children
                Forget(CType(lChild, NBExTreeNode))
            Next
            oAllNodes.Remove(iNode)
            If oAllNodesByKey(iNode.Key) Is iNode Then oAllNodesByKey.Remove(iNode.Key)
        End Sub

        Friend Sub BuildHeader()
            pHeader.Controls.Clear()
            pHeader.Visible = pWithHeader
            If Not pWithHeader Then Exit Sub
            Dim lShown As List(Of NBExTreeColumn) = pColumns.Shown()
            For i As Integer = 0 To lShown.Count - 1
                Dim lColumn As NBExTreeColumn = lShown(i)
                Dim lIndex As Integer = i + 1
                Dim lLabel As New Label
                lLabel.Text = lColumn.Heading
                lLabel.Width = lColumn.Width
                lLabel.BorderStyle = BorderStyle.FixedSingle
                lLabel.Margin = Padding.Empty
                AddHandler lLabel.Click, Sub() RaiseEvent HeaderClick(Me, New IBExTreeColumnEventArgs(lIndex, lColumn.Name))
                pHeader.Controls.Add(lLabel)
            Next
        End Sub

        Private Shared Function NodeOf(ByVal iTreeNode As TreeNode) As IBExTreeNode
            If iTreeNode Is Nothing Then Return Nothing
            Return CType(iTreeNode.Tag, IBExTreeNode)
        End Function

        Private Sub OnNodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs)
            Dim lNode As IBExTreeNode = NodeOf(e.Node)
            If lNode Is Nothing Then Exit Sub
            If e.Button <> MouseButtons.Right And e.Button <> MouseButtons.Left Then Exit Sub
            ' A right-click selects the node as a left click does, then asks for its menu.
            TreeView.SelectedNode = e.Node
            RaiseEvent NodeClick(Me, New IBExTreeNodeEventArgs(lNode, e.Location))
            RaiseEvent SelChange(Me, New IBExTreeItemEventArgs(lNode, 0))
            If e.Button = MouseButtons.Right Then
                RaiseEvent ContextMenuNode(Me, New IBExTreeNodeEventArgs(lNode, PointToClient(TreeView.PointToScreen(e.Location))))
            End If
        End Sub

        Private Sub OnNodeMouseDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs)
            Dim lNode As IBExTreeNode = NodeOf(e.Node)
            If lNode IsNot Nothing Then RaiseEvent NodeDblClick(Me, New IBExTreeNodeEventArgs(lNode, e.Location))
        End Sub

        Private Sub OnBeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs)
            Dim lNode As NBExTreeNode = CType(NodeOf(e.Node), NBExTreeNode)
            If lNode Is Nothing OrElse Not lNode.ForceExpander OrElse lNode.Children.Count > 0 Then Exit Sub
            lNode.RemoveDummy()
            RaiseEvent ExpandNoChildren(Me, New IBExTreeNodeEventArgs(lNode, Point.Empty))
        End Sub
    End Class

End Namespace
