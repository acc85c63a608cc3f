' Interface for an open dialog. Most members are write-only settings such as object type, title,
' parent window, caller and which actions or views are enabled. After Run, the outcome is read
' back through ClickedButton, OKCode and the read/write SelectedItem.
Option Strict On
Option Explicit On

Imports System
Imports System.Windows.Forms

Public Interface IBEXOpenDialog

    WriteOnly Property SetListTable() As Object
    Property GlobalData() As BExGlobal
    WriteOnly Property ObjectType() As String
    WriteOnly Property ObjectTypeEnum() As BExObjects.BExObjectType
    WriteOnly Property ObjectTypeString() As String
    WriteOnly Property Parent() As System.Windows.Forms.IWin32Window
    WriteOnly Property EnableChange() As Boolean
    WriteOnly Property EnableDisplay() As Boolean
    WriteOnly Property EnableCreate() As Boolean
    WriteOnly Property EnableDelete() As Boolean
    WriteOnly Property ShowFavorites() As Boolean
    WriteOnly Property Title() As String
    ''' <summary>
    ''' The item the user chose. It is typed as IOpenedObject, so folders and other objects can be
    ''' told apart through IsFolder and ObjectTypeEnum.
    ''' </summary>
    Property SelectedItem() As IOpenedObject
    WriteOnly Property Caller() As BEXOpenDialog.OSCaller
    WriteOnly Property ShowChangeableOnly() As Boolean

    ReadOnly Property ClickedButton() As String

    ReadOnly Property OKCode() As Short
    WriteOnly Property ShowTechnames() As Boolean

    Sub Run()
    Function CreateBExGlobalResource() As Boolean

End Interface
