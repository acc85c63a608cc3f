Partial Class FavoritesTreeForm
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents lblHeading As System.Windows.Forms.Label
	Friend WithEvents ocxToolBar As System.Windows.Forms.ToolBar
	Friend WithEvents TBB_CREATE_FOLDER As System.Windows.Forms.ToolBarButton
	Friend WithEvents TBB_DELETE_FOLDER As System.Windows.Forms.ToolBarButton
	Friend WithEvents TBB_SEP2 As System.Windows.Forms.ToolBarButton
	Friend WithEvents TBB_SHOW_TECHNAME As System.Windows.Forms.ToolBarButton
	Friend WithEvents TBB_SHOW_PROPERTIES As System.Windows.Forms.ToolBarButton
	Friend WithEvents FavoritesTree As xBExTableTree
	Friend WithEvents pnlButtons As System.Windows.Forms.Panel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FavoritesTreeForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.FavoritesTree = New com.sap.bi.et.common.BExDialogOpenSave.xBExTableTree
		Me.lblHeading = New System.Windows.Forms.Label
		Me.ocxToolBar = New System.Windows.Forms.ToolBar
		Me.TBB_CREATE_FOLDER = New System.Windows.Forms.ToolBarButton
		Me.TBB_DELETE_FOLDER = New System.Windows.Forms.ToolBarButton
		Me.TBB_SEP2 = New System.Windows.Forms.ToolBarButton
		Me.TBB_SHOW_TECHNAME = New System.Windows.Forms.ToolBarButton
		Me.TBB_SHOW_PROPERTIES = New System.Windows.Forms.ToolBarButton
		Me.pnlButtons = New System.Windows.Forms.Panel
		Me.pnlButtons.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(96, 8)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 28)
		Me.cmdOK.TabIndex = 2
		Me.cmdOK.Text = "OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(184, 8)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 28)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Text = "Cancel"
		'
		'lblHeading
		'
		Me.lblHeading.BackColor = System.Drawing.SystemColors.Control
		Me.lblHeading.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHeading.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHeading.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHeading.Location = New System.Drawing.Point(136, 8)
		Me.lblHeading.Name = "lblHeading"
		Me.lblHeading.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHeading.Size = New System.Drawing.Size(89, 17)
		Me.lblHeading.TabIndex = 0
		Me.lblHeading.Text = "Create in :"
		'
		'ocxToolBar
		'
		Me.FavoritesTree.Location = New System.Drawing.Point(8, 32)
		Me.FavoritesTree.Size = New System.Drawing.Size(253, 222)
		Me.ocxToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBB_CREATE_FOLDER, Me.TBB_DELETE_FOLDER, Me.TBB_SEP2, Me.TBB_SHOW_TECHNAME, Me.TBB_SHOW_PROPERTIES})
		Me.ocxToolBar.DropDownArrows = True
		Me.ocxToolBar.Name = "ocxToolBar"
		Me.ocxToolBar.ShowToolTips = True
		Me.ocxToolBar.Size = New System.Drawing.Size(269, 25)
		Me.ocxToolBar.TabIndex = 9
		'
		'TBB_CREATE_FOLDER
		'
		Me.TBB_CREATE_FOLDER.ToolTipText = "Create Folder"
		'
		'TBB_DELETE_FOLDER
		'
		Me.TBB_DELETE_FOLDER.ToolTipText = "Delete Folder"
		'
		'TBB_SEP2
		'
		Me.TBB_SEP2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'TBB_SHOW_TECHNAME
		'
		Me.TBB_SHOW_TECHNAME.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.TBB_SHOW_TECHNAME.ToolTipText = "Show Techname"
		'
		'TBB_SHOW_PROPERTIES
		'
		Me.TBB_SHOW_PROPERTIES.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.TBB_SHOW_PROPERTIES.ToolTipText = "show properties"
		'
		'pnlButtons
		'
		Me.pnlButtons.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdOK, Me.cmdCancel})
		Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlButtons.Location = New System.Drawing.Point(0, 258)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(269, 48)
		Me.pnlButtons.TabIndex = 11
		'
		'FavoritesTreeForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(269, 306)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlButtons, Me.lblHeading, Me.ocxToolBar, Me.FavoritesTree})
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FavoritesTreeForm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Add Favorite"
		Me.pnlButtons.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
