' Stand-in for the function calls behind CommunicationFactory.RZX2 (com.sap.bi.et.Communication.RZX2):
' the rows and tables the dialogs exchange with the server, and RZX2rfc, which answers each call
' from the object repository of Repository.vb instead of a back-end server.

Namespace com.sap.bi.et.Communication.RZX2

#Region " Rows "
    Public Class RSZW_TREENODES
        Public NODEID As String = ""
        Public PARENTID As String = ""
        Public ISFOLDER As String = ""
        Public EXPANDER As String = ""
        Public EXPANDED As String = ""
        Public ICONID As String = ""
        Public OBJTYPE As String = ""
        Public OBJTEXT As String = ""
        Public OBJTECHNAME As String = ""
        Public OBJUID As String = ""
        Public ATTRIBKEY As String = ""
        Public ATTRIBTEXT As String = ""
        Public QUERY_ROLE_ID As String = ""
    End Class

    Public Class RSZW_IPAR_OOBJGET
        Public OBJVIEW As String = ""
        Public OBJTYPE As String = ""
        Public OPEN_MODE As String = ""
        Public PARENTID As String = ""
        Public PARENT_OBJ_TYPE As String = ""
        Public PARENT_OBJ_NAME As String = ""
        Public OBJID As String = ""
        Public SEARCH_STRING As String = ""
        Public USERNAME As String = ""
        Public DATEFROMEXT As String = ""
        Public DATETOEXT As String = ""
        Public TIMEINTERVAL As String = ""
        Public SEARCH_CREATED As String = ""
        Public SEARCH_LASTMOD As String = ""
        Public SEARCH_IN_TEXT As String = ""
        Public SEARCH_IN_KEY As String = ""
    End Class

    Public Class RSZW_PROPERTIES
        Public ICONID As String = ""
        Public NODEID As String = ""
        Public OBJID As String = ""
        Public OBJTECHNAME As String = ""
        Public PROPTEXT As String = ""
        Public PROPVALTEXT As String = ""
    End Class

    Public Class RSZW_EPAR_OOBJGET
    End Class

    Public Class RSZW_FILTER
    End Class

    Public Class RZX2_IPAR_NODE_PROPERTIES
        Public MODE As String = ""
        Public ROLE As String = ""
        Public NODE As String = ""
        Public TEXT As String = ""
        Public SAP_GUID As String = ""
        Public URL As String = ""
        Public OBJTYPE As String = ""
    End Class

    Public Class RZX2_EPAR_NODE_PROPERTIES
        Public URL As String = ""
    End Class

    Public Class RSZW_IPAR_OBJ_DELETE
        Public ROLE As String = ""
        Public NODE As String = ""
        Public CRYSTAL_REPORT As String = ""
        Public TEMPLATE As String = ""
        Public ITEM_LIBRARY As String = ""
        Public WORKBOOK As String = ""
        Public QUERY As String = ""
        Public MINIAPP As String = ""
        Public URL As String = ""
    End Class

    Public Class RSZW_IPAR_OBJDELETE
        Public OBJID As String = ""
        Public OBJTYPE As String = ""
    End Class

    Public Class RSZW_EPAR_OBJDELETE
    End Class

    Public Class RSZW_USELIST
        Public OBJTYPE As String = ""
        Public OBJTECHNAME As String = ""
        Public OBJTEXT As String = ""
    End Class

    Public Class RSZW_IPAR_OBJSAVECHK
        Public OBJTYPE As String = ""
        Public OBJID As String = ""
        Public OBJTEXT As String = ""
        Public FOLDERID As String = ""
        Public IS_NEW As String = ""
    End Class

    Public Class RSZW_EPAR_OBJSAVECHK
    End Class
#End Region

#Region " Tables "
    Public Class RSZW_TREENODESTable : Inherits List(Of RSZW_TREENODES) : End Class
    Public Class RSZW_IPAR_OOBJGETTable : Inherits List(Of RSZW_IPAR_OOBJGET) : End Class
    Public Class RSZW_PROPERTIESTable : Inherits List(Of RSZW_PROPERTIES) : End Class
    Public Class RSZW_EPAR_OOBJGETTable : Inherits List(Of RSZW_EPAR_OOBJGET) : End Class
    Public Class RSZW_FILTERTable : Inherits List(Of RSZW_FILTER) : End Class
    Public Class RZX2_IPAR_NODE_PROPERTIESTable : Inherits List(Of RZX2_IPAR_NODE_PROPERTIES) : End Class
    Public Class RZX2_EPAR_NODE_PROPERTIESTable : Inherits List(Of RZX2_EPAR_NODE_PROPERTIES) : End Class
    Public Class RSZW_IPAR_OBJ_DELETETable : Inherits List(Of RSZW_IPAR_OBJ_DELETE) : End Class
    Public Class RSZW_IPAR_OBJDELETETable : Inherits List(Of RSZW_IPAR_OBJDELETE) : End Class
    Public Class RSZW_EPAR_OBJDELETETable : Inherits List(Of RSZW_EPAR_OBJDELETE) : End Class
    Public Class RSZW_USELISTTable : Inherits List(Of RSZW_USELIST) : End Class
    Public Class RSZW_IPAR_OBJSAVECHKTable : Inherits List(Of RSZW_IPAR_OBJSAVECHK) : End Class
    Public Class RSZW_EPAR_OBJSAVECHKTable : Inherits List(Of RSZW_EPAR_OBJSAVECHK) : End Class
#End Region

    ''' <summary>
    ''' The server's function calls. The first parameter is the return code, 0 on success. A table
    ''' passed in is filled in place; one passed as Nothing is created.
    ''' </summary>
    Public Class RZX2rfc

        Private Shared Sub Renew(Of T As {New, List(Of TRow)}, TRow)(ByRef ioTable As T)
            If ioTable Is Nothing Then ioTable = New T Else ioTable.Clear()
        End Sub

        Public Sub OpenObjectsGet(ByRef eRc As Integer, ByRef ioProperties As RSZW_PROPERTIESTable, ByRef eNodes As RSZW_TREENODESTable, ByRef eEpar As RSZW_EPAR_OOBJGETTable, ByRef iFilter As RSZW_FILTERTable, ByRef iPar As RSZW_IPAR_OOBJGETTable)
            Dim lRequest As RSZW_IPAR_OOBJGET = iPar(0)
            Renew(Of RSZW_TREENODESTable, RSZW_TREENODES)(eNodes)
            Renew(Of RSZW_EPAR_OOBJGETTable, RSZW_EPAR_OOBJGET)(eEpar)
            If ioProperties Is Nothing Then ioProperties = New RSZW_PROPERTIESTable
            eRc = Repository.Current.OpenObjectsGet(lRequest, ioProperties, eNodes)
        End Sub

        Public Sub NodeManipulation(ByRef eRc As Integer, ByRef iRows As RZX2_IPAR_NODE_PROPERTIESTable, ByRef eEpar As RZX2_EPAR_NODE_PROPERTIESTable, ByRef eNodes As RSZW_TREENODESTable)
            Renew(Of RZX2_EPAR_NODE_PROPERTIESTable, RZX2_EPAR_NODE_PROPERTIES)(eEpar)
            Renew(Of RSZW_TREENODESTable, RSZW_TREENODES)(eNodes)
            eRc = 0
            For Each lRow As RZX2_IPAR_NODE_PROPERTIES In iRows
                eRc = Repository.Current.NodeManipulation(lRow, eEpar, eNodes)
                If eRc <> 0 Then Exit Sub
            Next
        End Sub

        Public Sub TreeDeleteRFC(ByRef eRc As Integer, ByRef iRows As RSZW_IPAR_OBJ_DELETETable)
            eRc = 0
            For Each lRow As RSZW_IPAR_OBJ_DELETE In iRows
                eRc = Repository.Current.RemoveEntry(lRow.ROLE, lRow.NODE)
                If eRc <> 0 Then Exit Sub
            Next
        End Sub

        Public Sub ObjectDelete(ByRef eRc As Integer, ByRef iRows As RSZW_IPAR_OBJDELETETable, ByRef eEpar As RSZW_EPAR_OBJDELETETable, ByRef eUseList As RSZW_USELISTTable)
            Renew(Of RSZW_EPAR_OBJDELETETable, RSZW_EPAR_OBJDELETE)(eEpar)
            Renew(Of RSZW_USELISTTable, RSZW_USELIST)(eUseList)
            eRc = 0
            For Each lRow As RSZW_IPAR_OBJDELETE In iRows
                eRc = Repository.Current.ObjectDelete(lRow.OBJTYPE, lRow.OBJID, eUseList)
                If eRc <> 0 Then Exit Sub
            Next
        End Sub

        Public Sub ObjectSaveCheck(ByRef eRc As Integer, ByRef iRows As RSZW_IPAR_OBJSAVECHKTable, ByRef eEpar As RSZW_EPAR_OBJSAVECHKTable)
            Renew(Of RSZW_EPAR_OBJSAVECHKTable, RSZW_EPAR_OBJSAVECHK)(eEpar)
            eRc = 0
            For Each lRow As RSZW_IPAR_OBJSAVECHK In iRows
                eRc = Repository.Current.ObjectSaveCheck(lRow)
                If eRc <> 0 Then Exit Sub
            Next
        End Sub
    End Class

End Namespace
