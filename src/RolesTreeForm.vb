Imports com.sap.bi.et.common.BExTree

''' <summary>
''' Dialog for picking the role folder where a new item is created. Only folder rows from the server
''' become nodes. The caller reads OKCode and SelectedNodeUID after the dialog hides itself.
''' </summary>
Friend Class RolesTreeForm
    Private pGlobalData As BExGlobal
    Private pOKCode As Short
    Private pSelectedNode As com.sap.bi.et.common.BExTree.IBExTreeNode

    'Variable that gives the RSZW_T_OBJ.OBJTYPE.Eg "VIEW","QUER"
    Private pObjectType As String

    Private pOpenMode As Boolean

    'Defines, if only the changeable objects are shown
    Private pShowChangeableOnly As Boolean

    Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
        InitializeComponent()
        InitTree()
    End Sub

    Private Sub InitTree()
        'erzeugen der spalten // create columns
        Me.RolesTree.Columns.AddColumns(New String() {"Level", "Image", "Text", _
                 "UID", "ObjType", "Techname", "IsFolder"})

        'mit setzen und hides // with hierarchycolumnindex and hide routine
        Me.RolesTree.HierarchyColumnIndex = 2

        Me.RolesTree.Structures("Level").Hidden = True

        'dann alles richtig setzen alles hide // then adjust the hide flags according to named columns
        Dim i As Integer
        ' This loop hides every column, including Text, so Text has to be made visible again after
        ' it.
        For i = 0 To Me.RolesTree.Columns.Count - 1
            'alles hide // hide all columns
            Me.RolesTree.Columns(i).Hidden = True
        Next i

        'dann die Text sichtbar // make named columns visible
        Me.RolesTree.Columns("Text").Hidden = False
        Me.RolesTree.AllowEditing = False

    End Sub

    'Property that stores a reference to the global data object
    Public Property GlobalData() As BExGlobal
        Get
            GlobalData = pGlobalData
        End Get
        Set(ByVal Value As BExGlobal)
            pGlobalData = Value
        End Set
    End Property

    'Property that gives the button code if TableForm is used like a dialog (0=OK, 1=Cancel)
    Public ReadOnly Property OKCode() As Short
        Get
            OKCode = pOKCode
        End Get
    End Property

    'Variable that gives the RSZW_T_OBJ.OBJTYPE
    Public WriteOnly Property ObjectType() As String
        Set(ByVal Value As String)
            pObjectType = Value
        End Set
    End Property

    'Defines, if only the changeable objects are shown
    Public WriteOnly Property ShowChangeableOnly() As Boolean
        Set(ByVal Value As Boolean)
            pShowChangeableOnly = Value
        End Set
    End Property
    ''' <summary>
    ''' This returns the selected node's key, not the UID column text. pSelectedNode is only set
    ''' through RolesTree_SelChange, so Init must have run before this is read; with no folder to
    ''' select it returns Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedNodeUID() As String
        Get
            If Not pSelectedNode Is Nothing Then SelectedNodeUID = pSelectedNode.Key
        End Get
    End Property

    'Flag that controls if the chosen object is open or closed
    Public WriteOnly Property OpenMode() As Boolean
        Set(ByVal Value As Boolean)
            pOpenMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Hide rather than close, so the caller can still read OKCode and the selection. Wait(False)
    ''' resets the cursor in case a server fetch left it as the wait cursor.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles cmdOK.Click
        Call Wait(False)
        pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Cancel sets OKCode to 1 and also only hides the form.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub RolesTreeForm_Closing(ByVal iEventSender As Object, ByVal iEventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The close box ends the dialog without OK, so it counts as Cancel.
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked

    End Sub

    ''' <summary>
    ''' Fetches the children of the node with key iNodeKey from the server and appends them to the
    ''' tree.
    ''' </summary>
    Private Sub RolesTree_ExpandNoChildrenEvent(ByVal iSender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles RolesTree.ExpandNoChildren
        RolesTree_ExpandNoChildren(iArgs.Node.Key)
    End Sub

    Private Sub RolesTree_ExpandNoChildren(ByVal iNodeKey As String)
        Dim lErrCode As Integer
        Dim mPLIST As New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        Dim lPList As com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        Dim mProperties As New com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        Dim mTreeNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
        Dim MFilter As New com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        Dim NodeItem As New TreeItem
        Dim lCurrentNode As com.sap.bi.et.common.BExTree.IBExTreeNode
        Dim mCurrentPList As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET

        ' Show the wait cursor before the blocking server call.
        Call Wait(True)
        System.Windows.Forms.Application.DoEvents()

        lCurrentNode = Me.RolesTree.NodesK(iNodeKey)

        mCurrentPList = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET

        mCurrentPList.OBJVIEW = BExOpenGlobals.gcObjViewRoles
        mCurrentPList.OBJTYPE = pObjectType

        ' The open flag is sent only when open mode is on and changeable-only is off.
        If pOpenMode And Not pShowChangeableOnly Then
            mCurrentPList.OPEN_MODE = "X"
        Else
            mCurrentPList.OPEN_MODE = ""
        End If

        ' PARENTID and OBJID both end up with the expanded node's key.
        mCurrentPList.PARENTID = iNodeKey

        mCurrentPList.OBJID = lCurrentNode.Key
        mPLIST.Add(mCurrentPList)


        com.sap.bi.et.Communication.CommunicationFactory.RZX2.OpenObjectsGet(lErrCode, mProperties, mTreeNodes, lPList, MFilter, mPLIST)

        'remove header: the expanded node, which the server sends first
        If mTreeNodes.Count > 0 Then
            mTreeNodes.RemoveAt(0)
        End If

        Call FillTree(mTreeNodes)

        Call Wait(False)
    End Sub

    ''' <summary>
    ''' Unlike Init, this appends to the existing tree and never clears it.
    ''' </summary>
    Private Sub FillTree(ByVal etNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable)
        Dim lTreeNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODES
        Dim Parentid As String
        Dim nodeid As String
        Dim Text As String
        Dim Image As Integer
        Dim IsFolder As Boolean
        Dim IsExpander As Boolean
        Dim IsExpanded As Boolean
        Dim creatednode As com.sap.bi.et.common.BExTree.IBExTreeNode

        Dim HelperNode As com.sap.bi.et.common.BExTree.IBExTreeNode

        Me.RolesTree.ScreenUpdate = False

        '*** for every node get the data of this node and add it to RolesTree
        For Each lTreeNodes In etNodes
            IsFolder = lTreeNodes.ISFOLDER = BExConstants.XML_GenericTrue_X _
                Or lTreeNodes.ISFOLDER = BExConstants.XML_GenericTrue_1
            ' Non-folder rows are skipped entirely, so they never reach the tree.
            If IsFolder Then
                'we can not handle objects for the role
                '* set the attributes for the current node
                nodeid = lTreeNodes.NODEID
                Parentid = lTreeNodes.PARENTID
                Text = lTreeNodes.OBJTEXT
                IsExpander = lTreeNodes.EXPANDER = BExConstants.XML_GenericTrue_X Or lTreeNodes.EXPANDER = BExConstants.XML_GenericTrue_1
                IsExpanded = (lTreeNodes.EXPANDED = BExConstants.XML_GenericTrue_X Or lTreeNodes.EXPANDED = BExConstants.XML_GenericTrue_1)
                Image = If(lTreeNodes.ICONID = "", 665, CType(lTreeNodes.ICONID, Integer))

                ' Every row with an empty parent id becomes a root node.
                If Parentid = Rsiconst_EmptyString Then
                    ' First Node
                    creatednode = Me.RolesTree.AddEx(Nothing, BExTreeConst.TreeAddType.TVI_ROOT, nodeid, Text, Image, Image, IIf(IsFolder = True, BExTreeConst.TreeNodeType.TREE_FOLDER_CLOSED, BExTreeConst.TreeNodeType.TREE_LEAVE), lTreeNodes.OBJTECHNAME)
                    creatednode.Items("UID").Text = lTreeNodes.OBJUID
                    creatednode.Items("ObjType").Text = lTreeNodes.OBJTYPE
                    creatednode.Items("Techname").Text = lTreeNodes.OBJTECHNAME
                    creatednode.Items("IsFolder").Text = lTreeNodes.ISFOLDER
                Else
                    ' Check the key first so that a missing parent leads to a skipped row instead
                    ' of a NodesK lookup.
                    If Me.RolesTree.isKey(Parentid) Then
                        HelperNode = Me.RolesTree.NodesK(Parentid)
                    Else
                        HelperNode = Nothing
                    End If
                    ' A row whose parent is not already in the tree is dropped, along with any
                    ' rows below it. Rows must therefore arrive parent before child.
                    If Not HelperNode Is Nothing Then
                        creatednode = Me.RolesTree.AddEx(HelperNode, BExTreeConst.TreeAddType.TVI_CHILD, nodeid, Text, Image, Image, IIf(IsFolder = True, BExTreeConst.TreeNodeType.TREE_FOLDER_CLOSED, BExTreeConst.TreeNodeType.TREE_LEAVE), lTreeNodes.OBJTECHNAME)
                        creatednode.Items("UID").Text = lTreeNodes.OBJUID
                        creatednode.Items("Techname").Text = lTreeNodes.OBJTECHNAME
                        creatednode.Items("IsFolder").Text = IsFolder.ToString
                    Else
                        creatednode = Nothing
                    End If
                End If
                If Not creatednode Is Nothing Then
                    ' ForceExpander shows the expand sign even when no children are loaded yet.
                    creatednode.ForceExpander = IsExpander
                    creatednode.Expanded = IsExpanded
                End If
            End If
        Next

        Me.RolesTree.ScreenUpdate = True

    End Sub

    ''' <summary>
    ''' When the passed object's type name is SAPTableTree rather than a node, fall back to
    ''' NodesI(1) and select it.
    ''' </summary>
    Private Sub RolesTree_SelChanged(ByVal iSender As Object, ByVal iArgs As IBExTreeItemEventArgs) Handles RolesTree.SelChange
        RolesTree_SelChange(iArgs.Node, iArgs.ItemIndex)
    End Sub

    Private Sub RolesTree_SelChange(ByVal iNode As com.sap.bi.et.common.BExTree.IBExTreeNode, ByVal index As Integer)
        If TypeName(iNode) = "SAPTableTree" Then
            Me.RolesTree.NodesI(1).Selected = True
            pSelectedNode = Me.RolesTree.NodesI(1)
        Else
            pSelectedNode = iNode

        End If
    End Sub

    Private Sub RolesTreeForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = com.sap.bi.et.Communication.BExTextPool.R3Text("ID_OS30_CAP_ADD_ROLE_ITEM", "Add Role Item")
        Me.cmdOK.Text = com.sap.bi.et.Communication.BExTextPool.R3Text("ID_OS30_CMD_CREATE", "Create")
        Me.cmdCancel.Text = com.sap.bi.et.Communication.BExTextPool.R3Text("ID_OS30_CMD_CANCEL", "Cancel")
    End Sub


    ''' <summary>
    ''' Rebuilds the tree from scratch with the initial role folders and selects the first node.
    ''' </summary>
    Public Sub Init(ByVal iNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable)
        Dim lTreeNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODES
        Dim Parentid As String
        Dim nodeid As String
        Dim Text As String
        Dim Image As Integer
        Dim IsFolder As Boolean
        Dim IsExpander As Boolean
        Dim IsExpanded As Boolean
        Dim creatednode As com.sap.bi.et.common.BExTree.IBExTreeNode
        Dim HelperNode As com.sap.bi.et.common.BExTree.IBExTreeNode

        ' Screen updates stay off while nodes are added and are switched back on at the end.
        Me.RolesTree.ScreenUpdate = False

        Me.RolesTree.Nodes.Clear()

        '*** for every node get the data of this node and add it to RolesTree
        For Each lTreeNodes In iNodes
            IsFolder = lTreeNodes.ISFOLDER = BExConstants.XML_GenericTrue_X _
            Or lTreeNodes.ISFOLDER = BExConstants.XML_GenericTrue_1
            If IsFolder Then
                'we can not handle objects for the role
                '* set the attributes for the current node
                nodeid = lTreeNodes.NODEID
                Parentid = lTreeNodes.PARENTID
                Text = lTreeNodes.OBJTEXT
                IsExpander = lTreeNodes.EXPANDER = BExConstants.XML_GenericTrue_X Or lTreeNodes.EXPANDER = BExConstants.XML_GenericTrue_1
                IsExpanded = (lTreeNodes.EXPANDED = BExConstants.XML_GenericTrue_X Or lTreeNodes.EXPANDED = BExConstants.XML_GenericTrue_1)
                ' An empty ICONID falls back to the folder icon; a non-numeric one throws.
                Image = If(lTreeNodes.ICONID = "", 665, Integer.Parse(lTreeNodes.ICONID))

                If Parentid = Rsiconst_EmptyString Then
                    ' First Node
                    creatednode = Me.RolesTree.AddEx(Nothing, BExTreeConst.TreeAddType.TVI_ROOT, nodeid, Text, Image, Image, IIf(IsFolder = True, BExTreeConst.TreeNodeType.TREE_FOLDER_CLOSED, BExTreeConst.TreeNodeType.TREE_LEAVE), lTreeNodes.OBJTECHNAME)
                    creatednode.Items("UID").Text = lTreeNodes.OBJUID
                    creatednode.Items("Techname").Text = lTreeNodes.OBJTECHNAME

                    If lTreeNodes.ISFOLDER = Rsiconst_EmptyString Then
                        creatednode.IsFolder = False
                    End If
                Else
                    ' Same rule as FillTree: the parent must already have been added, or the row
                    ' is dropped.
                    HelperNode = Me.RolesTree.GetNodeByKey(Parentid)
                    If Not HelperNode Is Nothing Then
                        creatednode = Me.RolesTree.AddEx(HelperNode, BExTreeConst.TreeAddType.TVI_CHILD, nodeid, Text, Image, Image, IIf(IsFolder = True, BExTreeConst.TreeNodeType.TREE_FOLDER_CLOSED, BExTreeConst.TreeNodeType.TREE_LEAVE), lTreeNodes.OBJTECHNAME)
                        creatednode.EnsureVisible()
                        creatednode.Items("UID").Text = lTreeNodes.OBJUID
                        creatednode.Items("Techname").Text = lTreeNodes.OBJTECHNAME
                    Else
                        creatednode = Nothing
                    End If
                End If
                If Not creatednode Is Nothing Then
                    creatednode.ForceExpander = IsExpander
                    creatednode.Expanded = IsExpanded
                End If
            End If
        Next lTreeNodes

        ' The first node, if any, is selected. SelChange is called directly so that pSelectedNode
        ' is set even if selecting raises no event.
        If Me.RolesTree.Nodes.Count > 1 Then
            Me.RolesTree.NodesI(1).Selected = True
            Me.RolesTree.NodesI(1).EnsureVisible()
            Call RolesTree_SelChange(Me.RolesTree.NodesI(1), 0)
        End If

        Me.RolesTree.ScreenUpdate = True
    End Sub
    ''' <summary>
    ''' DoEvents lets the cursor change take effect before the caller continues with blocking work.
    ''' </summary>
    Private Sub Wait(ByRef Flag As Boolean)
        If Flag = True Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Else
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub

End Class
