''' <summary>
''' Shared literal codes for the open/save dialog: two-character button and object-type codes, Short
''' OK-code results, icon indexes for the state image list, and byte tags for tree and GUID kinds.
''' </summary>
Public Class BExLocalOpenSaveDialogConstants
    Friend Const NoButtonPressed As String = "00"
    Friend Const ButtonDisplayPressed As String = "01"
    Friend Const ButtonChangePressed As String = "02"
    Friend Const ButtonCreatePressed As String = "03"

    ''' <summary>
    ''' DeleteQuestionForm stores cOkClicked or cCancelClicked in its OKCode, so a caller can tell
    ''' which button closed the dialog.
    ''' </summary>
    Friend Const cOkClicked As Short = 0S
    Friend Const cCancelClicked As Short = 1S
    Friend Const cOkInitial As Short = 2S

    'icons in state image list
    Friend Const cIconWorkbook As Short = 686S
    Friend Const cIconQuery As Short = 245S
    Friend Const cIconAlert As Short = 820S
    ' Value of Tree
    Friend Const cTreeWorkbook As Byte = 1
    Friend Const cTreeQuery As Byte = 2
    Friend Const cTreeAlert As Byte = 3
    'Value of GUID - Sid
    Friend Const cGUIDWorkbook As Byte = 3
    ''' <summary>
    ''' Query and alert share the same value here, so a GUID-kind byte alone does not tell a query
    ''' from an alert.
    ''' </summary>
    Friend Const cGUIDQuery As Byte = 18
    Friend Const cGUIDAlert As Byte = 18

    ' Values for Save types
    Friend Const gcObjTypeQuery As String = "QU"
    Friend Const gcObjTypeView As String = "VW"
    Friend Const gcObjTypeDataProv As String = "DP"
    Friend Const gcObjTypeItem As String = "IT"
    Friend Const gcObjTypeItemLib As String = "IL"
    Friend Const gcObjTypeHTmpl As String = "HT"
    Friend Const gcObjTypeInfoCube As String = "IC"
    Friend Const gcObjTypeWorkbook As String = "WB"
    Friend Const gcObjTypeAlert As String = "AL"
    Friend Const gcObjTypeCrystalReport As String = "CR"
    Friend Const gcObjTypeMiniapp As String = "MA"
    Friend Const gcObjTypeUrl As String = "UR"
    Friend Const gcObjTypePortalCatalog As String = "PC"
    Friend Const gcObjTypePortalRole As String = "PR"
    Friend Const gcObjTypeDummy As String = "DM"
End Class
