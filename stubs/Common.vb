' Stand-ins for the front end's common libraries (com.sap.bi.et.common): global resources,
' object types, the shared image list, trace, constants and the use-list window. Only the
' members that the open and save dialogs call.
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.Communication.RZX2

Namespace com.sap.bi.et.common.BExCommonResources
    ''' <summary>The global resource object a host hands to the dialogs; it carries nothing here.</summary>
    Public Class BExGlobal
    End Class
End Namespace

Namespace com.sap.bi.et.common.BExObjects
    Public Enum BExObjectType
        undefined
        Query
        View
        DataProvider
        Item
        ItemLibrary
        HtmlTemplate
        InfoCube
        Workbook
        Alert
        CrystalReport
        Miniapp
        Url
        PortalCatalog
        PortalRole
        Dummy
    End Enum

    Public Class BExObjectConversions
        ' Same order as BExObjectType, after undefined.
        Private Shared ReadOnly sCodes As String() = {"QU", "VW", "DP", "IT", "IL", "HT", "IC", "WB", "AL", "CR", "MA", "UR", "PC", "PR", "DM"}

        Public Shared Function ObjType2ObjTypeString(ByVal iType As BExObjectType) As String
            If iType <= BExObjectType.undefined Or iType > sCodes.Length Then Return ""
            Return sCodes(iType - 1)
        End Function

        Public Shared Function ObjTypeString2ObjectType(ByVal iCode As String) As BExObjectType
            Return CType(Array.IndexOf(sCodes, iCode) + 1, BExObjectType)
        End Function
    End Class
End Namespace

Namespace com.sap.bi.et.common

    ''' <summary>One image list for the process; every image is a blank placeholder.</summary>
    Public Class BExImageServices
        Public Shared ReadOnly ImageList As New ImageList

        Private Shared Function Register(ByVal iKey As String) As Integer
            If Not ImageList.Images.ContainsKey(iKey) Then ImageList.Images.Add(iKey, New Bitmap(16, 16))
            Return ImageList.Images.IndexOfKey(iKey)
        End Function

        Public Shared Function SAPImage(ByVal iKey As String, ByVal iDefault As Integer) As Image
            Return ImageList.Images(Register(iKey))
        End Function

        Public Shared Function SAPImageListIndex(ByVal iIconNumber As Integer, ByVal iDefault As Integer) As Integer
            Return Register(CStr(iIconNumber))
        End Function

        Public Shared Function SAPImageListIndex(ByVal iKey As String) As Integer
            Return Register(iKey)
        End Function

        Public Shared Function SAPImageListIndexByKey(ByVal iKey As String) As Integer
            Return Register(iKey)
        End Function
    End Class

    Public Class BExTrace
        Public Shared Sub WriteLine(ByVal iText As String)
            System.Diagnostics.Trace.WriteLine(iText)
        End Sub
    End Class

    Public Module BExConstants
        Public Const XML_GenericTrue_X As String = "X"
        Public Const XML_GenericTrue_1 As String = "1"
        Public Const Rsiconst_EmptyString As String = ""
    End Module

End Namespace

Namespace com.sap.bi.et.common.CACommonGuiServices
    ''' <summary>Names an object and lists the objects that use it, in a modal window closed by OK.</summary>
    Public Class UseListDialog
        Private pType, pText, pTechname As String
        Public UseList As RSZW_USELISTTable

        Public Sub SetObjectInfo(ByVal iType As String, ByVal iText As String, ByVal iTechname As String)
            pType = iType
            pText = iText
            pTechname = iTechname
        End Sub

        Public Sub Run()
            Using lForm As New Form, lLabel As New Label, lList As New ListBox, lOK As New Button
                lForm.Text = BExTextPool.R3Text("ID_USELIST_TITLE", "Where-Used List")
                lForm.ClientSize = New Size(420, 260)
                lForm.StartPosition = FormStartPosition.CenterScreen
                lLabel.Text = BExTextPool.R3Text("ID_USELIST_OBJECT", "&1 &2 (&3) is used by:", pType, pText, pTechname)
                lLabel.SetBounds(8, 8, 404, 20)
                lList.SetBounds(8, 32, 404, 186)
                If UseList IsNot Nothing Then
                    For Each lRow As RSZW_USELIST In UseList
                        lList.Items.Add(lRow.OBJTYPE & "  " & lRow.OBJTECHNAME & "  " & lRow.OBJTEXT)
                    Next
                End If
                lOK.Text = BExTextPool.R3Text("ID_OS30_CMD_GO", "Ok")
                lOK.SetBounds(332, 226, 80, 26)
                lOK.DialogResult = DialogResult.OK
                lForm.AcceptButton = lOK
                lForm.Controls.AddRange(New Control() {lLabel, lList, lOK})
                lForm.ShowDialog()
            End Using
        End Sub
    End Class
End Namespace
