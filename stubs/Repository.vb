' Stand-in for the back-end server behind RZX2rfc: an object repository read from an XML file
' (BEX_REPOSITORY, else repository.xml beside this assembly) and kept in memory for the life of
' the process; changes are not written back. The file format is in the README.
Imports System.Globalization
Imports System.IO

Namespace com.sap.bi.et.Communication.RZX2

    Friend Class RepoObject
        Public Type, Uid, Techname, Text, InfoCube, Owner, Url As String
        Public Created, Changed As Date
        Public Changeable As Boolean
        Public UsedBy As New List(Of String)
    End Class

    ''' <summary>A folder or an entry of a role or of the favorites.</summary>
    Friend Class RepoNode
        Public Role As RepoRole
        Public Parent As RepoNode
        Public Number As Integer
        Public Text As String
        Public IsFolder As Boolean
        Public Obj As RepoObject
        Public ObjType, Techname, Url As String
        Public Children As New List(Of RepoNode)

        Public ReadOnly Property Key() As String
            Get
                Return Role.Name.PadRight(30) & Number.ToString("D10")
            End Get
        End Property
    End Class

    Friend Class RepoRole
        Public Name As String
        Public Top As RepoNode
        Public LastNumber As Integer

        Public Function NewNode(ByVal iParent As RepoNode, ByVal iText As String, ByVal iIsFolder As Boolean) As RepoNode
            LastNumber += 1
            Dim lNode As New RepoNode With {.Role = Me, .Parent = iParent, .Number = LastNumber, .Text = iText, .IsFolder = iIsFolder}
            If iParent IsNot Nothing Then iParent.Children.Add(lNode)
            Return lNode
        End Function

        Public Function Find(ByVal iNumber As Integer, ByVal iNode As RepoNode) As RepoNode
            If iNode.Number = iNumber Then Return iNode
            For Each lChild As RepoNode In iNode.Children
                Dim lFound As RepoNode = Find(iNumber, lChild)
                If lFound IsNot Nothing Then Return lFound
            Next
            Return Nothing
        End Function
    End Class

    Friend Class RepoArea
        Public Id, Text As String
        Public Areas As New List(Of RepoArea)
        Public Refs As New List(Of String)
    End Class

    Friend Class Repository
        Public Const FavoritesPrefix As String = "SAP_BW__FAVORITES_"
        Private Const cIconFolder As String = "665"
        Private Const cIconArea As String = "668"

        Private Shared sCurrent As Repository
        Public User, ServerVersion, WebAddress As String
        Private pObjects As New List(Of RepoObject)
        Private pAreas As New List(Of RepoArea)
        Private pRoles As New List(Of RepoRole)
        Private pFavorites As RepoRole
        Private pHistory As New List(Of String)

        Public Shared ReadOnly Property Current() As Repository
            Get
                If sCurrent Is Nothing Then
                    Dim lPath As String = Environment.GetEnvironmentVariable("BEX_REPOSITORY")
                    If String.IsNullOrEmpty(lPath) Then lPath = Path.Combine(Path.GetDirectoryName(GetType(Repository).Assembly.Location), "repository.xml")
                    sCurrent = New Repository(XDocument.Load(lPath).Root)
                End If
                Return sCurrent
            End Get
        End Property

#Region " Loading "
        Private Sub New(ByVal iRoot As XElement)
            User = Attr(iRoot, "user")
            ServerVersion = Attr(iRoot, "serverVersion")
            WebAddress = Attr(iRoot, "webAddress")
            For Each lElem As XElement In iRoot.Elements("object")
                Dim lObj As New RepoObject With {.Type = Attr(lElem, "type"), .Uid = Attr(lElem, "uid"), .Techname = Attr(lElem, "techname"),
                    .Text = Attr(lElem, "text"), .InfoCube = Attr(lElem, "infocube"), .Owner = Attr(lElem, "owner"), .Url = Attr(lElem, "url"),
                    .Created = ParseDate(Attr(lElem, "created")), .Changed = ParseDate(Attr(lElem, "changed")),
                    .Changeable = Attr(lElem, "changeable") <> "false"}
                lObj.UsedBy.AddRange(lElem.Elements("usedBy").Select(Function(u) Attr(u, "uid")))
                pObjects.Add(lObj)
            Next
            pAreas.AddRange(iRoot.Elements("infoarea").Select(AddressOf LoadArea))
            For Each lElem As XElement In iRoot.Elements("role")
                pRoles.Add(LoadRole(lElem, Attr(lElem, "name")))
            Next
            Dim lFavorites As XElement = iRoot.Element("favorites")
            If lFavorites IsNot Nothing Then pFavorites = LoadRole(lFavorites, FavoritesPrefix & User)
            If iRoot.Element("history") IsNot Nothing Then pHistory.AddRange(iRoot.Element("history").Elements("entry").Select(Function(e) Attr(e, "uid")))
        End Sub

        Private Shared Function Attr(ByVal iElem As XElement, ByVal iName As String) As String
            Dim lAttr As XAttribute = iElem.Attribute(iName)
            Return If(lAttr Is Nothing, "", lAttr.Value)
        End Function

        ''' <summary>An ISO date (yyyy-MM-dd), or a day count from today (0 today, -N N days before).</summary>
        Private Shared Function ParseDate(ByVal iText As String) As Date
            If iText = "" Then Return Date.MinValue
            If IsNumeric(iText) Then Return Date.Today.AddDays(CInt(iText))
            Return Date.ParseExact(iText, "yyyy-MM-dd", CultureInfo.InvariantCulture)
        End Function

        Private Function LoadArea(ByVal iElem As XElement) As RepoArea
            Dim lArea As New RepoArea With {.Id = Attr(iElem, "id"), .Text = Attr(iElem, "text")}
            lArea.Areas.AddRange(iElem.Elements("infoarea").Select(AddressOf LoadArea))
            lArea.Refs.AddRange(iElem.Elements("ref").Select(Function(r) Attr(r, "uid")))
            Return lArea
        End Function

        Private Function LoadRole(ByVal iElem As XElement, ByVal iName As String) As RepoRole
            Dim lRole As New RepoRole With {.Name = iName}
            lRole.Top = lRole.NewNode(Nothing, Attr(iElem, "text"), True)
            LoadChildren(lRole, lRole.Top, iElem)
            Return lRole
        End Function

        Private Sub LoadChildren(ByVal iRole As RepoRole, ByVal iParent As RepoNode, ByVal iElem As XElement)
            For Each lElem As XElement In iElem.Elements()
                If lElem.Name = "folder" Then
                    LoadChildren(iRole, iRole.NewNode(iParent, Attr(lElem, "text"), True), lElem)
                ElseIf lElem.Name = "entry" Then
                    Dim lObj As RepoObject = pObjects.Find(Function(o) o.Uid = Attr(lElem, "uid"))
                    If lObj Is Nothing Then Continue For
                    Dim lEntry As RepoNode = iRole.NewNode(iParent, If(Attr(lElem, "text") = "", lObj.Text, Attr(lElem, "text")), False)
                    lEntry.Obj = lObj
                    lEntry.ObjType = lObj.Type
                    lEntry.Techname = lObj.Techname
                    lEntry.Url = lObj.Url
                End If
            Next
        End Sub
#End Region

#Region " Rows "
        Private Shared Function IconOf(ByVal iType As String) As String
            Select Case iType
                Case "QU" : Return "245"
                Case "WB" : Return "686"
                Case "AL" : Return "820"
                Case "IC" : Return "667"
                Case Else : Return "664"
            End Select
        End Function

        Private Function FindObject(ByVal iUid As String) As RepoObject
            Return pObjects.Find(Function(o) o.Uid = iUid)
        End Function

        Private Function ObjectRow(ByVal iObj As RepoObject, ByVal iNodeId As String, ByVal iParentId As String) As RSZW_TREENODES
            Dim lRow As New RSZW_TREENODES With {.NODEID = iNodeId, .PARENTID = iParentId, .ICONID = IconOf(iObj.Type), .OBJTYPE = iObj.Type,
                .OBJTEXT = iObj.Text, .OBJTECHNAME = iObj.Techname, .OBJUID = iObj.Uid}
            If iObj.InfoCube <> "" Then
                lRow.ATTRIBKEY = iObj.InfoCube
                Dim lCube As RepoObject = pObjects.Find(Function(o) o.Type = "IC" And o.Techname = iObj.InfoCube)
                lRow.ATTRIBTEXT = If(lCube Is Nothing, "", lCube.Text)
            End If
            Return lRow
        End Function

        Private Function NodeRow(ByVal iNode As RepoNode, ByVal iRequest As RSZW_IPAR_OOBJGET) As RSZW_TREENODES
            Dim lParentKey As String = If(iNode.Parent Is Nothing, "", iNode.Parent.Key)
            If iNode.IsFolder Then
                Return New RSZW_TREENODES With {.NODEID = iNode.Key, .PARENTID = lParentKey, .OBJUID = iNode.Key, .OBJTEXT = iNode.Text,
                    .ISFOLDER = "X", .ICONID = cIconFolder, .EXPANDER = If(iNode.Children.Exists(Function(c) Shows(c, iRequest)), "X", "")}
            End If
            Dim lRow As RSZW_TREENODES
            If iNode.Obj Is Nothing Then
                lRow = New RSZW_TREENODES With {.NODEID = iNode.Key, .PARENTID = lParentKey, .ICONID = IconOf(iNode.ObjType), .OBJTYPE = iNode.ObjType, .OBJTECHNAME = iNode.Techname}
            Else
                lRow = ObjectRow(iNode.Obj, iNode.Key, lParentKey)
            End If
            lRow.OBJTEXT = iNode.Text
            If iNode.ObjType = "QU" Or iNode.ObjType = "DP" Or iNode.ObjType = "AL" Or iNode.ObjType = "VW" Then
                lRow.QUERY_ROLE_ID = iNode.Key
            Else
                lRow.OBJUID = iNode.Key
            End If
            Return lRow
        End Function

        ''' <summary>Tree views: objects of the requested type; with OPEN_MODE other than "X" only changeable ones.</summary>
        Private Shared Function Lists(ByVal iObj As RepoObject, ByVal iRequest As RSZW_IPAR_OOBJGET) As Boolean
            Return iObj.Type = iRequest.OBJTYPE And (iRequest.OPEN_MODE = "X" Or iObj.Changeable)
        End Function

        Private Shared Function Shows(ByVal iNode As RepoNode, ByVal iRequest As RSZW_IPAR_OOBJGET) As Boolean
            If iNode.IsFolder Then Return True
            If iNode.Obj Is Nothing Then Return iNode.ObjType = iRequest.OBJTYPE
            Return Lists(iNode.Obj, iRequest)
        End Function

        Private Sub AddSubtree(ByVal iNode As RepoNode, ByVal iRequest As RSZW_IPAR_OOBJGET, ByVal eNodes As RSZW_TREENODESTable)
            Dim lRow As RSZW_TREENODES = NodeRow(iNode, iRequest)
            If iNode.IsFolder Then
                lRow.EXPANDER = ""
                lRow.EXPANDED = "X"
            End If
            eNodes.Add(lRow)
            For Each lChild As RepoNode In iNode.Children
                If Shows(lChild, iRequest) Then AddSubtree(lChild, iRequest, eNodes)
            Next
        End Sub
#End Region

#Region " OpenObjectsGet "
        Public Function OpenObjectsGet(ByVal iRequest As RSZW_IPAR_OOBJGET, ByVal ioProperties As RSZW_PROPERTIESTable, ByVal eNodes As RSZW_TREENODESTable) As Integer
            Select Case iRequest.OBJVIEW
                Case "01"
                    For Each lUid As String In pHistory
                        Dim lObj As RepoObject = FindObject(lUid)
                        If lObj IsNot Nothing AndAlso Lists(lObj, iRequest) Then eNodes.Add(ObjectRow(lObj, "O:" & lUid, ""))
                    Next
                Case "02"
                    If pFavorites IsNot Nothing Then AddSubtree(pFavorites.Top, iRequest, eNodes)
                Case "03"
                    For Each lObj As RepoObject In pObjects
                        ' The search lists every object of the type; OPEN_MODE rules the tree views only.
                        If lObj.Type = iRequest.OBJTYPE AndAlso Matches(lObj, iRequest) Then eNodes.Add(ObjectRow(lObj, "O:" & lObj.Uid, ""))
                    Next
                Case "04"
                    Return GetRoles(iRequest, eNodes)
                Case "05"
                    GetProperties(iRequest, ioProperties)
                Case "06"
                    Return GetAreas(iRequest, eNodes)
                Case Else
                    Return 4
            End Select
            Return 0
        End Function

        Private Function GetRoles(ByVal iRequest As RSZW_IPAR_OOBJGET, ByVal eNodes As RSZW_TREENODESTable) As Integer
            If iRequest.PARENTID = "" Then
                For Each lRole As RepoRole In pRoles
                    Dim lRow As RSZW_TREENODES = NodeRow(lRole.Top, iRequest)
                    lRow.EXPANDER = "X"
                    eNodes.Add(lRow)
                Next
                Return 0
            End If
            Dim lNode As RepoNode = FindNode(Strings.Left(iRequest.PARENTID, 30), Mid(iRequest.PARENTID, 31, 10))
            If lNode Is Nothing Then Return 4
            eNodes.Add(NodeRow(lNode, iRequest))
            For Each lChild As RepoNode In lNode.Children
                If Shows(lChild, iRequest) Then eNodes.Add(NodeRow(lChild, iRequest))
            Next
            Return 0
        End Function

        Private Function AreaHolds(ByVal iArea As RepoArea, ByVal iRequest As RSZW_IPAR_OOBJGET) As Boolean
            Return iArea.Areas.Count > 0 OrElse iArea.Refs.Exists(Function(r) RefShows(r, iRequest))
        End Function

        Private Function CubeObjects(ByVal iCube As RepoObject, ByVal iRequest As RSZW_IPAR_OOBJGET) As List(Of RepoObject)
            Return pObjects.FindAll(Function(o) o.InfoCube = iCube.Techname And Lists(o, iRequest))
        End Function

        Private Function RefShows(ByVal iUid As String, ByVal iRequest As RSZW_IPAR_OOBJGET) As Boolean
            Dim lObj As RepoObject = FindObject(iUid)
            If lObj Is Nothing Then Return False
            If lObj.Type = "IC" Then Return iRequest.OBJTYPE = "IC" OrElse CubeObjects(lObj, iRequest).Count > 0
            Return Lists(lObj, iRequest)
        End Function

        ''' <summary>The area's rows: the area, then its sub-areas, InfoCubes and objects.</summary>
        Private Sub AddArea(ByVal iArea As RepoArea, ByVal iParentId As String, ByVal iRequest As RSZW_IPAR_OOBJGET, ByVal eNodes As RSZW_TREENODESTable, ByVal iWhole As Boolean, ByVal iWithSelf As Boolean)
            Dim lKey As String = "A:" & iArea.Id
            If iWithSelf Then
                eNodes.Add(New RSZW_TREENODES With {.NODEID = lKey, .PARENTID = iParentId, .ISFOLDER = "X", .ICONID = cIconArea,
                    .OBJTEXT = iArea.Text, .OBJTECHNAME = iArea.Id, .OBJUID = iArea.Id, .EXPANDER = If(Not iWhole And AreaHolds(iArea, iRequest), "X", "")})
            End If
            If Not iWhole And iWithSelf Then Exit Sub
            For Each lSub As RepoArea In iArea.Areas
                AddArea(lSub, lKey, iRequest, eNodes, iWhole, True)
            Next
            For Each lUid As String In iArea.Refs
                If Not RefShows(lUid, iRequest) Then Continue For
                Dim lObj As RepoObject = FindObject(lUid)
                Dim lRow As RSZW_TREENODES = ObjectRow(lObj, "O:" & lUid, lKey)
                ' A cube is a folder of its objects, but the object itself when cubes are listed.
                If lObj.Type = "IC" And iRequest.OBJTYPE <> "IC" Then
                    lRow.ISFOLDER = "X"
                    lRow.EXPANDER = If(Not iWhole And CubeObjects(lObj, iRequest).Count > 0, "X", "")
                End If
                eNodes.Add(lRow)
                If lObj.Type = "IC" And iWhole Then
                    For Each lChild As RepoObject In CubeObjects(lObj, iRequest)
                        eNodes.Add(ObjectRow(lChild, "O:" & lChild.Uid, lRow.NODEID))
                    Next
                End If
            Next
        End Sub

        Private Function FindArea(ByVal iId As String, ByVal iAreas As List(Of RepoArea)) As RepoArea
            For Each lArea As RepoArea In iAreas
                If lArea.Id = iId Then Return lArea
                Dim lFound As RepoArea = FindArea(iId, lArea.Areas)
                If lFound IsNot Nothing Then Return lFound
            Next
            Return Nothing
        End Function

        ''' <summary>For IC and AL the whole tree at once; else the top areas, or the expanded node and its children.</summary>
        Private Function GetAreas(ByVal iRequest As RSZW_IPAR_OOBJGET, ByVal eNodes As RSZW_TREENODESTable) As Integer
            Dim lWhole As Boolean = iRequest.OBJTYPE = "IC" Or iRequest.OBJTYPE = "AL"
            If iRequest.PARENTID = "" Then
                For Each lArea As RepoArea In pAreas
                    AddArea(lArea, "", iRequest, eNodes, lWhole, True)
                Next
                Return 0
            End If
            If iRequest.PARENTID.StartsWith("A:") Then
                Dim lArea As RepoArea = FindArea(iRequest.PARENTID.Substring(2), pAreas)
                If lArea Is Nothing Then Return 4
                eNodes.Add(New RSZW_TREENODES With {.NODEID = iRequest.PARENTID, .ISFOLDER = "X", .OBJTEXT = lArea.Text})
                AddArea(lArea, "", iRequest, eNodes, False, False)
                Return 0
            End If
            Dim lCube As RepoObject = FindObject(iRequest.PARENTID.Substring(2))
            If lCube Is Nothing OrElse lCube.Type <> "IC" Then Return 4
            eNodes.Add(ObjectRow(lCube, iRequest.PARENTID, ""))
            For Each lObj As RepoObject In CubeObjects(lCube, iRequest)
                eNodes.Add(ObjectRow(lObj, "O:" & lObj.Uid, iRequest.PARENTID))
            Next
            Return 0
        End Function

        Private Sub GetProperties(ByVal iRequest As RSZW_IPAR_OOBJGET, ByVal ioProperties As RSZW_PROPERTIESTable)
            Dim lObj As RepoObject
            If iRequest.OBJTYPE = "QU" Or iRequest.OBJTYPE = "DP" Or iRequest.OBJTYPE = "IC" Then
                Dim lRow As RSZW_PROPERTIES = ioProperties(0)
                lObj = pObjects.Find(Function(o) o.Type = iRequest.OBJTYPE And (o.Uid = lRow.OBJID Or o.Techname = lRow.OBJTECHNAME))
            Else
                lObj = pObjects.Find(Function(o) o.Type = iRequest.OBJTYPE And o.Techname = iRequest.OBJID)
            End If
            ioProperties.Clear()
            If lObj Is Nothing Then Exit Sub
            Dim lValues As New Dictionary(Of String, String) From {
                {"Technical Name", lObj.Techname}, {"Description", lObj.Text}, {"Type", lObj.Type}, {"Owner", lObj.Owner},
                {"Created", lObj.Created.ToShortDateString()}, {"Last Changed", lObj.Changed.ToShortDateString()}}
            If lObj.InfoCube <> "" Then lValues.Add("InfoCube", lObj.InfoCube)
            For Each lValue As KeyValuePair(Of String, String) In lValues
                ioProperties.Add(New RSZW_PROPERTIES With {.PROPTEXT = lValue.Key, .PROPVALTEXT = lValue.Value})
            Next
        End Sub
#End Region

#Region " Search "
        ''' <summary>Case-insensitive; * stands for any text.</summary>
        Private Shared Function Fits(ByVal iText As String, ByVal iPattern As String) As Boolean
            Return iText.ToUpper() Like iPattern.ToUpper().Replace("[", "[[]").Replace("?", "[?]").Replace("#", "[#]")
        End Function

        Private Shared Function InRange(ByVal iDate As Date, ByVal iFrom As Date, ByVal iTo As Date) As Boolean
            Return iDate.Date >= iFrom.Date And iDate.Date <= iTo.Date
        End Function

        Private Function Matches(ByVal iObj As RepoObject, ByVal iRequest As RSZW_IPAR_OOBJGET) As Boolean
            With iRequest
                If Not ((.SEARCH_IN_TEXT = "X" AndAlso Fits(iObj.Text, "*" & .SEARCH_STRING & "*")) OrElse (.SEARCH_IN_KEY = "X" AndAlso Fits(iObj.Techname, "*" & .SEARCH_STRING & "*"))) Then Return False
                If .USERNAME <> "" AndAlso String.Compare(.USERNAME, iObj.Owner, True) <> 0 Then Return False
                If .PARENT_OBJ_TYPE = "IC" AndAlso .PARENT_OBJ_NAME <> "" AndAlso Not Fits(iObj.InfoCube, .PARENT_OBJ_NAME) Then Return False
                Dim lFrom As Date = Date.MinValue, lTo As Date = Date.MaxValue
                Dim lDays As Integer() = {0, 0, 1, 1, 7, 30, 90, 365}
                Dim lInterval As Integer = CInt(Val(.TIMEINTERVAL))
                If lInterval >= 1 And lInterval <= 7 Then
                    lFrom = Date.Today.AddDays(-lDays(lInterval))
                    lTo = If(lInterval = 2, Date.Today.AddDays(-1), Date.Today)
                ElseIf .DATEFROMEXT <> "" Or .DATETOEXT <> "" Then
                    If .DATEFROMEXT <> "" Then lFrom = Date.Parse(.DATEFROMEXT)
                    If .DATETOEXT <> "" Then lTo = Date.Parse(.DATETOEXT)
                Else
                    Return True
                End If
                Dim lCreated As Boolean = .SEARCH_CREATED = "X", lChanged As Boolean = .SEARCH_LASTMOD = "X"
                If lCreated = lChanged Then Return InRange(iObj.Created, lFrom, lTo) OrElse InRange(iObj.Changed, lFrom, lTo)
                Return InRange(If(lCreated, iObj.Created, iObj.Changed), lFrom, lTo)
            End With
        End Function
#End Region

#Region " Roles and favorites "
        Private Function FindRole(ByVal iRole As String) As RepoRole
            Dim lName As String = iRole.Trim()
            If pFavorites IsNot Nothing AndAlso pFavorites.Name = lName Then Return pFavorites
            Return pRoles.Find(Function(r) r.Name = lName)
        End Function

        Private Function FindNode(ByVal iRole As String, ByVal iNode As String) As RepoNode
            Dim lRole As RepoRole = FindRole(iRole)
            If lRole Is Nothing OrElse Not IsNumeric(iNode) Then Return Nothing
            Return lRole.Find(CInt(iNode), lRole.Top)
        End Function

        Private Function FindFolder(ByVal iRole As String, ByVal iNode As String) As RepoNode
            Dim lNode As RepoNode = FindNode(iRole, iNode)
            If lNode Is Nothing OrElse Not lNode.IsFolder Then Return Nothing
            Return lNode
        End Function

        Public Function NodeManipulation(ByVal iRow As RZX2_IPAR_NODE_PROPERTIES, ByVal eEpar As RZX2_EPAR_NODE_PROPERTIESTable, ByVal eNodes As RSZW_TREENODESTable) As Integer
            Dim lAll As New RSZW_IPAR_OOBJGET With {.OPEN_MODE = "X"}
            Select Case iRow.MODE
                Case "F"
                    Dim lParent As RepoNode = FindFolder(iRow.ROLE, iRow.NODE)
                    If lParent Is Nothing Then Return 4
                    Dim lFolder As RepoNode = lParent.Role.NewNode(lParent, iRow.TEXT, True)
                    eNodes.Add(NodeRow(lParent, lAll))
                    eNodes.Add(NodeRow(lFolder, lAll))
                Case "D"
                    Dim lNode As RepoNode = FindNode(iRow.ROLE, iRow.NODE)
                    If lNode Is Nothing OrElse lNode.Parent Is Nothing Then Return 4
                    lNode.Parent.Children.Remove(lNode)
                Case "S"
                    Dim lParent As RepoNode = FindFolder(iRow.ROLE, iRow.NODE)
                    If lParent Is Nothing Then Return 4
                    Dim lEntry As RepoNode = lParent.Role.NewNode(lParent, iRow.TEXT, False)
                    lEntry.Obj = pObjects.Find(Function(o) o.Type = iRow.OBJTYPE And If(o.Type = "QU", o.Uid, o.Techname) = iRow.SAP_GUID)
                    lEntry.ObjType = iRow.OBJTYPE
                    lEntry.Techname = If(lEntry.Obj Is Nothing, iRow.SAP_GUID, lEntry.Obj.Techname)
                    lEntry.Url = iRow.URL
                Case "C"
                    Dim lObj As RepoObject = pObjects.Find(Function(o) o.Techname = iRow.SAP_GUID Or o.Uid = iRow.SAP_GUID)
                    If lObj Is Nothing Then Return 4
                    eEpar.Add(New RZX2_EPAR_NODE_PROPERTIES With {.URL = lObj.Url})
                Case Else
                    Return 4
            End Select
            Return 0
        End Function

        Public Function RemoveEntry(ByVal iRole As String, ByVal iNode As String) As Integer
            Dim lNode As RepoNode = FindNode(iRole, iNode)
            If lNode Is Nothing OrElse lNode.IsFolder Then Return 4
            lNode.Parent.Children.Remove(lNode)
            Return 0
        End Function

        Private Sub RemoveEntries(ByVal iObj As RepoObject, ByVal iNode As RepoNode)
            iNode.Children.RemoveAll(Function(c) c.Obj Is iObj)
            For Each lChild As RepoNode In iNode.Children
                RemoveEntries(iObj, lChild)
            Next
        End Sub
#End Region

#Region " Delete and save check "
        Public Function ObjectDelete(ByVal iType As String, ByVal iObjId As String, ByVal eUseList As RSZW_USELISTTable) As Integer
            Dim lObj As RepoObject = pObjects.Find(Function(o) o.Type = iType And If(iType = "QU" Or iType = "DP", o.Uid, o.Techname) = iObjId)
            If lObj Is Nothing Then Return 4
            For Each lUser As RepoObject In lObj.UsedBy.Select(AddressOf FindObject).Where(Function(u) u IsNot Nothing)
                eUseList.Add(New RSZW_USELIST With {.OBJTYPE = lUser.Type, .OBJTECHNAME = lUser.Techname, .OBJTEXT = lUser.Text})
            Next
            If eUseList.Count > 0 Then Return 100
            pObjects.Remove(lObj)
            pHistory.Remove(lObj.Uid)
            For Each lRole As RepoRole In pRoles.Concat(If(pFavorites Is Nothing, New RepoRole() {}, New RepoRole() {pFavorites}))
                RemoveEntries(lObj, lRole.Top)
            Next
            For Each lOther As RepoObject In pObjects
                lOther.UsedBy.Remove(lObj.Uid)
            Next
            Return 0
        End Function

        Public Function ObjectSaveCheck(ByVal iRow As RSZW_IPAR_OBJSAVECHK) As Integer
            Dim lByText As Boolean = iRow.OBJTYPE = "CR" Or iRow.OBJTYPE = "WB" Or iRow.OBJTYPE = "MA"
            If FindFolder(Strings.Left(iRow.FOLDERID, 30), Mid(iRow.FOLDERID, 31, 10)) Is Nothing Then Return 8
            If iRow.IS_NEW = "X" AndAlso pObjects.Exists(Function(o) o.Type = iRow.OBJTYPE And If(lByText, o.Text = iRow.OBJTEXT, o.Techname = iRow.OBJID)) Then Return 20
            Return 0
        End Function
#End Region

    End Class

End Namespace
