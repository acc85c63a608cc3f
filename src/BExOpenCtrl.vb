' Implements a control for browsing, searching, selecting and deleting server objects of one
' object type. It uses five stacked trees that share one area, and only one of them is visible at
' a time. The host sets the type, the mode and the options through write-only properties, then
' calls Init and then StartDisplayOpen or StartDisplaySave. The roles, history, favorites and
' info-area views are loaded through OpenObjectsGet on their first display and cached behind a
' loaded flag until a delete or an add clears it. Events from all five trees funnel into shared
' handlers indexed by tree; these keep pSelectedNode current and raise events such as
' TreeNodeClicked to the host. Most server calls set interruptedByServer and raise Wait, and the
' UI handlers return early while that flag is set.
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.BExTree
Imports com.sap.bi.et.common.BExImageServices
Imports com.sap.bi.et.common.CACommonGuiServices
Imports com.sap.bi.et.common.BExControls

Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.Communication.CommunicationFactory
Imports com.sap.bi.et.Communication.RZX2
Imports com.sap.bi.et.Communication.RSWAD
Imports com.sap.bi.et.Communication.BExURLServices

Partial Friend Class BExOpenCtrl

    ''' <summary>
    ''' Five trees indexed 0 to 4 in the order of _ocxTree0 to _ocxTree4. The BExOpenGlobals view
    ''' constants and pTreeView index into this array, so the order set in the constructor must not
    ''' change.
    ''' </summary>
    Public ocxTreeAr() As xBExTableTree

    ''' <summary>
    ''' Registers the form as the shared default instance, either when DefInstance is building it or
    ''' when this type declares the entry point and no default exists yet. It then builds the
    ''' controls and gives each of the five trees the same eleven data columns, of which only Text
    ''' and Techname are shown.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Only the first instance can become the default; later instances leave
        ' m_vb6FormDefInstance alone unless it has been reset or set through DefInstance.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' Any exception from the entry-point check is swallowed, so construction goes on
                ' without a default instance.
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        InitializeComponent()

        ' Must run after InitializeComponent, which creates the _ocxTree fields; the array
        ' position is the view index used by every other method.
        ocxTreeAr = New xBExTableTree() {_ocxTree0, _ocxTree1, _ocxTree2, _ocxTree3, _ocxTree4}

        Dim i As Integer

        ' The column order fixes the indexes: Level 0, Image 1, Text 2, UID 3 and so on. FillTree,
        ' ShowFoundNodes, EventTreeItem and the delete and store methods read and write these
        ' columns by name.
        _ocxTree0.Columns.AddColumns(New String() {"Level", "Image", "Text", "UID", "ObjType", "Techname", "IsFolder", "Auth", "QueryRoleId", "AttribKey", "AttribText"})
        ' Index 2 is the Text column, so the hierarchy lines and expanders are drawn in the
        ' description column.
        _ocxTree0.HierarchyColumnIndex = 2
        _ocxTree0.Structures.Item("Level").Hidden = True
        ' Hides every column first, and the following lines show only Text and Techname again; the
        ' other nine columns act as hidden per-node storage for ids, types, flags and attributes.
        For i = 0 To _ocxTree0.Columns.Count - 1
            _ocxTree0.Columns.Item(i).Hidden = True
        Next
        _ocxTree0.Columns.Item("Text").Hidden = False
        _ocxTree0.Columns.Item("Techname").Hidden = False
        ' Editing is off, so node texts change only through code and never by in-place renaming.
        _ocxTree0.AllowEditing = False

        _ocxTree1.Columns.AddColumns(New String() {"Level", "Image", "Text", "UID", "ObjType", "Techname", "IsFolder", "Auth", "QueryRoleId", "AttribKey", "AttribText"})
        _ocxTree1.HierarchyColumnIndex = 2
        _ocxTree1.Structures.Item("Level").Hidden = True
        For i = 0 To _ocxTree1.Columns.Count - 1
            _ocxTree1.Columns.Item(i).Hidden = True
        Next
        _ocxTree1.Columns.Item("Text").Hidden = False
        _ocxTree1.Columns.Item("Techname").Hidden = False
        _ocxTree1.AllowEditing = False

        _ocxTree2.Columns.AddColumns(New String() {"Level", "Image", "Text", "UID", "ObjType", "Techname", "IsFolder", "Auth", "QueryRoleId", "AttribKey", "AttribText"})
        _ocxTree2.HierarchyColumnIndex = 2
        _ocxTree2.Structures.Item("Level").Hidden = True
        For i = 0 To _ocxTree2.Columns.Count - 1
            _ocxTree2.Columns.Item(i).Hidden = True
        Next
        _ocxTree2.Columns.Item("Text").Hidden = False
        _ocxTree2.Columns.Item("Techname").Hidden = False
        _ocxTree2.AllowEditing = False

        _ocxTree3.Columns.AddColumns(New String() {"Level", "Image", "Text", "UID", "ObjType", "Techname", "IsFolder", "Auth", "QueryRoleId", "AttribKey", "AttribText"})
        _ocxTree3.HierarchyColumnIndex = 2
        For i = 0 To _ocxTree3.Columns.Count - 1
            _ocxTree3.Columns.Item(i).Hidden = True
        Next
        _ocxTree3.Columns.Item("Text").Hidden = False
        _ocxTree3.Columns.Item("Techname").Hidden = False
        _ocxTree3.AllowEditing = False

        _ocxTree4.Columns.AddColumns(New String() {"Level", "Image", "Text", "UID", "ObjType", "Techname", "IsFolder", "Auth", "QueryRoleId", "AttribKey", "AttribText"})
        _ocxTree4.HierarchyColumnIndex = 2
        _ocxTree4.Structures.Item("Level").Hidden = True
        For i = 0 To _ocxTree4.Columns.Count - 1
            _ocxTree4.Columns.Item(i).Hidden = True
        Next
        _ocxTree4.Columns.Item("Text").Hidden = False
        _ocxTree4.Columns.Item("Techname").Hidden = False
        _ocxTree4.AllowEditing = False

        ' Sizes the property-name column so that the name and value columns together fill the grid
        ' width.
        gcsPROPERTY.Width = grdPROPERTIES.Width - gcsVALUE.Width
        ' Clearing this lets PicTreeFrame_Resize realign the trees; until now resizes are ignored
        ' because ocxTreeAr was not yet filled.
        pInitializing = False
    End Sub

#Region " Upgrade Support "
    Private Shared m_vb6FormDefInstance As BExOpenCtrl
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Creates the default instance on demand and replaces it when it is missing or disposed.
    ''' m_InitializingDefInstance is raised around New so the constructor registers the new form
    ''' itself; the setter replaces the shared default directly.
    ''' </summary>
    Public Shared Property DefInstance() As BExOpenCtrl
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New BExOpenCtrl
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As BExOpenCtrl)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region
#Region " Properties "
    ''' <summary>
    ''' True until the constructor finishes; it is public so the host can also see whether the
    ''' control is still being built.
    ''' </summary>
    Public pInitializing As Boolean = True

    Private pSearchDlg As BExSearchForm
    ''' <summary>
    ''' Set through ShowFavorites; decides whether a Favorites button exists and whether
    ''' StartDisplaySave starts on favorites or on roles.
    ''' </summary>
    Private pShowFavorites As Boolean
    ''' <summary>
    ''' History is on by default; initButtons adds its button only in open mode, and
    ''' StartDisplayOpen starts from history while this is set.
    ''' </summary>
    Private pShowHistory As Boolean = True
    ''' <summary>
    ''' Object type code such as QU, DP, IC, AL, VW, HT, IL, CR or WB. It is sent as OBJTYPE in
    ''' every request and selects the buttons, delete paths, property requests and URL building.
    ''' </summary>
    Private pObjectType As String

    Private Const gcMinWidth As Short = 6870
    Private Const gcMinHeight As Short = 3645
    ''' <summary>
    ''' Index of the visible tree in ocxTreeAr; only TreeView sets it, and the handlers, FillTree
    ''' and the delete methods read it to find the current view.
    ''' </summary>
    Private pTreeView As Short
    ''' <summary>
    ''' Node that the next delete, store or folder-create acts on. ocxTree_SelChange sets it and may
    ''' leave it on a parent folder instead of the clicked node; button clicks clear it.
    ''' </summary>
    Private pSelectedNode As BExTree.IBExTreeNode
    Private pOpenMode As Boolean        ' true if open, false if save
    ''' <summary>
    ''' When True, every request is sent with an empty OPEN_MODE even in open mode; only open mode
    ''' with this False sends "X".
    ''' </summary>
    Private pShowChangeableOnly As Boolean
    ''' <summary>
    ''' Backing field of interruptedByServer; True while a server call is running.
    ''' </summary>
    Private pInterruptedByServer As Boolean
    ''' <summary>
    ''' In save mode, lets a clicked item stay selected and carry its parent's UID instead of moving
    ''' the selection to the parent folder.
    ''' </summary>
    Private pEnableObjectSelection As Boolean

    Private Const gcSaveViewTmplName As String = "0PUBLISHING_TEMPLATE"

    ''' <summary>
    ''' Cache flags for the four server-fed views. A Display method fetches only while its flag is
    ''' False; Init, deletes and adds reset the flags to force a reload.
    ''' </summary>
    Public pRolesLoaded As Boolean
    Public pHistoryLoaded As Boolean
    Public pFavoritesLoaded As Boolean
    Public pInfoAreasLoaded As Boolean


    Public WriteOnly Property ShowFavorites() As Boolean
        Set(ByVal Value As Boolean)
            pShowFavorites = Value
        End Set
    End Property

    Public WriteOnly Property ObjectType() As String
        Set(ByVal Value As String)
            pObjectType = Value
        End Set
    End Property

    ''' <summary>
    ''' True puts the control in open mode and False in save mode, which changes the buttons,
    ''' context menus, selection rules and OPEN_MODE parameter.
    ''' </summary>
    Public WriteOnly Property Mode() As Boolean
        Set(ByVal Value As Boolean)
            pOpenMode = Value
        End Set
    End Property

    Public WriteOnly Property ShowChangeableOnly() As Boolean
        Set(ByVal Value As Boolean)
            pShowChangeableOnly = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns the current view index as text, for example "3" when pTreeView is 3.
    ''' </summary>
    Public ReadOnly Property TreeViewSetting() As String
        Get
            TreeViewSetting = CStr(pTreeView)
        End Get
    End Property


    Public WriteOnly Property EnableObjectSelection() As Boolean
        Set(ByVal Value As Boolean)
            pEnableObjectSelection = Value
        End Set
    End Property


    ''' <summary>
    ''' Base of every favorite URL built by GetQueryURL and GetTemplateURL; it is recomputed from
    ''' UrlService.InternetUrl on each read.
    ''' </summary>
    Public ReadOnly Property URLBase() As String
        Get
            URLBase = BExURLServices.ConstructURL3x(UrlService.InternetUrl, "cmd=ldoc&", -99, "", Nothing, Nothing)
        End Get
    End Property


    ''' <summary>
    ''' Guard flag for server round trips; the button, tree and expand handlers return at once while
    ''' it is True.
    ''' </summary>
    Public Property interruptedByServer() As Boolean
        Get
            interruptedByServer = pInterruptedByServer
        End Get
        Set(ByVal value As Boolean)
            ' Pumps pending window messages before clearing the flag, so clicks queued during the
            ' server call are handled while the flag is still True, and the handlers that check it
            ' drop them.
            If Not value Then Application.DoEvents()
            pInterruptedByServer = value
        End Set
    End Property

    Private Function GetTemplateURL(ByVal iTemplateTechname As String) As String
        ' Example: techname T1 gives URLBase followed by TEMPLATE_ID=T1.
        GetTemplateURL = URLBase & "TEMPLATE_ID=" & iTemplateTechname
    End Function

    Private Function GetQueryURL(ByVal iTechname As String, ByVal iInfocube As String) As String
        ' Example: techname Q1 and infocube C1 give URLBase followed by
        ' TEMPLATE_ID=0PUBLISHING_TEMPLATE&INFOCUBE=C1&QUERY=Q1. StoreSelectedNode passes the
        ' node's AttribKey as the infocube.
        GetQueryURL = URLBase & "TEMPLATE_ID=0PUBLISHING_TEMPLATE&INFOCUBE=" & iInfocube & "&QUERY=" & iTechname
    End Function

#End Region

    ''' <summary>
    ''' The host must set ObjectType, Mode and the show options before calling this, because
    ''' initButtons reads them. The loaded flags are then reset so that the first display after Init
    ''' fetches fresh data from the server.
    ''' </summary>
    Public Sub Init()
        initButtons()
        InitTree()
        InitMenu()
        ' Signals busy to the host before any view has been loaded.
        RaiseEvent Wait(True)
        Application.DoEvents()
        pHistoryLoaded = False
        pRolesLoaded = False
        pFavoritesLoaded = False
        pInfoAreasLoaded = False
    End Sub

    ''' <summary>
    ''' Builds the button bar. The button ids H, F, R and B are what ocxButtonBar_ButtonClicked
    ''' dispatches on, so a new button needs a matching branch there.
    ''' </summary>
    Public Sub initButtons()
        If pOpenMode Then
            If pShowHistory Then AddButton("H", BExTextPool.R3Text("ID_OS30_BUTTON_HISTORY", "History"), "ICON_HISTORY")
        End If
        If pShowFavorites Then
            ' And binds tighter than Or, so this reads as (not MA and not IC and not AL) or UR. In
            ' effect every type except MA, IC and AL gets Favorites; for example QU passes and IC
            ' does not.
            If (pObjectType <> "MA") And (pObjectType <> "IC") And (pObjectType <> "AL") Or (pObjectType = "UR") Then
                AddButton("F", BExTextPool.R3Text("ID_OS30_BUTTON_FAVORITES", "Favorites"), "ICON_SYSTEM_FAVORITES")
            End If
        End If
        ' IC and AL get no Roles button, which is why StartDisplayOpen falls back to info areas
        ' for them.
        If (pObjectType <> "IC") And (pObjectType <> "AL") Then
            AddButton("R", BExTextPool.R3Text("ID_OS30_BUTTON_ROLE", "Roles"), "ICON_SYSTEM_USER_MENU")
        End If
        ' Both branches use id B, so the Workbooks button for HT and IL also leads to
        ' DisplayFolders; any other type gets no B button, and save mode never gets one.
        If pOpenMode Then
            If (pObjectType = "QU") _
                        Or (pObjectType = "DP") _
                        Or (pObjectType = "IC") _
                        Or (pObjectType = "AL") _
                        Or (pObjectType = "VW") _
                    Then
                AddButton("B", BExTextPool.R3Text("ID_OS30_BUTTON_FOLDERS", "InfoAreas"), "ICON_BIW_INFO_AREA")
            ElseIf (pObjectType = "HT") Or (pObjectType = "IL") Then
                AddButton("B", BExTextPool.R3Text("ID_OS30_BUTTON_WORKBOOKS", "Workbooks"), "ICON_XLS")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the menu captions from the text pool; the Properties caption is switched between its
    ''' on and off texts by ocxTree_ContextMenuNode according to grid visibility.
    ''' </summary>
    Public Sub InitMenu()
        MenuDisplay.Text = BExTextPool.R3Text("ID_OS30_MENU_DISPLAY", "Display")
        MenuSort.Text = BExTextPool.R3Text("ID_OS30_MENU_SORT", "Sort")
        MenuCreate.Text = BExTextPool.R3Text("ID_OS30_MENU_CREATE", "Create")
        MenuDelete.Text = BExTextPool.R3Text("ID_OS30_MENU_DELETE", "Delete")
        MenuChange.Text = BExTextPool.R3Text("ID_OS30_MENU_CHANGE", "Change")
        MenuFolderCreate.Text = BExTextPool.R3Text("ID_OS30_MENU_FOLDERCREATE", "Create Folder")
        MenuFolderDelete.Text = BExTextPool.R3Text("ID_OS30_MENU_FOLDERDELETE", "Delete Folder")
        MenuProperties.Text = BExTextPool.R3Text("ID_OS30_MENU_PROPERTIES", "Properties on")
    End Sub

    Private Sub AddButton(ByVal iID As String, ByVal iText As String, ByVal iImageId As String)
        ocxButtonBar.AddButton(iID, iText, iImageId)
    End Sub

    'Init_Tree	: Im Tree erlaubte operationen einschalten

    Public Sub InitTree()
        ' Applies the shared look to all five trees, sizes the property grid columns and empties
        ' the trees; Init calls it before any view is loaded.
        Dim i As Short
        AlignTrees()
        _ocxTree0.WithHeader = True
        For i = 0 To 4
            ocxTreeAr(i).ImageList = BExImageServices.ImageList
            ocxTreeAr(i).WithHeader = True
            ocxTreeAr(i).HierarchyHeaderWidth = 300
            ocxTreeAr(i).Structures.Item("Text").MaxWidth = 500
            ocxTreeAr(i).Structures.Item("Text").Width = 200
            ocxTreeAr(i).Structures.Item("Text").MinWidth = 200
            ocxTreeAr(i).Structures.Item("Techname").Width = 100
            ocxTreeAr(i).ExtendLastCol = True
            ocxTreeAr(i).Headers.Item("Text").Heading = BExTextPool.R3Text("ID_OS30_TREE_DESCRIPTION", "Description")
            ocxTreeAr(i).ScreenUpdate = True
            ocxTreeAr(i).Headers.Item("Techname").Heading = BExTextPool.R3Text("ID_OS30_TREE_TECHNAME", "Technical Name")
        Next
        ' The property column is fixed at 200 and the value column takes the rest of the grid
        ' width.
        gcsPROPERTY.Width = 200
        gcsVALUE.Width = 200
        gcsVALUE.Width = grdPROPERTIES.Width - gcsPROPERTY.Width
        gcsPROPERTY.HeaderText = BExTextPool.R3Text("ID_OS30_TREE_PROP_NAME", "Properties Name")
        gcsVALUE.HeaderText = BExTextPool.R3Text("ID_OS30_TREE_PROP_VALUE", "Properties Value")
        ClearTree()
    End Sub

    ''' <summary>
    ''' Empties the roles, history, favorites and info-area trees but keeps their headers, and
    ''' clears the property rows; the search tree is emptied by ShowFoundNodes when a search runs.
    ''' </summary>
    Public Sub ClearTree()
        ocxTreeAr(BExOpenGlobals.gcTreeViewRoles).ClearButHeader()
        ocxTreeAr(BExOpenGlobals.gcTreeViewHistory).ClearButHeader()
        ocxTreeAr(BExOpenGlobals.gcTreeViewFavorites).ClearButHeader()
        ocxTreeAr(BExOpenGlobals.gcTreeViewInfoAreas).ClearButHeader()
        dtaPROPERTIES.Clear()
    End Sub

    ''' <summary>
    ''' Each Popup handler forwards to its Click handler, so the host gets the menu event both when
    ''' the item is clicked and when its popup opens.
    ''' </summary>
    Public Sub MenuChange_Popup(ByVal iEventSender As Object, ByVal iEventArgs As EventArgs) Handles MenuChange.Popup
        MenuChange_Click(iEventSender, iEventArgs)
    End Sub

    Public Event MenuChangeClicked()
    Public Sub MenuChange_Click(ByVal iEventSender As Object, ByVal iEventArgs As EventArgs) Handles MenuChange.Click
        RaiseEvent MenuChangeClicked()
    End Sub

    Public Sub MenuCreate_Popup(ByVal iEventSender As Object, ByVal iEventArgs As EventArgs) Handles MenuCreate.Popup
        MenuCreate_Click(iEventSender, iEventArgs)
    End Sub

    Public Event MenuCreateClicked()
    Public Sub MenuCreate_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MenuCreate.Click
        RaiseEvent MenuCreateClicked()
    End Sub

    Public Sub MenuDelete_Popup(ByVal iEventSender As Object, ByVal iEventArgs As EventArgs) Handles MenuDelete.Popup
        MenuDelete_Click(iEventSender, iEventArgs)
    End Sub

    Public Event MenuDeleteClicked()
    Public Sub MenuDelete_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MenuDelete.Click
        RaiseEvent MenuDeleteClicked()
    End Sub

    Public Sub MenuDisplay_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MenuDisplay.Popup
        MenuDisplay_Click(eventSender, eventArgs)
    End Sub

    Public Event MenuDisplayClicked()
    Public Sub MenuDisplay_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MenuDisplay.Click
        RaiseEvent MenuDisplayClicked()
    End Sub

    Public Sub MenuSort_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MenuSort.Popup
        MenuSort_Click(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' Sorting is handled inside the control instead of being raised to the host.
    ''' </summary>
    Public Sub MenuSort_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MenuSort.Click
        MenuSortClicked()
    End Sub

    Public Sub MenuFolderCreate_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MenuFolderCreate.Popup
        MenuFolderCreate_Click(eventSender, eventArgs)
    End Sub
    Public Event MenuFolderCreateClicked()
    Public Sub MenuFolderCreate_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MenuFolderCreate.Click
        RaiseEvent MenuFolderCreateClicked()
    End Sub

    Public Sub MenuFolderDelete_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MenuFolderDelete.Popup
        MenuFolderDelete_Click(eventSender, eventArgs)
    End Sub

    Public Event MenuFolderDeleteClicked()
    Public Sub MenuFolderDelete_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MenuFolderDelete.Click
        RaiseEvent MenuFolderDeleteClicked()
    End Sub

    Public Sub MenuProperties_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MenuProperties.Popup
        MenuProperties_Click(eventSender, eventArgs)
    End Sub

    Public Event MenuPropertiesClicked()
    Public Sub MenuProperties_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MenuProperties.Click
        RaiseEvent MenuPropertiesClicked()
    End Sub
    ' Button bar handling

    Public Event ButtonClicked(ByVal iID As String, ByVal iText As String)
    ''' <summary>
    ''' Ignored while a server call runs. pSelectedNode is cleared before switching, so a node from
    ''' the previous view cannot be the target of a later delete or store; the Display method may
    ''' set it again through SimulateNodeChange.
    ''' </summary>
    Public Sub ocxButtonBar_ButtonClicked(ByVal iID As String, ByVal iText As String) Handles ocxButtonBar.ButtonClicked
        If interruptedByServer Then Exit Sub
        ' The button is coloured and the host informed before the load starts, so the host learns
        ' of the switch even when the fetch fails.
        ocxButtonBar.ColorButton(iID)
        RaiseEvent ButtonClicked(iID, iText)
        Application.DoEvents()
        pSelectedNode = Nothing
        If iID = "B" Then
            DisplayFolders()
        ElseIf iID = "R" Then
            DisplayRoles()
        ElseIf iID = "H" Then
            ' The not-found result is not used here; it only matters to StartDisplayOpen.
            Dim notFound As Boolean = False

            DisplayHistory(notFound)
        ElseIf iID = "F" Then
            DisplayFavorites()
        End If
    End Sub

    Public Event Wait(ByVal Flag As Boolean)
    Public Event NothingFound()
    ''' <summary>
    ''' Picks the first view in open mode: history if enabled, and when history is off, failed or
    ''' came back empty, info areas for IC and AL and roles for every other type.
    ''' </summary>
    Public Sub StartDisplayOpen()
        ' Starts True so that, with history switched off, the fallback view is always shown.
        Dim lNothingFound As Boolean = True
        If pShowHistory Then
            ocxButtonBar.ColorButton("H")
            Application.DoEvents()
            DisplayHistory(lNothingFound)
            ' Here the ButtonClicked event follows the load, unlike in ocxButtonBar_ButtonClicked
            ' where it comes first.
            RaiseEvent ButtonClicked("H", BExTextPool.R3Text("ID_OS30_BUTTON_HISTORY", "History"))
        End If
        ' DisplayHistory sets this True on a server error or an empty result; when history was
        ' cached it sets it False.
        If lNothingFound Then
            If (pObjectType = "IC") Or (pObjectType = "AL") Then
                ocxButtonBar.ColorButton("B")
                Application.DoEvents()
                DisplayFolders()
                RaiseEvent ButtonClicked("B", BExTextPool.R3Text("ID_OS30_BUTTON_FOLDERS", "Folders"))
            Else
                ocxButtonBar.ColorButton("R")
                Application.DoEvents()
                DisplayRoles()
                RaiseEvent ButtonClicked("R", BExTextPool.R3Text("ID_OS30_BUTTON_ROLE", "Roles"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Save mode starts on favorites when they are enabled, else on roles; history is never the
    ''' first view here.
    ''' </summary>
    Public Sub StartDisplaySave()
        If pShowFavorites Then
            ocxButtonBar.ColorButton("F")
            Application.DoEvents()
            DisplayFavorites()
            RaiseEvent ButtonClicked("F", BExTextPool.R3Text("ID_OS30_BUTTON_FAVORITES", "Favorites"))
        Else
            ocxButtonBar.ColorButton("R")
            Application.DoEvents()
            DisplayRoles()
            RaiseEvent ButtonClicked("R", BExTextPool.R3Text("ID_OS30_BUTTON_ROLE", "Roles"))
        End If
    End Sub

    '----------------------------------------------------------------
    ' Tree stuff
    '----------------------------------------------------------------

    Public Event TreeNodeClicked(ByRef lTreeItem As TreeItem)
    ''' <summary>
    ''' Copies the node's column values into a new TreeItem and raises TreeNodeClicked with it; the
    ''' column names must match those added in the constructor.
    ''' </summary>
    Private Sub EventTreeItem(ByRef Node As BExTree.IBExTreeNode)
        Dim lTreeItem As TreeItem = New TreeItem
        lTreeItem.UID = Node.Items.Item("UID").Text
        lTreeItem.text = Node.Items.Item("Text").Text
        lTreeItem.Techname = Node.Items.Item("Techname").Text
        lTreeItem.ObjType = Node.Items.Item("ObjType").Text
        lTreeItem.IsFolder = Node.IsFolder
        lTreeItem.AttribKey = Node.Items.Item("AttribKey").Text
        lTreeItem.AttribText = Node.Items.Item("AttribText").Text
        RaiseEvent TreeNodeClicked(lTreeItem)
    End Sub
#Region " PropertiesTimer "

    '--------------------------------------------------------------------
    ' Timer für die properties: erst nach Ablauf der Zeit werden die Props. angezeigt - dann aber beim Ersten Nodeclick
    '								oder wiederholter mausbewegung im baum
    '--------------------------------------------------------------------
    Private Sub PropertiesTimer_Tick(ByVal iEventSender As Object, ByVal iEventArgs As EventArgs) Handles PropertiesTimer.Tick
        ' Runs when the properties timer elapses. It stops the timer, fetches the property rows of
        ' pSelectedNode from the server and lists them in the grid. Without a selected node it
        ' returns at once and leaves the timer running.
        Dim lProperty As New TreeItem
        Dim lPastedObjects As New RSZW_TREENODESTable
        Dim lObjectFilter As New RSZW_FILTERTable
        Dim lRc As Integer
        Dim i As Integer
        Dim params As New RSZW_IPAR_OOBJGET
        Dim prop As New RSZW_PROPERTIES
        Dim properties As New RSZW_PROPERTIESTable
        Dim ipar_table As New RSZW_IPAR_OOBJGETTable
        Dim EparTable As New RSZW_EPAR_OOBJGETTable
        Dim NodesTable As New RSZW_TREENODESTable

        If pSelectedNode Is Nothing Then Exit Sub

        ' Stops the timer first so one selection triggers one request; ocxTree_SelChange and
        ' ShowProperties start it again.
        PropertiesTimer.Stop()
        ' With the grid hidden no request is made, and the next selection restarts the timer.
        If Not (grdPROPERTIES.Visible) Then
            Exit Sub
        End If

        dtaPROPERTIES.Clear()

        If lRc <> 0 Then
            ' handle error
            Exit Sub
        End If

        params = New RSZW_IPAR_OOBJGET

        ' The request carries the property view, the object type and, depending on the type, the
        ' identity of the selected node.
        params.OBJVIEW = BExOpenGlobals.gcObjViewProps
        params.OBJTYPE = pObjectType

        ipar_table.Add(params)
        prop = New RSZW_PROPERTIES
        properties.Add(prop)

        ' For QU, DP and IC the icon, key, UID and technical name of the node go into the property
        ' row. For CR, WB, HT, IL and VW only the technical name is sent as OBJID, and any other
        ' type sends neither.
        If pObjectType = "QU" _
                    Or pObjectType = "DP" _
                    Or pObjectType = "IC" Then

            prop.ICONID = pSelectedNode.Items.Item("Image").Text
            prop.NODEID = pSelectedNode.Key
            prop.OBJID = pSelectedNode.Items.Item("UID").Text
            prop.OBJTECHNAME = pSelectedNode.Items.Item("Techname").Text

        ElseIf pObjectType = "CR" Or pObjectType = "WB" Or pObjectType = "HT" Or pObjectType = "IL" Or pObjectType = "VW" Then
            params.OBJID = pSelectedNode.Items.Item("Techname").Text
        End If

        ' The returned property rows are read from properties below; on a nonzero code the grid
        ' stays empty after the earlier clear.
        CommunicationFactory.RZX2.OpenObjectsGet(lRc, properties, NodesTable, EparTable, lObjectFilter, ipar_table)

        If lRc <> 0 Then
            ' handle error
            Exit Sub
        End If

        gcsVALUE.Width = 200

        ' Rows are numbered 1, 2, 3 in arrival order, and each row shows PROPTEXT as name and
        ' PROPVALTEXT as value.
        For Each prop In properties
            i += 1
            AddProperty(i.ToString(), prop.PROPTEXT, prop.PROPVALTEXT)
        Next

    End Sub
#End Region

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' Eigenschaftsfenster anzeigen oder nicht
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    Private Sub PicTreeFrame_Resize(ByVal iEventSender As Object, ByVal iEventArgs As EventArgs)
        ' Skipped while the constructor runs, because ocxTreeAr may not be filled yet.
        If pInitializing Then
            Exit Sub
        End If

        AlignTrees()
    End Sub

    ''' <summary>
    ''' Stacks all five trees at the top-left of their container; only the Visible flag set by
    ''' TreeView decides which tree is seen.
    ''' </summary>
    Private Sub AlignTrees()
        Dim i As Short
        For i = 0 To 4
            ocxTreeAr(i).Top = 0
            ocxTreeAr(i).Left = 0
        Next
    End Sub

    ''' <summary>
    ''' Shows or hides the property grid. The height depends on the object type: 107 for QU and DP,
    ''' 180 for CR and WB, and 140 otherwise. Showing the grid also enables the timer, so the
    ''' current selection's properties load.
    ''' </summary>
    Public Sub ShowProperties(ByVal iFlag As Boolean)
        grdPROPERTIES.Visible = iFlag
        If iFlag Then
            If (pObjectType = "QU" _
                    Or pObjectType = "DP") Then
                grdPROPERTIES.Height = 107
            ElseIf (pObjectType = "CR" _
                    Or pObjectType = "WB") Then
                grdPROPERTIES.Height = 180
            Else
                grdPROPERTIES.Height = 140
            End If
            PropertiesTimer.Enabled = True
        Else
            grdPROPERTIES.Height = 0
        End If
    End Sub

    '----------------------------------------------------------------
    ' Switch Tecnname on/off
    '----------------------------------------------------------------

    Public Sub SwitchTechname(ByVal iFlag As Boolean)
        ' Passes the technical-name switch to every tree, visible or not, so a later view change
        ' keeps the setting.
        Dim intCounter As Short
        For intCounter = 0 To 4
            ocxTreeAr(intCounter).SwitchTechName(iFlag)
        Next
    End Sub

    '----------------------------------------------------------------
    ' ocxTree_ContextMenuNode : used for popup menu
    '----------------------------------------------------------------
    Private Sub ocxTree_0_ContextMenuNode(ByVal iSender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree0.ContextMenuNode
        ' Each tree's event forwards its own index, so one shared handler serves all five trees.
        ocxTree_ContextMenuNode(0, iArgs.Node.Key, iArgs.MousePt)
    End Sub

    Private Sub ocxTree_1_ContextMenuNode(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree1.ContextMenuNode
        ocxTree_ContextMenuNode(1, iArgs.Node.Key, iArgs.MousePt)
    End Sub

    Private Sub ocxTree_2_ContextMenuNode(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree2.ContextMenuNode
        ocxTree_ContextMenuNode(2, iArgs.Node.Key, iArgs.MousePt)
    End Sub

    Private Sub ocxTree_3_ContextMenuNode(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree3.ContextMenuNode
        ocxTree_ContextMenuNode(3, iArgs.Node.Key, iArgs.MousePt)
    End Sub

    Private Sub ocxTree_4_ContextMenuNode(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree4.ContextMenuNode
        ocxTree_ContextMenuNode(4, iArgs.Node.Key, iArgs.MousePt)
    End Sub

    ''' <summary>
    ''' Shows the context menu for a node, which is looked up by key in the current view;
    ''' placeholder nodes get no menu, and entries depend on mode, node kind and what the hosting
    ''' form allows.
    ''' </summary>
    Private Sub ocxTree_ContextMenuNode(ByVal iIndex As Short, ByVal iKey As String, ByVal iPt As Point)
        Dim lNode As BExTree.IBExTreeNode = ocxTreeAr(pTreeView).NodesK(iKey)
        ' DM marks the "No entry found" row that FillTree and ShowFoundNodes add when a result is
        ' empty.
        If lNode.Items.Item("ObjType").Text = "DM" Then Exit Sub
        MenuSort.Visible = True
        If pOpenMode Then   ' Start mit open dialog
            MenuFolderDelete.Visible = False
            MenuFolderCreate.Visible = False
            If grdPROPERTIES.Visible Then
                MenuProperties.Text = BExTextPool.R3Text("ID_OS30_MENU_PROPERTIES_OFF", "Properties off")
            Else
                MenuProperties.Text = BExTextPool.R3Text("ID_OS30_MENU_PROPERTIES", "Properties on")
            End If
            ' Items show each entry that the hosting BExOpenForm enables; Delete additionally
            ' needs IsDeleteActive for the current view and type. FindForm must return a
            ' BExOpenForm here, or the cast fails.
            If Not (lNode.IsFolder) Then
                MenuDisplay.Visible = CType(Me.FindForm(), BExOpenForm).EnableDisplay
                MenuCreate.Visible = CType(Me.FindForm(), BExOpenForm).EnableCreate
                MenuChange.Visible = CType(Me.FindForm(), BExOpenForm).EnableChange
                If Not (CType(Me.FindForm(), BExOpenForm).EnableDelete) Then MenuDelete.Visible = False Else MenuDelete.Visible = IsDeleteActive()

                ' AL items hide the separator and the Properties entry.
                If pObjectType = "AL" Then
                    MenuLine.Visible = False
                    MenuProperties.Visible = False
                Else
                    ' The separator is hidden when none of the four entries above it is visible.
                    If Not MenuDisplay.Visible And Not MenuCreate.Visible And Not MenuDelete.Visible And Not MenuChange.Visible Then
                        MenuLine.Visible = False
                    Else
                        MenuLine.Visible = True
                    End If
                End If
            Else
                ' Folders in open mode offer only Create, Sort and Properties.
                MenuDisplay.Visible = False
                MenuCreate.Visible = CType(Me.FindForm(), BExOpenForm).EnableCreate
                MenuChange.Visible = False
                MenuDelete.Visible = False
                MenuLine.Visible = False
            End If
            MenuMain.Show(ocxTreeAr(iIndex), iPt)
        Else    ' Start mit save dialog
            ' In save mode only folders get a menu, with folder create and delete; for items no
            ' menu is shown.
            MenuCreate.Visible = False
            MenuDelete.Visible = False
            MenuChange.Visible = False
            MenuDisplay.Visible = False
            MenuLine.Visible = False
            MenuProperties.Visible = False
            If Not lNode.IsFolder Then
            Else
                MenuFolderDelete.Visible = True
                MenuFolderCreate.Visible = True
                MenuMain.Show(ocxTreeAr(iIndex), iPt)
            End If
        End If
    End Sub

#Region " Sort "
    ''' <summary>
    ''' Sends header 1 for each visible tree, which takes the sorting branch of ocxTree_HeaderClick.
    ''' </summary>
    Private Sub MenuSortClicked()
        If _ocxTree0.Visible Then
            ocxTree_HeaderClick(0, 1, "0")
        End If

        If _ocxTree1.Visible Then
            ocxTree_HeaderClick(1, 1, "0")
        End If

        If _ocxTree2.Visible Then
            ocxTree_HeaderClick(2, 1, "0")
        End If

        If _ocxTree3.Visible Then
            ocxTree_HeaderClick(3, 1, "0")
        End If

        If _ocxTree4.Visible Then
            ocxTree_HeaderClick(4, 1, "0")
        End If
    End Sub

    Private Sub ocxTree_0_HeaderClick(ByVal iSender As Object, ByVal iArgs As BExTree.IBExTreeColumnEventArgs) Handles _ocxTree0.HeaderClick
        ocxTree_HeaderClick(0, iArgs.ColumnIndex, iArgs.ColumnName)
    End Sub
    Private Sub ocxTree_1_HeaderClick(ByVal iSender As Object, ByVal iArgs As BExTree.IBExTreeColumnEventArgs) Handles _ocxTree1.HeaderClick
        ocxTree_HeaderClick(1, iArgs.ColumnIndex, iArgs.ColumnName)
    End Sub
    Private Sub ocxTree_2_HeaderClick(ByVal iSender As Object, ByVal iArgs As BExTree.IBExTreeColumnEventArgs) Handles _ocxTree2.HeaderClick
        ocxTree_HeaderClick(2, iArgs.ColumnIndex, iArgs.ColumnName)
    End Sub
    Private Sub ocxTree_3_HeaderClick(ByVal iSender As Object, ByVal iArgs As BExTree.IBExTreeColumnEventArgs) Handles _ocxTree3.HeaderClick
        ocxTree_HeaderClick(3, iArgs.ColumnIndex, iArgs.ColumnName)
    End Sub
    Private Sub ocxTree_4_HeaderClick(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeColumnEventArgs) Handles _ocxTree4.HeaderClick
        ocxTree_HeaderClick(4, iArgs.ColumnIndex, iArgs.ColumnName)
    End Sub
    '----------------------------------------------------------------
    ' ocxTree_HeaderClick
    '----------------------------------------------------------------
    Private Sub ocxTree_HeaderClick(ByRef index As Short, ByVal HeaderNo As Integer, ByVal iHeaderName As String)
        ' Only header 1 sorts, and the sort is applied to the tree of the current view; any other
        ' header shows a message instead.
        If interruptedByServer Then Exit Sub
        If HeaderNo <> 1 Then
            MsgBox(BExTextPool.R3Text("ID_OS30_INFO_HEADER", "Sorting by technical name is not possible"), , BExTextPool.R3Text("ID_OS30_MSG_QUERY_OPEN_DIALOG", "BEx Open Dialog"))
        Else
            ocxTreeAr(pTreeView).Sorted = True
        End If
    End Sub
#End Region

    Private Sub ocxTree_0_NodeClick(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree0.NodeClick
        ocxTree_NodeClick(0, iArgs.Node)
    End Sub
    Private Sub ocxTree_1_NodeClick(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree1.NodeClick
        ocxTree_NodeClick(1, iArgs.Node)
    End Sub
    Private Sub ocxTree_2_NodeClick(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree2.NodeClick
        ocxTree_NodeClick(2, iArgs.Node)
    End Sub
    Private Sub ocxTree_3_NodeClick(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree3.NodeClick
        ocxTree_NodeClick(3, iArgs.Node)
    End Sub
    Private Sub ocxTree_4_NodeClick(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree4.NodeClick
        ocxTree_NodeClick(4, iArgs.Node)
    End Sub
    '----------------------------------------------------------------
    ' ocxTree_NodeClick
    '----------------------------------------------------------------
    Private Sub ocxTree_NodeClick(ByRef index As Short, ByVal Node As BExTree.IBExTreeNode)
        If TypeName(Node) = "SAPTableTree" Then Exit Sub
        If interruptedByServer Then Exit Sub
        ' Marks the node selected and runs the same selection logic as a selection change, with
        ' item index 0.
        Node.Selected = True
        ocxTree_SelChange(index, Node, 0)
    End Sub
    Private Sub ocxTree_0_NodeDblClick(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree0.NodeDblClick
        ocxTree_NodeDblClick(0, iArgs.Node)
    End Sub

    Private Sub ocxTree_1_NodeDblClick(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree1.NodeDblClick
        ocxTree_NodeDblClick(1, iArgs.Node)
    End Sub
    Private Sub ocxTree_2_NodeDblClick(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree2.NodeDblClick
        ocxTree_NodeDblClick(2, iArgs.Node)
    End Sub
    Private Sub ocxTree_3_NodeDblClick(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree3.NodeDblClick
        ocxTree_NodeDblClick(3, iArgs.Node)
    End Sub
    Private Sub ocxTree_4_NodeDblClick(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree4.NodeDblClick
        ocxTree_NodeDblClick(4, iArgs.Node)
    End Sub

#Region " NodeDblClick "

    Public Event TreeNodeDoubleClicked()
    '----------------------------------------------------------------
    'ocxTree_NodeDblClick
    '----------------------------------------------------------------
    Private Sub ocxTree_NodeDblClick(ByRef index As Short, ByVal Node As BExTree.IBExTreeNode)
        ' A double-click on an item raises TreeNodeDoubleClicked for the host; folders and the
        ' placeholder row do nothing.
        If TypeName(Node) = "SAPTableTree" Then Exit Sub
        If interruptedByServer Then Exit Sub
        If Node.Items.Item("ObjType").Text = "DM" Then Exit Sub
        If Not Node.IsFolder Then
            ' an xls or workbook name selected
            RaiseEvent TreeNodeDoubleClicked()  'sub_action button clicked
        End If
    End Sub
#End Region

    Private Sub ocxTree_0_SelChange(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeItemEventArgs) Handles _ocxTree0.SelChange
        ocxTree_SelChange(0, iArgs.Node, iArgs.ItemIndex)
    End Sub
    Private Sub ocxTree_1_SelChange(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeItemEventArgs) Handles _ocxTree1.SelChange
        ocxTree_SelChange(1, iArgs.Node, iArgs.ItemIndex)
    End Sub
    Private Sub ocxTree_2_SelChange(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeItemEventArgs) Handles _ocxTree2.SelChange
        ocxTree_SelChange(2, iArgs.Node, iArgs.ItemIndex)
    End Sub
    Private Sub ocxTree_3_SelChange(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeItemEventArgs) Handles _ocxTree3.SelChange
        ocxTree_SelChange(3, iArgs.Node, iArgs.ItemIndex)
    End Sub
    Private Sub ocxTree_4_SelChange(ByVal sender As Object, ByVal iArgs As BExTree.IBExTreeItemEventArgs) Handles _ocxTree4.SelChange
        ocxTree_SelChange(4, iArgs.Node, iArgs.ItemIndex)
    End Sub
    '----------------------------------------------------------------
    ' ocxTree_SelChange
    '----------------------------------------------------------------
    Private Sub ocxTree_SelChange(ByRef iIndex As Short, ByVal iNode As BExTree.IBExTreeNode, ByVal iIndex2 As Integer)
        ' When the runtime type name equals the checked name, the selection is cleared and nothing
        ' else runs.
        If TypeName(iNode) = "SAPTableTree" Then pSelectedNode = Nothing : Exit Sub
        If interruptedByServer Then Exit Sub
        ' Placeholder rows are ignored, so pSelectedNode keeps its previous value.
        If iNode.Items.Item("ObjType").Text = "DM" Then Exit Sub
        If pOpenMode Then   ' Start mit open dialog
            ' In open mode a folder is taken only when it is an IC object in the info-area view.
            ' Any other folder is unhighlighted and pSelectedNode keeps its old value, though the
            ' timer and TreeNodeClicked below still run.
            If iNode.IsFolder Then
                If (iNode.Items.Item("ObjType").Text = "IC") And (pTreeView = BExOpenGlobals.gcTreeViewInfoAreas) Then
                    pSelectedNode = iNode
                Else
                    iNode.Selected = False
                End If
            Else
                pSelectedNode = iNode
            End If
        Else    ' Start mit save dialog
            ' In save mode a folder is the save target and is always taken.
            If iNode.IsFolder Then
                pSelectedNode = iNode
            Else
                ' setze im analyseGrid ausgewaehlten Node aus dem Request
                If pEnableObjectSelection Then

                    ' The item stays highlighted, but its UID column is overwritten with the
                    ' parent's UID, so later operations reading UID target the parent folder. A
                    ' top-level item is not taken at all.
                    If Not (iNode.Parent Is Nothing) Then
                        pSelectedNode = iNode
                        pSelectedNode.Items.Item("UID").Text = iNode.Parent.Items.Item("UID").Text
                    End If
                Else
                    ' Without object selection the highlight and the selection move to the
                    ' parent folder, so later operations and the event act on the folder.
                    iNode.Selected = False
                    ' A top-level item has no parent, so it is only unhighlighted and
                    ' pSelectedNode keeps its old value.
                    If Not (iNode.Parent Is Nothing) Then
                        iNode.Parent.Selected = True
                        iNode = iNode.Parent
                        pSelectedNode = iNode
                    End If
                End If
            End If
        End If
        ' Restarts the properties delay and reports the node to the host; after the move to the
        ' parent above, the parent is the one reported.
        PropertiesTimer.Start()
        EventTreeItem(iNode)

    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' Aufbau der Tree
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' Rollen Eigenschaften
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    '--------------------------------------------------------------------
    'DisplayRoles		zeigt alle zur verfügung stehenden Rollen an.
    '--------------------------------------------------------------------
    Private Sub DisplayRoles()
        ' Definition functional parameters
        Dim ipar_table As New RSZW_IPAR_OOBJGETTable
        ' Switches to the roles tree. If roles are cached, it only replays the selection;
        ' otherwise it fetches the roles view and rebuilds the tree with ShowFoundNodes. On
        ' failure the flag stays False, so the next visit retries.
        Dim lObjectFilter As New RSZW_FILTERTable
        Dim lProperties As New RSZW_PROPERTIESTable
        Dim lEXPPar As New RSZW_EPAR_OOBJGETTable
        Dim lPastedObjects As New RSZW_TREENODESTable

        ' Factories
        Dim Communicationkernel As New RZX2rfc

        Dim lrc As Integer
        Dim params As New RSZW_IPAR_OOBJGET

        ' Starts query tree search
        TreeView(BExOpenGlobals.gcTreeViewRoles)
        If pRolesLoaded Then
            SimulateNodeChange()
        Else
            RaiseEvent Wait(True)
            Application.DoEvents()
            ' Set before the call, so clicks pumped by DoEvents while the request is pending are
            ' ignored.
            interruptedByServer = True
            params = New RSZW_IPAR_OOBJGET
            ipar_table.Add(params)
            params.OBJVIEW = BExOpenGlobals.gcObjViewRoles
            params.OBJTYPE = pObjectType
            ' Example: an open dialog without the changeable-only option sends "X"; a save dialog,
            ' or open mode with changeable-only, sends an empty OPEN_MODE.
            If pOpenMode And Not pShowChangeableOnly Then
                params.OPEN_MODE = "X"
            Else
                params.OPEN_MODE = ""
            End If
            CommunicationFactory.RZX2.OpenObjectsGet(lrc, lProperties, lPastedObjects, lEXPPar, lObjectFilter, ipar_table)
            If lrc <> 0 Then
                HandleSubRc(lrc, BExTextPool.R3Text("ID_OS30_ERR_INT", "OpenObjectsGet (Display Roles) not successful"), True)
                interruptedByServer = False
                RaiseEvent Wait(False)
                Exit Sub
            End If

            ' ShowFoundNodes switches ScreenUpdate back on when it has finished filling the tree.
            ocxTreeAr(BExOpenGlobals.gcTreeViewRoles).ScreenUpdate = False
            ocxTreeAr(BExOpenGlobals.gcTreeViewRoles).ClearButHeader()
            ShowFoundNodes(lPastedObjects, BExOpenGlobals.gcTreeViewRoles)
            pRolesLoaded = True

            interruptedByServer = False
            RaiseEvent Wait(False)
        End If
    End Sub

    '--------------------------------------------------------------------
    'FillTree : Einfügen von Knoten aus der ResultTable der Funktion ZXL_OPEN_OBJECTS_GET in den Content-Tree
    '--------------------------------------------------------------------
    Private Sub FillTree(ByVal etNodes As RSZW_TREENODESTable, ByRef expand As Boolean)
        ' Adds server rows to the current tree without clearing it; it serves the first info-area
        ' load and node expansion. Rows whose key already exists are traced and skipped, and rows
        ' whose parent is not yet in the tree are dropped, so parents must precede their children
        ' in etNodes.
        Dim Node As RSZW_TREENODES
        Dim IconID As Integer
        Dim lparentKey As String
        Dim lKey As String
        Dim lText As String

        Dim lIsFolder As Boolean
        Dim lExpandable As Boolean
        Dim lExpanded As Boolean
        Dim lAddNode As BExTree.IBExTreeNode
        Dim lParentNode As BExTree.IBExTreeNode

        ' Only a full load gets the placeholder; an empty expansion adds nothing, so the expanded
        ' folder simply stays empty.
        If etNodes.Count = 0 And Not (expand) Then
            Node = New RSZW_TREENODES
            Node.NODEID = "1"
            Node.OBJTEXT = BExTextPool.R3Text("ID_OS30_NO_ENTRY_FOUND", "No entry found")
            etNodes.Add(Node)
            Node.ICONID = "315"
            Node.OBJTYPE = "DM"
        End If

        ocxTreeAr(pTreeView).ScreenUpdate = False
        For Each Node In etNodes
            lKey = Node.NODEID
            ' Example: a second row with NODEID 42 when key 42 is already present is written to
            ' the trace and ignored.
            If Not (ocxTreeAr(pTreeView).NodesK(lKey) Is Nothing) Then
                BExTrace.WriteLine("$ Duplicate Key " & lKey & " Text=" & Node.OBJTEXT & " parent=" & Node.PARENTID & " lTechname= " & Node.OBJTECHNAME)
            Else
                lparentKey = Node.PARENTID
                lText = Node.OBJTEXT
                ' Only "X" or "1" count as true; "", "0" or any other value gives False.
                lIsFolder = (Node.ISFOLDER = "X") Or (Node.ISFOLDER = "1")
                lExpandable = (Node.EXPANDER = "X") Or (Node.EXPANDER = "1")
                lExpanded = (Node.EXPANDED = "X") Or (Node.EXPANDED = "1")
                ' A non-numeric or empty ICONID falls back to icon 0 instead of aborting the load.
                Try
                    IconID = Integer.Parse(Node.ICONID)
                Catch ex As Exception
                    IconID = 0
                End Try

                'Hinzufuegen der knoten entweder ab oberster Ebene, oder aber unterhalb der selektierten Knoten

                If lparentKey = "" Then
                    ' Top-level rows are appended at the root in arrival order, while child rows
                    ' below are inserted sorted among their siblings.
                    lAddNode = ocxTreeAr(pTreeView).AddEx(Nothing, BExTreeConst.TreeAddType.TreeAddChildLevelLast, lKey, lText, IconID, IconID, If(lIsFolder, BExTreeConst.TreeNodeType.FolderNode, BExTreeConst.TreeNodeType.ItemNode), Node.OBJTECHNAME)
                    lAddNode.Items.Item("Image").Text = IconID.ToString()
                    lAddNode.Items.Item("UID").Text = Node.OBJUID
                    lAddNode.Items.Item("ObjType").Text = Node.OBJTYPE
                    lAddNode.Items.Item("Techname").Text = Node.OBJTECHNAME
                    lAddNode.IsFolder = lIsFolder
                    lAddNode.Items.Item("IsFolder").Text = lIsFolder.ToString()
                    lAddNode.Items.Item("AttribKey").Text = Node.ATTRIBKEY
                    lAddNode.Items.Item("AttribText").Text = Node.ATTRIBTEXT
                    lAddNode.Items.Item("QueryRoleId").Text = Node.QUERY_ROLE_ID
                Else
                    ' The parent is looked up only after isKey confirms the key, so a missing
                    ' parent leaves lAddNode empty and the row is skipped.
                    If ocxTreeAr(pTreeView).isKey(lparentKey) Then
                        lParentNode = ocxTreeAr(pTreeView).GetNodeByKey(lparentKey)
                    Else
                        lParentNode = Nothing
                    End If
                    If Not lParentNode Is Nothing Then
                        lAddNode = ocxTreeAr(pTreeView).AddEx(lParentNode, BExTreeConst.TreeAddType.TreeAddChildLastSorted, lKey, lText, IconID, IconID, If(lIsFolder, BExTreeConst.TreeNodeType.FolderNode, BExTreeConst.TreeNodeType.ItemNode), Node.OBJTECHNAME)

                        lAddNode.Items.Item("Image").Text = IconID.ToString()
                        lAddNode.Items.Item("UID").Text = Node.OBJUID
                        lAddNode.Items.Item("ObjType").Text = Node.OBJTYPE
                        lAddNode.Items.Item("Techname").Text = Node.OBJTECHNAME
                        lAddNode.IsFolder = lIsFolder
                        lAddNode.Items.Item("IsFolder").Text = lIsFolder.ToString()
                        lAddNode.Items.Item("AttribKey").Text = Node.ATTRIBKEY
                        lAddNode.Items.Item("AttribText").Text = Node.ATTRIBTEXT
                        lAddNode.Items.Item("QueryRoleId").Text = Node.QUERY_ROLE_ID
                    Else
                        lAddNode = Nothing
                    End If
                End If

                If Not lAddNode Is Nothing Then
                    ' Root and child nodes alike take the server's expander and expanded state; a
                    ' forced expander lets a folder without loaded children raise
                    ' ExpandNoChildren.
                    lAddNode.ForceExpander = lExpandable
                    lAddNode.Expanded = lExpanded
                End If
            End If
        Next
        ocxTreeAr(pTreeView).ScreenUpdate = True
    End Sub

    '----------------------------------------------------------------
    ' Expand-Request for baum
    '----------------------------------------------------------------
    Private Sub ocxTree_0_ExpandNoChildren(ByVal iSender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree0.ExpandNoChildren
        ocxTree_ExpandNoChildren(0, iArgs.Node.Key)
    End Sub
    Private Sub ocxTree_1_ExpandNoChildren(ByVal iSender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree1.ExpandNoChildren
        ocxTree_ExpandNoChildren(1, iArgs.Node.Key)
    End Sub
    Private Sub ocxTree_2_ExpandNoChildren(ByVal iSender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree2.ExpandNoChildren
        ocxTree_ExpandNoChildren(2, iArgs.Node.Key)
    End Sub
    Private Sub ocxTree_3_ExpandNoChildren(ByVal iSender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree3.ExpandNoChildren
        ocxTree_ExpandNoChildren(3, iArgs.Node.Key)
    End Sub
    Private Sub ocxTree_4_ExpandNoChildren(ByVal iSender As Object, ByVal iArgs As BExTree.IBExTreeNodeEventArgs) Handles _ocxTree4.ExpandNoChildren
        ocxTree_ExpandNoChildren(4, iArgs.Node.Key)
    End Sub

    ''' <summary>
    ''' Loads the children of a node that was expanded before any children were loaded, only in the
    ''' roles and info-area views and never for AL or IC. The request names the parent key, its type
    ''' and UID, and the result is added with FillTree in expand mode.
    ''' </summary>
    Private Sub ocxTree_ExpandNoChildren(ByVal iIndex As Short, ByVal iNodeKey As String)

        Dim params As New RSZW_IPAR_OOBJGETTable
        Dim lObjectFilterTable As New RSZW_FILTERTable
        Dim lPropertiesTable As New RSZW_PROPERTIESTable
        Dim lEXPPar As New RSZW_EPAR_OOBJGETTable
        Dim lPastedObjects As New RSZW_TREENODESTable
        Dim lrc As Integer
        Dim lparams As RSZW_IPAR_OOBJGET
        Dim lParentNode As BExTree.IBExTreeNode

        ' An expansion while another request is running is dropped.
        If interruptedByServer Then Exit Sub

        If pTreeView <> BExOpenGlobals.gcTreeViewInfoAreas And pTreeView <> BExOpenGlobals.gcTreeViewRoles Then
            Exit Sub
        End If
        ' AL and IC trees are loaded at once and never fetch children on expansion.
        If pObjectType = "AL" Or pObjectType = "IC" Then
            Exit Sub
        End If

        ' Start expand of one node

        RaiseEvent Wait(True)
        Application.DoEvents()

        interruptedByServer = True

        lparams = New RSZW_IPAR_OOBJGET
        params.Add(lparams)

        If pTreeView = BExOpenGlobals.gcTreeViewRoles Then
            lparams.OBJVIEW = BExOpenGlobals.gcObjViewRoles
        ElseIf pTreeView = BExOpenGlobals.gcTreeViewInfoAreas Then
            lparams.OBJVIEW = BExOpenGlobals.gcObjViewInfoAreas
        End If

        lParentNode = ocxTreeAr(pTreeView).NodesK(iNodeKey)
        lparams.OBJTYPE = pObjectType
        If pOpenMode And Not pShowChangeableOnly Then
            lparams.OPEN_MODE = "X"
        Else
            lparams.OPEN_MODE = ""
        End If
        lparams.PARENTID = iNodeKey
        ' The parent's ObjType and UID tell the server which object's contents to return.
        lparams.PARENT_OBJ_TYPE = lParentNode.ObjType.ToString()
        lparams.OBJID = lParentNode.Items.Item("UID").Text

        CommunicationFactory.RZX2.OpenObjectsGet(lrc, lPropertiesTable, lPastedObjects, lEXPPar, lObjectFilterTable, params)
        If lrc <> 0 Then
            HandleSubRc(lrc, BExTextPool.R3Text("ID_OS30_ERR_INT", "OpenObjectsGet (Expand Node) not successful"), True)
            interruptedByServer = False
            RaiseEvent Wait(False)
            Exit Sub
        End If

        ' The first returned row is discarded before the rest are added.
        If lPastedObjects.Count > 0 Then lPastedObjects.RemoveAt(0) 'remove first node

        ' If the next row has the expanded node's own key it is removed as well; otherwise
        ' FillTree would only trace it as a duplicate.
        If lPastedObjects.Count > 0 Then
            If lPastedObjects(0).NODEID = iNodeKey Then ' Sybase reading error ???
                lPastedObjects.RemoveAt(0)
            End If
        End If

        FillTree(lPastedObjects, True)
        interruptedByServer = False
        RaiseEvent Wait(False)
    End Sub
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    'Displaying infoareas from infoset
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    '--------------------------------------------------------------------
    'DisplayFolders 	InfoSetFolders für Infosets anzeigen
    '--------------------------------------------------------------------
    Private Sub DisplayFolders()
        ' Definition functional parameters
        Dim ipar_table As New RSZW_IPAR_OOBJGETTable
        ' Switches to the info-area tree and, on first use, fetches it, clears the tree and fills
        ' it with FillTree; FillTree adds the placeholder itself when nothing comes back.
        Dim lObjectFilter As New RSZW_FILTERTable
        Dim lProperties As New RSZW_PROPERTIESTable
        Dim lEXPPar As New RSZW_EPAR_OOBJGETTable
        Dim ResultTable As New RSZW_TREENODESTable

        ' Starts query tree search

        TreeView(BExOpenGlobals.gcTreeViewInfoAreas)

        Dim lrc As Integer

        If pInfoAreasLoaded Then
            SimulateNodeChange()
        Else
            Dim params As RSZW_IPAR_OOBJGET
            RaiseEvent Wait(True)
            Application.DoEvents()
            interruptedByServer = True

            params = New RSZW_IPAR_OOBJGET
            ipar_table.Add(params)
            params.OBJVIEW = BExOpenGlobals.gcObjViewInfoAreas
            params.OBJTYPE = pObjectType
            If pOpenMode And Not pShowChangeableOnly Then
                params.OPEN_MODE = "X"
            Else
                params.OPEN_MODE = ""
            End If

            CommunicationFactory.RZX2.OpenObjectsGet(lrc, lProperties, ResultTable, lEXPPar, lObjectFilter, ipar_table)
            ' A failed info-area load shows a message and leaves pInfoAreasLoaded False, so
            ' the next visit retries.
            If lrc <> 0 Then
                HandleSubRc(lrc, BExTextPool.R3Text("ID_OS30_ERR_INT", "OpenObjectsGet (Display InfoAreas) not successful"), True)
                RaiseEvent Wait(False)
                interruptedByServer = False
                Exit Sub
            End If

            ocxTreeAr(BExOpenGlobals.gcTreeViewInfoAreas).ScreenUpdate = False
            ocxTreeAr(BExOpenGlobals.gcTreeViewInfoAreas).ClearButHeader()
            FillTree(ResultTable, False)
            pInfoAreasLoaded = True

            RaiseEvent Wait(False)
            interruptedByServer = False
        End If
    End Sub
#Region " History "
    ' History

    Private Sub DisplayHistory(Optional ByRef eNothingfound As Boolean = False)
        ' Always passes Nothing as iNodes, since GetAndShowHistory fetches its own rows.
        TreeView(BExOpenGlobals.gcTreeViewHistory)
        GetAndShowHistory(CType(Nothing, RSZW_TREENODESTable), eNothingfound)
    End Sub

    Private Sub GetAndShowHistory(ByVal iNodes As RSZW_TREENODESTable, ByRef eNothingfound As Boolean)
        ' Starts False and becomes True only on an error or an empty result; when history is
        ' cached it stays False whatever the tree shows.
        eNothingfound = False
        Dim ipar_table As RSZW_IPAR_OOBJGETTable
        Dim lObjectFilter As RSZW_FILTERTable
        Dim lProperties As RSZW_PROPERTIESTable
        Dim lEXPPar As RSZW_EPAR_OOBJGETTable
        Dim ResultTable As RSZW_TREENODESTable
        Dim lrc As Integer
        If pHistoryLoaded Then
            SimulateNodeChange()
        Else
            Dim params As RSZW_IPAR_OOBJGET
            RaiseEvent Wait(True)
            Application.DoEvents()
            interruptedByServer = True

            params = New RSZW_IPAR_OOBJGET
            params.OBJVIEW = BExOpenGlobals.gcObjViewHistory
            params.OBJTYPE = pObjectType
            If pOpenMode And Not pShowChangeableOnly Then
                params.OPEN_MODE = "X"
            Else
                params.OPEN_MODE = ""
            End If

            ipar_table = New RSZW_IPAR_OOBJGETTable
            lProperties = New RSZW_PROPERTIESTable
            lObjectFilter = New RSZW_FILTERTable
            lEXPPar = New RSZW_EPAR_OOBJGETTable
            ResultTable = New RSZW_TREENODESTable
            ipar_table.Add(params)

            CommunicationFactory.RZX2.OpenObjectsGet(lrc, lProperties, ResultTable, lEXPPar, lObjectFilter, ipar_table)

            If lrc <> 0 Then
                ' Return code 100 shows a plain history error; any other nonzero code goes through
                ' HandleSubRc, and in both cases the view stays uncached.
                If lrc = 100 Then
                    MsgBox(BExTextPool.R3Text("ID_OS30_ERROR_HISTORY", "Error in History"), , BExTextPool.R3Text("ID_OS30_MSG_QUERY_OPEN_DIALOG", "BEx Open Dialog"))
                Else
                    HandleSubRc(lrc, BExTextPool.R3Text("ID_OS30_ERR_INT", "OpenObjectsGet (Display History) not successful"), True)
                End If
                RaiseEvent Wait(False)
                Application.DoEvents()
                interruptedByServer = False
                eNothingfound = True
            Else
                ' An empty result still goes through ShowFoundNodes, which shows the placeholder,
                ' and the view counts as loaded.
                If ResultTable.Count = 0 Then eNothingfound = True
                ShowFoundNodes(ResultTable, BExOpenGlobals.gcTreeViewHistory)
                RaiseEvent Wait(False)
                interruptedByServer = False
                pHistoryLoaded = True
            End If
        End If
    End Sub
#End Region

    ' Favorites

    Private Sub DisplayFavorites()
        ' Switches to the favorites tree, then loads it on first use or replays the selection.
        TreeView(BExOpenGlobals.gcTreeViewFavorites)
        GetAndShowFavorites()
    End Sub

    Private Sub GetAndShowFavorites()
        ' Definition functional parameters
        Dim ipar_table As New RSZW_IPAR_OOBJGETTable
        Dim lObjectFilter As New RSZW_FILTERTable
        Dim lProperties As New RSZW_PROPERTIESTable
        Dim lEXPPar As New RSZW_EPAR_OOBJGETTable
        Dim lPastedObjects As New RSZW_TREENODESTable

        Dim lrc As Integer

        ' On failure the flag stays False, so the next visit asks the server again.
        If pFavoritesLoaded Then
            SimulateNodeChange()
        Else
            Dim params As RSZW_IPAR_OOBJGET
            RaiseEvent Wait(True)
            Application.DoEvents()
            interruptedByServer = True

            params = New RSZW_IPAR_OOBJGET
            params.OBJVIEW = BExOpenGlobals.gcObjViewFavorites
            params.OBJTYPE = pObjectType
            If pOpenMode And Not pShowChangeableOnly Then
                params.OPEN_MODE = "X"
            Else
                params.OPEN_MODE = ""
            End If
            ipar_table.Add(params)

            CommunicationFactory.RZX2.OpenObjectsGet(lrc, lProperties, lPastedObjects, lEXPPar, lObjectFilter, ipar_table)

            If lrc <> 0 Then
                HandleSubRc(lrc, BExTextPool.R3Text("ID_OS30_ERR_DISP_FAVO", "OpenObjectsGet (Display Favorites) not successful"), True)
                interruptedByServer = False
                RaiseEvent Wait(False)
            Else
                ShowFoundNodes(lPastedObjects, BExOpenGlobals.gcTreeViewFavorites)
                interruptedByServer = False
                RaiseEvent Wait(False)
                pFavoritesLoaded = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replays the selection of the current view's first selected node through ocxTree_SelChange,
    ''' so a cached view sets pSelectedNode again, restarts the properties timer and raises
    ''' TreeNodeClicked. Without a selection, pSelectedNode stays as the button handler left it.
    ''' </summary>
    Private Sub SimulateNodeChange()

        Dim lSelectedNodes() As BExTree.IBExTreeNode = ocxTreeAr(pTreeView).SelectedNodes
        If Not IsNothing(lSelectedNodes) AndAlso lSelectedNodes.Length > 0 Then
            Dim lNode As BExTree.IBExTreeNode = lSelectedNodes(0)
            If lNode Is Nothing Then
            Else
                ocxTree_SelChange(pTreeView, lNode, 0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the search dialog modally, runs the search on OK and tells the caller whether OK was
    ''' pressed and whether technical names should be shown.
    ''' </summary>
    Public Sub PerformSearch(ByRef cOkPressed As Boolean, ByRef cShowTechname As Boolean)
        cOkPressed = False

        ' The dialog is created once and kept, so the same form is shown again on each search.
        If pSearchDlg Is Nothing Then pSearchDlg = New BExSearchForm()    'so gehts auch noch

        pSearchDlg.ObjectType = pObjectType
        pSearchDlg.ShowDialog()

        If pSearchDlg.OKCode = BExLocalOpenSaveDialogConstants.cOkClicked Then
            DoSearch(pSearchDlg.SearchParams)
            ' Searching by name turns on technical-name display for the caller.
            cShowTechname = pSearchDlg.SearchParams.SearchByName
            cOkPressed = True
        End If
    End Sub

    ''' <summary>
    ''' Sends one search request built from the dialog's parameters and shows the result in the
    ''' search tree; unlike the cached views, every search fetches anew.
    ''' </summary>
    Public Sub DoSearch(ByRef iSearchParams As SearchParams)

        Dim ipar_table As New RSZW_IPAR_OOBJGETTable
        Dim lObjectFilter As New RSZW_FILTERTable
        Dim lProperties As New RSZW_PROPERTIESTable
        Dim lEXPPar As New RSZW_EPAR_OOBJGETTable
        Dim lNodeTable As New RSZW_TREENODESTable

        ' Query search

        interruptedByServer = True

        Dim lRc As Integer
        Dim params As RSZW_IPAR_OOBJGET

        RaiseEvent Wait(True)
        Application.DoEvents()

        params = New RSZW_IPAR_OOBJGET
        params.OBJVIEW = BExOpenGlobals.gcObjViewSearch
        params.OBJTYPE = pObjectType
        params.SEARCH_STRING = iSearchParams.SearchString
        params.USERNAME = iSearchParams.Username
        params.DATEFROMEXT = iSearchParams.dateFrom
        params.DATETOEXT = iSearchParams.DateTo
        params.TIMEINTERVAL = iSearchParams.TimeInt
        ' Boolean options become "X" when set and "" otherwise; for example SearchCreated True and
        ' SearchLastmod False send "X" and "".
        params.SEARCH_CREATED = IIf(iSearchParams.SearchCreated = True, "X", "")
        params.SEARCH_LASTMOD = IIf(iSearchParams.SearchLastmod = True, "X", "")
        params.SEARCH_IN_TEXT = IIf(iSearchParams.SearchByDescription, "X", "")
        params.SEARCH_IN_KEY = IIf(iSearchParams.SearchByName, "X", "")
        params.PARENT_OBJ_NAME = iSearchParams.ParentObjName
        params.PARENT_OBJ_TYPE = iSearchParams.ParentObjType
        ipar_table.Add(params)
        CommunicationFactory.RZX2.OpenObjectsGet(lRc, lProperties, lNodeTable, lEXPPar, lObjectFilter, ipar_table)

        ' The results always replace the contents of search tree 1; a nonzero code is shown
        ' first.
        If lRc <> 0 Then HandleSubRc(lRc, BExTextPool.R3Text("ID_OS30_ERR_INT", "OpenObjectsGet (Search) not successful"), True)
        ShowFoundNodes(lNodeTable, BExOpenGlobals.gcTreeViewSearch)

        interruptedByServer = False
        RaiseEvent Wait(False)
    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    'allgemein
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    '--------------------------------------------------------------------
    'ShowFoundNodes,ohne autom. Selektion, ohne Expandieren
    '--------------------------------------------------------------------
    Public Sub ShowFoundNodes(ByVal iNodes As RSZW_TREENODESTable, ByVal iView As Short)
        ' Replaces the contents of tree iView with the given rows and makes it the current view.
        ' An empty table gets one placeholder row of type DM with key 1. Parent keys "" and
        ' "0000000000" both mean top level, and rows whose parent is not yet in the tree are
        ' dropped.
        Dim Node As RSZW_TREENODES
        Dim IconID As Integer
        Dim ParentKey As String
        Dim Key As String
        Dim Text As String
        Dim lIsFolder As Boolean
        Dim lExpandable As Boolean
        Dim lExpanded As Boolean
        Dim lAddNode As BExTree.IBExTreeNode
        Dim lParentNode As BExTree.IBExTreeNode

        TreeView(iView)
        ocxTreeAr(iView).ScreenUpdate = False
        ocxTreeAr(iView).ClearButHeader()
        ocxTreeAr(iView).Nodes.Clear()
        If iNodes.Count = 0 Then
            Node = New RSZW_TREENODES
            Node.NODEID = "1"
            Node.OBJTEXT = BExTextPool.R3Text("ID_OS30_NO_ENTRY_FOUND", "No entry found")
            Node.ICONID = "315"
            Node.OBJTYPE = "DM"
            iNodes.Add(Node)
        End If
        ' After the TreeView call above pTreeView equals iView, so this colours the N button only
        ' when the search view is being filled.
        If pTreeView = BExOpenGlobals.gcTreeViewSearch Then
            ocxButtonBar.ColorButton("N")
        End If

        For Each Node In iNodes


            Key = Node.NODEID
            ParentKey = Node.PARENTID
            Text = Node.OBJTEXT
            lIsFolder = (Node.ISFOLDER = "X") Or (Node.ISFOLDER = "1")
            lExpandable = (Node.EXPANDER = "X") Or (Node.EXPANDER = "1")
            lExpanded = (Node.EXPANDED = "X") Or (Node.EXPANDED = "1")

            ' An empty ICONID defaults to 664; any other non-numeric value makes Integer.Parse
            ' throw.
            If Node.ICONID = "" Then Node.ICONID = "664"
            IconID = Integer.Parse(Node.ICONID)
            If ParentKey = "" Or ParentKey = "0000000000" Then
                lAddNode = ocxTreeAr(iView).AddEx(Nothing, BExTreeConst.TreeAddType.TreeAddChildLevelLast, Key, Text, IconID, IconID, If(lIsFolder, BExTreeConst.TreeNodeType.FolderNode, BExTreeConst.TreeNodeType.ItemNode), Node.OBJTECHNAME)
                lAddNode.Items.Item("UID").Text = Node.OBJUID
                lAddNode.Items.Item("Image").Text = IconID.ToString()
                lAddNode.Items.Item("ObjType").Text = Node.OBJTYPE
                lAddNode.Items.Item("Techname").Text = Node.OBJTECHNAME
                lAddNode.IsFolder = lIsFolder
                lAddNode.Items.Item("AttribKey").Text = Node.ATTRIBKEY
                lAddNode.Items.Item("AttribText").Text = Node.ATTRIBTEXT
                lAddNode.Items.Item("QueryRoleId").Text = Node.QUERY_ROLE_ID
            Else
                lParentNode = ocxTreeAr(iView).GetNodeByKey(ParentKey)
                If Not lParentNode Is Nothing Then
                    lAddNode = ocxTreeAr(iView).AddEx(lParentNode, BExTreeConst.TreeAddType.TreeAddChildLastSorted, Key, Text, IconID, IconID, IIf(lIsFolder = True, BExTreeConst.TreeNodeType.FolderNode, BExTreeConst.TreeNodeType.ItemNode), Node.OBJTECHNAME)
                    lAddNode.EnsureVisible()
                    lAddNode.Items.Item("Image").Text = IconID.ToString()
                    lAddNode.Items.Item("UID").Text = Node.OBJUID
                    lAddNode.Items.Item("ObjType").Text = Node.OBJTYPE
                    lAddNode.Items.Item("Techname").Text = Node.OBJTECHNAME
                    lAddNode.IsFolder = lIsFolder
                    lAddNode.Items.Item("AttribKey").Text = Node.ATTRIBKEY
                    lAddNode.Items.Item("AttribText").Text = Node.ATTRIBTEXT
                    lAddNode.Items.Item("QueryRoleId").Text = Node.QUERY_ROLE_ID
                Else
                    lAddNode = Nothing
                End If
            End If
            If Not lAddNode Is Nothing Then
                ' Unlike FillTree, only folders take the server's expander and expanded flags
                ' here.
                If lAddNode.IsFolder Then
                    lAddNode.ForceExpander = lExpandable
                    lAddNode.Expanded = lExpanded
                End If
            End If
        Next

        ' Calls EnsureVisible on the first top-level node; the placeholder above means the table
        ' is never empty at this point.
        ocxTreeAr(iView).Nodes().Item(0).EnsureVisible()

        ocxTreeAr(iView).ScreenUpdate = True
    End Sub

    '----------------------------------------------------------------
    ' Ansicht umschaltet
    '----------------------------------------------------------------
    Public Sub TreeView(ByVal iView As Short)
        ' Hides all five trees and then shows only iView, so exactly one tree is visible after
        ' each call.
        ocxTreeAr(BExOpenGlobals.gcTreeViewSearch).Visible = False
        ocxTreeAr(BExOpenGlobals.gcTreeViewFavorites).Visible = False
        ocxTreeAr(BExOpenGlobals.gcTreeViewHistory).Visible = False
        ocxTreeAr(BExOpenGlobals.gcTreeViewRoles).Visible = False
        ocxTreeAr(BExOpenGlobals.gcTreeViewInfoAreas).Visible = False

        ' Property rows belong to the old view's selection and are cleared only when the view
        ' actually changes.
        If pTreeView <> iView Then
            dtaPROPERTIES.Clear()
        End If

        ocxTreeAr(iView).Visible = True
        ' Gives the visible tree a fixed tab position and the focus.
        ocxTreeAr(iView).TabIndex = 4
        ocxTreeAr(iView).Focus()
        pTreeView = iView
    End Sub

    '----------------------------------------------------------------
    ' AddProperty
    '----------------------------------------------------------------
    Private Sub AddProperty(ByVal iKey As String, ByVal iName As String, ByVal iValue As String)
        ' Appends one name-and-value row to the grid's data table.
        dtaPROPERTIES.Rows.Add(New Object() {iName, iValue})
    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    'deletion of objects from roles + favorites
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    Public Sub DeleteObject(ByRef eSuccessful As Boolean)
        ' Picks how to delete pSelectedNode from the current view and object type. In roles and
        ' favorites, QU, DP, HT and IL let the user choose in DeleteQuestionForm; VW always
        ' deletes completely; other types remove only the entry. In info areas and history only
        ' the listed types delete completely.
        If pTreeView = BExOpenGlobals.gcTreeViewRoles Or pTreeView = BExOpenGlobals.gcTreeViewFavorites Then
            'delete from roles
            If pObjectType = "QU" _
                    Or pObjectType = "DP" _
                    Or pObjectType = "HT" _
                    Or pObjectType = "IL" _
                    Then

                Dim vf As New DeleteQuestionForm
                vf.ShowDialog()
                Select Case vf.OKCode
                    Case BExLocalOpenSaveDialogConstants.cCancelClicked
                        Exit Sub
                    Case Else
                        ' The form's own choice serves as the confirmation, so both calls pass
                        ' False for the safety question.
                        If vf.rdbDeleteCompletely.Checked = True Then
                            DeleteObjectCompletely(eSuccessful, False)
                        Else
                            DeleteObjectFromRoles(eSuccessful, False)
                        End If
                End Select
                vf.Close()
            ElseIf pObjectType = "VW" Then
                DeleteObjectCompletely(eSuccessful, True)
            Else
                DeleteObjectFromRoles(eSuccessful, True)
            End If
        ElseIf (pTreeView = BExOpenGlobals.gcTreeViewInfoAreas Or pTreeView = BExOpenGlobals.gcTreeViewHistory) And (pObjectType = "QU" _
                    Or pObjectType = "DP" _
                    Or pObjectType = "VW" _
                    Or pObjectType = "HT" _
                    Or pObjectType = "IL" _
                    Or pObjectType = "WB" _
                    ) Then
            DeleteObjectCompletely(eSuccessful, True)
        End If

        ' Roles and favorites are reloaded from the server after any attempt that was not
        ' cancelled, so the tree matches the server even when nothing was deleted.
        If pTreeView = BExOpenGlobals.gcTreeViewFavorites Then
            pFavoritesLoaded = False
            DisplayFavorites()
        End If
        If pTreeView = BExOpenGlobals.gcTreeViewRoles Then
            pRolesLoaded = False
            DisplayRoles()
        End If

    End Sub

    ''' <summary>
    ''' Decides whether Delete may appear in the context menu: always in favorites and roles, and in
    ''' info areas and history only for QU, DP, VW, HT and IL.
    ''' </summary>
    Public Function IsDeleteActive() As Boolean
        IsDeleteActive = False
        If pTreeView = BExOpenGlobals.gcTreeViewFavorites Or pTreeView = BExOpenGlobals.gcTreeViewRoles Then
            IsDeleteActive = True
        End If
        If (pTreeView = BExOpenGlobals.gcTreeViewInfoAreas Or pTreeView = BExOpenGlobals.gcTreeViewHistory) And (pObjectType = "QU" _
                    Or pObjectType = "DP" _
                    Or pObjectType = "VW" _
                    Or pObjectType = "HT" _
                    Or pObjectType = "IL" _
                    ) Then
            IsDeleteActive = True
        End If
    End Function

    '--------------------------------------------------------------------
    ' DeleteObjectFromRoles
    '--------------------------------------------------------------------

    Public Sub DeleteObjectFromRoles(ByRef eSuccessful As Boolean, ByRef iSafetyQuestion As Boolean)
        ' Removes pSelectedNode's entry from its role or favorites folder on the server, then
        ' removes it from the tree; eSuccessful turns True only after both. Without a selected
        ' node it returns at once.
        Dim lRc As Integer
        Dim result As MsgBoxResult
        Dim lParams As New RSZW_IPAR_OBJ_DELETETable
        Dim lEparTable As New RSZW_EPAR_OBJDELETETable
        Dim lActualNode As BExTree.IBExTreeNode
        Dim lParams1 As RSZW_IPAR_OBJ_DELETE
        Dim lParentNode As BExTree.IBExTreeNode

        eSuccessful = False
        lActualNode = pSelectedNode
        If lActualNode Is Nothing Then
            Exit Sub
        End If

        ' In favorites and roles the user must answer Yes. In any other view no question is shown,
        ' result keeps its default, and the method returns without deleting.
        If iSafetyQuestion Then
            If pTreeView = BExOpenGlobals.gcTreeViewFavorites Then
                result = MsgBox(BExTextPool.R3Text("ID_OS30_MSG_DELETE_FAVORITES_QUESTION", "Do you want to remove the marked object from your Favorites?"), MsgBoxStyle.YesNo, BExTextPool.R3Text("ID_OS30_MSG_DELETE_FAVORITES", "Remove Object from Favorites"))
            ElseIf pTreeView = BExOpenGlobals.gcTreeViewRoles Then
                result = MsgBox(BExTextPool.R3Text("ID_OS30_MSG_DELETE_OBJECT_QUESTION", "Do you want to remove the marked object from your Roles?"), MsgBoxStyle.YesNo, BExTextPool.R3Text("ID_OS30_MSG_DELETE_OBJECT", "Remove Object from Roles"))
            End If
            If result <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If

        RaiseEvent Wait(True)
        Application.DoEvents()
        interruptedByServer = True

        ' Build up RFC parameters

        lParams1 = New RSZW_IPAR_OBJ_DELETE
        lParams.Add(lParams1)
        ' Operation type manipulation or deletion
        If pObjectType = "QU" Then
            ' The id column holds the role in its first 30 characters and the node in the next 10;
            ' for example, a 40-character value splits into characters 1 to 30 and 31 to 40. QU
            ' reads QueryRoleId and other types read UID.
            lParams1.ROLE = Strings.Left(lActualNode.Items.Item("QueryRoleId").Text, 30)
            lParams1.NODE = Mid(lActualNode.Items.Item("QueryRoleId").Text, 31, 10)
        Else
            lParams1.ROLE = Strings.Left(lActualNode.Items.Item("UID").Text, 30)
            lParams1.NODE = Mid(lActualNode.Items.Item("UID").Text, 31, 10)
        End If

        ' One object-kind flag is set to "X" for each of CR, IT, IL, WB, QU, MA and UR; any other
        ' type sends none.
        Select Case pObjectType
            Case "CR"
                lParams1.CRYSTAL_REPORT = "X"
            Case "IT"
                lParams1.TEMPLATE = "X"
            Case "IL"
                lParams1.ITEM_LIBRARY = "X"
            Case "WB"
                lParams1.WORKBOOK = "X"
            Case "QU"
                lParams1.QUERY = "X"
            Case "MA"
                lParams1.MINIAPP = "X"
            Case "UR"
                lParams1.URL = "X"
        End Select

        ' EXECUTE
        CommunicationFactory.RZX2.TreeDeleteRFC(lRc, lParams)
        ' On failure the node stays and eSuccessful stays False.
        If lRc <> 0 Then
            HandleSubRc(lRc, BExTextPool.R3Text("ID_OS30_ERR_DELETE", "Object Delete not successful"), True)
            interruptedByServer = False
            RaiseEvent Wait(False)
            Exit Sub
        End If
        ' Climbs while each parent has this branch as its only child and removes the highest such
        ' node, so no empty folders are left. Example: role A has two children and folder B holds
        ' only item C; the loop moves to B, stops at A and removes B with C.
        lParentNode = lActualNode.Parent
        Do Until lParentNode Is Nothing
            If lParentNode.Children.Count <> 1 Then
                Exit Do
            End If
            lActualNode = lParentNode
            lParentNode = lParentNode.Parent
        Loop
        lActualNode.Remove()

        interruptedByServer = False
        RaiseEvent Wait(False)
        eSuccessful = True
    End Sub

    ''' <summary>
    ''' Deletes the object behind pSelectedNode on the server, removes its branch from the tree and
    ''' marks the other cached views stale. Return code 100 shows the returned use list instead; any
    ''' other error goes through HandleSubRc. eSuccessful is set only when the server confirms.
    ''' </summary>
    Public Sub DeleteObjectCompletely(ByRef eSuccessful As Boolean, ByVal iSafetyQuestion As Boolean)
        Dim lRc As Integer
        Dim lParams As New RSZW_IPAR_OBJDELETETable
        Dim lEparTable As New RSZW_EPAR_OBJDELETETable
        Dim lUseList As New RSZW_USELISTTable
        Dim lParentNode As BExTree.IBExTreeNode

        eSuccessful = False
        Dim lDeleteNode As BExTree.IBExTreeNode = pSelectedNode
        If lDeleteNode Is Nothing Then
            Exit Sub
        End If

        If iSafetyQuestion Then
            ' Answering No aborts without a server call; the question text is given the node text
            ' for its &1 placeholder.
            If MsgBox(BExTextPool.R3Text("ID_OS_MSG_WANTDELETE", "Do you want to delete &1 ?", pSelectedNode.Text), MsgBoxStyle.YesNo, BExTextPool.R3Text("ID_OS_MSG_DELETE", "Delete")) = MsgBoxResult.No Then
                Trace.Write("Delete aborted")
                Exit Sub
            End If
        End If

        RaiseEvent Wait(True)
        Application.DoEvents()
        interruptedByServer = True

        ' Construct and execute rfc
        Dim lParams1 As New RSZW_IPAR_OBJDELETE
        lParams.Add(lParams1)
        ' QU and DP are identified by UID, every other type by technical name.
        If (pObjectType = "QU") Or (pObjectType = "DP") Then
            lParams1.OBJID = pSelectedNode.Items.Item("UID").Text
        Else
            lParams1.OBJID = pSelectedNode.Items.Item("Techname").Text
        End If


        lParams1.OBJTYPE = pObjectType

        CommunicationFactory.RZX2.ObjectDelete(lRc, lParams, lEparTable, lUseList)

        If lRc <> 0 Then
            ' FAILURE : U4 D2 D4 D5
            If lRc = 100 Then
                ' On code 100 the returned use list is shown with the object's type, text and
                ' technical name, and the tree is left unchanged.
                Dim uf As New com.sap.bi.et.common.CACommonGuiServices.UseListDialog()
                uf.SetObjectInfo(pObjectType, pSelectedNode.Items.Item("Text").Text, pSelectedNode.Items.Item("Techname").Text)
                uf.UseList = lUseList
                uf.Run()
                uf = Nothing
                RaiseEvent Wait(False)
                interruptedByServer = False
                Exit Sub
            Else
                HandleSubRc(lRc, BExTextPool.R3Text("ID_OS30_ERR_DELETE", "Object Delete not successful"), True)
                RaiseEvent Wait(False)
                interruptedByServer = False
                Exit Sub
            End If
        Else
            ' SUCCESS : S2 S3 S6
            Trace.Write("Item deleted")
            eSuccessful = True
        End If

        ' Same pruning as in DeleteObjectFromRoles: parent folders that would be left empty are
        ' removed with the node.
        lParentNode = lDeleteNode.Parent
        Do Until lParentNode Is Nothing
            If lParentNode.Children.Count <> 1 Then
                Exit Do
            End If
            lDeleteNode = lParentNode
            lParentNode = lParentNode.Parent
        Loop
        lDeleteNode.Remove()

        ' The current view is already updated locally; the other three cached views are flagged so
        ' they reload on their next display. The search view has no flag and is not refreshed.
        Select Case pTreeView
            Case BExOpenGlobals.gcTreeViewInfoAreas
                pHistoryLoaded = False
                pFavoritesLoaded = False
                pRolesLoaded = False
            Case BExOpenGlobals.gcTreeViewHistory
                pInfoAreasLoaded = False
                pFavoritesLoaded = False
                pRolesLoaded = False
            Case BExOpenGlobals.gcTreeViewRoles
                pHistoryLoaded = False
                pFavoritesLoaded = False
                pInfoAreasLoaded = False
            Case BExOpenGlobals.gcTreeViewFavorites
                pHistoryLoaded = False
                pRolesLoaded = False
                pInfoAreasLoaded = False
        End Select

        interruptedByServer = False
        RaiseEvent Wait(False)

    End Sub

    ''' <summary>
    ''' Removes pSelectedNode from the tree only, with no server call. The parent is selected first
    ''' so that pSelectedNode and the host move to it before the node disappears; a top-level node
    ''' cannot be removed.
    ''' </summary>
    Public Sub DeleteSelectedNode()
        Dim lDeletionNode As BExTree.IBExTreeNode
        lDeletionNode = pSelectedNode
        If pSelectedNode.Parent Is Nothing Then
            MsgBox(BExTextPool.R3Text("ID_OS30_MSG_ROOT_DELETE", "Root node cannot be deleted"), , BExTextPool.R3Text("ID_OS30_MSG_ROOT_DELETE_HEADING", "Root node cannot be deleted"))
        Else
            pSelectedNode.Parent.Selected = True
            ocxTree_SelChange(pTreeView, pSelectedNode.Parent, 0)
            lDeletionNode.Remove()
        End If
    End Sub

    ''' <summary>
    ''' Adds a folder from a server row to the current tree: at the top level when the selected
    ''' node's key is empty, otherwise as a sorted child of the selected node. It then selects the
    ''' folder and runs the selection logic, so the new folder becomes pSelectedNode. It needs
    ''' pSelectedNode to be set.
    ''' </summary>
    Public Sub CreateNewFolder(ByVal iNewFolder As RSZW_TREENODES)
        Dim key As String
        Dim text As String
        Dim expand As Boolean = True
        Dim Expandable As Boolean = False
        Dim expanded As Boolean = False
        Dim iconId As Integer

        key = iNewFolder.NODEID
        text = iNewFolder.OBJTEXT
        ' An empty ICONID defaults to 665.
        If iNewFolder.ICONID = "" Then
            iconId = 665
        Else
            iconId = Integer.Parse(iNewFolder.ICONID)
        End If
        expand = (iNewFolder.ISFOLDER = "X") Or (iNewFolder.ISFOLDER = "1")
        Expandable = (iNewFolder.EXPANDER = "X") Or (iNewFolder.EXPANDER = "1")
        expanded = (iNewFolder.EXPANDED = "X") Or (iNewFolder.EXPANDED = "1")
        iconId = iconId

        Dim AddNode As BExTree.IBExTreeNode
        Dim lFolder As BExTree.IBExTreeNode

        If pSelectedNode.Key = "" Then
            'Die Root selektiert so wird der ordner ganz oben angefuehrt.
            AddNode = ocxTreeAr(pTreeView).AddEx(Nothing, BExTreeConst.TreeAddType.TreeAddChildLevelLast, key, text, iconId, iconId, BExTreeConst.TreeNodeType.FolderNode, iNewFolder.OBJTECHNAME)
            AddNode.Items.Item("UID").Text = iNewFolder.OBJUID
            AddNode.Items.Item("Techname").Text = iNewFolder.OBJTECHNAME
            AddNode.Items.Item("Image").Text = iconId.ToString()
            AddNode.IsFolder = True
            AddNode.Selected = True
            ocxTree_SelChange(pTreeView, AddNode, 0)
        Else
            'Ansonsten soll der Ordner unterhalb des selektierten Nodes angefuegt werden.
            lFolder = ocxTreeAr(pTreeView).NodesK(pSelectedNode.Key)
            ' If the selected key is not found in the current view, nothing is added.
            If Not lFolder Is Nothing Then
                AddNode = ocxTreeAr(pTreeView).AddEx(lFolder, BExTreeConst.TreeAddType.TreeAddChildLastSorted, key, text, iconId, iconId, BExTreeConst.TreeNodeType.FolderNode, iNewFolder.OBJTECHNAME)
                AddNode.EnsureVisible()
                AddNode.Items.Item("Image").Text = iconId.ToString()
                AddNode.Items.Item("Techname").Text = iNewFolder.OBJTECHNAME
                AddNode.Items.Item("UID").Text = iNewFolder.OBJUID
                AddNode.IsFolder = True
                AddNode.Selected = True
                ocxTree_SelChange(pTreeView, AddNode, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the favorites tree, lets the user pick a target folder in FavoritesTreeForm, and
    ''' stores the selected object there through StoreSelectedNode. The cache flag is cleared before
    ''' the dialog opens, so favorites reload next time even after Cancel.
    ''' </summary>
    Public Sub CreateNewFavorite()
        Dim params As New RSZW_IPAR_OOBJGETTable
        Dim lObjectFilter As New RSZW_FILTERTable
        Dim lProperties As New RSZW_PROPERTIESTable
        Dim lEXPPar As New RSZW_EPAR_OOBJGETTable
        Dim fvTree As New RSZW_TREENODESTable
        Dim listNodes As New RSZW_TREENODESTable
        Dim lrc As Integer

        Dim lparams As RSZW_IPAR_OOBJGET

        RaiseEvent Wait(True)
        Application.DoEvents()
        interruptedByServer = True

        lparams = New RSZW_IPAR_OOBJGET
        lparams.OBJVIEW = BExOpenGlobals.gcObjViewFavorites
        lparams.OBJTYPE = pObjectType
        lparams.OPEN_MODE = """"
        params.Add(lparams)
        CommunicationFactory.RZX2.OpenObjectsGet(lrc, lProperties, fvTree, lEXPPar, lObjectFilter, params)

        RaiseEvent Wait(False)
        interruptedByServer = False
        pFavoritesLoaded = False
        Dim ff As New FavoritesTreeForm
        ff.Init(fvTree)
        ff.ShowDialog()
        Select Case ff.OKCode
            Case BExLocalOpenSaveDialogConstants.cCancelClicked
                ff.Close()
                Exit Sub
            Case Else
                Dim favoriteRoleIDConcat As String
                ' The picked node's UID carries role and node as StoreSelectedNode expects: the
                ' role in the first 30 characters and the node in the next 10.
                favoriteRoleIDConcat = ff.SelectedNodeUID
                params = Nothing         'release
                lObjectFilter = Nothing
                StoreSelectedNode(favoriteRoleIDConcat)
                ff.Close()
        End Select

    End Sub

    ''' <summary>
    ''' Adds the selected object to a role picked in RolesTreeForm, using the same OPEN_MODE rule as
    ''' DisplayRoles. A failed load shows an error and opens no dialog. This method neither sets
    ''' interruptedByServer nor raises Wait around its own request.
    ''' </summary>
    Public Sub CreateNewRoleItem()
        Dim params As New RSZW_IPAR_OOBJGETTable
        Dim lObjectFilter As New RSZW_FILTERTable
        Dim lProperties As New RSZW_PROPERTIESTable
        Dim lEXPPar As New RSZW_EPAR_OOBJGETTable
        Dim lRoleNodes As New RSZW_TREENODESTable
        Dim lrc As Integer
        Dim lparams As New RSZW_IPAR_OOBJGET

        lparams.OBJVIEW = BExOpenGlobals.gcObjViewRoles
        lparams.OBJTYPE = pObjectType
        If pOpenMode And Not pShowChangeableOnly Then
            lparams.OPEN_MODE = "X"
        Else
            lparams.OPEN_MODE = ""
        End If
        params.Add(lparams)
        CommunicationFactory.RZX2.OpenObjectsGet(lrc, lProperties, lRoleNodes, lEXPPar, lObjectFilter, params)
        If lrc <> 0 Then
            HandleSubRc(lrc, BExTextPool.R3Text("ID_OS30_ERR_INT", "OpenObjectsGet (Display Roles) not successful"), True)
            Exit Sub
        End If

        ' The dialog receives the current type, mode and option before Init fills it with the
        ' fetched role rows.
        Dim rf As New RolesTreeForm
        rf.ObjectType = pObjectType
        rf.OpenMode = pOpenMode
        rf.ShowChangeableOnly = pShowChangeableOnly
        rf.Init(lRoleNodes)
        rf.ShowDialog()
        ' The roles view is reloaded the next time it is shown, so it holds the new entry.
        If rf.OKCode = BExLocalOpenSaveDialogConstants.cOkClicked AndAlso StoreSelectedNode(rf.SelectedNodeUID) Then pRolesLoaded = False
        rf.Close()
    End Sub

    ''' <summary>
    ''' Stores the selected object under the role or favorites node favoriteRoleIDConcat; True on
    ''' success. Shared by Add to Favorites and Add to Role.
    ''' </summary>
    Private Function StoreSelectedNode(ByVal favoriteRoleIDConcat As String) As Boolean
        ' Builds the URL for pSelectedNode by type, sends NodeManipulation requests and finally
        ' adds a mode S row with role, node, URL, object id, text and type. It returns True only
        ' when the last call succeeds; any failure goes through HandleSubRc, clears the busy state
        ' and returns False.
        Dim lrc As Integer
        Dim lNodeProperties As New RZX2_IPAR_NODE_PROPERTIESTable
        Dim lEparNodeProperties As New RZX2_EPAR_NODE_PROPERTIESTable
        Dim lPastedObjects As New RSZW_TREENODESTable
        interruptedByServer = True

        RaiseEvent Wait(True)
        Application.DoEvents()

        Dim favoriteURL As String
        ' QU builds a query URL with the node's AttribKey as infocube, and IL and HT a template
        ' URL; CR asks the server for the URL, and other types leave favoriteURL unset.
        If pObjectType = "QU" Then
            favoriteURL = GetQueryURL(pSelectedNode.Items.Item("Techname").Text, pSelectedNode.Items.Item("AttribKey").Text)
        ElseIf pObjectType = "IL" _
                Or pObjectType = "HT" Then
            favoriteURL = GetTemplateURL(pSelectedNode.Items.Item("Techname").Text)
        ElseIf pObjectType = "CR" Then
            Dim lNodeProperty As RZX2_IPAR_NODE_PROPERTIES
            lNodeProperty = New RZX2_IPAR_NODE_PROPERTIES
            ' Mode C with the technical name as GUID asks the server for the report's URL; the URL
            ' of the last returned row is kept.
            lNodeProperty.MODE = "C"
            lNodeProperty.SAP_GUID = pSelectedNode.Items.Item("Techname").Text
            lNodeProperties.Add(lNodeProperty)
            CommunicationFactory.RZX2.NodeManipulation(lrc, lNodeProperties, lEparNodeProperties, lPastedObjects)
            If lrc <> 0 Then
                HandleSubRc(lrc, BExTextPool.R3Text("ID_OS30_ERR_CREATE_FAVO", "Create Favorite not successful"), True)
                interruptedByServer = False
                RaiseEvent Wait(False)
                Exit Function
            End If

            Dim lEparNodeProperty As RZX2_EPAR_NODE_PROPERTIES
            For Each lEparNodeProperty In lEparNodeProperties
                favoriteURL = lEparNodeProperty.URL
            Next
        End If

        ' This call uses the same node table, which for CR still holds the mode C row and for
        ' other types is still empty.
        CommunicationFactory.RZX2.NodeManipulation(lrc, lNodeProperties, lEparNodeProperties, lPastedObjects)
        If lrc <> 0 Then
            HandleSubRc(lrc, BExTextPool.R3Text("ID_OS30_ERR_CREATE_FAVO", "Create Favorite not successful"), True)
            interruptedByServer = False
            RaiseEvent Wait(False)
            Exit Function
        End If

        Dim lNodeProperty2 As RZX2_IPAR_NODE_PROPERTIES

        lNodeProperty2 = New RZX2_IPAR_NODE_PROPERTIES
        ' The mode S row is appended to that table, so for CR the final call sends the C row
        ' followed by the S row.
        lNodeProperties.Add(lNodeProperty2)
        lNodeProperty2.MODE = "S"
        ' Example: for a 40-character favoriteRoleIDConcat, characters 1 to 30 become ROLE and 31
        ' to 40 NODE; a value of 30 characters or fewer leaves NODE empty.
        lNodeProperty2.ROLE = Strings.Left(favoriteRoleIDConcat, 30)
        lNodeProperty2.NODE = Mid(favoriteRoleIDConcat, 31, 10)
        lNodeProperty2.URL = favoriteURL
        ' QU stores the UID as object id, and every other type stores the technical name.
        If pObjectType = "QU" Then
            lNodeProperty2.SAP_GUID = pSelectedNode.Items.Item("UID").Text
        Else
            lNodeProperty2.SAP_GUID = pSelectedNode.Items.Item("Techname").Text
        End If
        lNodeProperty2.TEXT = pSelectedNode.Items.Item("Text").Text
        lNodeProperty2.OBJTYPE = pSelectedNode.ObjType.ToString()

        CommunicationFactory.RZX2.NodeManipulation(lrc, lNodeProperties, lEparNodeProperties, lPastedObjects)
        If lrc <> 0 Then
            HandleSubRc(lrc, BExTextPool.R3Text("ID_OS30_ERR_CREATE_FAVO", "Create Favorite not successful"), True)
            interruptedByServer = False
            RaiseEvent Wait(False)
        Else
            RaiseEvent Wait(False)
            interruptedByServer = False
            StoreSelectedNode = True
        End If

    End Function

    ''' <summary>
    ''' Reports whether a node is selected; ocxTree_SelChange may have left the selection on a
    ''' parent folder rather than on the clicked node.
    ''' </summary>
    Public Sub TreeItemSelected(ByRef eSelected As Boolean)
        If pSelectedNode Is Nothing Then
            eSelected = False
        Else
            eSelected = True
        End If
    End Sub

    ''' <summary>
    ''' Selects the first folder in the current tree's Nodes collection and runs the selection logic
    ''' on it; when there is no folder, nothing changes.
    ''' </summary>
    Public Sub SelectFirstNode()
        Dim Node As BExTree.IBExTreeNode
        For Each Node In ocxTreeAr(pTreeView).Nodes
            If Node.IsFolder Then
                Node.Selected = True
                ocxTree_SelChange(pTreeView, Node, 0)
                Exit For
            End If
        Next
    End Sub

End Class
