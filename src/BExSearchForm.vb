' Collects search criteria for objects of one type and returns them to the caller in a
' SearchParams object, along with an OK or Cancel code. The caller sets ObjectType before showing
' the form, because Load uses it to choose captions and Activated uses it to key the input
' histories and to decide whether the query frame stays visible. On Search the control states are
' copied into SearchParams, the three history controls save their entries and the form closes; on
' Cancel only the code is set before closing. The CheckedChanged handlers keep each radio button
' in step with the controls it enables, and picking one of those controls checks its radio button.
Option Strict Off
Option Explicit On

Friend Class BExSearchForm
	Inherits System.Windows.Forms.Form
	
	Private pGlobalData As BExGlobal
	Private gReduced As Boolean
	''' <summary>
	''' Stays 0 until Search or Cancel stores one of the dialog constants, so a caller reading
	''' OKCode can tell a confirmed search from any other close.
	''' </summary>
	Private pOKCode As Short
	Private pTitle As String
	Private pObjectType As String
	''' <summary>
	''' A new instance is created on every Load and is only filled in cmdSearch_Click, so it holds
	''' defaults until Search is pressed.
	''' </summary>
	Private gSearchParams As SearchParams
	
	Private Const gcTabGeneral As Short = 0
	Private Const gcTabUserModified As Short = 1
	
	Public ReadOnly Property SearchParams() As SearchParams
		Get
			SearchParams = gSearchParams
		End Get
	End Property
	
	
	Public ReadOnly Property OKCode() As Short
		Get
			OKCode = pOKCode
		End Get
	End Property
	
	
	''' <summary>
	''' Must be set before the form loads: InitTexts, the history registry keys and the query frame
	''' visibility all read pObjectType.
	''' </summary>
	Public WriteOnly Property ObjectType() As String
		Set(ByVal Value As String)
			pObjectType = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Load's assignment of SelectedIndex also raises this event, which is why Load checks
	''' rdbAllTime only after that assignment.
	''' </summary>
	Private Sub cmbTimeInterval_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbTimeInterval.SelectedIndexChanged
		rdbTimeInterval.Checked = True
	End Sub
	''' <summary>
	''' Checking rdbUserObjects raises rdbUserObjects_CheckedChanged, which enables cmbUser.
	''' </summary>
	Private Sub cmbUser_Change()
		rdbUserObjects.Checked = True
	End Sub
	
	Private Sub cmbUser_ComboboxClicked()
		rdbUserObjects.Checked = True
	End Sub
	
    ''' <summary>
    ''' Copies every control's state into SearchParams, then saves the histories and closes with the
    ''' OK code.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
		
		SearchParams.SearchString = edtNameDesc.Text
		If chkDescription.CheckState = System.Windows.Forms.CheckState.Checked Then
			SearchParams.SearchByDescription = True
		Else
			SearchParams.SearchByDescription = False
		End If
		If chkName.CheckState = System.Windows.Forms.CheckState.Checked Then
			SearchParams.SearchByName = True
		Else
			SearchParams.SearchByName = False
		End If
        ' "by user" sends the typed user, "by me" the logged-on user and "all users" none.
        If rdbUserObjects.Checked Then
            SearchParams.Username = cmbUser.Text
        ElseIf rdbMyObjects.Checked Then
            SearchParams.Username = Communication.CommunicationFactory.SAPConnection.User
        Else
            SearchParams.Username = ""
        End If
		' "00" means no interval, and stays unless the interval radio is checked; the seven combo
		' entries map to "01" to "07", e.g. index 3 ("Last 7 days") gives "04".
		SearchParams.TimeInt = "00"
		If rdbTimeInterval.Checked Then
			Select Case cmbTimeInterval.SelectedIndex
				Case 0
					SearchParams.TimeInt = "01"
				Case 1
					SearchParams.TimeInt = "02"
				Case 2
					SearchParams.TimeInt = "03"
				Case 3
					SearchParams.TimeInt = "04"
				Case 4
					SearchParams.TimeInt = "05"
				Case 5
					SearchParams.TimeInt = "06"
				Case 6
					SearchParams.TimeInt = "07"
			End Select
		ElseIf rdbSpecTime.Checked Then 
			SearchParams.dateFrom = dateFrom.Value.ToString
			SearchParams.DateTo = dateTo.Value.ToString
		End If
		' The flags are only ever set to True here: index 0 searches creation, 1 last change, 2
		' both.
		If cmbUserEdit.SelectedIndex = 0 Then
			SearchParams.SearchCreated = True
		ElseIf cmbUserEdit.SelectedIndex = 1 Then 
			SearchParams.SearchLastmod = True
		ElseIf cmbUserEdit.SelectedIndex = 2 Then 
			SearchParams.SearchCreated = True
			SearchParams.SearchLastmod = True
		End If
		' With the InfoCube restriction checked, the typed name is sent with parent type "IC";
		' otherwise both parent fields are blanked.
		If chkInfoCube.CheckState = System.Windows.Forms.CheckState.Checked Then
			SearchParams.ParentObjName = edtInfoCube.Text
			SearchParams.ParentObjType = "IC"
		Else
			SearchParams.ParentObjName = ""
			SearchParams.ParentObjType = ""
		End If
		
		' Saving happens after the values are read, under the registry keys set in Activated.
		cmbUser.HistorySaveToHistory()
		edtNameDesc.HistorySaveToHistory()
		edtInfoCube.HistorySaveToHistory()
		
		' Close follows the code assignment, so the code is already set by the time the caller
		' sees the form close.
		pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked
		HideForm()
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Resets text, flags, user and interval to the same defaults cmdSearch_Click starts from; the
    ''' dates and parent object fields are left as they are.
    ''' </summary>
    Private Sub clearSearchParams()
        SearchParams.SearchString = ""
        SearchParams.SearchByDescription = False
        SearchParams.SearchByName = False
        SearchParams.Username = ""
        SearchParams.TimeInt = "00"
        SearchParams.SearchCreated = False
        SearchParams.SearchLastmod = False
    End Sub

    ''' <summary>
    ''' Leaves SearchParams untouched, so it keeps its last values.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
        HideForm()
        System.Windows.Forms.Application.DoEvents()
    End Sub
	
    Private Sub dateFrom_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dateFrom.ValueChanged

    End Sub
	
	Private Sub dateFrom_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dateFrom.Click
		rdbSpecTime.Checked = True
	End Sub
	
    Private Sub DateTo_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dateTo.ValueChanged

    End Sub
	
	Private Sub DateTo_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dateTo.Click
		rdbSpecTime.Checked = True
	End Sub
	
	''' <summary>
	''' Runs on every activation, so each time the three history controls are emptied and reloaded
	''' from the registry.
	''' </summary>
	Private Sub BExSearchForm_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		cmbUser.Clear()
        ' Keys are the prefix plus the object type, e.g. "OSD30_SEARCHUSRQU" for "QU", so each
        ' type keeps its own history.
        cmbUser.RegKeyAppKey = "OSD30_SEARCHUSR" + pObjectType
        cmbUser.RegKeyValueKey = "OSD30_SEARCHUSR" + pObjectType
		cmbUser.HistoryInit()
		
		edtNameDesc.Clear()
        edtNameDesc.RegKeyAppKey = "OSD30_SEARCHOBJ" + pObjectType
        edtNameDesc.RegKeyValueKey = "OSD30_SEARCHOBJ" + pObjectType
		edtNameDesc.HistoryInit()
		
		edtInfoCube.Clear()
        edtInfoCube.RegKeyAppKey = "OSD30_SEARCHSPEZ" + pObjectType
        edtInfoCube.RegKeyValueKey = "OSD30_SEARCHSPEZ" + pObjectType
		edtInfoCube.HistoryInit()
		
		' Only query ("QU") and "DP" searches keep the general query frame; for every other type
		' it is hidden.
		If pObjectType <> "QU" And pObjectType <> "DP" Then
			fraQueryGeneral.Visible = False
		End If
		
		edtNameDesc.setFocus()
		
	End Sub
	
	Private Sub BExSearchForm_Load(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles MyBase.Load
		
        ' Created before anything else so SearchParams is never Nothing once the form has loaded.
        gSearchParams = New SearchParams()
		InitTexts()

        cmbUserEdit.Items.Clear()
        cmbUserEdit.Items.Add(Communication.BExTextPool.R3Text("ID_OS30_DROPBOX_CREATED", "Created"))
        cmbUserEdit.Items.Add(Communication.BExTextPool.R3Text("ID_OS30_DROPBOX_MODIFIED", "Last Modified"))
        cmbUserEdit.Items.Add(Communication.BExTextPool.R3Text("ID_OS30_DROPBOX_CREATED_MODIFIED", "Created or Last Modified"))
        ' Default is index 2, so Search checks both created and last-modified unless the user
        ' picks otherwise.
        cmbUserEdit.SelectedIndex = 2

        cmbTimeInterval.Items.Clear()
        cmbTimeInterval.Items.Add(Communication.BExTextPool.R3Text("ID_OS30_DROPBOX_TODAY", "Today"))
        cmbTimeInterval.Items.Add(Communication.BExTextPool.R3Text("ID_OS30_DROPBOX_YESTERDAY", "Yesterday"))
        cmbTimeInterval.Items.Add(Communication.BExTextPool.R3Text("ID_OS30_DROPBOX_YESTERDAYTODAY", "Today or Yesterday"))
        cmbTimeInterval.Items.Add(Communication.BExTextPool.R3Text("ID_OS30_DROPBOX_7DAYS", "Last 7 days"))
        cmbTimeInterval.Items.Add(Communication.BExTextPool.R3Text("ID_OS30_DROPBOX_30DAYS", "Last 30 days"))
        cmbTimeInterval.Items.Add(Communication.BExTextPool.R3Text("ID_OS30_DROPBOX_90DAYS", "Last 90 days"))
        cmbTimeInterval.Items.Add(Communication.BExTextPool.R3Text("ID_OS30_DROPBOX_365DAYS", "Last 365 days"))
        ' This raises cmbTimeInterval_SelectedIndexChanged, which checks rdbTimeInterval; the
        ' radio assignments below must come after it to restore "no restriction".
        cmbTimeInterval.SelectedIndex = 3

        ' The disables below repeat what the CheckedChanged handlers do, so the initial state
        ' holds even if a radio was already checked and no event fires.
        rdbAllTime.Checked = True
        rdbAllUsers.Checked = True

        dateFrom.Enabled = False
        dateTo.Enabled = False
        cmbTimeInterval.Enabled = False
        cmbUser.Enabled = False

        ' OLE dates count days, so subtracting 30 gives the same time of day 30 days back.
        dateFrom.Value = System.DateTime.FromOADate(Now.ToOADate - 30)
        dateTo.Value = Now
    End Sub
	
    ''' <summary>
    ''' Closes rather than hides, so Closed runs and pGlobalData is released after every Search or
    ''' Cancel.
    ''' </summary>
    Private Sub HideForm()
        Me.Close()
    End Sub

	Private Sub BExSearchForm_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		pGlobalData = Nothing
	End Sub
	
	''' <summary>
	''' "QU" and "DP" only get the window caption; "VW" has an empty case that skips to the label
	''' texts below; every other type returns without changing any text.
	''' </summary>
	Private Sub InitTexts()
        Select Case pObjectType
            Case "QU", "DP"
                Text = Communication.BExTextPool.R3Text("ID_OS30_CAP_SEARCH_FORM", "Search for Queries")
                Return
            Case "VW"
            Case Else
                Return
        End Select
        lblSearchString.Text = Communication.BExTextPool.R3Text("ID_OS30_CAP_SEARCH_STRING", "Search String")
        lblSearchIn.Text = Communication.BExTextPool.R3Text("ID_OS30_CAP_SEARCH_IN", "Search in")
        chkDescription.Text = Communication.BExTextPool.R3Text("ID_OS30_CHK_DESCRIPTION", "Description")
		chkName.Text = Communication.BExTextPool.R3Text("ID_OS30_CHK_NAME", "Technical Name")
		chkInfoCube.Text = Communication.BExTextPool.R3Text("ID_OS30_CAP_ONLY_IN_INFOCUBE", "Only Queries in InfoCube")
		cmdCancel.Text = Communication.BExTextPool.R3Text("ID_OS30_CMD_CANCEL", "Cancel")
        cmdSearch.Text = Communication.BExTextPool.R3Text("ID_OS30_BUTTON_SEARCH", "Search for Queries")
		rdbAllUsers.Text = Communication.BExTextPool.R3Text("ID_OS30_ALL_USERS", "No user specific restriction")
		rdbMyObjects.Text = Communication.BExTextPool.R3Text("ID_OS30_BY_ME", "by me")
		rdbUserObjects.Text = Communication.BExTextPool.R3Text("ID_OS30_BY_USER", "by user")
		rdbAllTime.Text = Communication.BExTextPool.R3Text("ID_OS30_ALL_TIME", "No time restriction")
		rdbTimeInterval.Text = Communication.BExTextPool.R3Text("ID_OS30_TIME_INTERVAL", "Time Interval")
		lblFrom.Text = Communication.BExTextPool.R3Text("ID_OS30_LBL_FROM", "from")
		lblTo.Text = Communication.BExTextPool.R3Text("ID_OS30_LBL_TO", "to")
	End Sub
	
	
	Private Sub rdbAllTime_CheckedChanged(ByVal iEventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdbAllTime.CheckedChanged
		' CheckedChanged fires on both checking and unchecking, so the sender test lets only the
		' newly checked button change the dependent controls.
		If DirectCast(iEventSender, System.Windows.Forms.RadioButton).Checked = True Then
			If rdbAllTime.Checked Then
				dateFrom.Enabled = False
				dateTo.Enabled = False
				cmbTimeInterval.Enabled = False
			End If
		End If
	End Sub
	
	Private Sub rdbAllUsers_CheckedChanged(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles rdbAllUsers.CheckedChanged
		If DirectCast(iEventSender, System.Windows.Forms.RadioButton).Checked = True Then
			If rdbAllUsers.Checked Then
				cmbUser.Enabled = False
			End If
		End If
	End Sub
	
	Private Sub rdbMyObjects_CheckedChanged(ByVal iEventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdbMyObjects.CheckedChanged
		If DirectCast(iEventSender, System.Windows.Forms.RadioButton).Checked = True Then
			If rdbMyObjects.Checked Then
				cmbUser.Enabled = False
			End If
		End If
	End Sub
	
	Private Sub rdbSpecTime_CheckedChanged(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles rdbSpecTime.CheckedChanged
		If DirectCast(iEventSender, System.Windows.Forms.RadioButton).Checked = True Then
			If rdbSpecTime.Checked Then
				dateFrom.Enabled = True
				dateTo.Enabled = True
				cmbTimeInterval.Enabled = False
			End If
		End If
	End Sub
	
	Private Sub rdbTimeInterval_CheckedChanged(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles rdbTimeInterval.CheckedChanged
		If DirectCast(iEventSender, System.Windows.Forms.RadioButton).Checked = True Then
			If rdbTimeInterval.Checked Then
				dateFrom.Enabled = False
				dateTo.Enabled = False
				cmbTimeInterval.Enabled = True
			End If
		End If
	End Sub
	
	Private Sub rdbUserObjects_CheckedChanged(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles rdbUserObjects.CheckedChanged
		If DirectCast(iEventSender, System.Windows.Forms.RadioButton).Checked = True Then
			If rdbUserObjects.Checked Then
				cmbUser.Enabled = True
			End If
		End If
	End Sub
End Class
