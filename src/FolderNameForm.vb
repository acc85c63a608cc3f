' A modal dialog that asks for a new folder name and records whether the user confirmed it. OK
' accepts only a name that is non-empty after trimming. An empty name shows a message and leaves
' the dialog state unchanged. After the dialog closes, the caller reads OKCode. The Closing
' handler turns every exit other than OK into Cancel.
Option Strict Off
Option Explicit On
Imports com.sap.bi.et.Communication
Friend Class FolderNameForm
	Inherits System.Windows.Forms.Form
	
	Private pGlobalData As BExGlobal
	Private pOKCode As Short
	
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	
	Public Property GlobalData() As BExGlobal
		Get
			GlobalData = pGlobalData
		End Get
		
		Set(ByVal Value As BExGlobal)
			pGlobalData = Value
		End Set
	End Property
	
	''' <summary>
	''' 0 after OK, 1 after Cancel or the close box.
	''' </summary>
	Public ReadOnly Property OKCode() As Short
		Get
			OKCode = pOKCode
		End Get
	End Property
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		' Setting DialogResult on a modal form closes it, and the Closing handler then keeps
		' pOKCode as Cancel.
		System.Windows.Forms.Application.DoEvents()
		
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim iFolderName As String
		Dim ipMsg As Object
		Dim iStr As String
		' Trimming makes a name of only spaces count as empty, so "   " becomes "" and is
		' rejected.
		iFolderName = Trim(ctlFolderName.Text)
		
		If (iFolderName = "") Then
			iStr = "ID_OS30_NO_FOLDER_NAME"
			ipMsg = BExTextPool.R3Text(iStr, "Enter a folder name")
			
			MsgBox(ipMsg, MsgBoxStyle.OkOnly, BExTextPool.R3Text("ID_OS30_INPUT_CREATE_FOLDER", "Create New Folder"))
			' Neither pOKCode nor DialogResult is set on this path, so the user can correct the
			' name.
			Exit Sub
		Else
			' pOKCode is set before DialogResult so that it is already OK when the close triggered
			' on the next line runs the Closing handler.
			pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked
			Me.DialogResult = System.Windows.Forms.DialogResult.OK
			System.Windows.Forms.Application.DoEvents()
		End If
	End Sub
	
	''' <summary>
	''' The caption, label and button texts are filled from the text pool when the form loads.
	''' </summary>
	Private Sub FolderNameForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Text = BExTextPool.R3Text("ID_OS30_INPUT_CREATE_FOLDER", "Create New Folder")
		lblFolderCreate.Text = BExTextPool.R3Text("ID_OS30_INPUT_FOLDER_NAME", "Folder name")

		cmdOK.Text = BExTextPool.R3Text("ID_OS30_CMD_GO", "Ok")
		cmdCancel.Text = BExTextPool.R3Text("ID_OS30_CMD_CANCEL", "Cancel")

	End Sub
	
	Private Sub FolderNameForm_Closing(ByVal eventSender As System.Object, ByVal iEventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' The close box ends the dialog without OK, so it counts as Cancel.
		If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
		
	End Sub
End Class
