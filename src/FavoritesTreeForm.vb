' A modal dialog that shows favorites folders as a tree and lets the user pick a target folder,
' create a folder inside it or delete it. Each create or delete goes first to the server through
' RZX2.NodeManipulation and is then copied into the tree. The caller sets GlobalData, calls Init
' with a node table, shows the form, then reads OKCode and SelectedNodeUID. Every selection change
' made here ends in FavoritesTree_SelChange, which stores the node in pSelectedNode. Create and
' delete build the server ROLE and NODE from that node's key.
Option Strict Off
Option Explicit On

Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.BExTree

Friend Class FavoritesTreeForm
	Inherits System.Windows.Forms.Form
	
	Dim mInitializing As Boolean = True
	
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Six columns are defined, and the hierarchy is drawn in column 2 ("Text"). Code further
        ' down writes the "UID" and "Techname" cells of each node by column name, so these names
        ' must stay unchanged.
        Me.FavoritesTree.Columns.AddColumns(New String() {"Level", "Image", "Text", "UID", "Techname", "IsFolder"})
        Me.FavoritesTree.HierarchyColumnIndex = 2

        Dim i As Integer
        ' Every column is hidden first and then only Text and Techname are shown again, so Level,
        ' Image, UID and IsFolder only carry data.
        For i = 0 To FavoritesTree.Columns.Count - 1
            FavoritesTree.Columns(i).Hidden = True
        Next i
        FavoritesTree.Columns("Text").Hidden = False
        FavoritesTree.Columns("Techname").Hidden = False

        FavoritesTree.AllowEditing = False
        mInitializing = False
    End Sub
	
	Private pGlobalData As BExGlobal
	
	''' <summary>
	''' Init sets this to cOkInitial and the OK and Cancel buttons overwrite it. If the form closes
	''' while it is still cOkInitial, the Closing handler turns it into cCancelClicked.
	''' </summary>
	Private pOKCode As Short
	
	''' <summary>
	''' This is the current target folder and is only assigned inside FavoritesTree_SelChange. Its
	''' Key is split into ROLE and NODE for the server calls.
	''' </summary>
	Private pSelectedNode As IBExTreeNode

	'Property to set GlobalData - read externally
	'
	Public Property GlobalData() As BExGlobal
		Get
            GlobalData = pGlobalData
		End Get
		Set (ByVal value As BExGlobal)
            pGlobalData = value
		End Set
	End Property
	
	
	'Property to get OKCode - read externally
	'
	Public ReadOnly Property OKCode() As Short
		
		Get
            OKCode = pOKCode
		End Get
	End Property
	
	
	'Property to get SelectedNode - read externally
	'
	Public ReadOnly Property SelectedNodeUID() As String
		Get
			' This needs a stored node; Init stores the first tree node, so it must run before the
			' property is read.
			SelectedNodeUID = pSelectedNode.Key
		End Get
	End Property
	
	
	
	''' <summary>
	''' Setting DialogResult ends the modal ShowDialog. The Closing handler then finds pOKCode
	''' already set and leaves it unchanged.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' set the return code to cancel
        pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked

		' hide the dialog
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

		' let windows do events
        System.Windows.Forms.Application.DoEvents()
	End Sub
	
	Private Sub cmdNewFolder_Click()
        CreateFolder()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		' set the return code to OK
        pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked

		' hide the dialog
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

		' let windows do events
        System.Windows.Forms.Application.DoEvents()
	End Sub
	
	
	'Initialize the tree dialog toolbar
	Private Sub InitToolbar()
		Me.ocxToolBar.Left = 3200
		
		' Both icons are requested here, before ImageList is assigned and before their list
		' indexes are read below.
		Call BExImageServices.SAPImage("ICON_DELETE", -1)
		Call BExImageServices.SAPImage("ICON_CREATE", -1)
		
        ' Setting the base image list
        ocxToolBar.ImageList = BExImageServices.ImageList
		TBB_SHOW_PROPERTIES.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_SHOW_PROPS", "Properties on/off")
		
        ' setting the create folder image index and tooltip text.
        TBB_CREATE_FOLDER.ImageIndex = BExImageServices.SAPImageListIndex("ICON_CREATE")
		TBB_CREATE_FOLDER.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_CREATE_FOLDER", "Create Folder")
		
        ' setting the delete folder image index and tooltip text.
        TBB_DELETE_FOLDER.ImageIndex = BExImageServices.SAPImageListIndex("ICON_DELETE")
		TBB_DELETE_FOLDER.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_DELETE_FOLDER", "Delete Folder")
	End Sub


	'Create a new folder on the server
	Private Sub CreateFolder()
		Dim InProperties As New com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIESTable
		Dim OutProperties As com.sap.bi.et.Communication.RZX2.RZX2_EPAR_NODE_PROPERTIESTable
		Dim OutNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
		Dim iReturnCode As Integer
		Dim InProperty As com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIES
		Dim cNewFolder As com.sap.bi.et.Communication.RZX2.RSZW_TREENODES
		
		
		' The name dialog gets the same GlobalData. If the user cancels, it is disposed and
		' nothing is sent to the server.
		Dim cFolderNameDialog As New FolderNameForm
		cFolderNameDialog.GlobalData = Me.pGlobalData
		cFolderNameDialog.ShowDialog()
		Dim ReturnCode As Short = cFolderNameDialog.OKCode
        If ReturnCode = BExLocalOpenSaveDialogConstants.cCancelClicked Then cFolderNameDialog.Dispose() : Exit Sub
		
		Dim FolderName As String = cFolderNameDialog.ctlFolderName.Text
		cFolderNameDialog.Dispose()
		
		InProperty = New com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIES
		
		' MODE "F" asks the server to create a folder, while DeleteFolder sends "D" with the same
		' ROLE/NODE split.
		InProperty.MODE = "F"
		' The node key holds the role in characters 1 to 30 and the node id in characters 31 to
		' 40. For a 40-character key both parts are filled. For a key of 30 characters or fewer,
		' Mid returns "" and NODE is empty. For the empty root key, both parts are empty.
		InProperty.ROLE = Strings.Left(Me.pSelectedNode.Key, 30)
		InProperty.NODE = Mid(Me.pSelectedNode.Key, 31, 10)
        InProperty.TEXT = FolderName
         
        InProperties.Add(InProperty)
        ' A nonzero return code is passed to HandleSubRc with the error text, and the tree is left
        ' as it was.
        CommunicationFactory.RZX2.NodeManipulation(iReturnCode, InProperties, OutProperties, OutNodes)
		If iReturnCode <> 0 Then
			CommunicationFactory.HandleSubRc(iReturnCode, BExTextPool.R3Text("ID_OS30_ERR_FOLDER", "Create Folder not successful"), True)
            Exit Sub
		Else
            ' The new folder is taken from the returned table at index 1.
            cNewFolder = OutNodes.Item(1)
            CreateNewFolderFrontend(cNewFolder)
		End If
	End Sub


	'Create a new favorites folder in the Frontend
	Private Sub CreateNewFolderFrontend(ByVal cNewFolder As com.sap.bi.et.Communication.RZX2.RSZW_TREENODES)


        Dim NodeID As String = cNewFolder.NODEID
        Dim NodeText As String = cNewFolder.OBJTEXT
        Dim IsFolder As Boolean = True
        Dim Expander As Boolean = False
        Dim Expanded As Boolean = False

        Dim IconID As Integer
        ' An empty ICONID falls back to icon 665. Any other value must be an integer string, or
        ' Integer.Parse throws a FormatException.
        If cNewFolder.ICONID = "" Then
            IconID = 665
        Else
            IconID = Integer.Parse(cNewFolder.ICONID)
        End If

        ' Only "X" or "1" count as true, and any other flag value counts as false.
        IsFolder = (cNewFolder.ISFOLDER = "X") Or (cNewFolder.ISFOLDER = "1")
        Expander = (cNewFolder.EXPANDER = "X") Or (cNewFolder.EXPANDER = "1")
        Expanded = (cNewFolder.EXPANDED = "X") Or (cNewFolder.EXPANDED = "1")

        ' The same icon index is used for both the closed and the open state.
        Dim lIconIndex As Integer = IconID
        Dim lIconOpenIndex As Integer = lIconIndex

        Dim lParentNode As IBExTreeNode
		Dim lChildNode As IBExTreeNode
        ' If the selected key is empty, the new folder becomes a root. Otherwise it is added under
        ' the node found by NodesK. If that key is not found, the server folder exists but no tree
        ' node is added.
        If Me.pSelectedNode.Key = "" Then
            lChildNode = Me.FavoritesTree.AddEx(Nothing, BExTree.BExTreeConst.TreeAddType.Root, NodeID, NodeText, lIconIndex, lIconOpenIndex, BExTree.BExTreeConst.TreeNodeType.FOLDER, cNewFolder.OBJTECHNAME)

            lChildNode.Items.Item("UID").Text = (cNewFolder.OBJUID)
            lChildNode.Items.Item("Techname").Text = (cNewFolder.OBJTECHNAME)

            lChildNode.IsFolder = True
            lChildNode.Selected = True
            ' Calling the handler directly makes the new folder the target for the next create and
            ' for SelectedNodeUID.
            Me.FavoritesTree_SelChange(lChildNode, 0)
        Else
            lParentNode = FavoritesTree.NodesK(pSelectedNode.Key)
            If Not lParentNode Is Nothing Then
                lChildNode = FavoritesTree.AddEx(lParentNode, BExTree.BExTreeConst.TreeAddType.Child, NodeID, NodeText, lIconIndex, lIconOpenIndex, BExTree.BExTreeConst.TreeNodeType.FOLDER, cNewFolder.OBJTECHNAME)
                lChildNode.EnsureVisible()
                lChildNode.Items.Item("UID").Text = (cNewFolder.OBJUID)
                lChildNode.Items.Item("Techname").Text = (cNewFolder.OBJTECHNAME)
                lChildNode.IsFolder = True
                lChildNode.Selected = True

                Me.FavoritesTree_SelChange(lChildNode, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Forwards the event's node and item index to the shared selection routine.
    ''' </summary>
    Private Sub FavoritesTree_SelChanged(ByVal iSender As Object, ByVal iArgs As IBExTreeItemEventArgs) Handles FavoritesTree.SelChange
        FavoritesTree_SelChange(iArgs.Node, iArgs.ItemIndex)
    End Sub

    Private Sub FavoritesTree_SelChange(ByVal iNode As IBExTreeNode, ByVal index As Integer)
        ' When the passed object is the tree control itself rather than a node (TypeName
        ' "SAPTableTree"), the first node is selected and stored instead. The index argument is
        ' not used.
        If TypeName(iNode) = "SAPTableTree" Then
            Me.FavoritesTree.NodesI(1).Selected = True
            Me.pSelectedNode = Me.FavoritesTree.NodesI(1)
        Else
            Me.pSelectedNode = iNode
        End If

    End Sub

    'Catch the form load event to set dialog texts
    Private Sub FavoritesTreeForm_Load(ByVal iEventSender As Object, ByVal iEventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = BExTextPool.R3Text("ID_OS30_CAP_ADD_FAVORITE", "Add Favorite")

        Me.cmdOK.Text = BExTextPool.R3Text("ID_OS30_CMD_CREATE", "Create")
        Me.cmdCancel.Text = BExTextPool.R3Text("ID_OS30_CMD_CANCEL", "Cancel")

        Me.lblHeading.Text = BExTextPool.R3Text("ID_OS30_LBL_CREATE_IN", "Create in :")

    End Sub


    'Initialise the dialog from the RSZW_TREENODESTable table parameter
    '
    '   iNodes      A RSZW_TREENODESTable containing the results to be used
    '               to initialise (fill) the dialog.
    '
    Public Sub Init(ByRef iNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable)
        Dim cNodeTreeIn As com.sap.bi.et.Communication.RZX2.RSZW_TREENODES
        Dim pNode, pNewNode As IBExTreeNode
        Dim pText, pId, pParentId As String
        Dim pIconId As Integer
        Dim pIsFolder, pExpander, pExpanded As Boolean

        ' Resetting to cOkInitial lets the Closing handler tell a dismissal from an OK or Cancel
        ' click.
        Me.pOKCode = BExLocalOpenSaveDialogConstants.cOkInitial
        Me.InitToolbar()

        ' Redraw is suspended while the tree is refilled and switched back on at the end of Init.
        Me.FavoritesTree.ScreenUpdate = False

        Me.FavoritesTree.Nodes.Clear()

        ' Only folder rows are added, and all other rows are skipped. A child can only attach once
        ' its parent is already in the tree, so rows must come parent first. For example, with A
        ' (root), B (parent A) and C (parent B) in that order, all three are added. If C comes
        ' before B, C is dropped.
        For Each cNodeTreeIn In iNodes
            pIsFolder = (cNodeTreeIn.ISFOLDER = "X") Or (cNodeTreeIn.ISFOLDER = "1")
            If pIsFolder = True Then
                pId = cNodeTreeIn.NODEID
                pParentId = cNodeTreeIn.PARENTID
                pText = cNodeTreeIn.OBJTEXT
                pExpander = (cNodeTreeIn.EXPANDER = "X") Or (cNodeTreeIn.EXPANDER = "1")
                pExpanded = (cNodeTreeIn.EXPANDED = "X") Or (cNodeTreeIn.EXPANDED = "1")
                ' As in CreateNewFolderFrontend, an empty ICONID falls back to the folder icon.
                pIconId = If(cNodeTreeIn.ICONID = "", 665, Integer.Parse(cNodeTreeIn.ICONID))

                If pParentId = "" Then
                    pNewNode = FavoritesTree.AddEx(Nothing, BExTree.BExTreeConst.TreeAddType.Root, pId, pText, pIconId, pIconId, IIf(pIsFolder = True, BExTree.BExTreeConst.TreeNodeType.FOLDER, BExTree.BExTreeConst.TreeNodeType.NODE), cNodeTreeIn.OBJTECHNAME)
                    pNewNode.Items.Item("UID").Text = (cNodeTreeIn.OBJUID)
                    pNewNode.Items.Item("Techname").Text = (cNodeTreeIn.OBJTECHNAME)
                    If cNodeTreeIn.ISFOLDER = "" Then
                        pNewNode.IsFolder = False
                    End If

                Else
                    pNode = FavoritesTree.GetNodeByKey(pParentId)
                    If Not pNode Is Nothing Then
                        pNewNode = FavoritesTree.AddEx(pNode, BExTree.BExTreeConst.TreeAddType.Child, pId, pText, pIconId, pIconId, IIf(pIsFolder = True, BExTree.BExTreeConst.TreeNodeType.FOLDER, BExTree.BExTreeConst.TreeNodeType.NODE), cNodeTreeIn.OBJTECHNAME)
                        pNewNode.EnsureVisible()
                        pNewNode.Items.Item("UID").Text = (cNodeTreeIn.OBJUID)
                        pNewNode.Items.Item("Techname").Text = (cNodeTreeIn.OBJTECHNAME)
                    Else
                        pNewNode = Nothing
                    End If

                End If

                ' The expander and expanded flags are applied only to nodes that were actually
                ' inserted.
                If Not pNewNode Is Nothing Then
                    pNewNode.ForceExpander = pExpander
                    pNewNode.Expanded = pExpanded
                End If
            End If
        Next

        ' At least one folder must have been added, because the first node is selected, scrolled
        ' into view and stored as the initial target.
        CType(Me.FavoritesTree.Nodes(1), IBExTreeNode).Selected = True


        Me.FavoritesTree.Nodes(1).EnsureVisible()


        Me.FavoritesTree_SelChange(Me.FavoritesTree.NodesI(1), 0)

        Me.FavoritesTree.ScreenUpdate = True
    End Sub
    'Toggle the dialog wait cursor
    '
    '   iFlag   If True constructs and displays a wait cursor
    '           If False resets to the previously displayed cursor
    '
    Private Sub Wait(ByVal iFlag As Boolean)
        If iFlag = True Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Else
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub

    'Catch the form closing event ...
    Private Sub FavoritesTreeForm_Closing(ByVal iEventSender As Object, ByVal iEventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing by any route other than OK or Cancel leaves cOkInitial, and that value is
        ' reported to the caller as cancel.
        If Me.pOKCode = BExLocalOpenSaveDialogConstants.cOkInitial Then
            'Set OKCode to cancel
            Me.pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
        End If
    End Sub

    ''' <summary>
    ''' Only the delete and create buttons are dispatched, and any other toolbar button does nothing
    ''' here.
    ''' </summary>
    Private Sub ocxToolbar_ButtonClick(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ocxToolBar.ButtonClick
        If eventArgs.Button Is TBB_DELETE_FOLDER Then
            Call DeleteFolder()
        ElseIf eventArgs.Button Is TBB_CREATE_FOLDER Then
            Call CreateFolder()
        End If
    End Sub

    'Delete a folder on the server
	Private Sub DeleteFolder()
		Dim InProperties As New com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIESTable
		Dim OutProperties As com.sap.bi.et.Communication.RZX2.RZX2_EPAR_NODE_PROPERTIESTable
		Dim OutNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
		Dim iReturnCode As Integer
		Dim InProperty As com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIES
		Dim cNewFolder As com.sap.bi.et.Communication.RZX2.RSZW_TREENODES
		
		' A node without a parent is a root and is refused with a message. Any other folder needs
		' a Yes answer before the server is called.
		If Me.pSelectedNode.Parent Is Nothing Then
			MsgBox(BExTextPool.R3Text("ID_OS30_MSG_ROOT_DELETE", "Root node cannot be deleted"), MsgBoxStyle.OkOnly, BExTextPool.R3Text("ID_OS30_MSG_ROOT_DELETE_HEADING", "Root node cannot be deleted"))
		Else
			Dim ReturnCode As MsgBoxResult = MsgBox(BExTextPool.R3Text("ID_OS30_DELETE_FAVO_FOLDER_CONFIRM", "Do you really want to delete the folder?"), MsgBoxStyle.YesNo, BExTextPool.R3Text("ID_OS30_DELETE_FOLDER_TITLE", "Remove Folder / Role"))
			If (ReturnCode <> MsgBoxResult.Yes) Then Exit Sub
			
			InProperty = New com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIES
			
			' The server receives the same ROLE/NODE split of the key as in CreateFolder.
			InProperty.MODE = "D"
			InProperty.ROLE = Strings.Left(Me.pSelectedNode.Key, 30)
			InProperty.NODE = Mid(Me.pSelectedNode.Key, 31, 10)
			
            InProperties.Add(InProperty)
            ' If the server reports an error, the node stays in the tree.
            CommunicationFactory.RZX2.NodeManipulation(iReturnCode, InProperties, OutProperties, OutNodes)
            If iReturnCode <> 0 Then
                CommunicationFactory.HandleSubRc(iReturnCode, BExTextPool.R3Text("ID_OS30_ERR_FOLDER_DEL", "Delete Folder not successful"), True)
                Exit Sub
            End If

			Call DeleteNodeFrontend
		End If
	End Sub
	
	
	'Delete a node from the frontend
	Private Sub DeleteNodeFrontend()
		Dim p As IBExTreeNode
		
		' The node is kept in p and the selection moves to its parent before Remove, so
		' pSelectedNode never refers to a removed node. The parent exists because DeleteFolder
		' refused root nodes.
		p = Me.pSelectedNode
		Me.pSelectedNode.Parent.Selected = True
		Me.FavoritesTree_SelChange(Me.pSelectedNode.Parent, 0)

        p.Remove()
    End Sub
End Class
