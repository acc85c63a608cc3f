Option Strict On
Option Explicit On

Imports System
Imports System.Windows.Forms

''' <summary>
''' Set the write-only properties before Run. SavedObject and OKCode carry the result back.
''' SavedObject can also be assigned, so a caller may supply an object before the dialog runs.
''' </summary>
Public Interface IBExSaveDialog

    Property GlobalData() As BExGlobal
    WriteOnly Property Parent() As System.Windows.Forms.IWin32Window
    WriteOnly Property NewObject() As Boolean   ' new object?
    WriteOnly Property ShowFavorites() As Boolean
    WriteOnly Property DisableInput() As Boolean  ' disable input controls?
    WriteOnly Property ObjectType() As String               ' PROVIDER, QUERY, WB, DS ...
    WriteOnly Property ObjectTypeEnum() As BExObjects.BExObjectType               ' PROVIDER, QUERY, WB, DS ...
    WriteOnly Property ObjectTypeString() As String               ' PROVIDER, QUERY, WB, DS ...
    WriteOnly Property Title() As String                     ' window title

    Property SavedObject() As SavedObject

    ReadOnly Property OKCode() As Short               ' returns IDOK, IDCANCEL, IDYES, IDNO, IDYESALL
    WriteOnly Property CheckObject() As Boolean ' check object and show message

    WriteOnly Property Description() As String ' set the pre-defined description -> EAPR_TEXT_SHORT
    WriteOnly Property Techname() As String    ' set the pre-defined technical name -> EAPR_TEXT_LONG

    WriteOnly Property ShowTechnames() As Boolean ' Tree structure to be shown with technical names
    WriteOnly Property EnableObjectSelection() As Boolean

    Sub Run()


End Interface
