' Runs a modal save dialog. The caller sets the write-only properties, calls init, and after the
' form hides reads OKCode and SavedObject. A tree control supplies the target folder, whose UID is
' split into role and node, while the description and technical-name fields supply the object's
' text and name; Save stays enabled only while enableSaveButton accepts those fields. On Save an
' optional server check runs and may ask whether to overwrite, and the toolbar or the tree's
' context menu can create or delete folders through server node calls. The interruptedByServer
' flag is raised around each RZX2 call so that Save and Cancel clicks are ignored until it drops
' again.
Imports com.sap.bi.et.Communication

Friend Class BExSaveForm

	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		
		'Add any initialization after the InitializeComponent() call
		
	End Sub

    ''' <summary>
    ''' Handed on unchanged to the folder-name dialog that CreateFolder opens.
    ''' </summary>
    Public Property GlobalData() As BExGlobal
        Get
            GlobalData = pGlobalData
        End Get
        Set(ByVal Value As BExGlobal)
            pGlobalData = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed to the tree control in init, so it must be set before init is called; the same holds
    ''' for the other write-only settings below.
    ''' </summary>
    Public WriteOnly Property ShowFavorites() As Boolean
        Set(ByVal Value As Boolean)
            pShowFavorites = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by the caller after the form hides; its fields are filled by tree clicks and Save, and
    ''' blanked by Cancel or by a close that happens while OKCode is still initial.
    ''' </summary>
    Public ReadOnly Property SavedObject() As Object
        Get
            SavedObject = pSavedObject
        End Get
    End Property

    ''' <summary>
    ''' Drives which fields show: for CR, WB and MA the technical name is hidden and not required,
    ''' and for MA the toolbar is hidden too; it is also sent to the server check and appended to
    ''' the history registry keys.
    ''' </summary>
    Public WriteOnly Property ObjectType() As String
        Set(ByVal Value As String)
            pObjectType = Value
        End Set
    End Property

    ''' <summary>
    ''' Sent to the server check as IS_NEW, X when True and a single blank when False.
    ''' </summary>
    Public WriteOnly Property NewObject() As Boolean
        Set(ByVal Value As Boolean)
            pNewObject = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds cOkInitial until Save succeeds or Cancel is clicked; closing the window while it is
    ''' still initial turns it into cCancelClicked.
    ''' </summary>
    Public ReadOnly Property OKCode() As Short
        Get
            OKCode = pOKCode
        End Get
    End Property

    ''' <summary>
    ''' Used as the window caption when non-empty, and as the caption of the select-node message
    ''' box.
    ''' </summary>
    Public WriteOnly Property Title() As String
        Set(ByVal Value As String)
            pTitle = Value
        End Set
    End Property

    ''' <summary>
    ''' When False, Save skips the server check and succeeds as soon as a tree item is selected and
    ''' the button is enabled.
    ''' </summary>
    Public WriteOnly Property CheckObject() As Boolean
        Set(ByVal Value As Boolean)
            pCheckObject = Value
        End Set
    End Property

    ''' <summary>
    ''' Preset that init writes into the description field after that field's history is loaded.
    ''' </summary>
    Public WriteOnly Property Description() As String
        Set(ByVal Value As String)
            pDescription = Value
        End Set
    End Property

    ''' <summary>
    ''' Preset that init writes into the technical-name field after that field's history is loaded.
    ''' </summary>
    Public WriteOnly Property Techname() As String
        Set(ByVal Value As String)
            pTechname = Value
        End Set
    End Property

    ''' <summary>
    ''' Hides both input fields in init and lets Save be enabled without a technical name.
    ''' </summary>
    Public WriteOnly Property DisableInput() As Boolean
        Set(ByVal Value As Boolean)
            pDisableInput = Value
        End Set
    End Property

    ''' <summary>
    ''' Initial state of the technical-name toggle; init passes it through SwitchTechname, which
    ''' inverts it for the tree control, and search receives it as well.
    ''' </summary>
    Public WriteOnly Property ShowTechnames() As Boolean
        Set(ByVal Value As Boolean)
            pShowTechnames = Value
        End Set
    End Property

    ''' <summary>
    ''' When True, clicking an object rather than a folder in the tree copies its text and technical
    ''' name into the input fields.
    ''' </summary>
    Public WriteOnly Property EnableObjectSelection() As Boolean
        Set(ByVal value As Boolean)
            pEnableObjectSelection = value
        End Set
    End Property

    '* BEx global Data

	Dim pGlobalData As BExGlobal

    '* object type for action which has to be performed
    '* OT = open template
    '* CR = create report
    '* open a template or a report    
    Dim pObjectType As String

    '* title for window
    Dim pTitle As String

    '* contains object id after CheckObject Routine
    Dim pSavedObject As SavedObject

    '* Perform Check of object if TRUE
    Dim pCheckObject As Boolean

    '* Code for ok cancel button:
    '* 0 -> OK
    '* 1 -> Cancel or forced closing of application
    '* 2 -> unknown close activities by user
    '* ->default 
    '* ! pOKCode can only be set in cmdCancel_Click OR cmdSelect_Click
    '* Closing reasons in general should NOT effect pOKCode!!!!
    Dim pOKCode As Short = BExLocalOpenSaveDialogConstants.cOkInitial

    '* True, if new object is created
    '* False, if existing object overwritten
    Dim pNewObject As Boolean

    Dim pShowFavorites As Boolean

    Dim pDisableInput As Boolean
    Dim pDescription As String
    Dim pTechname As String
    Dim pShowTechnames As Boolean

    Dim pEnableObjectSelection As Boolean

    Dim cmdSearch As System.Windows.Forms.ToolBarButton

	Const gcMinWidth As Integer = 645
	Const gcMinHeight As Integer = 429
	Const gcBorderWidth As Integer = 50
	Const gcExtraFooterSpace As Integer = 300

    '* buttons has been clicked
    '* 00 -> no button clicked
    '* 01 -> OK Button was clicked
    '* 02 -> Cancel button was clicked
	Dim pClickedButton As String
	
    '***************************************************************************
    '* GUI Functions
    '***************************************************************************
	
    Private Sub cmdCancel_Click(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles cmdCancel.Click
        '* cancel save process
        '* clear member variables
		
		If ocxOpenCtrl.interruptedByServer Then
			' While a server call runs the flag is True and the click is ignored, leaving OKCode
			' and SavedObject unchanged.
			Exit Sub
		End If
		
        '* clear pSavedObject
		pSavedObject.text = ""
		' Blanking the fields means a caller that reads SavedObject after a cancel gets no folder,
		' role, node or name.
		pSavedObject.TreeID = ""
		pSavedObject.Techname = ""
		pSavedObject.Node = ""
		pSavedObject.Role = ""
		pSavedObject.Overwritten = False
		pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
		' Hiding instead of closing keeps the form and its SavedObject readable by the caller;
		' because OKCode is no longer initial, a later Closing event will not touch them.
		Me.Hide()
		System.Windows.Forms.Application.DoEvents()
	End Sub
	
	Private Sub cmdSave_Click(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles cmdSave.Click
        '* save objects
        '* clear member variables

		pSavedObject.Overwritten = False

		' Overwritten is cleared above even when the click is then ignored, so an overwrite answer
		' from an earlier attempt does not carry over.
		If ocxOpenCtrl.interruptedByServer Then
			Exit Sub
		End If
		
        '* fill pSavedObject
		pSavedObject.text = Trim(ctlDescription.Text)
		' Both texts are trimmed on both sides; TreeID, Role and Node are already set by the last
		' tree click.
		pSavedObject.Techname = Trim(ctlTechname.Text)
        Dim lTreeItemSelected As Boolean

        ' TreeItemSelected reports through its argument whether the tree has a selection; without
        ' one the object has no target folder and Save stops with a message.
        ocxOpenCtrl.TreeItemSelected(lTreeItemSelected)

        If Not lTreeItemSelected Then
            '* No node selected
            MsgBox(BExTextPool.R3Text("ID_OS30_MSG_SELECT_NODE", "Select a Role in which the object is saved"), MsgBoxStyle.OkOnly, pTitle)
        Else

            Dim lResult As Boolean

            '* call Save / Open DLL, here!
            If (pCheckObject = True) Then
                ' With the check enabled the server decides, and a No to the overwrite question
                ' returns False, leaving the dialog open for another name or folder.
                lResult = Me.CheckSelectedObject()
            Else
                lResult = True
            End If

            ' Only a positive result stores OKCode, records both texts in their histories and
            ' hides the form; otherwise the dialog stays up.
            If (lResult) Then
                '* Save successful
                pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked

                '* save description into history
                ctlDescription.HistorySaveToHistory()

                '* save technname into history
                ctlTechname.HistorySaveToHistory()

                Me.Hide()
            End If

            System.Windows.Forms.Application.DoEvents()
        End If
		
	End Sub

    ''' <summary>
    ''' Sends one row describing the object to the server check and turns its return code into a yes
    ''' or no for saving. Code 0 gives True; code 20 means the object already exists and the user's
    ''' answer decides, with Yes marking it Overwritten; any other code goes to HandleSubRC, and the
    ''' result is the inverse of the handled flag it leaves. Example: code 20 answered with No gives
    ''' False, so Save keeps the dialog open.
    ''' </summary>
    Private Function CheckSelectedObject() As Boolean

        Dim lResult As Boolean

        Dim lObjtab As New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OBJSAVECHKTable
        Dim lExportTab As com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OBJSAVECHKTable
        Dim lErrno As Integer

        ' Raised before the call so Save and Cancel clicks arriving meanwhile are ignored; it is
        ' lowered again before the function returns on every path.
        ocxOpenCtrl.interruptedByServer = True

        Dim lObjStruc As New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OBJSAVECHK

        lObjStruc.OBJTYPE = pObjectType
        lObjStruc.OBJID = pSavedObject.Techname
        lObjStruc.OBJTEXT = pSavedObject.text
        lObjStruc.FOLDERID = pSavedObject.TreeID
        If pNewObject Then
            lObjStruc.IS_NEW = "X"
        Else
            lObjStruc.IS_NEW = " "
        End If
        lObjtab.Add(lObjStruc)

        '* assume result of modal Save / Open DLL
        lResult = True

        ' Only lErrno is evaluated after the call.
        CommunicationFactory.RZX2.ObjectSaveCheck(lErrno, lObjtab, lExportTab)

        If lErrno <> 0 Then
            If lErrno = 20 Then
                '* Error: Object already exists (in different area)
                Dim lMsgResult As MsgBoxResult = MsgBox(BExTextPool.R3Text("ID_OS30_MSG_OVERWRITE_OBJECT", "Do you want to overwrite &1 ?", New String() {pSavedObject.text}), MsgBoxStyle.YesNo, BExTextPool.R3Text("ID_OS30_OVERWRITE_OBJECT", "Overwrite Object"))
                If (lMsgResult = MsgBoxResult.No) Then
                    lResult = False
                Else
                    pSavedObject.Overwritten = True
                End If
            Else
                Dim lHandled As Boolean

                CommunicationFactory.HandleSubRC(lErrno, BExTextPool.R3Text("ID_OS30_MSG_OBJECT_CHECK", "Object Check not successful"), lHandled)
                ocxOpenCtrl.interruptedByServer = False

                lResult = Not lHandled
            End If
        End If
        ocxOpenCtrl.interruptedByServer = False
        ocxOpenCtrl.interruptedByServer = False

        CheckSelectedObject = lResult

    End Function

    ''' <summary>
    ''' Runs on every edit of the description: leading blanks are removed at once, and for CR the
    ''' technical name is cleared before Save is re-evaluated.
    ''' </summary>
    Private Sub ctlDescription_Change() Handles ctlDescription.Changed
        '* strip leading blanks in choose description
        ctlDescription.Text = LTrim(ctlDescription.Text)
        If (pObjectType = "CR") Then
            ctlTechname.Text = ""
        End If

        enableSaveButton()
    End Sub

    Private Sub ctlTechname_Change() Handles ctlTechname.Changed
        enableSaveButton()
    End Sub

    ''' <summary>
    ''' Example: type OT, description " Sales", empty technical name and input enabled gives a
    ''' disabled Save; the same with DisableInput set, or with type WB, enables it. An all-blank
    ''' description disables Save for every type.
    ''' </summary>
    Private Sub enableSaveButton()
        If (Trim(ctlDescription.Text) = vbNullString) Then
            cmdSave.Enabled = False
        Else
            ' Save needs a non-blank description, plus a non-blank technical name whenever init
            ' shows that field. Visible itself reads False until the form is shown.
            If (pDisableInput Or pObjectType = "CR" Or pObjectType = "WB" Or pObjectType = "MA" Or Trim(ctlTechname.Text) <> vbNullString) Then
                cmdSave.Enabled = True
            Else
                cmdSave.Enabled = False
            End If
        End If
    End Sub

	''' <summary>
	''' Delegates to the change handler so that picking a history entry re-evaluates Save just as
	''' typing does.
	''' </summary>
	Private Sub ctlTechname_ComboboxClicked()
        '* called when ComboBoxClicked event is fired from BExBCHist
        ctlTechname_Change()
		
	End Sub
	
	''' <summary>
	''' Filters each typed key by its code, and setting KeyAscii to 0 discards the key.
	''' </summary>
	Private Sub ctlTechname_KeyPress(ByRef KeyAscii As Short)
		
		'First && allowing delete and arrow keys
		Dim iR As Boolean
		
		' At 30 characters, the same limit Load sets as MaxLength, only codes 8, 3 and 95 pass
		' this first check.
		If Len(ctlTechname.Text) = 30 Then
			If KeyAscii <> 8 And KeyAscii <> 3 And KeyAscii <> 95 Then
				KeyAscii = 0
			End If
		End If
		
		' Accepted codes are 65 to 90, 97 to 122, 47 to 57, 8, 3 and 95.
		iR = KeyAscii >= 65 And KeyAscii <= 90
		iR = iR Or (KeyAscii >= 65 And KeyAscii <= 90)
		iR = iR Or (KeyAscii >= 97 And KeyAscii <= 122)
		iR = iR Or (KeyAscii >= 47 And KeyAscii <= 57)
		iR = iR Or (KeyAscii = 8)
		iR = iR Or (KeyAscii = 3)
		iR = iR Or (KeyAscii = 95)
		
		If iR = True Then
			' Accepted keys are upper-cased, so code 97 becomes 65 while 65 stays 65.
			KeyAscii = Asc(UCase(Chr(KeyAscii)))
		Else
			' Code 22 is left as typed; every other rejected code is zeroed.
			If KeyAscii = 22 Then
				Exit Sub
			Else
				KeyAscii = 0
			End If
		End If
		
	End Sub
	
	Private Sub BExSaveForm_Load(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles MyBase.Load
		'Called at startup

        pOKCode = BExLocalOpenSaveDialogConstants.cOkInitial
		
		' Until Load runs pSavedObject is Nothing, which is why the tree click handler checks it.
		' The first folder that init selected is therefore handed over again here.
		pSavedObject = New SavedObject
		ocxOpenCtrl.SelectFirstNode()
        ' Lower case is refused by the control's restriction mode, and MaxLength 30 matches the
        ' limit in the key handler.
        ctlTechname.RestrictionMode = BExControls.IBExBCRestriction.BExBCRestrictionMode.DoNotAllowLowerCase

        ctlTechname.RegKeyAppKey = "OSxxx"
        ctlTechname.RegKeyValueKey = "TEMPL"
        CType(Me.ctlTechname, System.Windows.Forms.ComboBox).MaxLength = 30
		
	End Sub
	
    ''' <summary>
    ''' Prepares the dialog once the write-only properties are set: resets OKCode, builds the
    ''' toolbar, configures and initialises the tree control, hides fields, sets captions, loads
    ''' histories and presets, then evaluates Save and selects the first node. The tree settings
    ''' must be assigned before ocxOpenCtrl.Init, and the field texts before enableSaveButton, which
    ''' reads them.
    ''' </summary>
    Public Sub init()
		pOKCode = BExLocalOpenSaveDialogConstants.cOkInitial
		
		InitToolbar()
		
		ocxOpenCtrl.Mode = False
		ocxOpenCtrl.ShowFavorites = pShowFavorites
		ocxOpenCtrl.ObjectType = pObjectType
        ocxOpenCtrl.EnableObjectSelection = pEnableObjectSelection
		ocxOpenCtrl.Init()

        ocxOpenCtrl.ShowProperties(False)
        SwitchTechname(pShowTechnames)
		TBB_SHOW_TECHNAME.Pushed = pShowTechnames
		
		' With input disabled both fields are hidden. Save still needs a non-blank preset
		' description to be enabled. Heights are pixels; Save and Cancel keep their distance to
		' the footer's bottom, so they move up with it.
		If pDisableInput Then
			lblTechname.Visible = False
			ctlTechname.Visible = False
			lblDescription.Visible = False
			ctlDescription.Visible = False
			picFooter.Height = 47
		End If
		
		' When DisableInput is also set for CR, WB or MA, this later assignment wins and the
		' footer ends up 80 high instead of 47.
		If pObjectType = "CR" Or pObjectType = "WB" Or pObjectType = "MA" Then
			lblTechname.Visible = False
			ctlTechname.Visible = False
			picFooter.Height = 80
		End If
		
		If pObjectType = "MA" Then
			ocxToolbar.Visible = False
		End If
		
		pClickedButton = BExLocalOpenSaveDialogConstants.NoButtonPressed
		
        '* set Title
		If pTitle = "" Then
            ' An empty title falls back to the text-pool caption.
            Me.Text = BExTextPool.R3Text("ID_OS30_BEX_SAVE", "BEx Save")
		Else
			Me.Text = pTitle
		End If
		
		lblDescription.Text = BExTextPool.R3Text("ID_OS30_CAP_LBL_DESCRIPTION", "Description")
		lblTechname.Text = BExTextPool.R3Text("ID_OS30_CAP_LBL_TECHNAME", "Technical Name")
		cmdCancel.Text = BExTextPool.R3Text("ID_OS30_CMD_CANCEL", "Cancel")
		cmdSave.Text = BExTextPool.R3Text("ID_OS30_CMD_SAVE", "Save")
		
		ctlDescription.Clear()
		' Keys are per object type, e.g. CR gives OSD30_SAVETEXTCR, so each type keeps its own
		' description history.
		ctlDescription.RegKeyAppKey = "OSD30_SAVETEXT" & pObjectType
		ctlDescription.RegKeyValueKey = "OSD30_SAVETEXT" & pObjectType
		ctlDescription.HistoryInit()
		ctlDescription.Text = pDescription
		
		ctlTechname.Clear()
		' Likewise CR gives OSD30_SAVETECHCR for the technical-name history.
		ctlTechname.RegKeyAppKey = "OSD30_SAVETECH" & pObjectType
		ctlTechname.RegKeyValueKey = "OSD30_SAVETECH" & pObjectType
		ctlTechname.HistoryInit()
		ctlTechname.Text = pTechname
		
		' Evaluated only after the presets are in place, so a preset description alone can enable
		' Save when the technical name is not required.
		enableSaveButton()

        ' Wait(False) restores the normal cursor before and after StartDisplaySave, and
        ' SelectFirstNode then gives the tree an initial selection.
        OcxOpenCtrl_Wait(False)
        ocxOpenCtrl.StartDisplaySave()
		OcxOpenCtrl_Wait(False)
        ocxOpenCtrl.SelectFirstNode()
		
	End Sub

    ''' <summary>
    ''' Registers the four icons with the image service first, then assigns its ImageList to the
    ''' toolbar and looks up each button's index by the same icon name.
    ''' </summary>
    Private Sub InitToolbar()

        BExImageServices.SAPImage("ICON_WORKING_PLAN", -1)
        BExImageServices.SAPImage("ICON_ICON_LIST", -1)
        BExImageServices.SAPImage("ICON_DELETE", -1)
        BExImageServices.SAPImage("ICON_CREATE", -1)
        ocxToolbar.ImageList = BExImageServices.ImageList
        TBB_SHOW_TECHNAME.ImageIndex = BExImageServices.SAPImageListIndex("ICON_WORKING_PLAN")
        TBB_SHOW_TECHNAME.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_SHOW_TECHNAME", "Technical name on/off")
        TBB_SHOW_PROPERTIES.ImageIndex = BExImageServices.SAPImageListIndex("ICON_ICON_LIST")
        TBB_SHOW_PROPERTIES.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_SHOW_PROPS", "Properties on/off")
        TBB_CREATE_FOLDER.ImageIndex = BExImageServices.SAPImageListIndex("ICON_CREATE")
        TBB_CREATE_FOLDER.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_CREATE_FOLDER", "Create Folder")
        TBB_DELETE_FOLDER.ImageIndex = BExImageServices.SAPImageListIndex("ICON_DELETE")
        TBB_DELETE_FOLDER.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_DELETE_FOLDER", "Delete Folder")

    End Sub
	
	Private Sub BExSaveForm_Paint(ByVal iEventSender As System.Object, ByVal iEventArgs As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
		' Runs on every repaint; for MA the toolbar stays hidden, as init left it.
		ocxToolbar.Visible = pObjectType <> "MA"
	End Sub
	
	''' <summary>
	''' Runs however the window is closed. If neither Save nor Cancel set a result, the close counts
	''' as a cancel and the object fields are blanked; after Save or Cancel it leaves OKCode and
	''' SavedObject as they are.
	''' </summary>
	Private Sub BExSaveForm_Closing(ByVal iEventSender As System.Object, ByVal iEventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		If pOKCode = BExLocalOpenSaveDialogConstants.cOkInitial Then
			pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
			'* clear pSavedObject
			pSavedObject.text = ""
			pSavedObject.TreeID = ""
			pSavedObject.Techname = ""
			pSavedObject.Node = ""
			pSavedObject.Role = ""
		End If
	End Sub

    ''' <summary>
    ''' Context-menu folder commands are routed through the toolbar handler, so menu and toolbar
    ''' share one code path.
    ''' </summary>
    Private Sub OcxOpenCtrl_MenuFolderCreateClicked() Handles ocxOpenCtrl.MenuFolderCreateClicked

        OcxToolbar_ButtonClick(ocxToolbar, New System.Windows.Forms.ToolBarButtonClickEventArgs(TBB_CREATE_FOLDER))

    End Sub

    Private Sub OcxOpenCtrl_MenuFolderDeleteClicked() Handles ocxOpenCtrl.MenuFolderDeleteClicked

        OcxToolbar_ButtonClick(ocxToolbar, New System.Windows.Forms.ToolBarButtonClickEventArgs(TBB_DELETE_FOLDER))

    End Sub

    Private Sub OcxOpenCtrl_TreeNodeClicked(ByRef iTreeItem As TreeItem) Handles ocxOpenCtrl.TreeNodeClicked

		If iTreeItem Is Nothing Then
			Exit Sub
		End If
		
		If pSavedObject Is Nothing Then
			Exit Sub
		End If
		
        '* get tree id of selected node
		pSavedObject.TreeID = iTreeItem.UID
		' The UID holds the role in its first 30 characters and the node from character 31 on;
		' e.g. a 40-character UID gives characters 1 to 30 as Role and 31 to 40 as Node, while a
		' UID of 30 characters or fewer leaves Node empty.
		pSavedObject.Role = Microsoft.VisualBasic.Left(iTreeItem.UID, 30)
		pSavedObject.Node = Mid(iTreeItem.UID, 31, 10)
		
        '* always enable Folder edit
        TBB_CREATE_FOLDER.Enabled = True
        TBB_DELETE_FOLDER.Enabled = True

        ' Object clicks copy the object's texts into the fields and disable both folder buttons;
        ' folder clicks for CR, WB or MA clear the technical name.
        If pEnableObjectSelection Then
            If Not iTreeItem.IsFolder Then
                '* selection of objects
                '* set description and name of object
                ctlDescription.Text = iTreeItem.Text
                ctlTechName.Text = iTreeItem.Techname
                '* no Object overwriting
                TBB_CREATE_FOLDER.Enabled = False
                TBB_DELETE_FOLDER.Enabled = False
            Else
                If (pObjectType = "CR" Or pObjectType = "WB" Or pObjectType = "MA") Then
                    ctlTechname.Text = ""
                End If

            End If
        End If

	End Sub
	
	''' <summary>
	''' Also called directly from init. DoEvents lets the cursor change appear before the caller
	''' continues its work.
	''' </summary>
	Private Sub OcxOpenCtrl_Wait(ByVal iFlag As Boolean) Handles ocxOpenCtrl.Wait
		If iFlag Then
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		Else
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End If
		System.Windows.Forms.Application.DoEvents()
	End Sub
	
	''' <summary>
	''' Toggles pass the button's new Pushed state on; search relabels the view only when it reports
	''' a result; folder buttons run the same routines as the context menu.
	''' </summary>
	Private Sub OcxToolbar_ButtonClick(ByVal iEventSender As System.Object, ByVal iEventArgs As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ocxToolbar.ButtonClick
        Dim lSearchResult As Boolean

        If iEventArgs.Button Is TBB_SHOW_TECHNAME Then
			SwitchTechname(iEventArgs.Button.Pushed)
        ElseIf iEventArgs.Button Is TBB_SHOW_PROPERTIES Then
            ocxOpenCtrl.ShowProperties(iEventArgs.Button.Pushed)
        ElseIf iEventArgs.Button Is cmdSearch Then
            ocxOpenCtrl.PerformSearch(lSearchResult, pShowTechnames)
            If lSearchResult Then
                lblView.Text = BExTextPool.R3Text("ID_OS30_CAP_SEARCH_RESULT", "Search Result")
            End If
		ElseIf iEventArgs.Button Is TBB_DELETE_FOLDER Then 
            DeleteFolder()
        ElseIf iEventArgs.Button Is TBB_CREATE_FOLDER Then
            CreateFolder()
        End If
    End Sub

    ''' <summary>
    ''' The control receives the opposite of the pushed state: pushed True sends False and pushed
    ''' False sends True.
    ''' </summary>
    Public Sub SwitchTechname(ByVal iValue As Boolean)

        Dim lShowTechname As Boolean

        If (iValue) Then
            lShowTechname = False
        Else
            lShowTechname = True
        End If

        ocxOpenCtrl.SwitchTechname(lShowTechname)
	End Sub
	
    ''' <summary>
    ''' Copies the text reported with the control's button click into the view label, the same label
    ''' that search relabels.
    ''' </summary>
    Private Sub OcxOpenCtrl_ButtonClicked(ByVal iID As String, ByVal iText As String) Handles ocxOpenCtrl.ButtonClicked
		lblView.Text = iText
	End Sub
	
    ''' <summary>
    ''' Asks for a folder name and, unless cancelled, creates the folder on the server under the
    ''' role and node of the last tree click, then adds the returned node to the tree. A non-zero
    ''' return code goes to HandleSubRC and leaves the tree unchanged.
    ''' </summary>
    Public Sub CreateFolder()
		
		Dim lFolderNameForm As FolderNameForm
		Dim lFolderName As String

        Dim lIParTab As New com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIESTable
        Dim lEParTab As com.sap.bi.et.Communication.RZX2.RZX2_EPAR_NODE_PROPERTIESTable
        Dim lNodeInfo As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
        Dim lErrno As Integer

        Dim lIParStruc As com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIES
        Dim lNodeInfoStruc As com.sap.bi.et.Communication.RZX2.RSZW_TREENODES

        Dim lTreeItemSelected As Boolean

        ocxOpenCtrl.TreeItemSelected(lTreeItemSelected)

        If Not lTreeItemSelected Then
            '* No node selected
            MsgBox(BExTextPool.R3Text("ID_OS30_MSG_SELECT_NODE", "Select a Role in which the object is saved"), MsgBoxStyle.OkOnly, pTitle)
		Else
			
            '* Show dialog box for folder name
			lFolderNameForm = New FolderNameForm
			lFolderNameForm.GlobalData = pGlobalData
            lFolderNameForm.ShowDialog()
			
            ' OKCode 1 from the folder-name dialog means cancel; no server call is made.
            ' The name dialog is disposed once its result is read.
            If lFolderNameForm.OKCode() = BExLocalOpenSaveDialogConstants.cCancelClicked Then
                '* cancel - do nothing - return to Save Dialog
                lFolderNameForm.Dispose()
                Exit Sub
            Else
                lFolderName = lFolderNameForm.ctlFolderName.Text()
                lFolderNameForm.Dispose()
            End If
			
            '* Create folder parameters for Create Folder RFC
			ocxOpenCtrl.interruptedByServer = True
			
			lIParStruc = New com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIES
			lIParTab.Add(lIParStruc)

            ' Mode F requests creation, while DeleteFolder sends D; Role and Node come from
            ' pSavedObject as the last TreeNodeClicked left them.
            lIParStruc.MODE = "F"
            lIParStruc.ROLE = pSavedObject.Role
            lIParStruc.NODE = pSavedObject.Node
            lIParStruc.TEXT = lFolderName

            '* Execute Create Folder RFC
			CommunicationFactory.RZX2.NodeManipulation(lErrno, lIParTab, lEParTab, lNodeInfo)
			If lErrno <> 0 Then
				CommunicationFactory.HandleSubRC(lErrno, BExTextPool.R3Text("ID_OS30_ERR_FOLDER", "Create Folder not successful"), True)
				ocxOpenCtrl.interruptedByServer = False
				Exit Sub
			End If
			
            '* insert new node into structure of open ctrl
			ocxOpenCtrl.interruptedByServer = False
			' The first row of the returned node table describes the new folder and is handed to
			' the tree control.
			lNodeInfoStruc = lNodeInfo.Item(1)
            ocxOpenCtrl.CreateNewFolder(lNodeInfoStruc)
		End If
		
	End Sub

    ''' <summary>
    ''' Refuses one protected root node, requires a selection and a Yes confirmation, then deletes
    ''' the node on the server and removes the selected node from the tree only when the return code
    ''' is zero.
    ''' </summary>
    Public Sub DeleteFolder()
		
		Dim lIParTab As New com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIESTable
		Dim lEParTab As com.sap.bi.et.Communication.RZX2.RZX2_EPAR_NODE_PROPERTIESTable
		Dim lErrno As Integer
		Dim lNodeInfo As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
		
		Dim lIParStruc As com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIES
		Dim lMsgResult As MsgBoxResult
		
		' Example: a Role whose first 18 characters equal this literal prefix, with Node
		' 0000000001, is refused before any prompt; the same node number under a role with another
		' prefix passes this check.
		If Microsoft.VisualBasic.Left(pSavedObject.Role, 18) = "SAP_BW__FAVORITES_" And pSavedObject.Node = "0000000001" Then
            MsgBox(BExTextPool.R3Text("ID_OS30_MSG_ROOT_DELETE", "The root node cannot be deleted"), MsgBoxStyle.OkOnly, _
                   BExTextPool.R3Text("ID_OS30_MSG_ROOT_DELETE_HEADING", "Root node cannot be deleted"))
            Exit Sub
        End If

        Dim lTreeItemSelected As Boolean

        ocxOpenCtrl.TreeItemSelected(lTreeItemSelected)

        If Not lTreeItemSelected Then
            '* No node selected
            MsgBox(BExTextPool.R3Text("ID_OS30_MSG_SELECT_NODE", "Select a Role in which the object is saved"), MsgBoxStyle.OkOnly, pTitle)
            Exit Sub
        End If
		
        '* confirm delete folder
        lMsgResult = MsgBox(BExTextPool.R3Text("ID_OS30_DELETE_FOLDER_CONFIRM", "Do you really want to delete the folder/role ?"), _
                            MsgBoxStyle.YesNo, _
                            BExTextPool.R3Text("ID_OS30_DELETE_FOLDER_TITLE", "Remove Folder / Role"))
		
        If Not lMsgResult = MsgBoxResult.Yes Then
            Exit Sub
        End If

        '* Create folder parameters for Delete Folder RFC
		ocxOpenCtrl.interruptedByServer = True
		
		' The flag raised above is lowered again on both the error and the success path below.
		lIParStruc = New com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIES
        lIParStruc.MODE = "D"
        lIParStruc.ROLE = pSavedObject.Role
        lIParStruc.NODE = pSavedObject.Node

        lIParTab.Add(lIParStruc)
		
        '* Execute Delete Folder RFC
		CommunicationFactory.RZX2.NodeManipulation(lErrno, lIParTab, lEParTab, lNodeInfo)
		If lErrno <> 0 Then
			
            '* Error: Cannot delete folder
			CommunicationFactory.HandleSubRC(lErrno, BExTextPool.R3Text("ID_OS30_ERR_FOLDER_DEL", "Delete Folder not successful"), True)
			ocxOpenCtrl.interruptedByServer = False
			Exit Sub
        End If
		
        '* delete node from structure of open ctrl
		ocxOpenCtrl.interruptedByServer = False
		' Reached only after a zero return code, so a failed server delete leaves the tree as it
		' was.
		ocxOpenCtrl.DeleteSelectedNode()
		
	End Sub
End Class
