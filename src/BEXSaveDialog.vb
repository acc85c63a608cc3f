' Wraps the BEx save form behind IBExSaveDialog: options are set through properties, then Run
' builds a new BExSaveForm. Run copies the options onto the form, calls init, shows it modally and
' copies OKCode and SavedObject back. Object type codes go through ObjectTypeString, which accepts
' fewer codes than the open dialog. Run resets DisableInput and ShowFavorites to their declared
' defaults after each call, so a caller reusing one instance must set them again before the next
' Run. The other options persist.
Imports System.ComponentModel
Imports com.sap.bi.et.common.BExCommonResources
Imports com.sap.bi.et.common.BExObjects
Imports com.sap.bi.et.Communication
Imports com.sap.bi.analytics.query

Public Class BExSaveDialog
    Implements IBExSaveDialog

    Private pParent As IWin32Window
    Private pGlobalData As BExGlobal
    Private pSaveForm As BExSaveForm
    Private pOKCode As Short
    Private pSavedObject As SavedObject

    Private pObjectType As String
    Private pTitle As String
    Private pDescription As String
    Private pTechname As String
    Private pCheckObject As Boolean
    Private pNewObject As Boolean
    ''' <summary>
    ''' Defaults to True and is set back to True at the end of every Run.
    ''' </summary>
    Private pShowFavorites As Boolean = True
    Private pShowTechnames As Boolean
    ''' <summary>
    ''' Defaults to False and is set back to False at the end of every Run, so an assignment affects
    ''' only the single Run that follows it.
    ''' </summary>
    Private pDisableInput As Boolean = False
    Private pEnableObjectSelection As Boolean

    Public Property GlobalData() As BExGlobal Implements IBExSaveDialog.GlobalData
        Get
            Return (pGlobalData)
        End Get
        Set(ByVal Value As BExGlobal)
            pGlobalData = Value
        End Set
    End Property

    Public WriteOnly Property Parent() As IWin32Window Implements IBExSaveDialog.Parent
        Set(ByVal Value As IWin32Window)
            pParent = Value
        End Set
    End Property

    Public WriteOnly Property NewObject() As Boolean Implements IBExSaveDialog.NewObject
        Set(ByVal Value As Boolean)
            pNewObject = Value
        End Set
    End Property

    Public WriteOnly Property ShowFavorites() As Boolean Implements IBExSaveDialog.ShowFavorites
        Set(ByVal Value As Boolean)
            pShowFavorites = Value
        End Set
    End Property

    Public WriteOnly Property DisableInput() As Boolean Implements IBExSaveDialog.DisableInput
        Set(ByVal Value As Boolean)
            pDisableInput = Value
        End Set
    End Property

    'neu
    Public WriteOnly Property ObjectType() As String Implements IBExSaveDialog.ObjectType
        Set(ByVal Value As String)
            ObjectTypeString = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the open dialog, the converted code still passes through the ObjectTypeString check.
    ''' </summary>
    Public WriteOnly Property ObjectTypeEnum() As BExObjectType Implements IBExSaveDialog.ObjectTypeEnum
        Set(ByVal Value As BExObjectType)
            ObjectTypeString = BExObjectConversions.ObjType2ObjTypeString(Value)
        End Set
    End Property
    Public WriteOnly Property ObjectTypeString() As String Implements IBExSaveDialog.ObjectTypeString
        Set(ByVal Value As String)
            ' Accepts eight codes, a subset of the open dialog's list, so VW, IC, IT and AL are
            ' rejected here. A rejected value leaves pObjectType unchanged and shows a message box
            ' captioned with pTitle, so Title must be set first for the message to carry that
            ' caption.
            If Value = "QU" Or Value = "DP" Or Value = "WB" Or Value = "HT" Or Value = "IL" Or Value = "MA" Or Value = "UR" Or Value = "CR" Then
                pObjectType = Value
            Else
                MsgBox(BExTextPool.R3Text("ID_OS30_MSG_SELECT_NODE", "This Type is not supported in Save Dialog"), MsgBoxStyle.OkOnly, pTitle)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ObjType, ObjTypeEnum and ObjTypeString are not part of IBExSaveDialog. ObjType and
    ''' ObjTypeEnum route through ObjectTypeString, and ObjTypeString repeats the same check, so
    ''' every path accepts the same eight codes.
    ''' </summary>
    Public WriteOnly Property ObjType() As String
        Set(ByVal Value As String)
            ObjectTypeString = Value
        End Set
    End Property
    Public WriteOnly Property ObjTypeEnum() As BExObjectType
        Set(ByVal Value As BExObjectType)
            ObjectTypeString = BExObjectConversions.ObjType2ObjTypeString(Value)
        End Set
    End Property
    Public WriteOnly Property ObjTypeString() As String
        Set(ByVal Value As String)
            If Value = "QU" Or Value = "DP" Or Value = "WB" Or Value = "HT" Or Value = "IL" Or Value = "MA" Or Value = "UR" Or Value = "CR" Then
                pObjectType = Value
            Else
                MsgBox(BExTextPool.R3Text("ID_OS30_MSG_SELECT_NODE", "This Type is not supported in Save Dialog"), MsgBoxStyle.OkOnly, pTitle)
            End If
        End Set
    End Property


    Public WriteOnly Property Title() As String Implements IBExSaveDialog.Title
        Set(ByVal Value As String)
            pTitle = Value
        End Set
    End Property

    Public Property SavedObject() As SavedObject Implements IBExSaveDialog.SavedObject
        Get
            Return (pSavedObject)
        End Get
        Set(ByVal Value As SavedObject)
            pSavedObject = Value
        End Set
    End Property

    Public ReadOnly Property OKCode() As Short Implements IBExSaveDialog.OKCode
        Get
            Return (pOKCode)
        End Get
    End Property

    Public WriteOnly Property CheckObject() As Boolean Implements IBExSaveDialog.CheckObject
        Set(ByVal Value As Boolean)
            pCheckObject = Value
        End Set
    End Property

    Public WriteOnly Property Description() As String Implements IBExSaveDialog.Description
        Set(ByVal Value As String)
            pDescription = Value
        End Set
    End Property

    Public WriteOnly Property Techname() As String Implements IBExSaveDialog.Techname
        Set(ByVal Value As String)
            pTechname = Value
        End Set
    End Property

    Public WriteOnly Property ShowTechnames() As Boolean Implements IBExSaveDialog.ShowTechnames
        Set(ByVal Value As Boolean)
            pShowTechnames = Value
        End Set
    End Property

    ''' <summary>
    '''  Flag to say if the user should be able to change (select) the technical name
    ''' </summary>
    ''' <remarks></remarks>
    Public WriteOnly Property EnableObjectSelection() As Boolean Implements IBExSaveDialog.EnableObjectSelection
        Set(ByVal Value As Boolean)
            pEnableObjectSelection = Value
        End Set
    End Property
    ''' <summary>
    ''' Each call creates its own form and disposes it before returning. The server version is
    ''' traced first from CommunicationFactory.SAPConnection.
    ''' </summary>
    Public Sub Run() Implements IBExSaveDialog.Run
        BExTextPool.R3Text("X", "X")  'fix for empty text in Save Form


        BExTrace.WriteLine(" Server Version : " & CommunicationFactory.SAPConnection.ServerVersion)
        pSaveForm = New BExSaveForm
        pSaveForm.GlobalData = Me.pGlobalData
        ' Only Form and UserControl parents get the cursor forced to the default. The restore at
        ' the end repeats these type checks, so RestoreCursor is read only where it was assigned.
        Dim RestoreCursor As Cursor
        If Not (pParent Is Nothing) Then
            If (TypeOf pParent Is Form) Then
                With CType(pParent, Form)
                    RestoreCursor = .Cursor
                    .Cursor = System.Windows.Forms.Cursors.Default
                End With
            ElseIf (TypeOf pParent Is UserControl) Then
                With CType(pParent, UserControl)
                    RestoreCursor = .Cursor
                    .Cursor = System.Windows.Forms.Cursors.Default
                End With
            End If
        End If


        ' All options are copied before init(), with DisableInput last. The form receives the
        ' current field values, including the reset defaults when the caller did not set them
        ' again.
        Me.pSaveForm.ObjectType = Me.pObjectType
        Me.pSaveForm.Title = Me.pTitle
        Me.pSaveForm.Description = Me.pDescription
        Me.pSaveForm.Techname = Me.pTechname
        Me.pSaveForm.CheckObject = Me.pCheckObject
        Me.pSaveForm.NewObject = Me.pNewObject
        Me.pSaveForm.ShowFavorites = pShowFavorites
        Me.pSaveForm.ShowTechnames = Me.pShowTechnames
        Me.pSaveForm.EnableObjectSelection = Me.pEnableObjectSelection

        Me.pSaveForm.DisableInput = pDisableInput
        Me.pSaveForm.init()

        ' Without a parent the form is shown modally with no explicit owner. Either call blocks
        ' until the form closes.
        If pParent Is Nothing Then
            Me.pSaveForm.ShowDialog()
        Else
            Me.pSaveForm.ShowDialog(pParent)
        End If

        ' OKCode and SavedObject are copied while the form still exists. They stay readable on the
        ' dialog after the form is disposed, until the next Run.
        Me.pOKCode = Me.pSaveForm.OKCode
        Me.pSavedObject = CType(Me.pSaveForm.SavedObject, SavedObject)

        ' Clears the text values on the form only. pDescription and pTechname on the dialog keep
        ' their values for the next Run.
        Me.pSaveForm.Description = ""
        Me.pSaveForm.Techname = ""

        ' Restores the declared defaults, so the next Run starts with DisableInput False and
        ' ShowFavorites True unless the caller sets them again.
        Me.pDisableInput = False
        Me.pShowFavorites = True


        ' A form shown with ShowDialog is hidden by Close, not disposed, so it is disposed here.
        ' It stays in pSaveForm until the next Run replaces it.
        Me.pSaveForm.Close()
        Me.pSaveForm.Dispose()

        If Not (pParent Is Nothing) Then
            If (TypeOf pParent Is Form) Then
                CType(pParent, Form).Cursor = RestoreCursor
            ElseIf (TypeOf pParent Is UserControl) Then
                CType(pParent, UserControl).Cursor = RestoreCursor
            End If
        End If
    End Sub
End Class
