Imports com.sap.bi.et.common.BExTree

''' <summary>The rules the views rest on: server flags, top-level keys, missing parents, empty answers.</summary>
Public Class RulesTests

    ''' <summary>
    ''' Row fixes the icon id and the object type and sets the node text to the id, so Texts reads
    ''' back ids and only the id, parent, folder flag and expander flag vary between rows.
    ''' </summary>
    Private Shared Function Row(ByVal iId As String, ByVal iParent As String, ByVal iFolder As String, Optional ByVal iExpander As String = "") As RSZW_TREENODES
        Return New RSZW_TREENODES With {.NODEID = iId, .PARENTID = iParent, .ISFOLDER = iFolder, .EXPANDER = iExpander, .OBJTEXT = iId, .ICONID = "665", .OBJTYPE = "QU"}
    End Function

    ''' <summary>
    ''' Rows keep the order they are passed in, which is the order ShowFoundNodes and the pickers
    ''' receive them.
    ''' </summary>
    Private Shared Function Table(ByVal ParamArray iRows As RSZW_TREENODES()) As RSZW_TREENODESTable
        Dim lTable As New RSZW_TREENODESTable
        lTable.AddRange(iRows)
        Return lTable
    End Function

    <Fact>
    Public Sub ShownNodesFollowTheServerFlagsAndDropChildrenWithoutParent()
        Using lCtrl As New BExOpenCtrl
            ' The test expects "1" and "X" to make a folder and "Y" not to, "A" to get a forced
            ' expander from its flag, "C" with the all-zero parent to become top-level, and "D",
            ' whose parent is absent, to be dropped.
            lCtrl.ShowFoundNodes(Table(Row("A", "", "1", "1"), Row("B", "A", "X"), Row("C", "0000000000", "Y"), Row("D", "MISSING", "X")), 0)
            ' The tree is read at index 0, the same number passed to ShowFoundNodes.
            Dim lTree As xBExTableTree = lCtrl.ocxTreeAr(0)
            Assert.Equal({"A", "B", "C"}, Texts(lTree))
            Assert.Equal({True, True, False}, {lTree.NodesK("A").IsFolder, lTree.NodesK("B").IsFolder, lTree.NodesK("C").IsFolder})
            Assert.True(lTree.NodesK("A").ForceExpander)
            Assert.Equal("A", lTree.NodesK("B").Parent.Key)
            Assert.Null(lTree.NodesK("C").Parent)
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyAnswerShowsAPlaceholderThatCannotBePicked()
        Using lCtrl As New BExOpenCtrl
            ' Mode is set before the empty table is shown, and the test expects a single
            ' placeholder text with ObjType "DM" in that state.
            lCtrl.Mode = True
            lCtrl.ShowFoundNodes(New RSZW_TREENODESTable, 0)
            Dim lTree As xBExTableTree = lCtrl.ocxTreeAr(0)
            Assert.Equal({"No entry found"}, Texts(lTree))
            Assert.Equal("DM", lTree.NodesI(1).ObjType)
            ClickNode(lTree, lTree.NodesI(1))
            ' The flag starts True, so the assert below shows that TreeItemSelected cleared it for
            ' the clicked placeholder.
            Dim lSelected As Boolean = True
            lCtrl.TreeItemSelected(lSelected)
            Assert.False(lSelected)
        End Using
    End Sub

    <Fact>
    Public Sub AnOpenedFolderWithNothingToListGetsNoPlaceholder()
        Dim lDialog As New BEXOpenDialog
        lDialog.ObjectType = "HT"
        ' The dialog runs for type "HT", and the step works on tree 2 of the open form.
        Drive(AddressOf lDialog.Run, OnForm(Of BExOpenForm)(Sub(f)
                                                                Dim lTree As xBExTableTree = f.ocxOpenCtrl.ocxTreeAr(2)
                                                                Expand(Node(lTree, "Sales Manager"))
                                                                Expand(Node(lTree, "Reports"))
                                                                ' After both folders are opened, the expected list
                                                                ' holds no "No entry found" placeholder for either
                                                                ' of them.
                                                                Assert.Equal({"Sales Manager", "Controller", "Reports", "Sales Web Cockpit", "Monthly"}, Texts(lTree))
                                                                ' Cancelling closes the modal form so that Run
                                                                ' returns and Drive can finish.
                                                                f.cmdCancel.PerformClick()
                                                            End Sub))
    End Sub

    <Fact>
    Public Sub ThePickersTakeOnlyFoldersWhoseParentIsThereAnyIconAndNone()
        ' Keys are a role padded to 30 characters followed by a 10-digit node number, 30 + 10 = 40
        ' characters, the same form the save dialog returns as TreeID.
        Dim lKey As String = "ZROLE".PadRight(30) & "0000000001"
        Dim lNoIcon As RSZW_TREENODES = Row("F5", lKey, "X")
        ' An empty ICONID shows that a node without an icon is still taken.
        lNoIcon.ICONID = ""
        Using lForm As New RolesTreeForm
            ' Of five rows, the expected tree keeps the root, "F2" (flag "1") and "F5" (no icon);
            ' "E3" is not a folder and "F4" has no parent in the table.
            lForm.Init(Table(Row(lKey, "", "X"), Row("F2", lKey, "1"), Row("E3", lKey, ""), Row("F4", "MISSING", "X"), lNoIcon))
            Assert.Equal({lKey, "F2", "F5"}, Texts(lForm.RolesTree))
            ' The first kept node is the initial selection.
            Assert.Equal(lKey, lForm.SelectedNodeUID)
        End Using
        Using lForm As New RolesTreeForm
            ' A table holding only a non-folder leaves the roles picker empty.
            lForm.Init(Table(Row("E1", "", "")))
            Assert.Empty(Texts(lForm.RolesTree))
        End Using
        Using lForm As New FavoritesTreeForm
            ' The favorites picker keeps the icon-less folder under the root by the same rule.
            lForm.Init(Table(Row(lKey, "", "X"), lNoIcon))
            Assert.Equal({lKey, "F5"}, Texts(lForm.FavoritesTree))
        End Using
    End Sub

End Class
