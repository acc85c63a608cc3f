' A modal dialog that asks whether to delete an object completely or only its reference in a role
' or favorite, with captions taken from the text pool. The OK and Cancel handlers record the
' choice in OKCode and set DialogResult, which ends ShowDialog. After that, the caller reads
' OKCode and the checked radio button. GlobalData is only held here and is not read by this form.
Imports com.sap.bi.et.Communication

Friend Class DeleteQuestionForm : Inherits System.Windows.Forms.Form

    Private pGlobalData As BExGlobal
    ''' <summary>
    ''' Holds cOkClicked or cCancelClicked after a button press. Before any press it is the Short
    ''' default 0, which equals cOkClicked, so closing the window another way still reads as OK.
    ''' </summary>
    Private pOKCode As Short

    Public Property GlobalData() As BExGlobal
        Get
            Return pGlobalData
        End Get
        Set(ByVal value As BExGlobal)
            pGlobalData = value
        End Set
    End Property

    Public ReadOnly Property OKCode() As Short
        Get
            Return pOKCode
        End Get
    End Property

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' DialogResult hides the form instead of closing it, so a modal ShowDialog ends while the
        ' form and its radio buttons stay readable; unlike Hide, it re-enables the owner under Mono.
        pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' Lets pending window messages run, so the close caused by DialogResult is processed
        ' before the handler returns.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub DeleteQuestionForm_Activated(ByVal iEventSender As Object, ByVal iEventArgs As EventArgs) Handles Me.Activated
        ' Re-applies the caption each time the form gains focus, not only once at Load.
        Me.Text = BExTextPool.R3Text("ID_OS30_CAP_DELETE", "Delete")
    End Sub

    Private Sub DeleteQuestionForm_Load(ByVal iEventSender As Object, ByVal iEventArgs As EventArgs) Handles Me.Load
        Me.Text = BExTextPool.R3Text("ID_OS30_CAP_DELETE", "Delete")
        cmdOK.Text = BExTextPool.R3Text("ID_OS30_CMD_GO", "Ok")
        cmdCancel.Text = BExTextPool.R3Text("ID_OS30_CMD_CANCEL", "Cancel")

        ' The form only sets these radio button captions and never reads which one is checked; the
        ' caller does that after ShowDialog returns.
        rdbDeleteCompletely.Text = BExTextPool.R3Text("ID_OS30_RDB_COMPLETELY", "Delete Object")
        rdbDeleteFromRole.Text = BExTextPool.R3Text("ID_OS30_RDB_FROM_ROLE", "Delete only the reference in your role/favorite")
    End Sub
End Class
