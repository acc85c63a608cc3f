' A dialog for picking one object of a given type from a server-backed tree, or by typing its
' name. The caller sets the properties, calls init and shows the form. The user then either clicks
' a node in ocxOpenCtrl, which fills pSelectedItem directly, or types text, which cmdOK_Click
' resolves through a server search in DoSearch. finishOkClick fills SAPGuid, sets pOKCode to
' cOkClicked and hides the form. The caller then reads OKCode, SelectedItem and ClickedButton.
' While a server call runs, ocxOpenCtrl.interruptedByServer is True, and the button, toolbar and
' history handlers exit early.
Imports com.sap.bi.et.Communication.BExTextPool
Imports com.sap.bi.et.common.BExObjects
Imports com.sap.bi.et.Communication.CommunicationFactory
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.Communication.RZX2

Partial Friend Class BExOpenForm

    ''' <summary>
    ''' Only builds the controls. The tree and toolbar are not filled until init runs after the
    ''' properties are set.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Lower bounds enforced by the Resize handler: a drag to 600 pixels wide snaps back to 645.
    ''' </summary>
    Const gcMinWidth As Integer = 645
    Const gcMinHeight As Integer = 429
    ''' <summary>
    ''' Top offset given to picHeader in the Resize handler.
    ''' </summary>
    Const gcBorderWidth As Integer = 50
    Const gcExtraFooterSpace As Integer = 300

#Region "Properties"

    Private pGlobalData As BExGlobal
    Private cmdMaps As Hashtable

    ''' <summary>
    ''' The single result object. InitSelectedItem resets it field by field, Load replaces it, and
    ''' Closed sets it to Nothing.
    ''' </summary>
    Private pSelectedItem As IOpenedObject = New OpenedObject
    ''' <summary>
    ''' True after typing in or picking from ctlSearchTxt, False after a tree node click. It decides
    ''' whether OK runs a server search on the text or takes the tree selection as is.
    ''' </summary>
    Private pManualInput As Boolean

    ''' <summary>
    ''' Copy of the search text kept by ctlSearchTxt_Change, untrimmed. DoSearch sends this copy,
    ''' not the live control text.
    ''' </summary>
    Private gCtlSearchTxt As String
    ''' <summary>
    ''' Holds cOkInitial until cancel, OK, NewClicked or the Closing handler changes it.
    ''' </summary>
    Private pOKCode As Int16 = BExLocalOpenSaveDialogConstants.cOkInitial
    Private pObjectType As String
    Private pEnableChange As Boolean
    Private pEnableDisplay As Boolean
    Private pEnableCreate As Boolean
    Private pEnableDelete As Boolean
    ''' <summary>
    ''' NoButtonPressed after init, one of the change, display or create constants after a toolbar
    ''' action, and "" after cancel.
    ''' </summary>
    Private pClickedButton As String
    Private pShowFavorites As Boolean
    Private pTitle As String
    Private pShowChangeableOnly As Boolean

    Private gAddFavoritesPossible As Boolean
    Private pShowTechnames As Boolean


#End Region

#Region "Public"

#Region "Properties"
    Public Property GlobalData() As BExGlobal
        Get
            GlobalData = pGlobalData
        End Get
        Set(ByVal Value As BExGlobal)
            pGlobalData = Value
        End Set
    End Property
    ''' <summary>
    ''' Two-letter type code. It drives button visibility, the SAPGuid source, the search request
    ''' and the history registry key, so it must be set before init.
    ''' </summary>
    Public WriteOnly Property ObjectType() As String
        Set(ByVal iVal As String)
            pObjectType = iVal
        End Set
    End Property

    Public Property EnableChange() As Boolean
        Get
            EnableChange = pEnableChange
        End Get
        Set(ByVal xiNewState As Boolean)
            pEnableChange = xiNewState
        End Set
    End Property
    Public Property EnableDisplay() As Boolean
        Get
            EnableDisplay = pEnableDisplay
        End Get
        Set(ByVal xiNewState As Boolean)
            pEnableDisplay = xiNewState
        End Set
    End Property
    Public Property EnableCreate() As Boolean
        Get
            EnableCreate = pEnableCreate
        End Get
        Set(ByVal xiNewState As Boolean)
            pEnableCreate = xiNewState
        End Set
    End Property
    Public Property EnableDelete() As Boolean
        Get
            EnableDelete = pEnableDelete
        End Get
        Set(ByVal xiNewState As Boolean)
            pEnableDelete = xiNewState
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters this one also goes straight to the control, so it takes effect
    ''' without init.
    ''' </summary>
    Public WriteOnly Property ShowChangeableOnly() As Boolean
        Set(ByVal xiNewState As Boolean)
            pShowChangeableOnly = xiNewState
            ocxOpenCtrl.ShowChangeableOnly = xiNewState
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing once the Closed handler has run, so callers read it after the form is hidden
    ''' and before it is closed.
    ''' </summary>
    Public ReadOnly Property SelectedItem() As Object
        Get
            SelectedItem = pSelectedItem
        End Get
    End Property

    Public ReadOnly Property OKCode() As Int16
        Get
            OKCode = pOKCode
        End Get
    End Property

    Public ReadOnly Property ClickedButton() As String
        Get
            ClickedButton = pClickedButton
        End Get
    End Property

    Public WriteOnly Property Title() As String
        Set(ByVal iValue As String)
            pTitle = iValue
        End Set
    End Property

    Public WriteOnly Property ShowFavorites() As Boolean
        Set(ByVal iValue As Boolean)
            pShowFavorites = iValue
        End Set
    End Property


    Public WriteOnly Property ShowTechnames() As Boolean
        Set(ByVal iValue As Boolean)
            pShowTechnames = iValue
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Ignored while a server call is in progress. Hiding instead of closing keeps the form and its
    ''' state for the caller, and DoEvents lets the hide take effect before returning.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles cmdCancel.Click
        If ocxOpenCtrl.interruptedByServer Then
            Exit Sub
        End If

        pSelectedItem.text = ""
        pClickedButton = ""
        InitSelectedItem()

        pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
        Me.Hide()
        Application.DoEvents()
    End Sub

    'triggered if eg enter is clicked
    Private Sub cmdOK_Click(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles cmdOK.Click

        ' DoSearch fills etNodes with the server result when the input was typed.
        Dim etNodes As New RSZW_TREENODESTable
        Dim etNodesFound As New RSZW_TREENODESTable

        Dim NumSearchResult As Integer
        Dim node As RSZW_TREENODES

        'Check to see if text in ctlSearchTxt (trim spaces)
        If Trim(ctlSearchTxt.Text) = "" Then
            'Display a MsgBox file if not.
            MsgBox(R3Text("ID_OS30_MSG_NO_TEXT", "Specify a name or mark an object in the tree"), MsgBoxStyle.Information, pTitle)
        Else

            ' Checked only after the empty-text message, so a blank entry is reported even while
            ' the server is busy.
            If ocxOpenCtrl.interruptedByServer Then
                Exit Sub
            End If

            ' Typed text is resolved by a server search. Otherwise the earlier tree click has
            ' already filled pSelectedItem.
            If pManualInput Then
                DoSearch(etNodes)
                etNodesFound = etNodes

                ' Only non-folder nodes (ISFOLDER "0" or empty) count, and only the first one
                ' fills pSelectedItem. Example: a result of one folder and two objects gives a
                ' count of 2.
                For Each node In etNodesFound
                    If node.ISFOLDER = "0" Or node.ISFOLDER = "" Then
                        NumSearchResult += 1
                        If NumSearchResult = 1 Then
                            pSelectedItem.text = node.OBJTEXT
                            pSelectedItem.UID = node.OBJUID
                            pSelectedItem.Techname = node.OBJTECHNAME
                            pSelectedItem.ObjectTypeEnum = BExObjectConversions.ObjTypeString2ObjectType(node.OBJTYPE)
                            pSelectedItem.IsFolder = False

                            pSelectedItem.AttribKey = node.ATTRIBKEY
                            pSelectedItem.AttribText = node.ATTRIBTEXT
                        End If
                    End If
                Next node

                ' With no hit the dialog stays open and pOKCode is unchanged.
                If NumSearchResult = 0 Then
                    'no object found
                    MsgBox(R3Text("ID_OS30_MSG_NO_SEARCH_RESULT", "Entry not found"), MsgBoxStyle.Exclamation, pTitle)
                    ctlSearchTxt.setFocus()
                ElseIf NumSearchResult = 1 Then
                    finishOkClick()
                Else
                    ' With several hits every returned node, folders included, is shown in the
                    ' tree and the dialog stays open. A click there clears pManualInput, so the
                    ' next OK uses that node.
                    ocxOpenCtrl.ShowFoundNodes(etNodes, BExOpenGlobals.gcTreeViewSearch)
                    lblView.Text = R3Text("ID_OS30_CAP_SEARCH_RESULT", "Search Result")
                End If
            Else
                finishOkClick()
            End If

            ' Restores the cursor that DoSearch set to wait, which DoSearch itself resets only
            ' when the call throws.
            ocxOpenCtrl_Wait(False)
        End If
    End Sub

    ''' <summary>
    ''' Shared ending of OK, double click, Change, Display and Create. It stores the typed text in
    ''' the control's history, fills SAPGuid, sets the OK code and hides the form.
    ''' </summary>
    Private Sub finishOkClick()
        ctlSearchTxt.HistorySaveToHistory()

        ' A QU pick gets SAPGuid = UID, a WB pick gets SAPGuid = Techname, and for any type not
        ' listed SAPGuid keeps its previous value.
        If pObjectType = "QU" Or pObjectType = "DP" Or pObjectType = "AL" Or pObjectType = "VW" Then
            'Alle variablen uid anzeigen
            pSelectedItem.SAPGuid = pSelectedItem.UID
        ElseIf pObjectType = "IC" Or _
                pObjectType = "CR" Or _
                pObjectType = "WB" Or _
                pObjectType = "IL" Or _
                pObjectType = "HT" Or _
                pObjectType = "IT" Or _
                pObjectType = "UR" Or _
                pObjectType = "MA" Or _
                pObjectType = "UR" Or _
                pObjectType = "MA" Then
            'Alle Techname anzeigen
            pSelectedItem.SAPGuid = pSelectedItem.Techname
        End If

        SaveInHistory()

        pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked
        ocxOpenCtrl_Wait(False)
        Me.Hide()
        Application.DoEvents()
    End Sub

    Sub SaveInHistory()
    End Sub

    ''' <summary>
    ''' Sends one request row carrying the search view, pObjectType and the cached text
    ''' gCtlSearchTxt to OpenObjectsGet.
    ''' </summary>
    Public Sub DoSearch(ByVal etNodes As RSZW_TREENODESTable)
        Dim etProps As New RSZW_PROPERTIESTable
        Dim etFilter As New RSZW_FILTERTable
        Dim itOpenObj As New RSZW_IPAR_OOBJGETTable
        Dim IOOBJ As RSZW_IPAR_OOBJGET

        Dim etOOBJ As RSZW_EPAR_OOBJGETTable
        Dim lRc As Integer


        ' Set before the wait cursor because ocxOpenCtrl_Wait calls DoEvents, which can deliver
        ' pending clicks. Handlers that test this flag then exit instead of starting a second
        ' action.
        ocxOpenCtrl.interruptedByServer = True
        ocxOpenCtrl_Wait(True)

        IOOBJ = New RSZW_IPAR_OOBJGET
        IOOBJ.OBJVIEW = BExOpenGlobals.gcObjViewSearch  'ist wirklich modify auf allen stufen?
        IOOBJ.OBJTYPE = pObjectType
        IOOBJ.SEARCH_STRING = gCtlSearchTxt
        IOOBJ.SEARCH_IN_TEXT = "X" 'probably always these 2 params are set regardless of settings
        IOOBJ.SEARCH_IN_KEY = "X"
        itOpenObj.Add(IOOBJ)

        ' Results come back in the caller's etNodes table. The other output tables are filled but
        ' not used here.
        ' When the call throws, the flag and the cursor are reset before the error goes on.
        Try
            CommunicationFactory.RZX2.OpenObjectsGet(lRc, etProps, etNodes, etOOBJ, etFilter, itOpenObj)
        Catch
            ocxOpenCtrl_Wait(False)
            Throw
        Finally
            ocxOpenCtrl.interruptedByServer = False
        End Try
    End Sub
#End Region

#Region "EventHandler"

    ''' <summary>
    ''' Each load starts with a fresh result object in place of the one from the field initializer.
    ''' </summary>
    Private Sub BExOpenForm_Load(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles MyBase.Load
        pSelectedItem = New OpenedObject
    End Sub

    Private Sub BExOpenForm_Paint(ByVal iEventSender As Object, ByVal iEventArgs As System.Windows.Forms.PaintEventArgs) Handles Me.Paint, picFooter.Paint
        ' For AL the toolbar stays hidden, as init left it.
        ocxToolbar.Visible = pObjectType <> "AL"
    End Sub

    ''' <summary>
    ''' Closing by the window's close box or the system menu bypasses both buttons. The code is
    ''' therefore forced to "cancelled" unless an OK path already set it to 0. Closing is never
    ''' blocked here.
    ''' </summary>
    Private Sub BExOpenForm_Closing(ByVal eventSender As Object, ByVal iEventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ''message to the caller
        If pOKCode = BExLocalOpenSaveDialogConstants.cOkInitial Then
            'event was not fired by cmdOK_Click. No "good" click, or "bad" click followed correction.
            pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
        End If
    End Sub

    ''' <summary>
    ''' Minimized windows are skipped so the size clamp does not fight the minimize.
    ''' </summary>
    Private Sub BExOpenForm_Resize(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles MyBase.Resize
        Dim NewTop As Integer

        If WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If

        ' Setting Width or Height here raises Resize again, which then passes the check.
        If Me.Width < gcMinWidth Then
            Me.Width = gcMinWidth
        End If

        If Me.Height < gcMinHeight Then
            Me.Height = gcMinHeight
        End If

        ' Hidden during layout and shown again by the Paint handler, except for AL.
        ocxToolbar.Visible = False
        'Header
        picHeader.SetBounds(0, gcBorderWidth, Me.Width, 0, BoundsSpecified.Y Or BoundsSpecified.Width Or BoundsSpecified.X)

        NewTop = picHeader.Top + picHeader.Height + 30

        Dim maxPossToolButtonCount As Integer = ocxToolbar.Width
        If Not pEnableDelete Then
            maxPossToolButtonCount -= 345
        End If
        If Not pEnableCreate Then
            maxPossToolButtonCount -= 345
        End If
        If Not pEnableDisplay Then
            maxPossToolButtonCount += 0
        End If
        If Not pEnableChange Then
            maxPossToolButtonCount -= 345
        End If

        If Not TBB_SHOW_PROPERTIES.Visible Then
            maxPossToolButtonCount -= 345
        End If
        If Not TBB_NEW_FAVORITE.Visible Then
            maxPossToolButtonCount -= 345
        End If
        If Not TBB_NEW_ROLE_ITEM.Visible Then
            maxPossToolButtonCount -= 345
        End If
        If Not TBB_SEP_1a.Visible Then
            maxPossToolButtonCount -= 100
        End If

        NewTop = ocxOpenCtrl.Top + ocxOpenCtrl.Height

    End Sub

    ''' <summary>
    ''' Drops the references, after which SelectedItem returns Nothing.
    ''' </summary>
    Private Sub BExOpenForm_Closed(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles MyBase.Closed
        pGlobalData = Nothing
        pSelectedItem = Nothing
    End Sub

    ''' <summary>
    ''' Context menu entries are routed through the toolbar handler, so they get the same
    ''' server-busy check and the same actions as the buttons.
    ''' </summary>
    Private Sub ocxOpenCtrl_MenuchangeClicked() Handles ocxOpenCtrl.MenuChangeClicked
        ocxToolbar_ButtonClick(ocxToolbar, New ToolBarButtonClickEventArgs(TBB_CHANGE))
    End Sub
    Private Sub ocxOpenCtrl_MenuDisplayClicked() Handles ocxOpenCtrl.MenuDisplayClicked
        ocxToolbar_ButtonClick(ocxToolbar, New ToolBarButtonClickEventArgs(TBB_DISPLAY))
    End Sub
    Private Sub ocxOpenCtrl_MenuDeleteClicked() Handles ocxOpenCtrl.MenuDeleteClicked
        ocxToolbar_ButtonClick(ocxToolbar, New ToolBarButtonClickEventArgs(TBB_DELETE))
    End Sub
    Private Sub ocxOpenCtrl_MenuCreateClicked() Handles ocxOpenCtrl.MenuCreateClicked
        ocxToolbar_ButtonClick(ocxToolbar, New ToolBarButtonClickEventArgs(TBB_NEW))
    End Sub
    Private Sub ocxOpenCtrl_MenuPropertiesClicked() Handles ocxOpenCtrl.MenuPropertiesClicked
        ' The menu path flips Pushed itself, because the toolbar handler passes Pushed to
        ' showProperties as the on/off state.
        TBB_SHOW_PROPERTIES.Pushed = Not (TBB_SHOW_PROPERTIES.Pushed)
        ocxToolbar_ButtonClick(ocxToolbar, New ToolBarButtonClickEventArgs(TBB_SHOW_PROPERTIES))
    End Sub

    Private Sub picHeader_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles picHeader.Resize
        ' Only X is applied. The three other numeric arguments are ignored because of
        ' BoundsSpecified.X.
        ocxToolbar.SetBounds(picHeader.Width - Me.Width - 200, 0, 0, 0, BoundsSpecified.X)
    End Sub

    Private Sub picFooter_Resize(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles picFooter.Resize
        If Not ctlSearchTxt.Visible Then
        Else
        End If

        ' Pixels, not twips: cmdOK stays at 40 in both cases, so Cancel stays beside it. Visible
        ' reads False until the form is shown.
        If Not ctlSearchTxt.Visible Then
            cmdCancel.Top = 40
        Else
            cmdCancel.Top = 40
        End If
    End Sub

    ''' <summary>
    ''' A view switch: the previous pick belongs to the old view, so the text, the selection and the
    ''' selection-dependent buttons are cleared.
    ''' </summary>
    Private Sub ocxOpenCtrl_ButtonClicked(ByVal iID As String, ByVal iText As String) Handles ocxOpenCtrl.ButtonClicked
        lblView.Text = iText  'display current view
        TBB_DELETE.Enabled = False
        TBB_NEW_FAVORITE.Enabled = False
        TBB_NEW_ROLE_ITEM.Enabled = False
        ctlSearchTxt.Text = ""
        InitSelectedItem()
    End Sub

    ''' <summary>
    ''' For a folder, every selection-dependent button is turned off and the selection is reset. For
    ''' an object node, all its fields are copied into pSelectedItem.
    ''' </summary>
    Private Sub ocxOpenCtrl_TreeNodeClicked(ByRef iTreeItem As TreeItem) Handles ocxOpenCtrl.TreeNodeClicked
        If iTreeItem.IsFolder Then  'a header was selected
            TBB_DELETE.Enabled = False
            TBB_DISPLAY.Enabled = False
            TBB_CHANGE.Enabled = False
            TBB_NEW_FAVORITE.Enabled = False
            TBB_NEW_ROLE_ITEM.Enabled = False
            InitSelectedItem()
            ' For an IC folder, its Techname and text are kept in AttribKey and AttribText after
            ' the reset, so the chosen version survives.
            If iTreeItem.ObjType = "IC" Then
                'need to preserve version, which could have been chosen in the treemenu
                pSelectedItem.AttribKey = iTreeItem.Techname ' Version
                pSelectedItem.AttribText = iTreeItem.text
            End If
            ctlSearchTxt.Text = ""
        Else  'a node was selected
            ctlSearchTxt.Text = iTreeItem.text

            pSelectedItem.UID = iTreeItem.UID
            pSelectedItem.ObjectTypeEnum = BExObjectConversions.ObjTypeString2ObjectType(iTreeItem.ObjType)
            pSelectedItem.text = iTreeItem.text
            pSelectedItem.Techname = iTreeItem.Techname
            pSelectedItem.IsFolder = iTreeItem.IsFolder
            pSelectedItem.AttribKey = iTreeItem.AttribKey
            pSelectedItem.AttribText = iTreeItem.AttribText

            ' Marks the pick as coming from the tree, so OK does not search the server for the
            ' displayed text.
            pManualInput = False

            ' Delete is offered only if the control reports delete as active and the caller
            ' enabled it.
            If ocxOpenCtrl.IsDeleteActive Then
                TBB_DELETE.Enabled = pEnableDelete
            End If
            TBB_DISPLAY.Enabled = pEnableDisplay
            TBB_CHANGE.Enabled = pEnableChange
            ' In the favorites view adding to favorites is always off. Otherwise it is on for
            ' every object type except MA, IC and AL.
            If ocxOpenCtrl.TreeViewSetting = CStr(BExOpenGlobals.gcTreeViewFavorites) Then
                TBB_NEW_FAVORITE.Enabled = False
            Else
                If (pObjectType <> "MA" And pObjectType <> "IC" And pObjectType <> "AL") Or pObjectType = "UR" Then
                    TBB_NEW_FAVORITE.Enabled = True
                Else
                    TBB_NEW_FAVORITE.Enabled = False
                End If
            End If

            ' Add to Role follows the same type rule as favorites but ignores the view. Example:
            ' an IC pick leaves both off, and a WB pick outside the favorites view turns both on.
            If (pObjectType <> "MA" And pObjectType <> "IC" And pObjectType <> "AL") Or pObjectType = "UR" Then
                TBB_NEW_ROLE_ITEM.Enabled = True
            Else
                TBB_NEW_ROLE_ITEM.Enabled = False
            End If
        End If
    End Sub

    Private Sub ocxOpenCtrl_TreeNodeDoubleClicked() Handles ocxOpenCtrl.TreeNodeDoubleClicked
        ' Goes through cmdOK_Click, so the empty-text and server-busy checks still apply.
        cmdOK_Click(cmdOK, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Also handles the control's own Wait event. DoEvents makes the cursor change show at once and
    ''' also processes queued input.
    ''' </summary>
    Private Sub ocxOpenCtrl_Wait(ByVal iFlag As Boolean) Handles ocxOpenCtrl.Wait
        If iFlag Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Else
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The order matters: toolbar images come before DisableButtons, the control's settings before
    ''' ocxOpenCtrl.Init, and StartDisplayOpen last.
    ''' </summary>
    Public Sub init()
        ocxOpenCtrl_Wait(True)

        InitToolbar()

        ocxOpenCtrl.ShowFavorites = pShowFavorites
        ocxOpenCtrl.Mode = True
        ocxOpenCtrl.ObjectType = pObjectType
        ocxOpenCtrl.Init()
        ocxOpenCtrl.ShowProperties(False)
        Me.SwitchTechname(pShowTechnames)
        Me.TBB_SHOW_TECHNAME.Pushed = pShowTechnames

        DisableButtons()

        ' Open stays disabled until ctlSearchTxt_Change sees non-blank text.
        cmdOK.Enabled = False

        pClickedButton = BExLocalOpenSaveDialogConstants.NoButtonPressed
        ' For AL the toolbar and search box are hidden, so an AL pick can only come from the tree.
        If pObjectType = "AL" Then
            ocxToolbar.Visible = False
            ctlSearchTxt.Visible = False
            lblSearch.Visible = False
        Else
            ctlSearchTxt.Visible = True
            lblSearch.Visible = True
        End If

        ' An unset title (Nothing compares equal to "" in VB) falls back to the default caption.
        If pTitle = "" Then
            Me.Text = R3Text("ID_OS30_BEX_OPEN", "BEx Open")
        Else
            Me.Text = pTitle
        End If

        lblSearch.Text = R3Text("ID_OS30_CAP_LBL_SEARCH", "Name / Description")
        cmdOK.Text = R3Text("ID_OS30_CMD_OK", "Open")
        cmdCancel.Text = R3Text("ID_OS30_CMD_CANCEL", "Cancel")

        InitSelectedItem()
        ctlSearchTxt.Clear()

        ' History is kept per object type. For QU both keys become "OSD30_OPENITMQU".
        ctlSearchTxt.RegKeyAppKey = "OSD30_OPENITM" + pObjectType
        ctlSearchTxt.RegKeyValueKey = "OSD30_OPENITM" + pObjectType
        ctlSearchTxt.HistoryInit()
        ocxOpenCtrl_Wait(True)

        ocxOpenCtrl.StartDisplayOpen()
    End Sub

#End Region

#Region "Toolbar"

    ''' <summary>
    ''' The icons are requested by key first, and only then is each button's ImageIndex looked up by
    ''' that key in BExImageServices.ImageList.
    ''' </summary>
    Private Sub InitToolbar()
        BExImageServices.SAPImage("ICON_CREATE", -1)
        BExImageServices.SAPImage("ICON_SEARCH", -1)
        BExImageServices.SAPImage("ICON_CHANGE", -1)
        BExImageServices.SAPImage("ICON_DISPLAY", -1)
        BExImageServices.SAPImage("ICON_DELETE", -1)
        BExImageServices.SAPImage("ICON_WORKING_PLAN", -1)
        BExImageServices.SAPImage("ICON_ICON_LIST", -1)
        BExImageServices.SAPImage("ICON_INSERT_FAVORITES", -1)
        BExImageServices.SAPImage("ICON_SYSTEM_USER_MENU", -1)

        'finalize initialization of toolbar
        ocxToolbar.ImageList = BExImageServices.ImageList
        TBB_SEARCH.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_SEARCH")
        TBB_SEARCH.ToolTipText = R3Text("ID_OS30_TT_SEARCH", "Search")

        TBB_NEW_FAVORITE.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_INSERT_FAVORITES")
        TBB_NEW_FAVORITE.ToolTipText = R3Text("ID_OS30_TT_FAVORITE", "Add to Favorites")

        TBB_NEW_ROLE_ITEM.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_SYSTEM_USER_MENU")
        TBB_NEW_ROLE_ITEM.ToolTipText = R3Text("ID_OS30_TT_ROLE_ITEM", "Add to Role")

        TBB_NEW.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_CREATE")
        TBB_NEW.ToolTipText = R3Text("ID_OS30_TT_NEW", "New")

        TBB_CHANGE.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_CHANGE")
        TBB_CHANGE.ToolTipText = R3Text("ID_OS30_TT_CHANGE", "Change")
        TBB_DISPLAY.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_DISPLAY")
        TBB_DISPLAY.ToolTipText = R3Text("ID_OS30_TT_DISPLAY", "Display")

        TBB_DELETE.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_DELETE")
        TBB_DELETE.ToolTipText = R3Text("ID_OS30_TT_DELETE", "Delete")

        TBB_SHOW_TECHNAME.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_WORKING_PLAN")
        TBB_SHOW_TECHNAME.ToolTipText = R3Text("ID_OS30_TT_SHOW_TECHNAME", "Technical name on/off")

        TBB_SHOW_PROPERTIES.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_ICON_LIST")
        TBB_SHOW_PROPERTIES.ToolTipText = R3Text("ID_OS30_TT_SHOW_PROPS", "Properties on/off")

        TBB_DELETE.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_DELETE")
    End Sub

    ''' <summary>
    ''' Resets the existing object in place rather than creating a new one, leaving empty strings, a
    ''' non-folder flag and an undefined type.
    ''' </summary>
    Private Sub InitSelectedItem()
        pSelectedItem.UID = ""
        pSelectedItem.text = ""
        pSelectedItem.Techname = ""
        pSelectedItem.ObjectTypeEnum = BExObjectType.undefined
        pSelectedItem.IsFolder = False
        pSelectedItem.AttribKey = ""
        pSelectedItem.AttribText = ""
        pSelectedItem.SAPGuid = ""
    End Sub

    ''' <summary>
    ''' Every action is ignored while a server call is in progress.
    ''' </summary>
    Private Sub ocxToolbar_ButtonClick(ByVal iSender As System.Object, ByVal iEventArgs As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ocxToolbar.ButtonClick
        Dim searchSucceeded As Boolean
        Dim technameSelected As Boolean

        Dim deleteSucceeded As Boolean

        If ocxOpenCtrl.interruptedByServer Then
            Exit Sub
        End If

        If iEventArgs.Button Is TBB_SHOW_TECHNAME Then
            Me.SwitchTechname(iEventArgs.Button.Pushed)
        ElseIf iEventArgs.Button Is TBB_SHOW_PROPERTIES Then
            showProperties(iEventArgs.Button.Pushed)
        ElseIf iEventArgs.Button Is TBB_SEARCH Then
            TBB_DELETE.Enabled = False
            TBB_NEW_FAVORITE.Enabled = False

            ocxOpenCtrl.PerformSearch(searchSucceeded, technameSelected)

            If searchSucceeded Then
                lblView.Text = R3Text("ID_OS30_CAP_SEARCH_RESULT", "Search Result")
                ctlSearchTxt.Text = ""

                ' When the search ran on technical names, the toggle button and the control are
                ' switched on to match.
                If technameSelected Then  'switch button separately
                    TBB_SHOW_TECHNAME.Pushed = True
                    ocxOpenCtrl.SwitchTechname(True)
                End If

                InitSelectedItem()
            End If
        ElseIf iEventArgs.Button Is TBB_CHANGE Then

            ' Change and Display record which action was chosen and then run the normal OK path.
            ' If that path finds nothing, the recorded button stays set and the dialog stays open.
            pClickedButton = BExLocalOpenSaveDialogConstants.ButtonChangePressed
            cmdOK_Click(cmdOK, New System.EventArgs)

        ElseIf iEventArgs.Button Is TBB_DISPLAY Then
            pClickedButton = BExLocalOpenSaveDialogConstants.ButtonDisplayPressed
            cmdOK_Click(cmdOK, New System.EventArgs)

        ElseIf iEventArgs.Button Is TBB_NEW Then

            pClickedButton = BExLocalOpenSaveDialogConstants.ButtonCreatePressed
            NewClicked()

        ElseIf iEventArgs.Button Is TBB_DELETE Then
            ocxOpenCtrl.DeleteObject(deleteSucceeded)

            ' After a successful delete, the removed object's text and selection are cleared.
            If deleteSucceeded Then
                TBB_DELETE.Enabled = False
                ctlSearchTxt.Text = ""
                InitSelectedItem()
            End If

        ElseIf iEventArgs.Button Is TBB_NEW_FAVORITE Then
            ocxOpenCtrl.CreateNewFavorite()

        ElseIf iEventArgs.Button Is TBB_NEW_ROLE_ITEM Then
            ocxOpenCtrl.CreateNewRoleItem()

        End If
    End Sub

    ''' <summary>
    ''' Create skips the text and search checks of cmdOK_Click, so SelectedItem can be empty.
    ''' finishOkClick hides the form, and the button and OK code are then set again.
    ''' </summary>
    Private Sub NewClicked()
        finishOkClick()
        pClickedButton = BExLocalOpenSaveDialogConstants.ButtonCreatePressed
        pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked
    End Sub


    Private Sub showProperties(ByVal iFlag As Boolean)
        ocxOpenCtrl.ShowProperties(iFlag)
    End Sub

    ''' <summary>
    ''' Public so init can apply the caller's ShowTechnames choice through the same path as the
    ''' toolbar.
    ''' </summary>
    Public Sub SwitchTechname(ByVal iValue As Boolean)
        ocxOpenCtrl.SwitchTechname(iValue)
    End Sub

#End Region

#Region "ctlSearchTxt-Controls"

    Private Sub ctlSearchTxt_KeyDown(ByVal eSender As Object, ByVal iArgs As System.Windows.Forms.KeyEventArgs) Handles ctlSearchTxt.KeyDown
        ' Any key, arrows included, marks the input as typed, so the next OK searches the server.
        pManualInput = True
    End Sub

    Private Sub ctlSearchTxt_ComboboxClicked(ByVal eSender As Object, ByVal iArgs As System.EventArgs) Handles ctlSearchTxt.SelectedIndexChanged
        ' A pick from the history list counts as typed input and is routed through
        ' ctlSearchTxt_Change to update Open and the cached text.
        If ocxOpenCtrl.interruptedByServer Then
            Exit Sub
        End If
        pManualInput = True
        ctlSearchTxt_Change()
    End Sub

#End Region

#End Region

#Region "Private"

#Region "Methods"
    ''' <summary>
    ''' Visibility comes from the Enable flags and the object type. The buttons that need a
    ''' selection start disabled until a node click enables them.
    ''' </summary>
    Private Sub DisableButtons()
        TBB_DISPLAY.Visible = pEnableDisplay
        TBB_CHANGE.Visible = pEnableChange
        TBB_NEW.Visible = pEnableCreate
        TBB_DELETE.Visible = pEnableDelete

        ' The separator is hidden only when all four action buttons are off.
        If Not pEnableDisplay And Not pEnableChange And Not pEnableCreate And Not pEnableDelete Then
            TBB_SEP2.Visible = False
        End If

        ' VW or a caller without favorites hides Add to Favorites. AL additionally hides
        ' Properties, Add to Role and their separator.
        If pObjectType = "VW" Or (Not pShowFavorites) Then
            TBB_NEW_FAVORITE.Visible = False
            gAddFavoritesPossible = False
        Else
            gAddFavoritesPossible = True
        End If
        If pObjectType = "VW" Then
            TBB_NEW_ROLE_ITEM.Visible = False
            TBB_SEP_1a.Visible = False
        End If
        If pObjectType = "AL" Then
            TBB_SHOW_PROPERTIES.Visible = False
            TBB_NEW_ROLE_ITEM.Visible = False
            TBB_SEP_1a.Visible = False
            TBB_NEW_FAVORITE.Visible = False
        End If

        TBB_DISPLAY.Enabled = pEnableDisplay
        TBB_CHANGE.Enabled = pEnableChange
        TBB_NEW.Enabled = pEnableCreate
        TBB_DELETE.Enabled = False
        TBB_NEW_FAVORITE.Enabled = False
        TBB_NEW_ROLE_ITEM.Enabled = False
    End Sub

#Region "ctlSearchTxt-Controls"

    Private Sub ctlSearchTxt_Change() Handles ctlSearchTxt.Changed
        ' Whitespace-only text disables Open, but the cached copy below keeps leading and trailing
        ' spaces exactly as typed.
        If Trim(ctlSearchTxt.Text) = "" Then
            cmdOK.Enabled = False
        Else
            cmdOK.Enabled = True
        End If
        gCtlSearchTxt = ctlSearchTxt.Text
    End Sub

#End Region

#End Region


#End Region

End Class
