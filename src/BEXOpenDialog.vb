' Wraps the BEx open form behind IBEXOpenDialog: a caller sets options through mostly write-only
' properties, then calls Run. Run builds a fresh BExOpenForm, copies every option onto it, shows
' it modally and copies OKCode, SelectedItem and ClickedButton back into fields that the caller
' reads afterward. Each Run creates and disposes its own form, so option fields persist across
' runs while the form does not. While the dialog is up, the parent's cursor is forced to the
' default arrow and put back afterward. CreateBExGlobalResource supplies a BExGlobal when none was
' assigned through GlobalData, and the form receives whatever pGlobalData holds when Run starts.
Imports System.ComponentModel
Imports com.sap.bi.analytics.query
Imports com.sap.bi.et.common.BExCommonResources
Imports com.sap.bi.et.common.BExObjects
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.common.BExCommon

Public Class BEXOpenDialog
    Implements IBEXOpenDialog

    ''' <summary>
    ''' Explicit values start at 1, so an unset variable of this type holds 0, which matches none of
    ''' the named members.
    ''' </summary>
    Public Enum BExObjectAction
        oaDefault = 1
        oaCancel = 2
        oaNew = 3
        oaChange = 4
    End Enum

    ''' <summary>
    ''' Members take the implicit values 0 to 2, so a Caller that is never assigned stays oscExcel
    ''' because that is the zero value.
    ''' </summary>
    Public Enum OSCaller
        oscExcel
        oscQueryManager
        oscPublisher
    End Enum

    Private pGlobalData As BExGlobal
    Private pForm As BExOpenForm
    Private pSelectedItem As IOpenedObject
    Private pOKCode As Short
    ''' <summary>
    ''' Two-letter object type code handed to the form. It starts as Nothing and keeps its previous
    ''' value whenever ObjectTypeString rejects a code.
    ''' </summary>
    Private pObjectTypeString As String

    Private pEnableChange As Boolean
    Private pEnableDisplay As Boolean
    Private pEnableCreate As Boolean
    Private pEnableDelete As Boolean
    Private pClickedButton As String
    Private pParent As IWin32Window
    Private pShowFavorites As Boolean
    'i38628
    Private pTitle As String

    Private pShowChangeableOnly As Boolean
    Private pSetListTable As Object

    Private pCaller As OSCaller

    Private pShowTechnames As Boolean

    ''' <exclude/>
    Public WriteOnly Property SetListTable() As Object Implements IBEXOpenDialog.SetListTable
        Set(ByVal Value As Object)
            pSetListTable = Value
        End Set
    End Property

    Public Property GlobalData() As BExGlobal Implements IBEXOpenDialog.GlobalData
        Get
            Return (pGlobalData)
        End Get
        Set(ByVal Value As BExGlobal)
            pGlobalData = Value
        End Set
    End Property

    Public WriteOnly Property ObjectType() As String Implements IBEXOpenDialog.ObjectType
        Set(ByVal Value As String)
            ObjectTypeString = Value
        End Set
    End Property
    ''' <summary>
    ''' Converts the enum to its code and stores it directly, without the list check that
    ''' ObjectTypeString applies.
    ''' </summary>
    Public WriteOnly Property ObjectTypeEnum() As BExObjectType Implements IBEXOpenDialog.ObjectTypeEnum
        Set(ByVal Value As BExObjectType)
            pObjectTypeString = BExObjectConversions.ObjType2ObjTypeString(Value)
        End Set
    End Property
    Public WriteOnly Property ObjectTypeString() As String Implements IBEXOpenDialog.ObjectTypeString
        Set(ByVal Value As String)
            ' Accepts exactly twelve codes. Any other value, including Nothing, only shows a
            ' message box and leaves pObjectTypeString as it was, so Run still passes the earlier
            ' type to the form.
            If Value = "QU" Or Value = "VW" Or Value = "WB" Or Value = "IC" Or Value = "DP" Or Value = "IT" Or Value = "IL" Or Value = "HT" Or Value = "AL" Or Value = "MA" Or Value = "UR" Or Value = "CR" Then
                pObjectTypeString = Value
            Else
                MsgBox(BExTextPool.R3Text("ID_OS30_MSG_NOT_SUPPORTED", "This Object Type in not supported (internal Error)"), MsgBoxStyle.OkOnly, BExTextPool.R3Text("ID_OS30_MSG_QUERY_OPEN_DIALOG", "BEx Open Dialog"))
            End If
        End Set
    End Property

    Public WriteOnly Property Parent() As IWin32Window Implements IBEXOpenDialog.Parent
        Set(ByVal Value As IWin32Window)
            pParent = Value
        End Set
    End Property

    Public WriteOnly Property EnableChange() As Boolean Implements IBEXOpenDialog.EnableChange
        Set(ByVal Value As Boolean)
            pEnableChange = Value
        End Set
    End Property

    Public WriteOnly Property EnableDisplay() As Boolean Implements IBEXOpenDialog.EnableDisplay
        Set(ByVal Value As Boolean)
            pEnableDisplay = Value
        End Set
    End Property

    Public WriteOnly Property EnableCreate() As Boolean Implements IBEXOpenDialog.EnableCreate
        Set(ByVal Value As Boolean)
            pEnableCreate = Value
        End Set
    End Property

    Public WriteOnly Property EnableDelete() As Boolean Implements IBEXOpenDialog.EnableDelete
        Set(ByVal Value As Boolean)
            pEnableDelete = Value
        End Set
    End Property

    Public WriteOnly Property ShowFavorites() As Boolean Implements IBEXOpenDialog.ShowFavorites
        Set(ByVal Value As Boolean)
            pShowFavorites = Value
        End Set
    End Property

    Public WriteOnly Property Title() As String Implements IBEXOpenDialog.Title
        Set(ByVal Value As String)
            pTitle = Value
        End Set
    End Property

    Public Property SelectedItem() As IOpenedObject Implements IBEXOpenDialog.SelectedItem
        Get
            Return (pSelectedItem)
        End Get
        Set(ByVal Value As IOpenedObject)
            pSelectedItem = Value
        End Set
    End Property

    Public WriteOnly Property Caller() As OSCaller Implements IBEXOpenDialog.Caller
        Set(ByVal Value As OSCaller)
            pCaller = Value
        End Set
    End Property

    Public WriteOnly Property ShowChangeableOnly() As Boolean Implements IBEXOpenDialog.ShowChangeableOnly
        Set(ByVal Value As Boolean)
            pShowChangeableOnly = Value
        End Set
    End Property

    Public ReadOnly Property ClickedButton() As String Implements IBEXOpenDialog.ClickedButton
        Get
            Return (pClickedButton)
        End Get
    End Property

    Public ReadOnly Property OKCode() As Short Implements IBEXOpenDialog.OKCode
        Get
            Return (pOKCode)
        End Get
    End Property

    Public WriteOnly Property ShowTechnames() As Boolean Implements IBEXOpenDialog.ShowTechnames
        Set(ByVal Value As Boolean)
            pShowTechnames = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new form on every call, so settings changed on the dialog object between runs take
    ''' effect on the next Run.
    ''' </summary>
    Public Sub Run() Implements IBEXOpenDialog.Run

        BExTrace.WriteLine("$Open Save: Run  Server Version : " & CommunicationFactory.SAPConnection.ServerVersion)

        pForm = New BExOpenForm
        pForm.GlobalData = Me.pGlobalData


        ' Cursor handling covers only Form and UserControl parents. Any other IWin32Window is
        ' still used as the dialog owner, but its cursor is left alone. The restore block at the
        ' end repeats the same type checks, so RestoreCursor is read only on the paths that
        ' assigned it.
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


        ' Every option is copied onto the form before init() is called. ShowChangeableOnly is the
        ' only setting applied after init.
        Me.pForm.ObjectType = Me.pObjectTypeString
        Me.pForm.EnableDelete = Me.pEnableDelete
        Me.pForm.EnableChange = Me.pEnableChange
        Me.pForm.EnableDisplay = Me.pEnableDisplay
        Me.pForm.EnableCreate = Me.pEnableCreate
        Me.pForm.ShowFavorites = Me.pShowFavorites
        Me.pForm.Title = pTitle

        Me.pForm.ShowTechnames = Me.pShowTechnames

        Me.pForm.init()
        'set on false for Reset
        Me.pForm.ShowChangeableOnly = False
        Me.pForm.ShowChangeableOnly = Me.pShowChangeableOnly


        ' Without a parent the form is shown modally with no explicit owner. Both calls block
        ' until the form closes.
        If pParent Is Nothing Then
            Me.pForm.ShowDialog()
        Else
            Me.pForm.ShowDialog(pParent)
        End If

        ' Results are read while the form still exists, before Close and Dispose. They stay in
        ' these fields until the next Run overwrites them.
        Me.pOKCode = Me.pForm.OKCode
        Me.pSelectedItem = CType(Me.pForm.SelectedItem, IOpenedObject)
        Me.pClickedButton = Me.pForm.ClickedButton


        Me.pForm.ShowFavorites = False

        ' A form shown with ShowDialog is hidden by Close, not disposed, so it is disposed here.
        Me.pForm.Close()
        Me.pForm.Dispose()

        ' Puts back the cursor saved before the form opened, after the form has already been
        ' disposed.
        If Not (pParent Is Nothing) Then
            If (TypeOf pParent Is Form) Then
                CType(pParent, Form).Cursor = RestoreCursor
            ElseIf (TypeOf pParent Is UserControl) Then
                CType(pParent, UserControl).Cursor = RestoreCursor
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates a BExGlobal only when none is held, so an instance assigned through GlobalData is
    ''' kept. It returns True whenever pGlobalData is set afterward. Call it before Run when no
    ''' GlobalData was assigned, since Run hands pGlobalData to the form as it is.
    ''' </summary>
    Public Function CreateBExGlobalResource() As Boolean Implements IBEXOpenDialog.CreateBExGlobalResource
        If pGlobalData Is Nothing Then
            pGlobalData = New BExGlobal
            If pGlobalData Is Nothing Then
                MsgBox("Error in CreateObject SAPBExCommonResources.BExGlobal!")
            End If
        End If
        Return Not (pGlobalData Is Nothing)
    End Function
End Class
