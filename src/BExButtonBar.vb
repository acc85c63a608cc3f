' A form that shows up to four buttons in the fixed cmdButton slots, filled in call order by
' AddButton, and re-raises a click on any slot as ButtonClicked with that button's Tag id and
' text. pButtons keys added buttons by id so a repeated id is skipped, and pNumButtons holds the
' next free slot. ColorButton highlights the slot whose Tag matches an id. DefInstance lazily
' creates a shared default instance.
Imports System.ComponentModel

Friend Class BExButtonBar

#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As BExButtonBar
    Private Shared m_InitializingDefInstance As Boolean
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            ' When DefInstance is building the form, the flag makes this new form the default
            ' instance.
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If

                Catch
                End Try
            End If
        End If

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
	Public Shared Property DefInstance() As BExButtonBar
		Get
			' A disposed default instance is replaced by a new form on the next access.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New BExButtonBar
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As BExButtonBar)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region 
	
	Public Event ButtonClicked(ByVal iID As String, ByVal iText As String)
	
	Private pGlobalData As BExGlobal
	Public Property GlobalData() As BExGlobal
		Get
			GlobalData = pGlobalData
		End Get
		Set(ByVal Value As BExGlobal)
			pGlobalData = Value
		End Set
	End Property
	
	Private Const gcMaxButtons As Short = 4 ' Number Of button visible at one Time
	Private Const gcButtonHeight As Short = 900
	Private Const gcButtonWidth As Short = 1300
	Private Const gcMinWidth As Short = 1360
	Private Const gcMinHeight As Short = 3640
	Private pNumButtons As Short
	Private pButtons As Collection
	Public Sub initButtons()
		pButtons = New Collection
	End Sub
	Public Sub AddButton(ByVal iID As String, ByVal iText As String, ByVal iImageId As String)
		' Once four slots are filled, further calls return without changing anything.
		If pNumButtons >= gcMaxButtons Then Exit Sub
		If pButtons Is Nothing Then
            initButtons()
		End If
		' A repeated iID is ignored too, before its slot is shown.
		If pButtons.Contains(iID) Then Exit Sub
		' The slot index is the count of buttons added so far, so the first button goes to slot 0
		' and the second to slot 1.
		With cmdButton.Item(pNumButtons)
			.Visible = True
			.Tag = iID
            .Text = iText
            .Image = BExImageServices.SAPImage(iImageId, -1)
			' Keys the collection by iID.
			pButtons.Add(cmdButton(pNumButtons), iID)
		End With
		pNumButtons = pNumButtons + 1
	End Sub

    Private Sub cmdButton_Click(ByVal iEventSender As System.Windows.Forms.Button, ByVal iEventArgs As System.EventArgs) Handles cmdButton.buttonclicked
        RaiseEvent ButtonClicked(CStr(iEventSender.Tag), iEventSender.Text)
	End Sub
	
	Private Sub ArrangeButtons()
		Dim Cnt As Integer
        
		For Cnt = 0 To gcMaxButtons - 1
			With cmdButton.Item(Cnt)
				' Slots stack from the top: slot 2 starts at 2 * 900 = 1800.
				.Top = Cnt * gcButtonHeight
				.Left = 0
				.Width = Width
				.Height = gcButtonHeight
			End With
		Next Cnt
	End Sub
	Public Sub ColorButton(ByVal iID As String)
		Dim cnt As Short
		For cnt = 0 To gcMaxButtons - 1
			' Every slot is reset first, so at most the matching slots stay highlighted, and none
			' is highlighted when no Tag equals iID.
			cmdButton.Item(cnt).BackColor = System.Drawing.SystemColors.Control
			If CStr(cmdButton.Item(cnt).Tag) = iID Then
				cmdButton.Item(cnt).BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0E0)
			End If
		Next cnt
		
	End Sub

End Class
