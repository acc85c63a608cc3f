<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeleteQuestionForm
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents rdbDeleteFromRole As System.Windows.Forms.RadioButton
    Public WithEvents rdbDeleteCompletely As System.Windows.Forms.RadioButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DeleteQuestionForm))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.ToolTip1.Active = True
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.rdbDeleteFromRole = New System.Windows.Forms.RadioButton()
        Me.rdbDeleteCompletely = New System.Windows.Forms.RadioButton()
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Text = "Delete"
        Me.ClientSize = New System.Drawing.Size(263, 127)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Icon = CType(resources.GetObject("DeleteQuestionForm.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = True
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "DeleteQuestionForm"
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdCancel.Text = "Cancel"
        Me.AcceptButton = Me.cmdCancel
        Me.cmdCancel.Size = New System.Drawing.Size(73, 25)
        Me.cmdCancel.Location = New System.Drawing.Point(184, 96)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = True
        Me.cmdCancel.Enabled = True
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.TabStop = True
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdOK.Text = "OK"
        Me.cmdOK.Size = New System.Drawing.Size(77, 25)
        Me.cmdOK.Location = New System.Drawing.Point(92, 96)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.CausesValidation = True
        Me.cmdOK.Enabled = True
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.TabStop = True
        Me.cmdOK.Name = "cmdOK"
        Me.rdbDeleteFromRole.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rdbDeleteFromRole.Text = "Delete only the reference in your role/favorite"
        Me.rdbDeleteFromRole.Size = New System.Drawing.Size(253, 49)
        Me.rdbDeleteFromRole.Location = New System.Drawing.Point(4, 36)
        Me.rdbDeleteFromRole.TabIndex = 1
        Me.rdbDeleteFromRole.Checked = True
        Me.rdbDeleteFromRole.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbDeleteFromRole.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rdbDeleteFromRole.BackColor = System.Drawing.SystemColors.Control
        Me.rdbDeleteFromRole.CausesValidation = True
        Me.rdbDeleteFromRole.Enabled = True
        Me.rdbDeleteFromRole.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbDeleteFromRole.Cursor = System.Windows.Forms.Cursors.Default
        Me.rdbDeleteFromRole.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rdbDeleteFromRole.Appearance = System.Windows.Forms.Appearance.Normal
        Me.rdbDeleteFromRole.TabStop = True
        Me.rdbDeleteFromRole.Visible = True
        Me.rdbDeleteFromRole.Name = "rdbDeleteFromRole"
        Me.rdbDeleteCompletely.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rdbDeleteCompletely.Text = "Delete Object "
        Me.rdbDeleteCompletely.Size = New System.Drawing.Size(253, 29)
        Me.rdbDeleteCompletely.Location = New System.Drawing.Point(4, 8)
        Me.rdbDeleteCompletely.TabIndex = 0
        Me.rdbDeleteCompletely.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbDeleteCompletely.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rdbDeleteCompletely.BackColor = System.Drawing.SystemColors.Control
        Me.rdbDeleteCompletely.CausesValidation = True
        Me.rdbDeleteCompletely.Enabled = True
        Me.rdbDeleteCompletely.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbDeleteCompletely.Cursor = System.Windows.Forms.Cursors.Default
        Me.rdbDeleteCompletely.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rdbDeleteCompletely.Appearance = System.Windows.Forms.Appearance.Normal
        Me.rdbDeleteCompletely.TabStop = True
        Me.rdbDeleteCompletely.Checked = False
        Me.rdbDeleteCompletely.Visible = True
        Me.rdbDeleteCompletely.Name = "rdbDeleteCompletely"
        Me.Controls.Add(cmdCancel)
        Me.Controls.Add(cmdOK)
        Me.Controls.Add(rdbDeleteFromRole)
        Me.Controls.Add(rdbDeleteCompletely)
    End Sub
#End Region
End Class
